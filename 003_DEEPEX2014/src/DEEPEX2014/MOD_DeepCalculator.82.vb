' Extends DeepCalculator with stage-by-stage helpers for a wall design section. One path turns the
' ground surface on one side of a wall into a chain of strip surcharges and sends each through
' Calculate_StripSurcharge. The results go either into the wall's surcharge pressures or, as a net
' increment, into its left and right soil pressure arrays. Other routines reset support elements
' and compute their capacities stage by stage while keeping running maximum stress checks. A last
' routine recomputes flow-net water pressures per stage when only finite-element mode is on. Stage
' loops run from 0 to GetNumberOfStages inclusive.
Namespace DEEPEX2014
Partial Module MOD_DeepCalculator
    Partial Public Class DeepCalculator


        ''' <summary>
        ''' Models the soil on side DR_Side of wall Windex as vertical strip loads and applies them
        ''' to that wall at stage MyN. Zero or negative DR_Side means the walls to the left;
        ''' positive means the walls to the right. The strips act at the elevation of the adjacent
        ''' wall's bottom.
        ''' </summary>
        Public Shared Sub CalculateVerticalImpactStresses(ByRef MyW As WallResults, ByRef ST As Stage, ByRef MyN As Integer, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef EchoString As String, ByRef DR_Side As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef Windex As Integer, ByRef MySoils As List(Of Soil), ByRef MyWi As WallInstance, ByRef MyB As Boring, ByRef OptUseDistributionApproach As Integer, ByVal OptionAddToSoilPressures As Boolean, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep)
            Dim Y_Surface As Double

            ' A negative approach option turns the whole calculation off.
            If OptUseDistributionApproach < 0 Then
                Exit Sub
            End If

            ' Wall 0 has nothing to its left and wall GetNumberOfWalls has nothing to its right,
            ' so those cases stop. DR_Side = 0 trips both tests, so it only proceeds for walls
            ' strictly between the ends, using the left-side branch.
            If Windex = 0 And DR_Side <= 0 Then Exit Sub
            If Windex = DS.GetNumberOfWalls And DR_Side >= 0 Then Exit Sub

            ' Surface elevation used for the SVE_DS lookups: the first point of the left surface,
            ' or for the right side the last point of the right surface.
            Y_Surface = ST.SurfaceL(0).Y
            Dim Y_WallBottom_1 As Double

            ' Always replaced in the branch below.
            Y_WallBottom_1 = Y_Surface

            If DR_Side > 0 Then
                Y_Surface = ST.SurfaceR(ST.SurfaceR.GetUpperBound(0)).Y
            End If
            Dim N, Nmax As Integer

            Dim Pnts As New List(Of Dpoint)
            Dim Pnt As Dpoint
            Dim m_Side As Integer = 1


            ' The left side takes walls 0 through Windex-1 and the bottom of Windex-1, the wall
            ' immediately left. The right side takes walls Windex+1 through the last and the
            ' bottom of Windex+1. For example, Windex = 2 on the left uses walls 0 and 1 and the
            ' bottom of wall 1.
            If DR_Side <= 0 Then
                N = 0
                Nmax = Windex - 1
                Y_WallBottom_1 = DS.ReturnActiveWallBottom(Nmax)
            Else
                N = Windex + 1
                Nmax = DS.GetNumberOfWalls
                Y_WallBottom_1 = DS.ReturnActiveWallBottom(N)
            End If
            Dim N1, Nmax2, k As Integer


            If DR_Side <= 0 Then
                N1 = N
                Dim Kk As Integer

                Nmax2 = Nmax
                ' Joins each wall's stage-MyN left surface, in wall order, into one polyline;
                ' consecutive point pairs become strips below.
                For k = N1 To Nmax2 Step m_Side
                    For Kk = 0 To DS.Staging(k).S(MyN).SurfaceL.GetUpperBound(0)
                        Pnt.X = DS.Staging(k).S(MyN).SurfaceL(Kk).X
                        Pnt.Y = DS.Staging(k).S(MyN).SurfaceL(Kk).Y
                        Pnts.Add(Pnt)
                    Next
                Next

                ' When wall N uses an RT wall whose base is active, the polyline is cut at
                ' RT_Wal.x(0). Trailing points beyond it are dropped, and a point on the general
                ' surface at that X closes the line.
                If DS.Staging(N).MyWall.UseRT_Wall Then
                    Dim pnt2 As Dpoint
                    If DS.Staging(N).S(MyN).BaseWallIsActive Then

                        'determine which point to add to 
                        Dim Lastindex1 = Pnts.Count - 1
                        While Pnts(Lastindex1).X > DS.Staging(N).RT_Wal.x(0)
                            Pnts.RemoveAt(Lastindex1)
                            Lastindex1 = Pnts.Count - 1
                        End While

                        'add new end point
                        Lastindex1 = Pnts.Count - 1
                        ' The strict comparison avoids adding a second point at the same X, which
                        ' would give a zero-width strip.
                        If DS.Staging(N).RT_Wal.x(0) > Pnts(Lastindex1).X Then
                            pnt2.X = DS.Staging(N).RT_Wal.x(0)
                            pnt2.Y = Y_SurfaceGeneral(MyN, pnt2.X, DS, P3)
                            Pnts.Add(pnt2)
                        End If
                    End If

                End If

            Else
                N1 = N
                Dim Kk As Integer

                Nmax2 = Nmax
                For k = N1 To Nmax2 Step m_Side
                    For Kk = 0 To DS.Staging(k).S(MyN).SurfaceR.GetUpperBound(0)
                        Pnt.X = DS.Staging(k).S(MyN).SurfaceR(Kk).X
                        Pnt.Y = DS.Staging(k).S(MyN).SurfaceR(Kk).Y
                        Pnts.Add(Pnt)
                    Next
                Next

            End If

            'Creates the list of surcharges for earth beyond the excavation
            Dim Surcharges As New List(Of Surcharge)
            Dim Si As Surcharge
            ' One strip per consecutive pair, so n points give n-1 strips and fewer than two
            ' points give none.
            For i As Integer = 0 To Pnts.Count - 2
                Si = New Surcharge
                ' Sizes the per-stage arrays so that Q(MyN) exists before it is filled.
                Call Redim_SurchargeNstages(Si, MyN)
                Si.IsSurface = True
                Si.Q(MyN).IsActive = True
                Si.X1 = Pnts(i).X
                Si.X2 = Pnts(i + 1).X
                ' Both ends sit at the adjacent wall's bottom elevation, so the strip load acts at
                ' that single depth.
                Si.Q(MyN).Z1 = Y_WallBottom_1
                Si.Q(MyN).Z2 = Y_WallBottom_1

                'Not ARTS
                Si.Q(MyN).qZ1 = DS.SVE_DS(MyN, Si.X(0), Y_Surface, MyB, True, MySoils, DS, True, tempUserCode, False, P3.Slabs, P3, 0)
                Si.Q(MyN).qZ2 = DS.SVE_DS(MyN, Si.X(1), Y_Surface, MyB, True, MySoils, DS, False, tempUserCode, True, P3.Slabs, P3, 0)

                Si.Type = 0
                Si.WallIndexList = New List(Of Integer)
                ' Tags the strip with the wall it loads.
                Si.WallIndexList.Add(Windex)
                Surcharges.Add(Si)
            Next

            Dim ExtendedSurcharges As New MyXML_Result

            ' In this mode the strips must not remain as surcharge pressure. Their net effect is
            ' moved into the soil pressure arrays instead.
            If OptionAddToSoilPressures Then
                Dim Temp1(), Temp2() As Double
                Dim tempCode As General_SoilCode
                ' A freshly reset code with soil case 0 replaces tempUserCode and SoilCase1 here.
                Call Reset_SoilCode(tempCode)
                ReDim Temp1(MyW.Nd)
                ReDim Temp2(MyW.Nd)

                ' Snapshot of the stage-MyN surcharge pressures at both element ends, used to
                ' isolate what the strips add.
                For i As Integer = 0 To MyW.Nd
                    Temp1(i) = MyW.QpresI(i, MyN)
                    Temp2(i) = MyW.QpresJ(i, MyN)
                Next

                Try
                    For i As Integer = 0 To Surcharges.Count - 1

                        ' Strips with zero magnitude at both ends are skipped.
                        If Surcharges(i).Qz(0, MyN) <> 0 Or Surcharges(i).Qz(1, MyN) <> 0 Then
                            Call Calculate_StripSurcharge(MyN, MyW, ST, Windex, DS, tempCode, 0, EchoString, DR_Side, UseStandardFactorB, StandardFactor, False, False, False, False, ExtendedSurcharges, OptUseDistributionApproach, MyB, MySoils, DS.Staging(Windex).MyWall, Surcharges(i), i, 1.0#, MyScratch, P3)
                        End If
                    Next
                Catch ex As Exception
                    ' Restore the surcharge pressures from the snapshot before passing the error on.
                    For i As Integer = 0 To MyW.Nd
                        MyW.QpresI(i, MyN) = Temp1(i)
                        MyW.QpresJ(i, MyN) = Temp2(i)
                    Next
                    Throw
                End Try
                Dim Temp3(), Temp4() As Double
                ReDim Temp3(MyW.Nd)
                ReDim Temp4(MyW.Nd)

                ' The difference is the strips' contribution. The pressures are then put back, so
                ' only the soil pressure arrays keep the effect.
                For i As Integer = 0 To MyW.Nd
                    Temp3(i) = MyW.QpresI(i, MyN) - Temp1(i)
                    Temp4(i) = MyW.QpresJ(i, MyN) - Temp2(i)

                    'now reset results
                    MyW.QpresI(i, MyN) = Temp1(i)
                    MyW.QpresJ(i, MyN) = Temp2(i)
                Next

                ' Positive increments go to the left arrays and negative ones to the right arrays
                ' as magnitudes. For example, Temp3 = 2.5 adds 2.5 to SpLI, and Temp3 = -1.2 adds
                ' 1.2 to SpRI.
                For i As Integer = 0 To MyW.Nd
                    If Temp3(i) > 0 Then
                        MyW.SpLI(i).R(MyN) += Temp3(i)
                    End If
                    If Temp3(i) < 0 Then
                        MyW.SpRI(i).R(MyN) += -Temp3(i)
                    End If
                    If Temp4(i) > 0 Then
                        MyW.SpLJ(i).R(MyN) += Temp4(i)
                    End If
                    If Temp4(i) < 0 Then
                        MyW.SpRJ(i).R(MyN) += -Temp4(i)
                    End If
                Next
                ' The J end at index Nd is then cleared on both sides, discarding any increment
                ' routed there.
                MyW.SpLJ(MyW.Nd).R(MyN) = 0
                MyW.SpRJ(MyW.Nd).R(MyN) = 0
            Else
                ' Without the add option the strips stay in QpresI/QpresJ, and the caller's code
                ' and soil case are used.
                For i As Integer = 0 To Surcharges.Count - 1

                    If Surcharges(i).Qz(0, MyN) <> 0 Or Surcharges(i).Qz(1, MyN) <> 0 Then
                        Call Calculate_StripSurcharge(MyN, MyW, ST, Windex, DS, tempUserCode, SoilCase1, EchoString, DR_Side, UseStandardFactorB, StandardFactor, False, False, False, False, ExtendedSurcharges, OptUseDistributionApproach, MyB, MySoils, DS.Staging(Windex).MyWall, Surcharges(i), i, 1.0#, MyScratch, P3)
                    End If
                Next
            End If

        End Sub
        ''' <summary>
        ''' Skips the calculation when a wedge solution was used with analysis type 1 and no active
        ''' distribution angle. Otherwise it runs with the add-to-soil-pressures option on, DS's LEM
        ''' distribution approach, a standard factor of 1.0 and MyWinst, discarding the echo text.
        ''' </summary>
        Public Shared Sub CalculateVerticalImpactStressesWithLogic(ByRef MyW As WallResults, ByRef ST As Stage, ByRef MyN As Integer, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef SoilCase1 As Integer, ByRef EchoString As String, ByRef DR_Side As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef Windex As Integer, ByRef MySoils As List(Of Soil), ByRef MyWi As WallInstance, ByRef MyB As Boring, ByRef OptUseDistributionApproach As Integer, ByVal OptionAddToSoilPressures As Boolean, ByRef WedgeSolutionUsedB As Boolean, ByRef MyWinst As WallInstance, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep)
            Dim TempOKX As Boolean = True
            If WedgeSolutionUsedB And Not ST.WedgeSettings.UseDistributionAngleActive Then
                If ST.WedgeSettings.WedgeAnalysisType = 1 Then
                    TempOKX = False
                End If
            End If

            Dim tempEcho As String
            If TempOKX Then
                ' Errors are swallowed. If a failure happens while the strips are applied, the
                ' called routine has already restored QpresI/QpresJ before passing the error on.
                Try
                    If DS.GetNumberOfWalls > 0 Then
                        Call CalculateVerticalImpactStresses(MyW, ST, MyN, DS, tempUserCode, SoilCase1, tempEcho, DR_Side, False, 1.0#, Windex, MySoils, MyWinst, MyB, DS.OptUseDistributionSVEImpactApproachLEM, True, MyScratch, P3)
                    End If

                Catch ex As Exception

                End Try
            End If
        End Sub

        ''' <summary>
        ''' Resets every support element for the current stage count, passing OptPreserve through.
        ''' </summary>
        Public Shared Sub ResetSupportElementResults(ByRef DS As DesignSection, ByRef OptPreserve As Boolean, ByRef P3 As Project3D_Deep)
            Dim N_Stage As Integer = DS.GetNumberOfStages
            For Each SE In DS.SupportElements
                Call SE.ResetResults(N_Stage, OptPreserve, P3)
            Next
        End Sub
        Public Shared Sub CalculateSupportElementCapacities(ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByVal DSindex As Integer, ByVal UseCustomLineMode As Boolean, ByRef UseSlopeCodeB As Boolean, ByRef tempECHO As String, ByRef MySpaceS As String, ByRef OPTfromFEM As Boolean, ByRef P3 As Project3D_Deep)
            Dim N_Stage As Integer = DS.GetNumberOfStages
            ' Runs the per-stage overload for stages 0 through N_Stage inclusive.
            For MyN As Integer = 0 To N_Stage
                Call CalculateSupportElementCapacities(DS, tempUserCode, MyB, MySoils, DSindex, UseCustomLineMode, UseSlopeCodeB, tempECHO, MySpaceS, MyN, OPTfromFEM, P3)
            Next
        End Sub
        ''' <summary>
        ''' Updates each support element for one stage. Its wall is taken from the support on its
        ''' start connection tag.
        ''' </summary>
        Public Shared Sub CalculateSupportElementCapacities(ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByVal DSindex As Integer, ByVal UseCustomLineMode As Boolean, ByRef UseSlopeCodeB As Boolean, ByRef tempECHO As String, ByRef MySpaceS As String, ByRef MyN As Integer, ByRef OPTfromFEM As Boolean, ByRef P3 As Project3D_Deep)

            Dim MySupport As Support

            For Each SE In DS.SupportElements
                Dim MyWi As WallInstance
                ' Without a support on the start tag, wall 0 is assumed.
                MySupport = DS.TagManager.ReturnSupportFromTag(DS, SE.ConnectStartItemTag)
                ' WallIndexEnd is set to -1 for every element on each call.
                SE.MySupport.WallIndexEnd = -1

                If MySupport IsNot Nothing Then

                    MyWi = DS.Staging(MySupport.WallIndex).MyWall
                    SE.MySupport.WallIndex = MySupport.WallIndex
                Else
                    MyWi = DS.Staging(0).MyWall
                    SE.MySupport.WallIndex = 0
                End If

                If SE.Type = SupportElement.SupportElementTypes.pilecap Then
                    ' Pile caps are calculated for all stages in one call, so only the stage-0
                    ' pass does it and later passes skip them.
                    If MyN = 0 Then
                        Dim SEC As New SupportElementCalculator
                        SEC.CalculatePileCapacityAllStages(DS, SE, MySoils, 0, OPTfromFEM, P3, False, False)
                    End If

                Else
                    'get soil strength here
                    Call UpdateSingleSupportDesign(SE.MySupport, MyN, MyWi, MyB, DS.ProjectInfo.UnitSystem, MySoils, tempUserCode, DS, DSindex, UseCustomLineMode, UseSlopeCodeB, tempECHO, MySpaceS, P3, OPTfromFEM)
                    ' Running maxima over stages that only grow here. Values from earlier passes
                    ' carry forward unless the element was reset first.
                    SE.MySupport.StressCheckMax = System.Math.Max(SE.MySupport.StressCheckMax, SE.MySupport.StressCheck(MyN))
                    SE.MySupport.StressCheckMaxGEO = System.Math.Max(SE.MySupport.StressCheckMaxGEO, SE.MySupport.StressCheckGEO(MyN))
                    SE.MySupport.StressCheckMaxSTR = System.Math.Max(SE.MySupport.StressCheckMaxSTR, SE.MySupport.StressCheckSTR(MyN))

                End If

            Next

        End Sub
        ''' <summary>
        ''' Recomputes water pressures only in pure finite-element mode, and only for stages whose
        ''' first wall uses flow-net water.
        ''' </summary>
        Public Shared Sub CalcWaterFlowNetFE(ByRef DS As DesignSection, ByRef SoilCodeIndex1 As Integer, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep)
            Dim Pinfo As ProjectInformation

            If DS.UseConventional = False And DS.UseSprings = False And DS.UseFE = True Then

                Pinfo = DS.ProjectInfo
                Dim tempcode As New General_SoilCode
                Dim UseUserCodesB As Boolean = DS.UseCustomLineMode

                Call Reset_SoilCode(tempcode)

                'do for each stage
                For MyN As Integer = 0 To DS.GetNumberOfStages
                    If DS.Staging(0).S(MyN).Water.Mode = WaterModes.FlowNet Then
                        ' tempcode is used only by SetUnsatResultsForStage; the pressure routines
                        ' receive UserSoilCodes(0).
                        Call DS.Return_TempUserCode(MyN, SoilCodeIndex1, tempcode)
                        Try
                            ' Cleared first, so a stage whose solve throws is not left marked as
                            ' calculated from an earlier pass.
                            DS.Staging(0).S(MyN).FlowNetIsCalculated = False
                            If DS.UseRightWall Then
                                DS.Staging(1).S(MyN).FlowNetIsCalculated = False
                                Calculate_WaterPressures_2WALLS(MyN, DS.Staging(0).Wres, DS.Staging(0).S(MyN), DS.Staging(1).S(MyN), DS.Staging(0).S(MyN).Water, DS.Staging(1).S(MyN).Water, MyB, 0, Pinfo, MySoils, UserSoilCodes(0), DS, UseUserCodesB, False, MyScratch, P3)
                                ' The right wall mirrors the left wall's flag. If the solve
                                ' throws, this copy is skipped and the flag stays false.
                                DS.Staging(1).S(MyN).FlowNetIsCalculated = DS.Staging(0).S(MyN).FlowNetIsCalculated
                            Else
                                'Only Active Wall
                                Calculate_WaterPressures(MyN, DS.Staging(0).Wres, DS.Staging(0).S(MyN), DS.Staging(0).S(MyN).Water, MyB, Pinfo, MySoils, UserSoilCodes(0), DS, UseUserCodesB, DS.Staging(0).MyWall, False, MyScratch, P3)
                            End If
                        Catch ex As Exception

                        End Try
                        ' Runs for every flow-net stage, even after a swallowed failure in the
                        ' solve above.
                        Call SetUnsatResultsForStage(DS, MyN, MySoils, tempcode, P3)
                    End If

                Next

            End If
        End Sub
    End Class
End Module
End Namespace
