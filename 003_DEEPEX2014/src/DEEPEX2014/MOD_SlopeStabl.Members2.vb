' Members of MOD_SlopeStabl (module level, SlidingSurface and SoilNail) that callers use and no
' file held, written from the callers and from the sibling routines of the soil reinforcements
' (MOD_SoilReinforcement) and the nail/plate/facing ToString/FromString pairs.
Namespace DEEPEX2014
Partial Module MOD_SlopeStabl

    ''' <summary>Skin frictions along every nail active in stage MyN (as SoilReinf_SetUltSkin does for reinforcements).</summary>
    Sub SoilNails_SetUltSkin(ByRef DS As DesignSection, ByRef MyN As Integer, ByRef tempUserCode As General_SoilCode, ByRef MySoils As List(Of Soil), ByRef MyB As Boring, ByRef UseCustomlineMode As Boolean, ByRef UseSlopeCodeB As Boolean, ByRef P3 As Project3D_Deep)
        If DS.SoilNails Is Nothing Then Exit Sub
        Try
            For i As Integer = 0 To DS.SoilNails.Count - 1
                If DS.SoilNails(i).IsActive(MyN) Then
                    DS.SoilNails(i).SetNailSkinFrictionsAtEachNode(MyN, DS, MyB, MySoils, tempUserCode, UseCustomlineMode, UseSlopeCodeB, P3.Tiebacks, P3)
                End If
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>Rebuilds the nodes and result arrays of every nail for all stages.</summary>
    Sub SoilNails_SetElementsAll(ByRef DS As DesignSection)
        If DS.SoilNails Is Nothing Then Exit Sub
        Dim nst As Integer = DS.GetNumberOfStages()
        Try
            For i As Integer = 0 To DS.SoilNails.Count - 1
                DS.SoilNails(i).SetNailElements(nst, DS.SoilNails(i).nDIV, DS.SoilNails(i).DL)
            Next
        Catch ex As Exception
        End Try
    End Sub

    Sub SoilNailsFacing_ResetResults(ByRef DS As DesignSection)
        If DS.SoilNailFacings Is Nothing Then Exit Sub
        For i As Integer = 0 To DS.SoilNailFacings.Count - 1
            DS.SoilNailFacings(i).ResetResults(DS)
        Next
    End Sub

    ''' <summary>Structural capacities of every facing for all stages, with the section's concrete code.</summary>
    Sub SoilNailFacings_CalculateCapacities(ByRef DS As DesignSection, ByRef DSindex As Integer, ByRef P3 As Project3D_Deep)
        If DS.SoilNailFacings Is Nothing Then Exit Sub
        For i As Integer = 0 To DS.SoilNailFacings.Count - 1
            Try
                DS.SoilNailFacings(i).CalculateCapacitiesAllStages(i, DSindex, MOD_Concrete.ConcreteCodes(DS.ConcCodeIndex), P3.Concrete, P3.RebarSteel, DS.ProjectInfo, P3)
            Catch ex As Exception
            End Try
        Next
    End Sub

    ''' <summary>
    ''' Appends a nail from (X1, Z1) (head) to (X2, Z2), active from stage MyN; named by its
    ''' 1-based position like the reinforcements.
    ''' </summary>
    Sub AddSoilNail(ByRef DS As DesignSection, ByRef MyN As Integer, ByRef X1 As Double, ByRef Z1 As Double, ByRef X2 As Double, ByRef Z2 As Double)
        Dim nth As Integer = DS.GetNumberOfStages()
        DS.SoilNails.Add(New SoilNail(nth, MyN, X1, Z1, X2, Z2, 0, DS.ProjectInfo.UnitSystem))
        Dim n As Integer = DS.SoilNails.Count - 1
        DS.SoilNails(n).X1 = X1
        DS.SoilNails(n).Z1 = Z1
        DS.SoilNails(n).AnglePlate = DS.SoilNails(n).Angle + 90
        DS.SoilNails(n).PlateConnectPosition.X = X1
        DS.SoilNails(n).PlateConnectPosition.Y = Z1
        DS.SoilNails(n).Name = "N" & n + 1
    End Sub

    ''' <summary>An index out of range is ignored and the list is left unchanged.</summary>
    Sub DeleteSoilNail(ByRef SL As List(Of SoilNail), ByRef MyN As Integer)
        Try
            SL.RemoveAt(MyN)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>Header line, the upper index, one record per nail (SoilNail.ToString), footer line.</summary>
    Sub SoilNailsToString(ByRef DS As DesignSection, ByRef DIVS As String, ByRef e As String, ByRef MyVER As Double)
        Dim n As Integer
        Try
            n = DS.SoilNails.Count - 1
        Catch ex As Exception
            n = -1
        End Try
        e = e & "*SOIL NAIL DATA*" & vbNewLine
        e = e & n & vbNewLine
        For i As Integer = 0 To n
            e = e & DS.SoilNails(i).ToString(DIVS, MyVER)
        Next
        e = e & "*END SOIL NAIL DATA*" & vbNewLine
    End Sub

    ''' <summary>Reads back what SoilNailsToString writes.</summary>
    Sub SoilNailsFromString(ByRef e As String, ByRef n As Integer, ByRef DS As DesignSection, ByRef DIVS As String, ByRef MyVer As Double)
        Dim WholeString As String
        DS.SoilNails.Clear()
        WholeString = GetTextToCharNew(e, n, vbNewLine)
        WholeString = GetTextToCharNew(e, n, vbNewLine)
        Dim nn As Integer = CInt(WholeString)
        For i As Integer = 0 To nn
            DS.SoilNails.Add(New SoilNail())
            DS.SoilNails(i).FromString(n, e, DIVS, MyVer)
        Next
        WholeString = GetTextToCharNew(e, n)
    End Sub

    ''' <summary>Header line, the upper index, one record per plate (BearingPlate.ToString), footer line.</summary>
    Function BearingPlatesToString(ByRef BP As List(Of BearingPlate), ByRef MyVER As Double, ByRef DIVS As String) As String
        Dim s As String = "*START BEARING PLATE DATA" & vbNewLine
        Dim n As Integer = -1
        If BP IsNot Nothing Then n = BP.Count - 1
        s &= n & vbNewLine
        For i As Integer = 0 To n
            s &= BP(i).ToString(DIVS, MyVER)
        Next
        s &= "*END BEARING PLATE DATA" & vbNewLine
        Return s
    End Function

    ''' <summary>
    ''' Reads back what BearingPlatesToString writes. Files older than 9.041 hold no plates, so the
    ''' default plate list of the project's unit system is set instead.
    ''' </summary>
    Sub BearingPlatesFromString(ByRef e As String, ByRef BP As List(Of BearingPlate), ByRef n As Integer, ByRef MyVER As Double, ByRef DIVS As String, ByRef MyI As ProjectInformation)
        If MyVER < 9.041 Then
            Dim D As New BearingPlate(False)
            D.SetDefault(BP, MyI.UnitSystem, True)
            Exit Sub
        End If
        BP.Clear()
        Dim s As String = GetTextToCharNew(e, n, vbNewLine)
        Dim j As Integer = CInt(GetTextToCharNew(e, n, vbNewLine))
        For i As Integer = 0 To j
            BP.Add(New BearingPlate(False))
            BP(i).FromString(e, n, DIVS, MyVER)
        Next
        s = GetTextToCharNew(e, n, vbNewLine)
    End Sub

    ''' <summary>
    ''' Geotechnical tension capacity of an MSE reinforcement support beyond the sliding surface S,
    ''' as CAP_SoilReinf_Tension does for soil reinforcements: the reinforcement line (its stage
    ''' nodes from head to tail) is intersected with the end face on the driving side and then with
    ''' the slice bases; at the crossing the anchored pull-out resistance comes from the stage
    ''' result (ReturnIntersectionGeoCap). Xint/Yint receive the crossing, iSliceInt its slice (-1
    ''' when the surface is not crossed, and 0 is returned), iIntSoilR the node index. RgeoULT is
    ''' the pull-out capacity and RgeoALL the same over FS_GEO. The result is capped by PultSTR.
    ''' </summary>
    Function CAP_MSE_Reinforcement_Tension(ByRef MyN As Integer, ByRef SP As MOD_Supports.Support, ByRef S As SlidingSurface, ByRef MyB As Boring, ByRef RgeoALL As Double, ByRef RgeoULT As Double,
                                           ByRef DR_Side As Integer, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef DS As DesignSection,
                                           ByRef Xint As Double, ByRef Yint As Double, ByRef iSliceInt As Integer, ByRef InterVertFaceB As Boolean, ByRef iIntSoilR As Integer) As Double
        iSliceInt = -1
        iIntSoilR = -1
        InterVertFaceB = False
        RgeoALL = 0.0# : RgeoULT = 0.0#
        If S Is Nothing OrElse S.Slices Is Nothing OrElse S.Slices.GetUpperBound(0) < 0 Then Return 0.0#
        If SP.SoilReinfResults Is Nothing OrElse SP.SoilReinfResults.Count <= MyN Then Return 0.0#
        Dim RES As SoilReinforcementStageResult = SP.SoilReinfResults(MyN)
        If RES.Xi Is Nothing OrElse RES.Zi Is Nothing OrElse RES.sFu Is Nothing Then Return 0.0#
        Dim nE As Integer = RES.Xi.GetUpperBound(0)
        If nE < 1 Then Return 0.0#
        Dim Xi1 As Double = RES.Xi(0), Zi1 As Double = RES.Zi(0)
        Dim Xi2 As Double = RES.Xi(nE), Zi2 As Double = RES.Zi(nE)
        Dim XintTmp, YintTmp As Double
        Dim n As Integer = S.Slices.GetUpperBound(0)
        Dim Found As Boolean = False

        If S.Slices(0).ZT1 > S.Slices(0).Zs1 And S.DR_Side = -1 Then
            If LineSegmentsIntesect(S.Slices(0).Xs1, S.Slices(0).Zs1, S.Slices(0).Xs1, S.Slices(0).ZT1, Xi1, Zi1, Xi2, Zi2, XintTmp, YintTmp) Then
                Xint = XintTmp : Yint = YintTmp : iSliceInt = 0 : InterVertFaceB = True : Found = True
            End If
        End If
        If Not Found AndAlso S.Slices(n).ZT2 > S.Slices(n).Zs2 And S.DR_Side = 1 Then
            If LineSegmentsIntesect(S.Slices(n).Xs2, S.Slices(n).Zs2, S.Slices(n).Xs2, S.Slices(n).ZT2, Xi1, Zi1, Xi2, Zi2, XintTmp, YintTmp) Then
                Xint = XintTmp : Yint = YintTmp : iSliceInt = n : InterVertFaceB = True : Found = True
            End If
        End If
        If Not Found Then
            Dim i1 As Integer = 0, i2 As Integer = n, st As Integer = 1
            If S.DR_Side = 1 Then i1 = n : i2 = 0 : st = -1
            For i As Integer = i1 To i2 Step st
                If LineSegmentsIntesect(S.Slices(i).Xs1, S.Slices(i).Zs1, S.Slices(i).Xs2, S.Slices(i).Zs2, Xi1, Zi1, Xi2, Zi2, XintTmp, YintTmp) Then
                    Xint = XintTmp : Yint = YintTmp : iSliceInt = i : Found = True
                    Exit For
                End If
            Next
        End If
        If Not Found Then Return 0.0#

        Dim iNode As Double = -1
        Dim RGEO As Double = RES.ReturnIntersectionGeoCap(MyN, DR_Side, Xint, Yint, False, DS.MyInfo, iNode, False)
        iIntSoilR = CInt(iNode)
        RgeoULT = RGEO
        RgeoALL = RGEO
        Try
            If SP.FS_GEO(MyN) > 0 Then RgeoALL = RGEO / SP.FS_GEO(MyN)
        Catch ex As Exception
        End Try
        Try
            Return Math.Min(RGEO, SP.PultSTR(MyN))
        Catch ex As Exception
            Return RGEO
        End Try
    End Function

    ''' <summary>
    ''' Slice rows with the critical result of every calculated stage, for
    ''' PassResultsToGridSlopeVsStageDS: S(column, row); S(c, 0) are the column names (c &gt;= 1),
    ''' S(0, r) the stage names (r &gt;= 1).
    ''' </summary>
    Sub GenerateSlopeSummaryTable(ByRef DS As DesignSection, ByRef S(,) As String)
        Dim nST As Integer = DS.GetNumberOfStages
        Dim MyI As ProjectInformation = DS.ProjectInfo
        ReDim S(6, nST + 1)
        S(0, 0) = " "
        S(1, 0) = "FS"
        S(2, 0) = "FS min suggested"
        S(3, 0) = "X center (" & MyI.UnitL & ")"
        S(4, 0) = "Z center (" & MyI.UnitL & ")"
        S(5, 0) = "Method"
        S(6, 0) = "Status"
        For i As Integer = 0 To nST
            Dim r As Integer = i + 1
            Dim ST = DS.Staging(0).S(i)
            S(0, r) = i & ": " & ST.Name
            If ST.SlopeStabIsCalculated AndAlso ST.SLPcrit.FSrotExists Then
                S(1, r) = CStr(Math.Round(ST.SLPcrit.FSrot, 3))
                If ST.FSslopeMinSuggested > 0 Then S(2, r) = CStr(Math.Round(ST.FSslopeMinSuggested, 3)) Else S(2, r) = "-"
                S(3, r) = CStr(Math.Round(ST.SLPcrit.X, 3))
                S(4, r) = CStr(Math.Round(ST.SLPcrit.Y, 3))
                S(5, r) = "-"
                If ST.SlopeSur IsNot Nothing AndAlso ST.SlopeSur.TypeDescribe <> "" Then S(5, r) = ST.SlopeSur.TypeDescribe
                If ST.FSslopeMinSuggested > 0 AndAlso ST.SLPcrit.FSrot < ST.FSslopeMinSuggested Then
                    S(6, r) = "FS below suggested"
                ElseIf ST.SLPcrit.FSrot < 1 Then
                    S(6, r) = "FS below 1"
                Else
                    S(6, r) = "OK"
                End If
            Else
                For c As Integer = 1 To 5
                    S(c, r) = "-"
                Next
                S(6, r) = "Not calculated"
            End If
        Next
    End Sub

    Partial Public Class SlidingSurface

        ''' <summary>
        ''' Vertical loads of a building's footings (Foot(i, j)) on the slices, as Qy_footings does for
        ''' the project footings but with the building's fixed factor LF in place of the code factor;
        ''' P_FootingWithinSlice takes only footings active in stage MyN. With ModifyToLinear the sum is
        ''' spread over the width y2 - y1. The loads are added to QsurY.
        ''' </summary>
        Public Sub Qy_Buildingfootings(ByRef MyN As Integer, ByRef S As SlidingSurface, ByRef DS As DesignSection, ByRef F1(,) As Footing, ByRef y1 As Double, ByRef y2 As Double, ByVal ModifyToLinear As Boolean, ByRef LF As Double, ByRef P3 As Project3D_Deep)
            If F1 Is Nothing Then Exit Sub
            Dim m As Integer = S.Slices.GetUpperBound(0)
            Dim QyArray(m) As Double
            For i As Integer = 0 To F1.GetUpperBound(0)
                For j As Integer = 0 To F1.GetUpperBound(1)
                    If F1(i, j) Is Nothing Then Continue For
                    For SliceNum As Integer = 0 To m
                        Try
                            QyArray(SliceNum) += LF * P_FootingWithinSlice(F1(i, j), MyN, y1, y2, S.Slices(SliceNum).Xs1, S.Slices(SliceNum).Xs2, DS, S.Slices(SliceNum).Zs1, S.Slices(SliceNum).Zs2, P3)
                        Catch ex As Exception
                        End Try
                    Next
                Next
            Next
            For SliceNum As Integer = 0 To m
                If ModifyToLinear Then QyArray(SliceNum) = QyArray(SliceNum) / Math.Abs(y2 - y1)
                S.Slices(SliceNum).QsurY += QyArray(SliceNum)
            Next
        End Sub

        ''' <summary>
        ''' Minimum slope FS the soil code asks for the stage's slope characterization (0 general,
        ''' 1 excavation, 2 temporary, 3 permanent, 4 extreme seismic, 5 extreme water); where that
        ''' class has no value (&lt;= 0) the general one is used. -1 when the code gives none.
        ''' </summary>
        Public Function Return_MinSuggestedFS(ByRef DS As DesignSection, ByRef SL As SlopeSearch, ByRef tempUserCode As General_SoilCode, ByRef UserSoilCase1 As Integer, ByRef MyN As Integer, ByRef codeName As String, ByVal DIVS As String) As Double
            If tempUserCode Is Nothing OrElse tempUserCode.S Is Nothing Then Return -1
            Dim k As Integer = UserSoilCase1
            If k < 0 OrElse k > tempUserCode.S.Count - 1 Then k = 0
            Dim C = tempUserCode.S(k)
            Dim FSmin As Double
            Select Case DS.Staging(0).S(MyN).SlopeCharacterize
                Case 1 : FSmin = C.FS_SlopeMinRequired_1Excavate
                Case 2 : FSmin = C.FS_SlopeMinRequired_2Temporary
                Case 3 : FSmin = C.FS_SlopeMinRequired_3Permanent
                Case 4 : FSmin = C.FS_SlopeMinRequired_4ExtremeEQK
                Case 5 : FSmin = C.FS_SlopeMinRequired_5ExtremeWater
                Case Else : FSmin = C.FS_SlopeMinRequired_0General
            End Select
            If FSmin <= 0 Then FSmin = C.FS_SlopeMinRequired_0General
            If FSmin <= 0 Then Return -1
            Return FSmin
        End Function

        ''' <summary>
        ''' Stress ratios of every nail in stage MyN from its envelope force FxMAX: structural
        ''' tension (against PallSTR when the search uses allowable support forces without a
        ''' factored code, else against PultSTR), geotechnical tension against PallGEO and shear.
        ''' </summary>
        Public Shared Sub GenerateNailStressChecks(ByRef SN As List(Of SoilNail), ByRef MyN As Integer, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByVal UseSlopeCodeB As Boolean,
                                                   ByRef UserSoilCase1 As Integer, ByRef SL As SlopeSearch, ByRef MyScratch As MOD_ScratchWriter.ScratchWriter)
            If SN Is Nothing Then Exit Sub
            Dim UseAllowable As Boolean = False
            If Not UseSlopeCodeB Then UseAllowable = (SL.SUP_Type = CONSTANTS_E.Reinforcement_Calc_Type.ALLOWABLE)
            For i As Integer = 0 To SN.Count - 1
                Try
                    SN(i).DetermineStressRatiosOneStage(MyN, UseAllowable)
                Catch ex As Exception
                End Try
            Next
        End Sub

        ''' <summary>
        ''' Fraction of the nail forces that brings this surface to FS = 1: the surface is analysed
        ''' again on a copy with the nail forces scaled by the factor, bisecting between the
        ''' minimum mobilization of the search (SoilsNails_MinMobilizationFactor, in %) and 1. A
        ''' surface still below 1 at full mobilization returns 1; one at or above 1 with the
        ''' minimum returns the minimum.
        ''' </summary>
        Public Function DetermineSoilNailMobilizationFactor(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef DR_Side As Integer, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef SS As SlopeSearch, ByRef SLP As SlopePoint, ByRef R As Double, ByRef Windex As Integer, ByRef UserSoilCase1 As Integer, ByRef Xground() As Double, ByRef Zground() As Double, ByRef UseCustomLineMode As Boolean, ByRef PwedgeL As Dpoint, ByRef PwedgeR As Dpoint, ByRef AngleAct As Double, ByRef AnglePas As Double, ByRef CustomFailureSurface As SurfaceLine, ByRef UseSlopeCodeB As Boolean, ByRef y3Dmin As Double, ByRef y3Dmax As Double, ByRef NailsAreInteresectedB As Boolean, ByRef RPTL As Dpoint, ByRef UseRPTL As Boolean, ByRef MyScratch As MOD_ScratchWriter.ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef P3 As Project3D_Deep) As Double
            Dim MobMin As Double = SS.SoilsNails_MinMobilizationFactor / 100.0#
            If MobMin < 0 Then MobMin = 0
            If MobMin >= 1 Then Return 1.0#
            Dim ForceCustom As Boolean = CustomFailureSurface IsNot Nothing AndAlso CustomFailureSurface.PT IsNot Nothing AndAlso CustomFailureSurface.PT.GetUpperBound(0) > 0

            ' ByRef arguments cannot be used inside a lambda, so the trial runs on local copies.
            Dim lMyN = MyN, lDS = DS, lCode = tempUserCode, lDR = DR_Side, lB = MyB, lSoils = MySoils, lSS = SS, lSLP = SLP, lR = R, lW = Windex, lCase = UserSoilCase1
            Dim lXg = Xground, lZg = Zground, lUCL = UseCustomLineMode, lPL = PwedgeL, lPR = PwedgeR, lAA = AngleAct, lAP = AnglePas, lCS = CustomFailureSurface, lCodeB = UseSlopeCodeB
            Dim lY1 = y3Dmin, lY2 = y3Dmax, lRPTL = RPTL, lUseRPTL = UseRPTL, lScr = MyScratch, lP3 = P3
            Dim FSat = Function(mob As Double) As Double
                           Dim T As SlidingSurface = Nothing
                           Me.Copy(Me, T)
                           Dim SLPc As SlopePoint = lSLP
                           Dim Rc As Double = lR
                           Dim Hit As Boolean = False
                           Dim res As Integer = T.AnalyzeSlopeStabilityCase(lMyN, lDS, lCode, lDR, lB, lSoils, lSS, SLPc, Rc, lW, lCase, lXg, lZg, lUCL,
                                                                            lPL, lPR, lAA, lAP, lCS, lCodeB, lY1, lY2, mob, Hit, lRPTL, lUseRPTL, ForceCustom,
                                                                            lScr, False, lP3.WallSections, lP3)
                           If res <= 0 OrElse Not T.FSrotExists Then Return Double.NaN
                           Return T.FSrot
                       End Function

            Dim FSfull As Double = FSat(1.0#)
            If Double.IsNaN(FSfull) OrElse FSfull < 1.0# Then Return 1.0#
            Dim FSlow As Double = FSat(MobMin)
            If Not Double.IsNaN(FSlow) AndAlso FSlow >= 1.0# Then Return MobMin
            Dim a As Double = MobMin, b As Double = 1.0#
            For k As Integer = 1 To 8
                Dim m As Double = 0.5 * (a + b)
                Dim f As Double = FSat(m)
                If Not Double.IsNaN(f) AndAlso f >= 1.0# Then b = m Else a = m
            Next
            Return b
        End Function

    End Class

    Partial Public Class SoilNail

        ''' <summary>Moves every nail of NL onto the stage MyN ground (see RepositionNail).</summary>
        Public Sub RepositionNails(ByRef NL As List(Of SoilNail), ByRef DS As DesignSection, ByRef MyN As Integer, Optional ByVal ExtendDim As Double = 0.0#, Optional ByRef P3 As Project3D_Deep = Nothing)
            If NL Is Nothing Then Exit Sub
            For i As Integer = 0 To NL.Count - 1
                If NL(i).ConnectToFacing AndAlso NL(i).FacingIndex >= 0 AndAlso DS.SoilNailFacings IsNot Nothing AndAlso NL(i).FacingIndex < DS.SoilNailFacings.Count Then
                    RepositionNailOnFacing(NL(i), DS.SoilNailFacings(NL(i).FacingIndex), ExtendDim, DS, P3)
                Else
                    RepositionNail(NL(i), DS, MyN, ExtendDim, P3)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Slides the nail along its own line until the head sits ExtendDim beyond where the line
        ''' meets the stage MyN ground; the length and angle are kept.
        ''' </summary>
        Public Sub RepositionNail(ByRef NL As SoilNail, ByRef DS As DesignSection, ByRef MyN As Integer, ByVal ExtendDim As Double, Optional ByRef P3 As Project3D_Deep = Nothing)
            Dim Xground() As Double = Nothing, Zground() As Double = Nothing
            Call SlidingSurface.SetGroundSurfaceArray(MyN, DS, Xground, Zground, True)
            MoveNailHeadToLine(NL, Xground, Zground, ExtendDim)
        End Sub

        ''' <summary>Same as RepositionNail, with the facing line in place of the ground.</summary>
        Public Sub RepositionNailOnFacing(ByRef NL As SoilNail, ByRef F As SoilNailFacing, ByVal ExtendDim As Double, ByRef DS As DesignSection, Optional ByRef P3 As Project3D_Deep = Nothing)
            If F Is Nothing OrElse F.L Is Nothing OrElse F.L.PT Is Nothing Then Exit Sub
            Dim n As Integer = F.L.PT.GetUpperBound(0)
            If n < 1 Then Exit Sub
            Dim Xf(n) As Double, Zf(n) As Double
            For i As Integer = 0 To n
                Xf(i) = F.L.PT(i).X : Zf(i) = F.L.PT(i).Y
            Next
            MoveNailHeadToLine(NL, Xf, Zf, ExtendDim)
        End Sub

        Private Shared Sub MoveNailHeadToLine(ByRef NL As SoilNail, ByRef Xl() As Double, ByRef Zl() As Double, ByVal ExtendDim As Double)
            Dim Alpha As Double = NL.Angle * Math.PI / 180.0#
            Dim XintSS, ZintSS As Double
            Dim iAHS As Integer = -1, iONS As Integer = -1
            ' The head-to-end direction is (-cos, -sin), so the line runs toward the ground from the left for angles below 90.
            Dim FromLeft As Boolean = NL.Angle < 90
            If Not Find_Line_SurfaceIntersection(NL.X, NL.Z, Math.Tan(Alpha), XintSS, ZintSS, Xl, Zl, FromLeft, iAHS, iONS) Then Exit Sub
            Dim L As Double = NL.CalcLtotal()
            NL.X = XintSS + ExtendDim * Math.Cos(Alpha)
            NL.Z = ZintSS + ExtendDim * Math.Sin(Alpha)
            NL.X2 = NL.X - L * Math.Cos(Alpha)
            NL.Z2 = NL.Z - L * Math.Sin(Alpha)
            NL.X1 = NL.X : NL.Z1 = NL.Z
            NL.PlateConnectPosition.X = NL.X
            NL.PlateConnectPosition.Y = NL.Z
        End Sub

        ''' <summary>Appends copies of NL to SL, renamed by their 1-based position (N1, N2, ...).</summary>
        Public Shared Sub AddNailGroup(ByRef SL As List(Of SoilNail), ByRef NL As List(Of SoilNail), ByRef MyI As ProjectInformation)
            For i As Integer = 0 To NL.Count - 1
                Dim N As New SoilNail(NL(i).IsActive.GetUpperBound(0), 0, 0.0#, 0.0#, 1.0#, 1.0#, 0, MyI.UnitSystem)
                NL(i).Copy(N)
                SL.Add(N)
                N.Name = "N" & SL.Count
            Next
        End Sub

        ''' <summary>The nail's stage table (GenerateResultTable) shown in D.</summary>
        Public Sub PassResultsToGrid(ByRef D As DataGridView, ByVal OptionIncludeOnlyActiveB As Boolean, ByRef MyI As ProjectInformation, ByRef DS As DesignSection)
            Dim S(,) As String = Nothing
            GenerateResultTable(S, OptionIncludeOnlyActiveB, MyI, DS)
            D.Rows.Clear()
            MOD_DesignSections.GenerateGridFromString(D, S, True, False)
        End Sub

        Private Shared Sub NailTableHeader(ByRef S(,) As String, ByRef MyI As ProjectInformation)
            S(0, 0) = " " : S(0, 1) = "Tension" : S(0, 2) = "Tension max" : S(0, 3) = "Tension capacity STR"
            S(0, 4) = "Design Tension cap GEO" : S(0, 5) = "Crit. shear GEO" : S(0, 6) = "Shear cap STR"
            S(0, 7) = "Ratio STR" : S(0, 8) = "Ratio GEO" : S(0, 9) = "Ratio shear"
            S(1, 0) = "Units"
            For c As Integer = 1 To 6
                S(1, c) = MyI.UnitF
            Next
            S(1, 7) = "-" : S(1, 8) = "-" : S(1, 9) = "-"
        End Sub

        Private Sub NailTableRow(ByRef S(,) As String, ByVal ix As Integer, ByVal i2 As Integer, ByRef MyI As ProjectInformation)
            If IsActive(i2) Then
                S(ix, 1) = Math.Round(Fx(i2), MyI.RoundF)
                S(ix, 2) = Math.Round(FxMAX(i2), MyI.RoundF)
                S(ix, 3) = Math.Round(PultSTR(i2), MyI.RoundF)
                S(ix, 4) = Math.Round(PallGEO(i2), MyI.RoundF)
                S(ix, 5) = Math.Round(Tshear(i2), MyI.RoundF)
                S(ix, 6) = Math.Round(PultSTRV(i2), MyI.RoundF)
                S(ix, 7) = Math.Round(StressCheckSTR(i2), 3)
                S(ix, 8) = Math.Round(StressCheckGEO(i2), 3)
                S(ix, 9) = Math.Round(StressCheckSTRV(i2), 3)
            Else
                For c As Integer = 1 To 9
                    S(ix, c) = "Inactive"
                Next
            End If
        End Sub

        ''' <summary>One row per nail and stage for the section's nails (the instance itself is not used).</summary>
        Public Sub GenerateResultTableAllStages(ByRef S(,) As String, ByRef MyI As ProjectInformation, ByRef DS As DesignSection)
            Dim nST As Integer = DS.GetNumberOfStages
            ReDim S(1 + DS.SoilNails.Count * (nST + 1), 9)
            NailTableHeader(S, MyI)
            Dim ix As Integer = 1
            For Each N As SoilNail In DS.SoilNails
                For i2 As Integer = 0 To nST
                    ix += 1
                    S(ix, 0) = N.Name & ": " & i2 & ": " & DS.Staging(0).S(i2).Name
                    Try
                        N.NailTableRow(S, ix, i2, MyI)
                    Catch ex As Exception
                    End Try
                Next
            Next
        End Sub

        ''' <summary>One row per nail for stage MyN; with OptionIncludeOnlyActiveB only nails active then.</summary>
        Public Sub GenerateResultTableOneStageAllNails(ByRef S(,) As String, ByRef MyI As ProjectInformation, ByRef DS As DesignSection, ByVal MyN As Integer, ByVal OptionIncludeOnlyActiveB As Boolean)
            Dim L As New List(Of SoilNail)
            For Each N As SoilNail In DS.SoilNails
                If Not OptionIncludeOnlyActiveB OrElse N.IsActive(MyN) Then L.Add(N)
            Next
            ReDim S(1 + L.Count, 9)
            NailTableHeader(S, MyI)
            Dim ix As Integer = 1
            For Each N As SoilNail In L
                ix += 1
                S(ix, 0) = N.Name
                Try
                    N.NailTableRow(S, ix, MyN, MyI)
                Catch ex As Exception
                End Try
            Next
        End Sub

    End Class

End Module
End Namespace
