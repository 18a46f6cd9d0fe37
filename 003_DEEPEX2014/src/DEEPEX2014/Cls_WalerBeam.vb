' Computes per-point unbraced lengths for a wale segment, checks a concrete wale's moment,
' combined axial-moment and shear capacity at every point, and draws the waler's points, result
' diagrams and point loads. GenerateUnbracedLengthsAndIndexes first gathers support positions
' along the waler and maps each to a point index through Find_iAtX. It then gives every point the
' span between its bounding supports and adds moments from any waler extensions.
' PerformCapacityCheckConcrete reads MyWaler.RES(MyN), the per-point force arrays shared with the
' drawing routines, and writes stress ratios and factored capacities back into them. The
' Draw_Waler routines convert model coordinates to pixels with the GraphSetting scales, flipping y
' against Ymax.
Imports System.Drawing.Drawing2D
Imports Font = System.Drawing.Font

Namespace DEEPEX2014
Partial Module MOD_Wales3D
Partial Public Class WaleSegment
    ''' <summary>
    ''' Fills LS3, typ3, MySD and N_SP as parallel arrays of positions along the waler. It turns
    ''' these into point indexes in i_SP and then fills Lb, Lux and Ly with one span length per
    ''' waler point. Myy receives moments added by start or end extensions; it is only added to
    ''' here, never reset.
    ''' </summary>
    Private Sub GenerateUnbracedLengthsAndIndexes(ByRef LS3() As Double, ByRef typ3() As Integer, ByRef MySD() As Integer, ByRef N_SP() As Integer, ByRef i_SP() As Integer, ByRef nSP As Integer, ByRef MyN As Integer, ByRef MyIndex As Integer, ByRef Lb() As Double, ByRef Lux() As Double, ByRef P3 As MOD_3D_Project.Project3D_Deep, OptConsiderWalerExt As Boolean, ByRef Ly() As Double, ByRef Myy() As Double) 'LS3=LengthStart3
        'this routine will also store unbraced lengths for concrete
        Dim ii As Integer, j As Integer
        Dim NWalers As Integer
        ReDim LS3(0)
        ReDim typ3(0)
        ReDim MySD(0)
        ReDim N_SP(0)
        typ3(0) = 2
        Dim L As Double


        ' The last cumulative length is the total waler length, so it becomes the closing end
        ' position.
        L = MyWaler.l(MyWaler.l.GetUpperBound(0))


        PositionAllAStrutAnchorWalerExtendedArrays(P3, MyN, LS3, typ3, MySD, MyIndex, N_SP,
                                                   P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, OptConsiderWalerExt, L)

        ' Appends one more entry at the full length L with type 2, so the final span always ends
        ' at the waler's far end.
        nSP = LS3.GetUpperBound(0) + 1
        ReDim Preserve LS3(nSP), typ3(nSP), MySD(nSP), N_SP(nSP)
        LS3(nSP) = L
        typ3(nSP) = 2
        ReDim i_SP(nSP)
        'Sort by ascending LS so that waler pts are in order
        For ii = 0 To LS3.GetUpperBound(0) - 1
            For j = ii + 1 To LS3.GetUpperBound(0)
                If LS3(j) <= LS3(ii) Then
                    Call SwapValues(LS3(j), LS3(ii))
                    Call SwapValues(typ3(j), typ3(ii))
                    Call SwapValues(MySD(j), MySD(ii))
                    Call SwapValues(N_SP(j), N_SP(ii))
                End If
            Next
        Next
        For ii = 0 To nSP
            ' Turns each sorted position into the index of the waler point at that position.
            i_SP(ii) = Find_iAtX(LS3(ii))
        Next ii
        ii = nSP
        i_SP(ii) = Find_iAtX(LS3(ii))
        'i_SP now holds only the indexes for supports, level changes, or anchors
        For ii = 0 To LS3.GetUpperBound(0) - 1
1111:
            For j = ii + 1 To LS3.GetUpperBound(0)
                If i_SP(ii) = i_SP(j) Then 'remove duplicate
                    Call Array_RemoveItem(i_SP, j)
                    Call Array_RemoveItem(LS3, j)
                    Call Array_RemoveItem(N_SP, j)
                    Call Array_RemoveItem(MySD, j)
                    Call Array_RemoveItem(typ3, j)
                    GoTo 1111
                End If
            Next
        Next


        NWalers = MyWaler.x.GetUpperBound(0)
        Dim nSPvar As Integer = i_SP.GetUpperBound(0)
        j = 1
        ' j points at the support that closes the current span. It starts at 1 because each span
        ' is measured as LS3(j) - LS3(j-1).
        ReDim Lb(NWalers), Lux(NWalers), Ly(NWalers), Myy(NWalers)
        If LS3.GetUpperBound(0) > 0 Then
            ' Example: supports at 0, 4 and 10 with point indexes 0, 8 and 20. Points 0 to 8 get a
            ' span of 4. At point 9 j moves to 2, so points 9 to 20 get a span of 6. j moves at
            ' most one support per point, which relies on the duplicate indexes having been
            ' removed.
            For ii = 0 To NWalers
                ' The clamp keeps j inside i_SP for points beyond the last support index.
                j = Math.Min(j, nSPvar)
                If ii <= i_SP(j) Then
                    Lb(ii) = LS3(j) - LS3(j - 1) 'effectively same as Lux(ii)
                    Lux(ii) = LS3(j) - LS3(j - 1) 'effectively same as Lb(ii)
                Else
                    j += 1
                    j = Math.Min(j, nSPvar)
                    Lb(ii) = LS3(j) - LS3(j - 1) 'effectively same as Lux(ii)
                    Lux(ii) = LS3(j) - LS3(j - 1) 'effectively same as Lb(ii)
                End If
                Ly(ii) = Lb(ii)
            Next ii
        Else
            ' With a single position there is no interior support, so every point takes the full
            ' waler length.
            Dim L2 = MyWaler.l(NWalers)
            For ii = 0 To NWalers
                Lb(ii) = L2
                Lux(ii) = L2
                Ly(ii) = L2
            Next
        End If

        ' Option 1 replaces the computed vertical unbraced length with the user's fixed spacing at
        ' every point.
        If VerticalSpacingOption = 1 Then
            For ii = 0 To NWalers
                Ly(ii) = VerticalSpacingUser
            Next
        End If


        If HasExtensions(P3.WaleSegments) Then 'incorporate extensions
            Dim StartPERIM As List(Of NODE) = GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, False)
            Dim EndPREIM As List(Of NODE) = GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, True)

            If HasExtensionStart(P3.WaleSegments) Then
                ' The start extension length is the plan distance between the first start and end
                ' perimeter nodes. Points before its index take that length as their unbraced
                ' length.
                Dim ExtensionLength As Double = Mod_Math.Node_DistancePlan(EndPREIM(0), StartPERIM(0))
                Dim ext_i = Find_iAtX(ExtensionLength)
                If ext_i > 0 Then
                    For ii = 0 To ext_i - 1
                        Lb(ii) = ExtensionLength
                        Ly(ii) = ExtensionLength
                    Next
                    If Not LS3.GetUpperBound(0) < 0 Then

                        Dim n3 As Integer = 0
                        For i3 = 0 To LS3.GetUpperBound(0)
                            n3 = N_SP(i3)
                            ' Each support (type 0) lying inside the extension adds half of its
                            ' strut weight as a point load. It is placed on a simple span as long
                            ' as the extension, and the resulting moment is added to Myy point by
                            ' point.
                            If typ3(i3) = 0 Then 'it is a support
                                If MyWaler.x(i_SP(i3)) < ExtensionLength Then
                                    Dim P = P3.Struts3D(n3).Return_Weight_ForceUnits(P3) * 0.5
                                    Dim Xp = MyWaler.x(i_SP(i3))
                                    For ii = 1 To ext_i - 1
                                        Myy(ii) += SimplePointLoadMoment(MyWaler.x(ii), ExtensionLength, P, Xp)
                                    Next
                                End If
                            End If
                        Next

                    End If
                End If

            End If
            If HasExtensionEnd(P3.WaleSegments) Then
                ' l2 is the distance at which the end extension begins. ext_i is taken there
                ' before ExtensionLength is changed to the extension's own plan length.
                Dim ExtensionLength As Double = Mod_Math.Node_DistancePlan(EndPREIM(0), StartPERIM(1))
                Dim l2 = ExtensionLength
                Dim ext_i = Find_iAtX(ExtensionLength)
                ExtensionLength = Mod_Math.Node_DistancePlan(StartPERIM(1), EndPREIM(1))
                If ext_i > 0 Then
                    ' Points past the extension's start index take the end extension's length.
                    For ii = ext_i + 1 To MyWaler.x.GetUpperBound(0)
                        Lb(ii) = ExtensionLength
                        Ly(ii) = ExtensionLength
                    Next
                    If Not LS3.GetUpperBound(0) < 0 Then

                        Dim n3 As Integer = 0
                        For i3 = 0 To LS3.GetUpperBound(0)
                            n3 = N_SP(i3)
                            If typ3(i3) = 0 Then 'it is a support
                                ' Supports past l2 are measured from the extension's start. Both
                                ' the section position and the load position are shifted by l2, so
                                ' the same simple-span formula applies.
                                If MyWaler.x(i_SP(i3)) > l2 Then
                                    Dim P = P3.Struts3D(n3).Return_Weight_ForceUnits(P3) * 0.5
                                    Dim Xp = MyWaler.x(i_SP(i3)) - l2

                                    For ii = ext_i + 1 To MyWaler.x.GetUpperBound(0) - 1
                                        Myy(ii) += SimplePointLoadMoment(MyWaler.x(ii) - l2, ExtensionLength, P, Xp)
                                    Next
                                End If
                            End If
                        Next

                    End If
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Bending moment at x in a simply supported span L carrying point load P at Xp. Example: L=10,
    ''' P=1, Xp=4 gives 1.2 at x=2, 2.4 at x=4 and 1.2 at x=7. The second branch reduces to
    ''' P*Xp*(L-x)/L.
    ''' </summary>
    Public Function SimplePointLoadMoment(ByRef x As Double, ByRef L As Double, ByRef P As Double, ByRef Xp As Double) As Double
        'for elevation define in terms of +y
        'for section define in terms of +x to the right
        'x=section distance, L=span length, P=magnitude (negative value for downward load), Xp=load application
        If L <= 0 Then Return 0
        ' A zero or negative span returns 0 above, so neither branch divides by zero.
        If x <= Xp Then
            Return P * (L - Xp) * x / L
        Else
            Return P * (L - Xp) * Xp / L * (L - x) / (L - Xp)
        End If
    End Function
    ''' <summary>
    ''' Returns the structural wall safety factor for a stage, defaulting to 1. A user soil code's
    ''' factor overrides the stage's only when that code enables its wall factor.
    ''' </summary>
    Public Function GetFS_Structural(ByRef MyN1 As Integer, ByRef DS As DesignSection) As Double
        Dim FS_Wall As Double = 1
        ' Stage numbers beyond the design section's stage count fall back to the last stage.
        Dim i1 = Math.Min(MyN1, DS.GetNumberOfStages)
        If DS.Staging(0).S(i1).UseWallFS Then
            FS_Wall = DS.Staging(0).S(i1).FS_STR_Wall
        End If

        Dim FS_Against_User_Codes As Double = 1 'like FSBasal
        Dim use_user_FS As Boolean
        If DS.Staging(0).S(i1).UseMultipleCodes Or DS.Staging(0).S(i1).SoilCode_Use Then
            Dim TempCode As New General_SoilCode : Call Reset_SoilCode(TempCode)
            Dim i_Code = DS.Return_CurrentUserSoilCode
            Call DS.Return_TempUserCode(i1, i_Code, TempCode)

            use_user_FS = TempCode.S(0).UseWallFS
            FS_Against_User_Codes = TempCode.S(0).F_Wall
            ' A zero or negative factor from the user code is replaced by 1 so later divisions
            ' stay finite.
            If FS_Against_User_Codes <= 0 Then FS_Against_User_Codes = 1
        End If

        If use_user_FS Then FS_Wall = FS_Against_User_Codes
        Return FS_Wall

    End Function

    ''' <summary>
    ''' Builds one concrete section from the wale's materials and reinforcement and generates its
    ''' axial-moment envelope. Each waler point is checked against it, with results and capacities
    ''' written into MyWaler.RES(MyN). FSinit scales demand in the checks and divides the stored
    ''' capacities.
    ''' </summary>
    Public Sub PerformCapacityCheckConcrete(ByVal MyN As Integer, ByRef WSEC As MOD_Wales.WaleSection, ByRef MCONC() As StructuralMaterial,
                                   ByRef MREB() As StructuralMaterial, ByRef DS As MOD_DesignSectionClass.DesignSection,
                                            ByRef CC As MOD_ConcreteCode.ConcreteCode, ByRef FSinit As Double)

        Dim FS1 As Double = FSinit

        Dim MyRC As New MOD_RCsolver_Calculations.RCsolver
        Dim ci As Integer = DS.ConcCodeIndex

        Dim MyCode As Integer
        ' Codes that are neither ACI nor EC2 leave MyCode at zero.
        If CC.IsACI Then
            MyCode = ConcreteCode.DesignCodeAlternates.ACI318_2008
        ElseIf CC.IsEC2 Then
            MyCode = ConcreteCode.DesignCodeAlternates.Eurocode2_2008
        End If
        MyRC.Code_Selected = MyCode
        MyRC.CurrentConcreteCode = ci


        Dim I As Integer
        Dim NPoints As Integer = MyWaler.x.GetUpperBound(0)
        Dim CSEC As MOD_ConcreteSections.ConcreteSection
        Dim detail_sec As ConcreteDetailedSection
        Dim Mnom1, Mnom3 As Double
        Dim res As MyXML_Result
        Dim LDB As BeamLoad
        Dim SOIL_STRENGTH, ApplyMinimumReductionFactor As Boolean
        Dim Sh_Capacity As Double
        Dim UseShearRfForRecord As Boolean

        '*---BEGIN COPY FROM PERFORM CAPACITY CHECK*******
        CSEC = New MOD_ConcreteSections.ConcreteSection(0)
        Dim PHI_MAT As Double = GFRP_DesignCode.Return_PHI_MAT(True, False)
        WSEC.SL.ConcMatIndex = WSEC.ConcMatIndex
        ' Material stiffness and strengths are copied onto the wale section before it is copied
        ' into CSEC. The design values Fcd and Fyd are set equal to the characteristic ones.
        WSEC.SL.E = MCONC(WSEC.ConcMatIndex).E
        WSEC.SL.Fc = MCONC(WSEC.ConcMatIndex).Fc
        WSEC.SL.Fy = MREB(WSEC.RebarMatIndex).Fb
        WSEC.SL.Fcd = WSEC.SL.Fc
        WSEC.SL.Fyd = WSEC.SL.Fy
        '********************* This time, CSEC has copied the reinforcement info----------
        WSEC.SL.RebarMatIndex = WSEC.RebarMatIndex
        WSEC.SL.Copy(CSEC)

        If WSEC.SL.UseGFRP Then
            ' GFRP-reinforced sections use a factor of 1 in place of FSinit.
            FS1 = 1
        End If

        detail_sec = New ConcreteDetailedSection
        Call detail_sec.SetFromConcreteSection(CSEC, 0.0, True, True, True, 0, True, 1, MCONC, MREB, DS.ProjectInfo)
        Call detail_sec.GenerateEnvelope(MREB, MCONC, CSEC, MOD_Concrete.ConcreteCodes(ci), PHI_MAT, DS.ProjectInfo, False, False, 0.0)
        ' The envelope from the detailed section is copied into CSEC, because the allowable-moment
        ' and axial lookups below read CSEC's envelope.
        Call Array_Copy(detail_sec.Menv, CSEC.Menv, -1)
        Call Array_Copy(detail_sec.Nenv, CSEC.Nenv, -1)

        ' Mnom1 and Mnom3 are the allowable moments from the envelope at zero axial load. They are
        ' the capacities used wherever a point carries no axial force.
        Call MOD_Slabs.DetermineAllowableMomentsFromEnvelope(CSEC, Mnom1, Mnom3, 0.0, True)
        res = New MyXML_Result

        SOIL_STRENGTH = False
        ApplyMinimumReductionFactor = True
        UseShearRfForRecord = True
        '*---END COPT FROM PERFORM CAPACITY CHECK*******

        For I = 0 To NPoints
            Dim PI, PJ As Double
            ' PI and PJ are reset from the zero-axial capacities at each point, because the axial
            ' branch below overwrites them.
            PI = Math.Abs(Mnom3)
            PJ = Math.Abs(Mnom1)

            ' Moment check uses only the I-end moment against both capacities, scaled by FS1.
            MyWaler.RES(MyN).StressCheckM(I) = WALL_STR_CHECK(MyWaler.RES(MyN).MI(I), PI, PJ, FS1)
            MyWaler.RES(MyN).StressCheck(I) = MyWaler.RES(MyN).StressCheckM(I)
            If MyWaler.RES(MyN).PJ(I) <> 0 Then 'axial force only  for compression
                Dim NA, MA, NB, MB As Double

                ' With a nonzero J-end axial force, the allowable moments are reread from the
                ' envelope at that axial load and the moment check is redone with them.
                Call MOD_Slabs.DetermineAllowableMomentsFromEnvelope(CSEC, PJ, PI, MyWaler.RES(MyN).PJ(I), True)
                Dim Sc As Double = WALL_STR_CHECK(MyWaler.RES(MyN).MI(I), PI, PJ, FS1)
                MyWaler.RES(MyN).StressCheckM(I) = Sc
                Call CSEC.DetermineAllowableAxialAndMomentsFromEnvelopeAndLoadVector(CSEC, NA, MA, NB,
                                                                                     MB, MyWaler.RES(MyN).MI(I), MyWaler.RES(MyN).PJ(I), False)

                Dim Sp As Double
                Try
                    ' The combined ratio is the length of the (M, N) load vector divided by the
                    ' length of the envelope point (NA, MA) found along it, times FS1. If this
                    ' throws, the ratio is set to 100.
                    Sp = FS1 * Math.Sqrt(MyWaler.RES(MyN).MI(I) ^ 2 + MyWaler.RES(MyN).PJ(I) ^ 2) / Math.Sqrt(NA ^ 2 + MA ^ 2)
                Catch ex As Exception
                    Sp = 100
                End Try

                ' The reported ratio is the larger of the moment-only and combined checks.
                MyWaler.RES(MyN).StressCheck(I) = Math.Max(MyWaler.RES(MyN).StressCheckM(I), Sp)

            End If

            ' Stored moment capacities are the allowable moments divided by the safety factor.
            MyWaler.RES(MyN).McapL(I) = PI / FS1
            MyWaler.RES(MyN).McapR(I) = PJ / FS1

            LDB.Mx = MyWaler.RES(MyN).MI(I)
            LDB.P = MyWaler.RES(MyN).PI(I)
            LDB.Vx = MyWaler.RES(MyN).VI(I)

            MyWaler.RES(MyN).VcapL(I) = MyRC.ConcreteSection_ShearCapacity(CSEC, CC, res,
                                LDB, SOIL_STRENGTH, ApplyMinimumReductionFactor, Sh_Capacity, UseShearRfForRecord,
                                DS.ProjectInfo, False, PHI_MAT, 0.0, 0.0)

            LDB.Mx = MyWaler.RES(MyN).MJ(I)
            LDB.P = MyWaler.RES(MyN).PJ(I)
            LDB.Vx = MyWaler.RES(MyN).VJ(I)

            MyWaler.RES(MyN).VcapR(I) = MyRC.ConcreteSection_ShearCapacity(CSEC, CC, res,
                             LDB, SOIL_STRENGTH, ApplyMinimumReductionFactor, Sh_Capacity, UseShearRfForRecord,
                             DS.ProjectInfo, False, PHI_MAT, 0.0, 0.0)


            Dim Sv1 = WALL_STR_CHECK(MyWaler.RES(MyN).VI(I), MyWaler.RES(MyN).VcapL(I), MyWaler.RES(MyN).VcapR(I), FS1)
            Dim Sv2 = WALL_STR_CHECK(MyWaler.RES(MyN).VJ(I), MyWaler.RES(MyN).VcapL(I), MyWaler.RES(MyN).VcapR(I), FS1)
            ' Both end shears are checked against the same pair of unfactored capacities, and the
            ' larger ratio is kept.
            MyWaler.RES(MyN).StressCheckV(I) = Math.Max(Sv1, Sv2)

            ' Capacities are divided by FS1 only after the shear checks, which already apply FS1
            ' to the demand.
            MyWaler.RES(MyN).VcapL(I) *= 1 / FS1
            MyWaler.RES(MyN).VcapR(I) *= 1 / FS1

        Next I

    End Sub

    ''' <summary>
    ''' Draws a mark at each waler point and/or a red letter label, but only when the graph's y axis
    ''' is reversed. ShowType 0 draws both, 1 draws marks only and 2 draws labels only.
    ''' </summary>
    Public Sub Draw_Waler_Points(ByRef g As Drawing.Graphics, ByRef R As WalerBeamResults, ByRef MyG As GraphSetting, ByVal Xo As Double, ByVal Yo As Double, ByVal ShowType As Integer)

        Dim ii, i4, j4, a As Integer
        Dim i1, j1, i2, j2 As Integer
        Dim MyPen As New Drawing.Pen(Drawing.Color.Black)
        MyPen.Width = 1
        Dim MyFont As New System.Drawing.Font("Arial", 8, FontStyle.Regular)
        Dim MyBrush As New SolidBrush(Drawing.Color.Black)
        Dim MyText As Drawing.SolidBrush = New System.Drawing.SolidBrush(Drawing.Color.Black)
        Dim MyScaleY, MyScaleX As Double
        Dim MyText2 As String
        Dim a4 As Double


        MyScaleX = MyG.ScaleX
        MyScaleY = MyG.ScaleY

        ii = R.x.GetUpperBound(0)
        ' a4 is the direction from the last point to the first. Each label is nudged along it so
        ' it sits beside the mark.
        a4 = FindAnglefromX(R.x(ii), R.y(ii), R.x(0), R.y(0))
        If MyG.ReverseY Then
            If ShowType = 0 Or ShowType = 1 Then
                For i4 = 0 To ii
                    ' Pixel x is Xo plus the offset from Xmin times ScaleX. Pixel y is measured
                    ' down from Ymax.
                    i1 = Xo + (R.x(i4) - MyG.Xmin) * MyScaleX
                    j1 = Yo + (MyG.Ymax - R.y(i4)) * MyScaleY
                    DrawSimpleMark(g, i1, j1, 1, False, 5)
                Next
            End If
            If ShowType = 0 Or ShowType = 2 Then
                i2 = R.x.GetUpperBound(0)
                j2 = R.x.GetUpperBound(0)
                MyBrush.Color = Drawing.Color.Red
                ' The loop bound is fixed on entry, so the last point gets no label.
                For a = 0 To ii - 1
                    i1 = Xo + (R.x(a) - MyG.Xmin) * MyScaleX
                    j1 = Yo + (MyG.Ymax - R.y(a)) * MyScaleY
                    MyText2 = PointLabel(a)
                    ii = a - 1
                    If a = 0 Then ii = j2
                    If a = i2 - 1 Then ii = 0
                    i4 = i1 + 5 * Math.Cos(a4) / 2
                    j4 = j1 - 10 * Math.Sin(a4) / 2
                    g.DrawString(MyText2, MyFont, MyBrush, i4, j4)
                Next a
            End If
        End If
        MyPen.Dispose()
        MyFont.Dispose()
        MyBrush.Dispose()
        MyText.Dispose()
    End Sub

    ''' <summary>
    ''' Spreadsheet-column style labels from a zero-based index: 0 gives A, 25 gives Z, 26 gives AA
    ''' and 27 gives AB. Decrementing before each Mod treats the letters as digits with no zero.
    ''' </summary>
    Private Function PointLabel(ByVal n As Integer) As String
        Dim s As String = ""
        n += 1
        Do While n > 0
            n -= 1
            s = Chr(Asc("A") + (n Mod 26)) & s
            n \= 26
        Loop
        Return s
    End Function
    Public Sub Draw_Waler_Displacements(ByRef g As Drawing.Graphics, ByVal MyN As Integer, ByRef W As WalerBeamResults, ByVal MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyFillBrush As SolidBrush, ByRef Offset As Double, ByRef MyI As ProjectInformation, ByRef ShowMyMinMax As Boolean)
        ' The displacement, moment, shear, axial and line-load wrappers all pass their I-end and
        ' J-end arrays with rounding and unit settings. Shear, axial and line load pass True for
        ' the flag before ShowMyMinMax; displacement and moment pass False.
        Draw_Along_Points(g, W, MyG, SCLDraw, Xo, Yo, MyFillBrush, Pens.Black, Offset, W.RES(MyN).DYI, W.RES(MyN).DYJ, MyI.RoundDX, MyI.UnitD, False, ShowMyMinMax)
    End Sub
    Public Sub Draw_Waler_Moments(ByRef g As Drawing.Graphics, ByVal MyN As Integer, ByRef W As WalerBeamResults, ByVal MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyFillBrush As Drawing.SolidBrush, ByRef Offset As Double, ByRef MyI As ProjectInformation, ByRef ShowMyMinMax As Boolean)
        Draw_Along_Points(g, W, MyG, SCLDraw, Xo, Yo, MyFillBrush, Pens.Black, Offset, W.RES(MyN).MI, W.RES(MyN).MJ, MyI.RoundF, MyI.UnitM, False, ShowMyMinMax)
    End Sub
    Public Sub Draw_Waler_Shears(ByRef g As Graphics, ByVal MyN As Integer, ByRef W As WalerBeamResults, ByVal MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyFillBrush As Drawing.SolidBrush, ByRef Offset As Double, ByRef MyI As ProjectInformation, ByRef ShowMyMinMax As Boolean)
        Draw_Along_Points(g, W, MyG, SCLDraw, Xo, Yo, MyFillBrush, Pens.Black, Offset, W.RES(MyN).VI, W.RES(MyN).VJ, MyI.RoundF, MyI.UnitF, True, ShowMyMinMax)
    End Sub
    Public Sub Draw_Waler_Axial(ByRef g As Graphics, ByVal MyN As Integer, ByRef W As WalerBeamResults, ByVal MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyFillBrush As Drawing.SolidBrush, ByRef Offset As Double, ByRef MyI As ProjectInformation, ByRef ShowMyMinMax As Boolean)
        Draw_Along_Points(g, W, MyG, SCLDraw, Xo, Yo, MyFillBrush, Pens.Black, Offset, W.RES(MyN).PI, W.RES(MyN).PJ, MyI.RoundF, MyI.UnitF, True, ShowMyMinMax)
    End Sub
    Public Sub Draw_Waler_LineLoad(ByRef g As Drawing.Graphics, ByVal MyN As Integer, ByRef W As WalerBeamResults, ByVal MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyFillBrush As Drawing.SolidBrush, ByRef Offset As Double, ByRef MyI As ProjectInformation, ByRef ShowMyMinMax As Boolean)
        Draw_Along_Points(g, W, MyG, SCLDraw, Xo, Yo, MyFillBrush, Pens.Black, Offset, W.RES(MyN).wi, W.RES(MyN).wj, MyI.RoundF, MyI.UnitWL, True, ShowMyMinMax)

    End Sub

    Public Sub Draw_Waler_PointLoads(ByRef g As Drawing.Graphics, ByVal MyN As Integer, ByRef W As WalerBeamResults, ByVal MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyPEN As Pen, ByRef Offset As Double, ByRef MyI As ProjectInformation)
        Dim MyFont As New System.Drawing.Font("Arial", 6, FontStyle.Regular)
        Dim MyBrush As New SolidBrush(Drawing.Color.Black)

        Dim L4 As Integer
        Dim X, Y, L2 As Double


        Dim MyScaleY, MyScaleX As Double
        Dim a4 As Double
        Dim II2 As Integer
        MyScaleX = MyG.ScaleX
        MyScaleY = MyG.ScaleY


        ' The path is created and disposed but never drawn.
        Dim gp As GraphicsPath = New GraphicsPath

        Try
            ' Loads are read from MyWaler's results while point coordinates come from W, so both
            ' must describe the same waler points.
            II2 = MyWaler.RES(MyN).QL.GetUpperBound(0)

            a4 = FindAnglefromX(W.x(II2), W.y(II2), W.x(0), W.y(0))
            ' Adding a quarter turn makes each load arrow perpendicular to the line from the last
            ' point to the first.
            a4 += Math.PI / 2

            For L4 = 0 To II2
                If MyWaler.RES(MyN).QL(L4) <> 0 Then
                    ' The arrow base is shifted by Offset along that perpendicular. The shift is
                    ' scaled per axis, with y subtracted from Ymax as in the other drawings.
                    Y = Yo + (MyG.Ymax - W.y(L4)) * MyScaleY + Offset * Math.Sin(a4) * MyScaleY
                    X = Xo + (W.x(L4) - MyG.Xmin) * MyScaleX - Offset * Math.Cos(a4) * MyScaleX
                    ' Arrow length is the load times the drawing scale, and zero loads are
                    ' skipped. The label shows the load rounded to the project's force precision.
                    L2 = MyWaler.RES(MyN).QL(L4) * SCLDraw

                    DrawLeaderTo(g, X, Y, L2, a4, 10, 0, CStr(Math.Round(MyWaler.RES(MyN).QL(L4), MyI.RoundF)), MyPEN, MyFont, 5)
                End If
            Next L4
        Catch ex As Exception

        End Try
        MyFont.Dispose()
        MyBrush.Dispose()
        gp.Dispose()

    End Sub

End Class

End Module
End Namespace
