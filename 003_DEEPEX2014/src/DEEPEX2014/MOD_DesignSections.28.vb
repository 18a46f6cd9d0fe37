' Computes result envelopes and follow-up checks for a design section after its main analysis.
' CalculateEnvelopes trims each wall's result arrays to a common node count and builds the moment
' envelopes. It then sets wall-element envelopes, folds in dynamic-analysis steps for FE stages
' through CalculateDynamicAnalysisWallEnvelopes, and finishes with support reaction envelopes.
' CalculateSlopeDS runs global stability or soil-nail capacity per stage, then the envelopes for
' nails, reinforcements and facings. CalculateCloughAndSettlements runs Clough and settlement
' calculations per wall on a copy of the section's boring, and DS_UsesWaleSections reports whether
' wales are present. Most steps sit in Try blocks with empty Catch clauses, so one failing wall or
' step leaves its results unchanged while the rest continue.
Namespace DEEPEX2014
Partial Module MOD_DesignSections

    Public Sub CalculateEnvelopes(ByRef DS As DesignSection, ByRef DSindex As Integer, ByRef OptRecordXML As Boolean, ByRef OptCrossCheckRATM_RATC As Boolean, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep)
        Dim xnN As Integer  'added in 5.1.04, needed for translational recalculation
        ' The loop includes GetNumberOfWalls itself, so that value is used as the highest wall
        ' index, not as a count.
        For ThisWall = 0 To DS.GetNumberOfWalls 'OK
            Try
                ' The node count becomes the smaller of the wall's Nd and the first upper bound of
                ' M. For example, Nd = 120 with M bounded at 100 gives 100. The envelope arrays
                ' are then resized to 100 and Nd is set to 100, so later loops driven by Nd stay
                ' inside M.
                xnN = Math.Min(DS.Staging(ThisWall).MyWall.Nd, DS.Staging(ThisWall).Wres.RES.M.GetUpperBound(0))
                'added 2.08.03
                DS.Staging(ThisWall).Wres.RedimPreserveEnvelopeResults(xnN) '     changes Array length of M for msg, needed by save as template too
                DS.Staging(ThisWall).MyWall.Nd = xnN        ' make sure the number of points on the wall structure is the same as is calculated here

                If MyScratch IsNot Nothing Then MyScratch.WriteMSG("    5.1.A. Calculate moment envelope for wall " & ThisWall)

                ' A failure here is absorbed by the per-wall Catch, so the remaining walls still
                ' get their moment envelopes.
                Call DeepCalculator.Calculate_Menvelope(DS.Staging(ThisWall).Wres,
                                                                DS,
                                                                OptRecordXML,
                                                                OptCrossCheckRATM_RATC,
                                                                DS.Staging(ThisWall).S,
                                                                DS.GetWallSection(ThisWall, P3),
                                                                MyScratch,
                                                                ThisWall,
                                                                P3)

            Catch ex As Exception

            End Try
        Next

        Try
            ' SetEnvelopes is called through the first element but receives the whole list. An
            ' empty list makes WallElements(0) throw, and the Catch absorbs it.
            If DS.WallElements IsNot Nothing Then Call DS.WallElements(0).SetEnvelopes(DS.WallElements, DS)
        Catch ex As Exception
        End Try

        If DS.UseFE Then
            For ThisStage = 0 To DS.Nstages
                ' Whether a stage is dynamic (AnalysisType 3) is read from wall 0's staging only,
                ' and the stage loop includes Nstages.
                If DS.Staging(0).S(ThisStage).AnalysisType = 3 Then
                    ' for walls
                    Call CalculateDynamicAnalysisWallEnvelopes(DS, DSindex, ThisStage)
                    ' for supports this is now done in SubCalculate()
                End If
            Next
        End If

        Try
            ' Support envelopes run last, after any dynamic stage has updated RmaxDYNAMIC and
            ' RminDYNAMIC.
            Call MOD_DeepCalculator.Calculate_RsupportEnvelopes(DS.Supports, DS, MyScratch)
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Widens the envelopes of stage stg over its dynamic time steps. Each step's FEM results are
    ''' imported into DS, overwriting M, dx, VI and support Fx for that stage, and compared by
    ''' min/max with the running envelopes. Afterwards step 0 is re-imported and the derived FEM
    ''' quantities are rebuilt from it.
    ''' </summary>
    Public Sub CalculateDynamicAnalysisWallEnvelopes(ByRef DS As DesignSection, ByRef DSindex As Integer, ByRef stg As Integer)
        Dim FNAME As String
        Dim sp As Integer
        Dim myWs As Integer
        Dim outs As Integer
        Dim k As Integer
        Dim mydynA As Integer

        FNAME = DS.FEMgetRegultsFolder(DSindex)        ' the directory where the results will be looked for
        'reset first RminDYNAMIC and envelope results within Support
        If DS.Supports.Count > 0 Then
            ' The dynamic reaction bounds of active supports start at 0, so the maximum is never
            ' below zero and the minimum never above it. For example, Fx values 5 and 8 give Rmax
            ' = 8 and Rmin = 0.
            For sp = 0 To DS.Supports.Count - 1
                If DS.Supports(sp).IsActive(stg) = True Then
                    DS.Supports(sp).RmaxDYNAMIC(stg) = 0
                    DS.Supports(sp).RminDYNAMIC(stg) = 0
                End If
            Next sp
        End If

        For myWs = 0 To DS.GetNumberOfWalls
            ' Steps run from 1 to dynaN - 1, so dynaN = 4 visits steps 1, 2 and 3. Step 0 is left
            ' for the final re-import.
            For mydynA = 1 To DS.Staging(0).S(stg).dynaN - 1
                ' The import sits inside the wall loop, so every wall's pass re-reads all dynamic
                ' steps before comparing its own arrays.
                Call DS.femInteractorSYS.ImportDataStructDyna_Basics(FNAME, DSindex, stg, DS, mydynA)
                ' The wall envelopes are not reset here, so dynamic values only extend the
                ' envelopes already present. The range is taken from MenvN's upper bound.
                For outs = 0 To DS.Staging(myWs).Wres.RES.MenvN.GetUpperBound(0)
                    DS.Staging(myWs).Wres.RES.MenvN(outs) = Math.Min(DS.Staging(myWs).Wres.RES.MenvN(outs), DS.Staging(myWs).Wres.RES.M(outs, stg))
                    DS.Staging(myWs).Wres.RES.MenvP(outs) = Math.Max(DS.Staging(myWs).Wres.RES.MenvP(outs), DS.Staging(myWs).Wres.RES.M(outs, stg))
                    DS.Staging(myWs).Wres.DXenvN(outs) = Math.Min(DS.Staging(myWs).Wres.DXenvN(outs), DS.Staging(myWs).Wres.dx(outs, stg))
                    DS.Staging(myWs).Wres.DXenvP(outs) = Math.Max(DS.Staging(myWs).Wres.DXenvP(outs), DS.Staging(myWs).Wres.dx(outs, stg))
                    DS.Staging(myWs).Wres.RES.VIenvN(outs) = Math.Min(DS.Staging(myWs).Wres.RES.VIenvN(outs), DS.Staging(myWs).Wres.RES.VI(outs, stg))
                    DS.Staging(myWs).Wres.RES.VIenvP(outs) = Math.Max(DS.Staging(myWs).Wres.RES.VIenvP(outs), DS.Staging(myWs).Wres.RES.VI(outs, stg))
                Next outs
                ' Support reactions are folded in only during wall 0's pass.
                If myWs = 0 Then
                    If DS.Supports.Count > 0 Then
                        For k = 0 To DS.Supports.Count - 1
                            If DS.Supports(k).IsActive(stg) = True Then
                                DS.Supports(k).RmaxDYNAMIC(stg) = Math.Max(DS.Supports(k).RmaxDYNAMIC(stg), DS.Supports(k).Fx(stg))
                                DS.Supports(k).RminDYNAMIC(stg) = Math.Min(DS.Supports(k).RminDYNAMIC(stg), DS.Supports(k).Fx(stg))
                            End If
                        Next k
                    End If
                End If

            Next mydynA
        Next myWs

        'RESET TO STATIC ANALYSIS RESULTS!
        Call DS.femInteractorSYS.ImportDataStructDyna_Basics(FNAME, DSindex, stg, DS, 0)

        ' These run only after step 0 has been re-imported, so the adjusted moments, slab moments
        ' and axial forces come from the static results.
        Call DS.AdjustMomentShearSupportFEM()
        Call DS.SetLeftRightMomentsFEMslabs()
        Call DS.PassSupportElementAxialForcesFromFEM()         '16.1.4
        Call DS.PassSupportPileAxialForcesFromFEM()         '16.1.4
    End Sub

    ''' <summary>
    ''' Processes the stages flagged for slope stability with a sliding-surface search. Stages not
    ''' flagged, but with soil nails and FE results, get nail capacities and stress checks instead.
    ''' Envelope calculations for nails, reinforcements and facings follow the stage loop.
    ''' </summary>
    Public Sub CalculateSlopeDS(ByRef DS As DesignSection, ByRef TXT_Up As TextBox, ByRef tempSoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef MyFRM As FormMainNew, ByRef MyScratch As ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef P3 As Project3D_Deep, ByRef MyB As Boring)
        Try
            Calc_Message = "Analyze global stability with support results from Design section " & DS.Name & vbCrLf
            Update_TXTbox(TXT_Up, Calc_Message)
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG("    " & Calc_Message)
            Dim myS As String
            Dim DrivingSideLeft As Integer
            Dim SLPsurf As SlidingSurface = New SlidingSurface
            Dim KnownSoilCode As Boolean = False
            ' The custom-soil-code flag comes from the first slope search record and is used for
            ' every stage.
            KnownSoilCode = DS.SlopeSR(0).UseCustomSoilCode
            For stg = 0 To DS.GetNumberOfStages   ' 5.1.06  .. exclue surcharges ' 3+1 = SUM of LOAD CASES you have to make for each design section
                If DS.Staging(0).S(stg).AnalyzeSlopeStability Then

                    Dim SLPsett As SlopeSearch = DS.ReturnSlopeSearchAssumptionsOnStage(stg)
                    ' The search settings may be changed here, before any driving side or sliding
                    ' surface is computed.
                    Call MOD_SlopeStabl.ChangeBishopSettingsIfApplicable(SLPsett)

                    If EnableSlopeItems Then
                        DrivingSideLeft = MOD_DeepCalculator.DrivingSide(stg, DS.Staging(0).Wres, DS.Staging(0).S(stg), DS.Staging(0).S(stg), DS.Water(0, stg), P3.Borings(DS.BoringIndex), DS.ProjectInfo.UnitSystem, tempSoils, tempUserCode, DS, 0, DS.UseCustomLineMode, DS.Staging(0).MyWall, P3)
                        Try
                            ' When the left wall yields 0 and a right wall is in use, the driving
                            ' side is taken from wall 1 instead.
                            If DrivingSideLeft = 0 And DS.UseRightWall = True Then DrivingSideLeft = MOD_DeepCalculator.DrivingSide(stg, DS.Staging(1).Wres, DS.Staging(1).S(stg), DS.Staging(1).S(stg), DS.Water(1, stg), P3.Borings(DS.BoringIndex), DS.ProjectInfo.UnitSystem, tempSoils, tempUserCode, DS, 1, DS.UseCustomLineMode, DS.Staging(1).MyWall, P3)
                            DS.Staging(0).S(stg).SlopeSur = New SlidingSurface
                            ' The surface and the suggested minimum factor are cleared to a new
                            ' object and -1 before each search, so an earlier stage's result is
                            ' not reused.
                            DS.Staging(0).S(stg).FSslopeMinSuggested = -1
                            SLPsurf.AnalyzeSlopeStability(stg, DS, tempUserCode, DrivingSideLeft, P3.Borings(DS.BoringIndex), tempSoils, SLPsett, 0, DS.Staging(0).S(stg).SLP, DS.Staging(0).S(stg).SlopeSur, TXT_Up, 0, DS.UseCustomLineMode, KnownSoilCode, MyFRM, MyScratch, OptRecordScratch, P3)
                        Catch ex As Exception
                            ' Any failure in the driving side or the search marks this stage's
                            ' slope stability as not calculated.
                            DS.Staging(0).S(stg).SlopeStabIsCalculated = False
                        End Try

                    Else
                        myS = "Slope stability module not activated"
                        MsgBox(myS, , MyProgName & ":  Feature not activated.")
                        If MyScratch IsNot Nothing Then MyScratch.WriteMSG("    " & myS)
                        ' Exit Sub ends the whole routine, so later stages and the envelope blocks
                        ' below are not run.
                        Exit Sub
                    End If
                Else
                    ' The inner And evaluates both UseFE and FEM_IsCalculated, while AndAlso skips
                    ' both when there are no nails.
                    If DS.SoilNails.Count > 0 AndAlso (DS.UseFE And DS.Staging(0).S(stg).FEM_IsCalculated) Then

                        'this will reassign properly the ships to each soil nail
                        Call SoilNails_SetUltSkin(DS, stg, tempUserCode, tempSoils, MyB, DS.UseCustomLineMode, False, P3)


                        'Capacity stuff:
                        Dim soilCodeCAP As Integer = DS.Return_CurrentUserSoilCode
                        ' This left-wall call is outside the inner Try, so an exception reaches
                        ' the outer Catch and stops the remaining stages.
                        DrivingSideLeft = MOD_DeepCalculator.DrivingSide(stg, DS.Staging(0).Wres, DS.Staging(0).S(stg), DS.Staging(0).S(stg), DS.Water(0, stg), P3.Borings(DS.BoringIndex), DS.ProjectInfo.UnitSystem, tempSoils, tempUserCode, DS, 0, DS.UseCustomLineMode, DS.Staging(0).MyWall, P3)
                        Try
                            If DrivingSideLeft = 0 And DS.UseRightWall = True Then
                                DrivingSideLeft = MOD_DeepCalculator.DrivingSide(stg, DS.Staging(1).Wres, DS.Staging(1).S(stg), DS.Staging(1).S(stg), DS.Water(1, stg), P3.Borings(DS.BoringIndex), DS.ProjectInfo.UnitSystem, tempSoils, tempUserCode, DS, 1, DS.UseCustomLineMode, DS.Staging(1).MyWall, P3)
                            End If
                        Catch ex As Exception : End Try
                        For Each nail As SoilNail In DS.SoilNails
                            If nail.IsActive(stg) Then
                                Dim ddxP As Double, ddxN As Double
                                ' The values left in ddxP and ddxN are stored as this stage's
                                ' allowable and ultimate geotechnical nail capacities.
                                Call nail.CAP_SoilNail_Tension(stg, nail, Nothing, MyB, P3.Tiebacks, ddxP, ddxN, DrivingSideLeft, DS.ProjectInfo.UnitSystem, tempSoils, tempUserCode, DS, 0.0, 0.0, 0, False, 0)
                                nail.PallGEO(stg) = ddxP
                                nail.PultGEO(stg) = ddxN
                            End If
                        Next
                        ' Stress checks run once per stage, after every active nail's capacity has
                        ' been stored.
                        SlidingSurface.GenerateNailStressChecks(DS.SoilNails, stg, DS, tempUserCode, False, soilCodeCAP, DS.SlopeSR(0), Nothing)

                    End If

                End If
            Next
        Catch ex As Exception

        End Try

        Try
            If DS.SoilNails.Count > 0 Then
                ' This runs even when the stage loop ended early through its Catch.
                Call DS.SoilNails(0).Calculate_Envelopes(DS.SoilNails, DS, MyScratch)
                Call DS.SoilNails(0).SetInitialGlobalEnvelopes(DS.SoilNails)
            End If
        Catch ex As Exception
        End Try

        Try
            ' Only Nothing is tested, so an empty list makes index 0 throw, which the Catch
            ' absorbs.
            If DS.SoilReinforcements IsNot Nothing Then
                Call DS.SoilReinforcements(0).Calculate_Envelopes(DS.SoilReinforcements, DS, MyScratch)
                Call DS.SoilReinforcements(0).SetInitialGlobalEnvelopes(DS.SoilReinforcements)
            End If
        Catch ex As Exception
        End Try

        Try
            If DS.SoilNailFacings IsNot Nothing Then
                Call DS.SoilNailFacings(0).CalculateEnvelopes(DS.SoilNailFacings)
                Call DS.SoilNailFacings(0).SetInitialGlobalEnvelopes(DS.SoilNailFacings)
            End If
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Runs the Clough calculation for each wall, then settlements for each wall across all stages,
    ''' using one shared copy of the section's boring.
    ''' </summary>
    Public Sub CalculateCloughAndSettlements(ByRef DS As DesignSection, ByRef TXT_Up As TextBox, ByRef tempSoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef MySpace1 As String, ByRef MySpaceS As String, dsindex As Integer, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep)
        Dim myMSG As String = ""

        Dim tempMyB As New Boring(False, False)
        ' Both calculations receive tempMyB rather than the project's boring object.
        P3.Borings(DS.BoringIndex).CopyTo(tempMyB, False, False)
        For ThisWall = 0 To DS.GetNumberOfWalls
            Try
                ' myMSG is reset to a header on each wall, so only the text it holds after the
                ' last wall is written below.
                myMSG = MySpace1 & "Calculations for wall " & ThisWall & vbCr & vbLf
                Call CLOUGH_MOD_ALLstages(DS.Staging(ThisWall).Wres, DS.Staging(ThisWall).S, DS.Supports, tempMyB, ThisWall, DS.ProjectInfo.UnitSystem, tempSoils, tempUserCode, DS, DS.UseCustomLineMode, myMSG, MySpaceS, DS.EquationInclude.IncludeCloughEquations, DS.Staging(ThisWall).MyWall, DS.GetWallSection(ThisWall, P3), MyScratch, P3)
            Catch ex As Exception
            End Try
        Next
        If myMSG <> "" Then If MyScratch IsNot Nothing Then MyScratch.WriteMSG(myMSG)

        'Settlements
        ' CalculationTools
        For ThisWall = 0 To DS.GetNumberOfWalls
            Try
                Calc_Message = "Calculate settlements for wall " & ThisWall & " for all stages." & vbCrLf
                Call Update_TXTbox(TXT_Up, Calc_Message)
                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(MySpaceS & "* 7.1.A Calculate settlements for left wall for all stages.")
                myMSG = ""
                ' Settlement messages are indented one tab deeper than the header and written per
                ' wall, then cleared.
                Call CALC_SETTLEMENTS_ALLstages(DS.Staging(ThisWall).S, DS.Supports, DS.Staging(ThisWall).Wres, tempMyB, ThisWall, DS.ProjectInfo.UnitSystem, tempSoils, tempUserCode, DS, DS.UseCustomLineMode, myMSG, MySpaceS & vbTab, DS.EquationInclude.IncludeCloughEquations, DS.Staging(ThisWall).MyWall, dsindex, P3)
                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(myMSG)
                myMSG = ""
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Returns True on the first section that uses wales. With none, the function ends without
    ''' Return and gives the Boolean default, False.
    ''' </summary>
    Public Function DS_UsesWaleSections(ByRef DS() As DesignSection) As Boolean
        Dim ss As Integer
        For ss = 0 To DS.GetUpperBound(0)
            If DS_UsesWaleSections(DS(ss)) Then Return True
        Next
    End Function

    Public Function DS_UsesWaleSections(ByRef DS As DesignSection) As Boolean
        ' A non-zero Count converts to True, so any wale beam at all is enough.
        If DS.WaleBeams.Count Then Return True

        If DS.Supports.Count Then
            For xS = 0 To DS.Supports.Count - 1
                ' Otherwise a single support of type Wale is enough to return True.
                If DS.Supports(xS).Type = SupportType.Wale Then Return True
            Next
        End If
        Return False
    End Function

End Module
End Namespace
