' Computes basal-heave factors of safety for one excavation stage with two routines that share a
' pipeline. Each routine reads the stage water levels and the surfaces on either side of the wall
' to get the excavation depth. It then samples soil strength and unit weight at elevations below
' the active wall bottom through SoilAt_XYZ, and gets effective and average vertical stresses from
' SetVerticalStressesForBasal. The result is the minimum of (veff*Nq + ConvC*c*Nc)/vt_ave_veff
' over the sampled elevations. The Prandtl routine samples at a fixed step, uses running averages
' of strength, and scores every depth against one stress state at the wall bottom; the other
' samples once per layer boundary and recomputes stresses at each one. Both write the deepest
' sampled elevation to Dbase, append the factor to the echo text, and optionally log their working
' to MyXML.
Option Strict Off
Option Explicit On

Namespace DEEPEX2014
Partial Module MOD_BasalFS

    'DESCRIPTION:   Calculate Basal Stability FSIndex with the Prandtl equation
    '               for general conditions (including stage conditions).
    'RETURNS:       double FSIndex of basal stability.
    Public Function Calculate_BasalFSIndex_Prandtl(ByRef MyN As Integer, ByRef MyW As WallResults, ByVal MyB As Boring, ByRef ST As Stage, ByRef STF As Stage, ByRef MyGWT As GroundWaterStageData, ByRef MyI As ProjectInformation, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef DS As DesignSection, ByRef Dbase As Double, ByRef UseCustomLineMode As Boolean, ByRef tempECHO As String, ByRef MySpaceS As String, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef MyWinst As WallInstance, ByRef P3 As Project3D_Deep) As Double
        ' In custom line mode the equivalent boring is generated at the wall result x before any
        ' SoilAt_XYZ lookup below uses MyB.
        If UseCustomLineMode = True Then DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, MyW.RES.x, DS, MyB, MySoils, P3)
        Dim i As Integer, j As Integer, Hexc As Double, ytopExc As Double, ztop As Double, FS_basal_prand As Double
        ' -1 is returned unchanged when veff is nonzero but no sampled depth gives a factor below
        ' the 1000 starting threshold.
        FS_basal_prand = -1
        Dim ICalc As Integer = 1
        Dim c_basal() As Double
        Dim FR_basal() As Double
        Dim GAV_basal() As Double
        Dim maxN As Integer = -1
        Dim sz As Double
        Dim Mcalc As Integer
        Dim GWT_LeftStage As Double, GWT_RightStage As Double
        ' Fills the left and right water elevations at the wall instance X; below the higher of
        ' the two, buoyant unit weights replace dry ones.
        Call ST.GetLeftRightWaterElev(GWT_LeftStage, GWT_RightStage, MyWinst.X)

        'Get excavation depth.
        j = ST.SurfaceL.GetUpperBound(0)
        ' Excavation depth is the height difference between the last left surface point and the
        ' first right surface point, the two points next to the wall. For example, surfaces at 0
        ' and -6 give ztop 0, ytopExc -6 and Hexc 6. ztop is later reused as the sampling
        ' elevation.
        ztop = Math.Max(ST.SurfaceL(j).Y, ST.SurfaceR(0).Y)
        ytopExc = Math.Min(ST.SurfaceL(j).Y, ST.SurfaceR(0).Y)
        Hexc = ztop - ytopExc

        'Make data arrays for entire layer as if it was only one element.
        Dim S As Soil, zEI() As Double, dz_calc As Double
        dz_calc = 0.5
        ' The sampling step is halved for unit systems ordered after metric_mm in the enum.
        If DS.ProjectInfo.UnitSystem > UnitSystemType.metric_mm Then dz_calc = 0.25
        ' Number of steps from the wall bottom down to whichever is higher: the model bottom or
        ' one excavation depth below the wall bottom. For example, wall bottom -10, Hexc 6, model
        ' bottom -30 and step 0.5 give max(-30, -16) = -16 and (-10 + 16)/0.5 = 12, so there are
        ' 13 samples from -10 to -16. CInt rounds a fractional span to the nearest integer.
        maxN = CInt((ST.WallBottomActive - Math.Max(DS.ProjectInfo.Bottom, ST.WallBottomActive - Hexc)) / dz_calc)
        ' ReDim Preserve on these unallocated arrays just sizes them to maxN + 1 entries.
        ReDim Preserve c_basal(maxN)
        ReDim Preserve FR_basal(maxN)
        ReDim Preserve zEI(maxN)
        ReDim Preserve GAV_basal(maxN)
        Dim c_basal_ave(maxN) As Double
        Dim FR_basal_ave(maxN) As Double
        Dim GAV_basal_ave(maxN) As Double
        ' With equal surface heights there is no excavation, and the else branch returns 1000.
        If Hexc > 0 Then
            'Set unit factor for signs...
            If ST.SurfaceL(j).Y > ST.SurfaceR(0).Y Then
                ' Mcalc passes the side of the higher surface to SetVerticalStressesForBasal; it
                ' stays 0 only for equal surfaces, which this branch excludes.
                Mcalc = -1 'retaining wall is to left of adjacent soil  (adjacent soil heavy)
            ElseIf ST.SurfaceL(j).Y < ST.SurfaceR(0).Y Then
                Mcalc = 1   'retaining wall is to right of adjacent soil   (retaining soil heavy)
            End If

            If OptRecordXML Then
                Call MyXML.Add_SimpleText(" ")
                Call MyXML.Add_SimpleText("Evaluate basal stability for stage " & ST.Name)
                Call MyXML.Add_SimpleEqual("H", "exc", Math.Round(Hexc, 3), MyI.UnitL & " excavation depth.")
                Call MyXML.Add_SimpleText("Examine soil layers from botom of wall to bottom of model, but limit to Hexc below.")
            End If

            'Find soil at a point down
            If DS.SoilZones.Count = 0 Then
                ' With no soil zones, properties come from one vertical line at the wall result x.
                For i = 0 To maxN
                    ztop = ST.WallBottomActive - i * dz_calc
                    zEI(i) = ztop
                    Dim Stemp As Soil = SoilAt_XYZ(MyN, MyW.RES.x, ztop, ST, MyB, MyWinst, MySoils, tempUserCode, False, DS, False, False, False, P3.Slabs, P3, 0)
                    c_basal(i) = Stemp.c
                    FR_basal(i) = Stemp.FR
                    GAV_basal(i) = Stemp.gd
                    ' Below the higher water level, dry weight is replaced by total weight minus
                    ' the first stage's water unit weight, scaled by ConvG.
                    If ztop <= Math.Max(GWT_LeftStage, GWT_RightStage) Then GAV_basal(i) = (Stemp.gt - DS.Staging(0).Water.g) * DS.ProjectInfo.ConvG
                    ' Entry i holds Array_FindAverage of the array through index i, so deeper
                    ' depths are scored with strengths gathered from the wall bottom downward
                    ' rather than the point value alone.
                    c_basal_ave(i) = Array_FindAverage(c_basal, i)
                    FR_basal_ave(i) = Array_FindAverage(FR_basal, i)
                    GAV_basal_ave(i) = Array_FindAverage(GAV_basal, i)
                Next
            Else
                ' With soil zones, each property is the mean of samples at the wall result x and
                ' at the first right surface point X, so zoned soil on that side enters the
                ' result.
                Dim stempR As New Soil(False)
                For i = 0 To maxN
                    ztop = ST.WallBottomActive - i * dz_calc
                    zEI(i) = ztop
                    Dim Stemp As Soil = SoilAt_XYZ(MyN, MyW.RES.x, ztop, ST, MyB, MyWinst, MySoils, tempUserCode, False, DS, False, False, False, P3.Slabs, P3, 0)
                    stempR = SoilAt_XYZ(MyN, ST.SurfaceR(0).X, ztop, ST, MyB, MyWinst, MySoils, tempUserCode, False, DS, False, False, False, P3.Slabs, P3, 0)
                    c_basal(i) = 0.5 * (Stemp.c + stempR.c)
                    FR_basal(i) = 0.5 * (Stemp.FR + stempR.FR)
                    GAV_basal(i) = 0.5 * (Stemp.gd + stempR.gd)
                    If ztop <= Math.Max(GWT_LeftStage, GWT_RightStage) Then GAV_basal(i) = (0.5 * (Stemp.gt + stempR.gt) - DS.Staging(0).Water.g) * DS.ProjectInfo.ConvG
                    c_basal_ave(i) = Array_FindAverage(c_basal, i)
                    FR_basal_ave(i) = Array_FindAverage(FR_basal, i)
                    GAV_basal_ave(i) = Array_FindAverage(GAV_basal, i)
                Next
            End If
            ' Dbase gets the last, deepest sampled elevation; if the loop did not run, it gets the
            ' higher surface elevation still held in ztop.
            Dbase = ztop

            'Calculate basal stability index
            If maxN = -1 Then
                ' With no sample points there is nothing to evaluate, so 1000 is returned as a
                ' non-governing value.
                FS_basal_prand = 1000
            Else
                Dim qover As Double, vt As Double, Nc As Double, Nq As Double, Ncalc As Double
                Dim Ng As Double, vt_ave As Double, vt_ave_veff As Double, vt_MID As Double, veff As Double
                ' veff and vt_ave_veff are read after this call and nothing else in this method
                ' sets them; both are taken at the active wall bottom and serve every sampled
                ' depth.
                Call SetVerticalStressesForBasal(Mcalc, ST.WallBottomActive, MyN, ST, DS, MyW, Hexc, MyB, MySoils, MyI, tempUserCode, GWT_LeftStage, GWT_RightStage, MyXML, OptRecordXML, veff, vt_ave_veff, vt_ave, vt_MID, MyWinst, P3)


                ' A zero effective vertical stress gives a factor of 0 and skips the depth loop
                ' entirely.
                If veff = 0 Then
                    FS_basal_prand = 0
                    If OptRecordXML Then Call MyXML.Add_SimpleEqual("set FS", "basal", "0", " since vertical stress is zero.")
                Else
                    Dim FS_basal_vert(maxN) As Double
                    Dim FS_basal_prand_temp As Double = 1000
                    Dim iFS As Integer = -1
                    Dim FSt As Double = 1000

                    ' Footing is used only for its bearing capacity factors, fed with the averaged
                    ' friction angle at each depth.
                    Dim ft As New Footing(False)
                    For i = 0 To maxN
                        Nq = ft.FOOT_Nq(FR_basal_ave(i), False)
                        Nc = ft.FOOT_Nc(FR_basal_ave(i), False)
                        Ng = ft.FOOT_Ng(0, FR_basal_ave(i), False)
                        Ncalc = 1
                        qover = 0

                        'PRANDTL equation:
                        FS_basal_vert(i) = (veff * Nq + DS.ProjectInfo.ConvC * c_basal_ave(i) * Nc) / vt_ave_veff


                        ' Keeps the smallest factor and its index. For example, veff 100, Nq 1, c
                        ' 20, ConvC 1, Nc 5.14 and vt_ave_veff 200 give (100 + 102.8)/200 = 1.014.
                        ' A zero vt_ave_veff yields an infinite or NaN Double, which never passes
                        ' this test.
                        If FS_basal_vert(i) < FS_basal_prand_temp Then
                            iFS = i
                            FS_basal_prand = FS_basal_vert(i)
                            FS_basal_prand_temp = FS_basal_prand
                        End If

                    Next
                    'Record
                    If OptRecordXML And (iFS >= 0) Then
                        ' Logged only for the governing depth iFS, using the strengths averaged
                        ' down to that depth.
                        Call MyXML.Add_SimpleEqual(GREEK_Sigma, "v.eff", Math.Round(veff, 3), MyI.UnitS & " effective vertical stress at excavation level (at subgrade).")

                        ' e, o, r and u are passed empty; m and p hold the numerator terms and n
                        ' and D the denominator terms of the fraction shown beside the result.
                        Dim e(2) As String, m(2) As String, p(2) As String, o(2) As String, r(1) As String, n(1) As String, D(1) As String, u(1) As String

                        Dim tempReal As Double = c_basal_ave(iFS)
                        Call MyXML.Add_SimpleText("Average shear and frictional strengths over depth of interest.")
                        Call MyXML.Add_SimpleEqual("S", "u.ave", Math.Round(c_basal_ave(iFS), MyI.RoundF), MyI.UnitC)
                        Call MyXML.Add_SimpleEqual(GREEK_PHI, "ave", Math.Round(FR_basal_ave(iFS), 2), " deg.")
                        m(0) = "Nc S" : p(0) = "u.ave"
                        m(1) = " + " & GREEK_Sigma : p(1) = "vt.RES"
                        m(2) = "N" : p(2) = "q"
                        n(0) = GREEK_Sigma : D(0) = "vt_Average"
                        n(1) = "+ q" : D(1) = "sur.ave"

                        Call MyXML.Add_FractionGeneric("FS", "basal", e, m, p, o, r, n, D, u, Math.Round(FS_basal_prand, 3), " (ignores 3D effects)")

                    End If

                End If

            End If
        Else
            ' Without an excavation height the basal check does not apply, and 1000 is returned.
            FS_basal_prand = 1000
            Call MyXML.Add_SimpleEqual("FS", "basal", "1000", " set as firm layer or other condition encountered.")

        End If

        ' The rounded factor, including the 0, 1000 or -1 outcomes, is appended to the running
        ' echo text.
        tempECHO = tempECHO & MySpaceS & "* Basal Factor of Safety: FS= " & CStr(Math.Round(FS_basal_prand, 3)) & vbCrLf

        '---------------------------------------------------------------------
        'Assign results.
        '---------------------------------------------------------------------
        Calculate_BasalFSIndex_Prandtl = FS_basal_prand

    End Function

    'DESCRIPTION:   Calculate Basal Stability FSIndex for each soil layer below the wall
    '               for general conditions (including stage conditions)
    'RETURNS:       double FSIndex of basal stability.
    Public Function Calculate_BasalFSIndex_ChineseCode(ByRef MyN As Integer, ByRef MyW As WallResults, ByVal MyB As Boring, ByRef ST As Stage, ByRef STF As Stage, ByRef MyGWT As GroundWaterStageData, ByRef MyI As ProjectInformation, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef DS As DesignSection, ByRef Dbase As Double, ByRef UseCustomLineMode As Boolean, ByRef tempECHO As String, ByRef MySpaceS As String, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef MyWinst As WallInstance, ByRef P3 As Project3D_Deep) As Double
        ' As in the Prandtl routine, the equivalent boring is generated before any soil lookup in
        ' custom line mode.
        If UseCustomLineMode = True Then DS.LayerLines(0).GenerateEquivalentBoringAtX(MyN, MyW.RES.x, DS, MyB, MySoils, P3)
        '----------------------------------------------------------------
        'Local.
        '----------------------------------------------------------------
        Dim i As Integer, j As Integer, Hexc As Double, ytopExc As Double, ztop As Double, FS_basal As Double
        ' -1 is kept only when veff is nonzero and every elevation yields a factor of 1000 or
        ' more.
        FS_basal = -1
        Dim ICalc As Integer = 1
        Dim c_basal() As Double
        Dim FR_basal() As Double
        Dim GAV_basal() As Double
        Dim maxN As Integer = -1
        Dim sz As Double
        Dim Mcalc As Integer
        Dim GWT_LeftStage As Double, GWT_RightStage As Double
        ' These water elevations decide where buoyant weights replace dry weights at each sample.
        Call ST.GetLeftRightWaterElev(GWT_LeftStage, GWT_RightStage, MyWinst.X)

        'Get excavation depth.
        j = ST.SurfaceL.GetUpperBound(0)
        ' Same excavation depth as the Prandtl routine; surfaces at 0 and -6 on either side of the
        ' wall give Hexc 6.
        ztop = Math.Max(ST.SurfaceL(j).Y, ST.SurfaceR(0).Y)
        ytopExc = Math.Min(ST.SurfaceL(j).Y, ST.SurfaceR(0).Y)
        Hexc = ztop - ytopExc

        'Make data arrays for entire layer as if it was only one element.
        Dim S As Soil, zEI() As Double, dz_calc As Double
        dz_calc = 0.5
        If DS.ProjectInfo.UnitSystem > UnitSystemType.metric_mm Then dz_calc = 0.25
        maxN = 0
        ' Sample elevations are the active wall bottom, then each layer elevation lying above the
        ' model bottom and below the last added entry, then the model bottom.
        Dim ztemp As Double = DS.ProjectInfo.Bottom, ZEIList As New List(Of Double)
        ZEIList.Add(ST.WallBottomActive)
        For i = 1 To MyB.MyLayers.Count - 1
            ' Each layer is tested against the last added elevation, so a layer out of descending
            ' order is skipped. Each kept elevation is shifted 1e-8 down so the sample lands on
            ' its lower side. For example, wall bottom -10, layers at 0, -5, -12 and -20, and
            ' model bottom -30 give -10, -12.00000001, -20.00000001 and -30.
            If MyB.MyLayers(i).EL > ztemp And MyB.MyLayers(i).EL < ZEIList(ZEIList.Count - 1) Then ZEIList.Add(MyB.MyLayers(i).EL - 0.00000001)
        Next
        ZEIList.Add(ztemp)
        ' The list always holds at least the wall bottom and the model bottom, so maxN is at least
        ' 1.
        maxN = ZEIList.Count - 1


        ReDim Preserve c_basal(maxN)
        ReDim Preserve FR_basal(maxN)
        ReDim Preserve zEI(maxN)
        ReDim Preserve GAV_basal(maxN)
        Dim c_basal_ave(maxN) As Double
        Dim FR_basal_ave(maxN) As Double
        Dim GAV_basal_ave(maxN) As Double
        ' Equal surface heights skip the check and return 1000, as in the Prandtl routine.
        If Hexc > 0 Then
            'Set unit factor for signs...
            If ST.SurfaceL(j).Y > ST.SurfaceR(0).Y Then
                Mcalc = -1 'retaining wall is to left of adjacent soil  (adjacent soil heavy)
            ElseIf ST.SurfaceL(j).Y < ST.SurfaceR(0).Y Then
                Mcalc = 1   'retaining wall is to right of adjacent soil   (retaining soil heavy)
            End If

            If OptRecordXML Then
                Call MyXML.Add_SimpleText(" ")
                Call MyXML.Add_SimpleText("Evaluate basal stability for stage " & ST.Name)
                Call MyXML.Add_SimpleEqual("H", "exc", Math.Round(Hexc, 3), MyI.UnitL & " excavation depth.")
                Call MyXML.Add_SimpleText("Examine each soil layer independetly from botom of wall to bottom of model, but limit to Hexc below.")
            End If

            'Find soil at a point down
            If DS.SoilZones.Count = 0 Then
                ' Each elevation keeps its own point value; the _ave arrays only copy it, so every
                ' layer is judged on its own strength.
                For i = 0 To maxN
                    ztop = ZEIList(i)
                    zEI(i) = ztop
                    Dim Stemp As Soil = SoilAt_XYZ(MyN, MyW.RES.x, ztop, ST, MyB, MyWinst, MySoils, tempUserCode, False, DS, False, False, False, P3.Slabs, P3, 0)
                    c_basal(i) = Stemp.c
                    FR_basal(i) = Stemp.FR
                    GAV_basal(i) = Stemp.gd
                    If ztop <= Math.Max(GWT_LeftStage, GWT_RightStage) Then GAV_basal(i) = (Stemp.gt - DS.Staging(0).Water.g) * DS.ProjectInfo.ConvG
                    c_basal_ave(i) = c_basal(i)
                    FR_basal_ave(i) = FR_basal(i)
                    GAV_basal_ave(i) = GAV_basal(i)
                Next
            Else
                ' With soil zones, properties are the mean of samples at the wall result x and at
                ' the first right surface point X.
                Dim stempR As New Soil(False)
                For i = 0 To maxN
                    ztop = ZEIList(i)
                    zEI(i) = ztop
                    Dim Stemp As Soil = SoilAt_XYZ(MyN, MyW.RES.x, ztop, ST, MyB, MyWinst, MySoils, tempUserCode, False, DS, False, False, False, P3.Slabs, P3, 0)
                    stempR = SoilAt_XYZ(MyN, ST.SurfaceR(0).X, ztop, ST, MyB, MyWinst, MySoils, tempUserCode, False, DS, False, False, False, P3.Slabs, P3, 0)
                    c_basal(i) = 0.5 * (Stemp.c + stempR.c)
                    FR_basal(i) = 0.5 * (Stemp.FR + stempR.FR)
                    GAV_basal(i) = 0.5 * (Stemp.gd + stempR.gd)
                    If ztop <= Math.Max(GWT_LeftStage, GWT_RightStage) Then GAV_basal(i) = (0.5 * (Stemp.gt + stempR.gt) - DS.Staging(0).Water.g) * DS.ProjectInfo.ConvG
                    c_basal_ave(i) = c_basal(i)
                    FR_basal_ave(i) = FR_basal(i)
                    GAV_basal_ave(i) = GAV_basal(i)
                Next
            End If
            ' Dbase receives the model bottom, the last entry of ZEIList.
            Dbase = ztop

            'Calculate basal stability index
            If maxN = -1 Then

                FS_basal = 1000

            Else
                Dim qover As Double, vt As Double, Nc As Double, Nq As Double, Ncalc As Double
                Dim Ng As Double, vt_ave As Double, vt_ave_veff As Double, vt_MID As Double, veff As Double
                'First, determine effective stress at bottom of wall.
                Call SetVerticalStressesForBasal(Mcalc, ST.WallBottomActive, MyN, ST, DS, MyW, Hexc, MyB, MySoils, MyI, tempUserCode, GWT_LeftStage, GWT_RightStage, MyXML, OptRecordXML, veff, vt_ave_veff, vt_ave, vt_MID, MyWinst, P3)

                ' A zero effective stress at the wall bottom gives a factor of 0 for every layer,
                ' and the loop is skipped.
                If veff = 0 Then
                    FS_basal = 0
                    If OptRecordXML Then Call MyXML.Add_SimpleEqual("set FS", "basal", "0", " since vertical stress is zero.")
                Else
                    Dim FS_basal_v(maxN) As Double
                    Dim FS_basal_prand As Double
                    Dim FS_basal_vert As Double
                    Dim FSt As Double = 1000
                    Dim ILimN As Integer = -1

                    ' FSmin starts at 1000, so only factors below it govern; ILimN and veffMin
                    ' keep the elevation index and stress of the minimum for the summary.
                    Dim FSmin As Double = 1000
                    Dim veffMin As Double
                    Dim ft As New Footing(False)
                    For i = 0 To maxN
                        If OptRecordXML Then
                            Call MyXML.Add_SimpleText("Examine basal stability for Elevation: " & Math.Round(ZEIList(i), 3) & MyI.UnitL) 'Record

                        End If

                        ' Factors use this elevation's own friction angle, not a running average.
                        Nq = ft.FOOT_Nq(FR_basal_ave(i), False)
                        Nc = ft.FOOT_Nc(FR_basal_ave(i), False)
                        Ng = ft.FOOT_Ng(0, FR_basal_ave(i), False)
                        ' For i = 0, the stresses from the call before the loop already belong to
                        ' ZEIList(0), the wall bottom. Deeper elevations overwrite veff and
                        ' vt_ave_veff with values at their own level.
                        If i > 0 Then Call SetVerticalStressesForBasal(Mcalc, ZEIList(i), MyN, ST, DS, MyW, Hexc, MyB, MySoils, MyI, tempUserCode, GWT_LeftStage, GWT_RightStage, MyXML, OptRecordXML, veff, vt_ave_veff, vt_ave, vt_MID, MyWinst, P3)

                        ' Same ratio as the Prandtl routine, but using this elevation's stresses
                        ' and its own cohesion and friction angle.
                        FS_basal_vert = (veff * Nq + DS.ProjectInfo.ConvC * c_basal_ave(i) * Nc) / vt_ave_veff
                        FS_basal_v(i) = FS_basal_vert


                        ' Logs the working for every elevation, not just the governing one.
                        If OptRecordXML Then
                            Call MyXML.Add_SimpleEqual(GREEK_Sigma, "v.eff", Math.Round(veff, 3), MyI.UnitS & " effective vertical stress at excavation level (at subgrade).")


                            Dim e(2) As String, m(2) As String, p(2) As String, o(2) As String, r(1) As String, n(1) As String, D(1) As String, u(1) As String

                            Dim tempReal As Double = c_basal(i)
                            Call MyXML.Add_SimpleText("Average shear and frictional strengths over depth of interest.")
                            Call MyXML.Add_SimpleEqual("S", "u", Math.Round(c_basal(i), MyI.RoundF), MyI.UnitC)
                            Call MyXML.Add_SimpleEqual(GREEK_PHI, "", Math.Round(FR_basal(i), 2), " deg.")
                            Call MyXML.Add_SimpleEqual("N", "c", Math.Round(Nc, 3), " ")
                            Call MyXML.Add_SimpleEqual("N", "q", Math.Round(Nq, 3), " ")
                            m(0) = "Nc S" : p(0) = "u"
                            m(1) = " + " & GREEK_Sigma : p(1) = "vt.RES"
                            m(2) = "N" : p(2) = "q"
                            n(0) = GREEK_Sigma : D(0) = "vt_Average"
                            n(1) = "+ q" : D(1) = "sur.ave"

                            Call MyXML.Add_FractionGeneric("FS", "basal", e, m, p, o, r, n, D, u, Math.Round(FS_basal_v(i), 3), " (ignores 3D effects)")
                        End If

                        ' Strict less-than keeps the shallowest elevation when two give the same
                        ' factor.
                        If FS_basal_v(i) < FSmin Then
                            ILimN = i
                            veffMin = veff
                            FS_basal = FS_basal_v(i)
                            FSmin = FS_basal
                        End If
                    Next

                    'Record
                    If OptRecordXML And (ILimN >= 0) Then
                        ' The summary repeats the governing elevation's strength and the stress
                        ' saved in veffMin.
                        Call MyXML.Add_SimpleText("Critical basal stability at Elevation: " & Math.Round(ZEIList(ILimN), 3) & MyI.UnitL)
                        Call MyXML.Add_SimpleEqual(GREEK_Sigma, "v.eff", Math.Round(veffMin, 3), MyI.UnitS & " effective vertical stress at excavation level (at subgrade).")


                        Dim e(2) As String, m(2) As String, p(2) As String, o(2) As String, r(1) As String, n(1) As String, D(1) As String, u(1) As String

                        Dim tempReal As Double = c_basal(ILimN)
                        Call MyXML.Add_SimpleText("Average shear and frictional strengths over depth of interest.")
                        Call MyXML.Add_SimpleEqual("S", "u", Math.Round(c_basal(ILimN), MyI.RoundF), MyI.UnitC)
                        Call MyXML.Add_SimpleEqual(GREEK_PHI, "ave", Math.Round(FR_basal_ave(ILimN), 2), " deg.")
                        m(0) = "Nc S" : p(0) = "u"
                        m(1) = " + " & GREEK_Sigma : p(1) = "vt.RES"
                        m(2) = " + 0.5 Ng H" & GREEK_GAMMA : p(2) = "ave"
                        n(0) = GREEK_Sigma : D(0) = "vt_Average"
                        n(1) = "+ q" : D(1) = "sur.ave"

                        Call MyXML.Add_FractionGeneric("FS", "basal", e, m, p, o, r, n, D, u, Math.Round(FS_basal, 3), " (ignores 3D effects)")
                    End If

                End If
            End If
        Else
            ' Without an excavation height the check does not apply, and 1000 is returned.
            FS_basal = 1000
            Call MyXML.Add_SimpleEqual("FS", "basal", "1000", " set as firm layer or other condition encountered.")

        End If

        ' The governing factor, or 0, 1000 or -1, is appended to the echo text.
        tempECHO = tempECHO & MySpaceS & "* Basal Factor of Safety: FS= " & CStr(Math.Round(FS_basal, 3)) & vbCrLf

        '----------------------------------------------------------------
        'Assign results.
        '----------------------------------------------------------------
        Calculate_BasalFSIndex_ChineseCode = FS_basal

    End Function


End Module
End Namespace
