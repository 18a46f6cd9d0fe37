' Prints a table of each stage's seismic settings, derives seismic coefficients from an allowable
' wall displacement, and turns a stage's seismic coefficients into Wood-method pressures on the
' wall. CALC_EQ_Wood picks a Wood routine from the stage's EQ_kFlag. The impervious and pervious
' routines then read vertical stresses from MyW at results column MyN. They write a constant
' pressure block into MyW.EQI and MyW.EQJ and copy its top and bottom elevations and values back
' onto the stage's EQ_ fields. When OptRecordXML is set, each step is also logged to MyXML, so the
' stage, wall results and XML log are the shared state these routines change.
Imports DEEPEX2014.DeepExConstants
Imports DEEPEX2014.MODprojectInfo.ProjectInformation
Imports DEEPEX2014.MOD_BoringClass.Boring
Imports DEEPEX2014.MOD_StageClass.Stage
Imports DEEPEX2014.MOD_DesignSectionClass.DesignSection
Imports DEEPEX2014.MOD_SoilCodes.General_SoilCode
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_DesignSectionClass


Namespace DEEPEX2014
Partial Module MOD_Seismic


    ''' <summary>
    ''' Fills a text grid with one column per setting and one row per stage, then hands it to
    ''' DrawTableP. MyYo is increased by the value DrawTableP returns, and because it is ByRef the
    ''' caller sees the new vertical position.
    ''' </summary>
    Public Sub Draw_SeismicP(ByRef target As Printing.PrintPageEventArgs,
                             ByRef MyFontSize As Integer, ByVal MyWidth As Integer, ByVal MyHeight As Integer, ByRef ST As List(Of MOD_StageClass.Stage),
                             ByVal MyXo As Integer, ByRef MyYo As Integer, ByRef MyI As MODprojectInfo.ProjectInformation)

        Dim i As Integer, j As Integer
        Dim strM As String = ""
        Dim strT As String
        Dim iL As Integer = ST.Count - 1
        ' Seven columns (0 to 6) and two header rows plus one row per stage; for example 3 stages
        ' give iL = 2 and rows 0 to 4.
        Dim TAB(6, iL + 2) As String

        strT = "Seismic Assuptions for Stages "

        TAB(0, 0) = "Stage"
        TAB(1, 0) = "Seismic g"
        TAB(2, 0) = "Method"
        TAB(3, 0) = "aX"
        TAB(4, 0) = "aY"
        TAB(5, 0) = "beta"
        TAB(6, 0) = "Building Code Used"

        ' Row 1 holds the units line under the column names, so stage data starts at row 2.
        i = 1
        TAB(0, i) = "Number"
        TAB(1, i) = "Used"
        TAB(2, i) = "Used"
        TAB(3, i) = "(g)"
        TAB(4, i) = "(g)"
        TAB(5, i) = "(-)"
        TAB(6, i) = "(Name)"


        ' Row i = j + 2 sits below both header rows; stage numbers are printed zero-based as j.
        For j = 0 To iL
            i = j + 2

            'Stage Number
            'Seismic g
            'Method
            TAB(0, i) = CStr(j)
            If ST(j).EQ_Use Then TAB(1, i) = "YES" Else TAB(1, i) = "NO"
            Select Case ST(j).EQ_Method
                Case 0
                    strM = "Semi-rigid wall with B"
                Case 1
                    strM = "Richards-Shi 1994"
                Case 2
                    strM = "Building Code"
                Case 3
                    strM = "User Specified"
            End Select
            TAB(2, i) = strM
            'axX
            'axY
            'beta
            TAB(3, i) = CStr(Math.Round(ST(j).EQ_ax, 4))
            TAB(4, i) = CStr(Math.Round(ST(j).EQ_ay, 4))
            TAB(5, i) = CStr(Math.Round(ST(j).EQ_B, 4))
            ' The building code name only has meaning for method 2 (Building Code); every other
            ' method prints "N/A" in that column.
            If ST(j).EQ_Method = 2 Then
                Select Case ST(j).EQ_CodeIndex
                    Case 0
                        strM = "California"
                    Case 1
                        strM = "Massachussetts"
                    Case 2
                        strM = "New York City"
                    Case 3
                        strM = "IBC 2004"
                    Case 4
                        strM = "AASHTO 2004"
                End Select
            Else : strM = "N/A"
            End If
            TAB(6, i) = strM
        Next j

        'DRAW
        MyYo += DrawTableP(target, True, 0, TAB.GetUpperBound(1), 1,
                           MyXo, MyYo, TAB, True, strT, MyFontSize)

    End Sub


    ''' <summary>
    ''' Turns an allowable displacement into a ratio that is always kept between 1 and 2. It uses
    ''' the ratio of the displacement to the product of the importance, soil, topography and
    ''' base-acceleration factors, minus one. It has no declared return type, so the Double comes
    ''' back as an Object.
    ''' </summary>
    Public Function R_SeismicFromDallow(ByRef Dallow As Double, ByRef S As Double, ByRef aBase As Double,
                                        ByRef MyU As Integer,
                                        ByRef St As Double, ByRef MyIMP As Double)

        Dim MyRES As Double = 1
        Dim tempCalc As Double
        Try
            tempCalc = Dallow
            ' Scales from the user's unit set (MyU is one-based, UnitConvert zero-based) to the
            ' unit set at index 1 by the ratio of their Dx factors.
            tempCalc *= UnitConvert(MyU - 1).Dx / UnitConvert(1).Dx    'Convert to SI
            tempCalc = tempCalc * 10    '10 to convert to mm

            ' Example: a converted value of 150 with MyIMP*S*St*aBase*100 = 100 gives 1.5 - 1 =
            ' 0.5, which the clamp below raises to 1; a value of 300 gives 2.
            MyRES = tempCalc / (MyIMP * S * St * aBase * 100) - 1


        Catch ex As Exception
            ' Any exception, for instance an out-of-range unit index, falls back to the lower
            ' bound of the range.
            MyRES = 1

        End Try
        ' Clamp to [1, 2] whatever the formula produced.
        MyRES = Math.Max(MyRES, 1)
        MyRES = Math.Min(MyRES, 2)
        Return MyRES

    End Function


    ''' <summary>
    ''' Gives the horizontal seismic coefficient (as a fraction of g) that keeps wall displacement
    ''' at DXallow. It uses the fourth-root relation between peak acceleration, peak velocity and
    ''' displacement. It also returns the peak acceleration and velocity through Amax and Vmax,
    ''' converted back to the user's length units.
    ''' </summary>
    Public Function Ax_FromEC8_DxAllow(ByRef DXallow As Double, ByRef S As Double, ByRef R As Double, ByRef I As Double,
                                 ByRef Abase As Double, ByRef VmaxByAmax As Double,
                                 ByRef Amax As Double, ByRef Vmax As Double, ByRef MyU As Integer,
                                 ByRef St As Double) As Double

        Dim MyRES As Double
        Dim tempCalc As Double
        Dim tAmax As Double
        Dim tVmax As Double
        Dim g As Double = 9.807
        Try
            tempCalc = DXallow
            ' Same unit conversion as R_SeismicFromDallow; the extra factor 0.01 then scales the
            ' displacement before it enters the formula.
            tempCalc *= UnitConvert(MyU - 1).Dx / UnitConvert(1).Dx    'Convert to SI
            tempCalc = tempCalc * 0.01    'm

            'Vmax By Amax
            tAmax = St * S * I * g * Abase    'g (cm/s2)
            ' Peak velocity is taken as a fixed multiple of peak acceleration.
            tVmax = tAmax * VmaxByAmax    'cm/s

            ' Example: St = S = I = 1, Abase = 0.2, VmaxByAmax = 0.1, displacement 0.05: tAmax =
            ' 1.9614, tVmax = 0.19614, so (0.087 * 0.03847 * 7.5457 / 0.05)^0.25 = 0.843, and
            ' after dividing by g the result is about 0.086.
            MyRES = (0.087 * tVmax ^ 2 * tAmax ^ 3 / tempCalc) ^ 0.25
            ' Dividing by g expresses the result as a multiple of gravity, like EQ_ax.
            MyRES *= 1 / g

            'to MyU
            tAmax *= UnitConvert(1).L / UnitConvert(MyU - 1).L
            ' Converted only after MyRES is computed, so the formula always works in SI while the
            ' caller receives user units.
            tVmax *= UnitConvert(1).L / UnitConvert(MyU - 1).L

        Catch ex As Exception
            ' On failure the coefficient is 0, but Amax and Vmax are still written below with
            ' whatever tAmax and tVmax held at that point.
            MyRES = 0

        End Try
        Amax = tAmax
        Vmax = tVmax
        Return MyRES
    End Function


    ''' <summary>
    ''' Same inputs and outputs as Ax_FromEC8_DxAllow, but the coefficient comes from a logarithmic
    ''' relation. It divides the factored base acceleration times the natural log of
    ''' d*Amax/(37*Vmax^2) by 9.4 and changes the sign.
    ''' </summary>
    Public Function Ax_FromLiaoWhitman_DxAllow(ByRef DXallow As Double, ByRef S As Double, ByRef R As Double, ByRef I As Double,
                                             ByRef Abase As Double, ByRef VmaxByAmax As Double,
                                             ByRef Amax As Double, ByRef Vmax As Double, ByRef MyU As Integer,
                                             ByRef St As Double) As Double

        Dim MyRES As Double
        Dim tempCalc As Double
        Dim tAmax As Double
        Dim tVmax As Double
        Dim g As Double = 9.807
        Dim Abase2 As Double
        Try
            tempCalc = DXallow
            tempCalc *= UnitConvert(MyU - 1).Dx / UnitConvert(1).Dx    'Convert to SI
            tempCalc = tempCalc * 0.01    'm

            'Vmax By Amax
            Abase2 = St * S * I * Abase    'g
            ' Abase2 is the factored acceleration in g; tAmax is the same value multiplied by g
            ' for use inside the logarithm.
            tAmax = St * S * I * g * Abase    'g (cm/s2)
            tVmax = tAmax * VmaxByAmax    'cm/s

            ' Example with St = S = I = 1, Abase = 0.2, VmaxByAmax = 0.1, displacement 0.05: ratio
            ' 0.09807 / 1.4234 = 0.0689, ln = -2.675, result -0.2 * -2.675 / 9.4 = about 0.057. A
            ' ratio above 1 makes the result negative.
            MyRES = -Abase2 * Math.Log(tempCalc * tAmax / (37 * tVmax ^ 2)) / 9.4

            'to MyU
            tAmax *= UnitConvert(1).L / UnitConvert(MyU - 1).L
            tVmax *= UnitConvert(1).L / UnitConvert(MyU - 1).L

        Catch ex As Exception
            MyRES = 0

        End Try
        Amax = tAmax
        Vmax = tVmax
        Return MyRES
    End Function

    ''' <summary>
    ''' Entry point for the Wood method on one stage. All three routines write the seismic pressures
    ''' for results column MyN into MyW.EQI and MyW.EQJ, with DR_SIDE giving the side the pressure
    ''' acts from.
    ''' </summary>
    Public Sub CALC_EQ_Wood(ByRef MyN As Integer,
                      ByRef DR_SIDE As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef ST As MOD_StageClass.Stage,
                      ByRef GWT As MODwater.GroundWater, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyB As MOD_BoringClass.Boring,
                      ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByVal UseAverageEQB As Boolean,
                      ByRef tempECHO As String, ByRef DS As MOD_DesignSectionClass.DesignSection,
                      ByRef UseCustomLineMode As Boolean, ByRef MySpaceS As String, ByRef OptRecordXMl As Boolean, ByRef MyXML As MOD_XmlResults.MyXML_Result,
                      ByRef MyWi As MOD_WallTemplate.WallInstance, ByRef P3 As MOD_3D_Project.Project3D_Deep)
        Try
            ' EQ_kFlag 0 selects impervious, 1 pervious and -1 automatic. Any other value leaves
            ' the wall's seismic pressures as they were. An exception is passed on to the caller.
            Select Case ST.EQ_kFlag
                Case 0 : Call CALC_EQ_Wood_Impervious(MyN, DR_SIDE, MyW, ST, GWT, MyI, OptRecordXMl, MyXML)
                Case 1 : Call CALC_EQ_Wood_Pervious(MyN, DR_SIDE, MyW, ST, GWT, MyI, OptRecordXMl, MyXML)
                Case -1 : Call CALC_EQ_Wood_Automatic(MyN, DR_SIDE, MyW, ST, GWT, MyI, MyB,
                                                      tempUserCode, UseAverageEQB,
                                                      tempECHO, DS, UseCustomLineMode, MySpaceS, OptRecordXMl, MyXML, MyWi, P3)
            End Select
        Catch ex As Exception
            Throw
        End Try

    End Sub


    ''' <summary>
    ''' Applies a uniform Wood pressure, qF = (total vertical stress at the bottom minus that at the
    ''' ground surface) times ax times (1 - ay). It acts from the surface on the DR_SIDE side down
    ''' to the active wall bottom, or down to the subgrade when EQ_Hexc is set. Total stresses SvTL
    ''' and SvTR are used because the soil is treated as impervious.
    ''' </summary>
    Public Sub CALC_EQ_Wood_Impervious(ByRef MyN As Integer,
                      ByRef DR_SIDE As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef ST As MOD_StageClass.Stage,
                      ByRef GWT As MODwater.GroundWater, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef OptRecordXML As Boolean, ByRef MyXML As MOD_XmlResults.MyXML_Result)
        Dim iLastL As Integer, iLastR As Integer
        ' Default lower limit of the seismic block: the node at the stage's active wall bottom.
        Dim iSBOT As Integer = MOD_Walls.Find_iAtEL(MyW, ST.WallBottomActive)
        Dim iAtYR As Integer, iAtYL As Integer
        Dim YR As Double, YL As Double, wYR As Double, wYL As Double
        Dim ListIL(), ListJR() As Double
        Dim ZL As Double, zWR As Double
        Dim alpha As Double, B As Double, hM As Double, DSL As Double, DSR As Double
        Dim qF As Double
        Dim VTOTL As Double
        Dim x As Integer
        Dim sAX As Double

        'XML
        If OptRecordXML Then MyXML.Add_SimpleText("Calculate seismic pressures with Wood method considering soil as impervious:")

        ' Water elevations at the wall's X position; only the one on the side opposite the
        ' retained soil is used below.
        Call ST.GetLeftRightWaterElev(wYL, wYR, MyW.RES.X)
        ' For DR_SIDE = -1 the subgrade is the first point of the right surface; otherwise it is
        ' the last point of the left surface. iAtYR is its node.
        If DR_SIDE = -1 Then
            YR = ST.SurfaceR(0).Y
            YL = wYR
            iAtYR = MOD_Walls.Find_iAtEL(MyW, ST.SurfaceR(0).Y)
        Else
            iLastL = ST.SurfaceL.GetUpperBound(0)
            iAtYR = MOD_Walls.Find_iAtEL(MyW, ST.SurfaceL(iLastL).Y)
            YR = ST.SurfaceL(iLastL).Y
            YL = wYL
        End If

        ' With EQ_Hexc the pressure block ends at the excavation subgrade instead of the wall
        ' bottom.
        If ST.EQ_Hexc = True Then
            iSBOT = iAtYR
            'XML
            If OptRecordXML Then
                MyXML.Add_SimpleText("Seismic pressures assumed to excavation subgrade at El. " &
                                     CStr(Math.Round(MyW.RES.EL(iSBOT), 3)) & MyI.UnitL)
            End If
        End If

        ' Both lists are zeroed with Nd + 1 entries, one per wall node, so only the nodes set
        ' below carry pressure.
        ReDim ListIL(MyW.Nd)
        ReDim ListJR(MyW.Nd)


        '----------------------------------------------------
        'SEISMIC
        '----------------------------------------------------
        alpha = Math.Abs(ST.EQ_ax)
        ' ay reduces the inertial load through the (1 - ay) factor in qF; a value of ay above 1
        ' makes qF negative, which the clamp later turns into zero pressure.
        B = ST.EQ_ay

        sAX = alpha / (1 - B)


        '--------------------------------------------------------------------------------
        'AREA GWT BUOYANCY IF WALL IS ALSO IMPERVIOUS = effective unit weights
        hM = 1
        hM = 1 - B


        ' For DR_SIDE = -1 the retained ground surface is the last point of the left surface, and
        ' the left-side total stresses are used.
        If DR_SIDE = -1 Then

            'RIGHT
            iLastL = ST.SurfaceL.GetUpperBound(0)
            ZL = ST.SurfaceL(iLastL).Y
            iAtYL = MOD_Walls.Find_iAtEL(MyW, ST.SurfaceL(iLastL).Y)

            ' Keeps the top node index non-negative so it can index the lists and stress arrays.
            iAtYL = Math.Max(iAtYL, 0)

            ' Weight of soil between the retained surface and the bottom node, taken as the
            ' difference in total vertical stress.
            VTOTL = MyW.SvTL(iSBOT, MyN) - MyW.SvTL(iAtYL, MyN)

            'XML
            If OptRecordXML Then
                MyXML.Add_SimpleEqual(GREEK_Sigma, "vTot.Bot", Math.Round(MyW.SvTL(iSBOT, MyN), 3), MyI.UnitS)
                MyXML.Add_SimpleEqual(GREEK_Sigma, "vTot.Top.(" & CStr(Math.Round(ZL, 3)) & ")", Math.Round(MyW.SvTL(iAtYL, MyN), 3), MyI.UnitS)
            End If

            ' Example: VTOTL = 100, ax = 0.2, ay = 0.1 gives qF = 100 * 0.2 * 0.9 = 18, applied at
            ' every depth of the block.
            qF = VTOTL * alpha * hM

            DSL = wYL

        ElseIf DR_SIDE = 1 Then
            'RIGHT
            iLastR = 0
            ' For DR_SIDE = 1 the retained surface is the first point of the right surface, with
            ' right-side total stresses. Any DR_SIDE other than -1 or 1 leaves qF, ZL and iAtYL at
            ' zero, so no pressure is applied.
            iAtYL = MOD_Walls.Find_iAtEL(MyW, ST.SurfaceR(iLastR).Y)
            iAtYL = Math.Max(iAtYL, 0)
            ZL = ST.SurfaceR(iLastR).Y
            VTOTL = MyW.SvTR(iSBOT, MyN) - MyW.SvTR(iAtYL, MyN)

            'XML
            If OptRecordXML Then
                MyXML.Add_SimpleEqual(GREEK_Sigma, "vTot.Bot", Math.Round(MyW.SvTR(iSBOT, MyN), 3), MyI.UnitS)
                MyXML.Add_SimpleEqual(GREEK_Sigma, "vTot.Top.(" & CStr(Math.Round(ZL, 3)) & ")", Math.Round(MyW.SvTR(iAtYL, MyN), 3), MyI.UnitS)
            End If

            qF = VTOTL * alpha * hM
            DSL = wYR

        End If

        'XML
        If OptRecordXML Then MyXML.Add_GenericEquations("q", "h.eq",
                                                              {MyXML.Return_OneParameter("(" & GREEK_Sigma, "vTot.Bot", ""),
                                                               MyXML.Return_OneParameter(" - " & GREEK_Sigma, "vTot.El(" & CStr(Math.Round(ZL, 3)) & ")", ""),
                                                               MyXML.Return_OneParameter(")(1 - A", "z", ""),
                                                               MyXML.Return_OneParameter(") A", "x", "")},
                                                              Math.Round(qF, 3),
                                                              MyI.UnitS & " (Wood earthquake pressure applied as rectangular distribution)")

        '----------------------------------------------------
        'HEIGH IN AREA BETWEEN TOP LAYER AND WATER OF DISTRIBUTION OF PWATER
        hM = Math.Max((DSL - ZL), 0.0)
        DSR = Math.Max(YL - YR, 0.0)
        x = 1.0
        '----------------------------------------------------
        zWR = GWT.g * MyI.ConvG
        Dim Qs As Double
        Qs = alpha * x
        '----------------------------------------------------
        ListJR(iAtYL) += qF
        For x = iAtYL + 1 To iSBOT
            ListIL(x) += qF
            ListJR(x) += qF
        Next x

        ListJR(iSBOT) = 0
        ListIL(0) = 0
        ' Nodes below the block get no seismic pressure in the lists.
        If iSBOT < MyW.Nd Then
            Try
                For x = iSBOT + 1 To MyW.Nd
                    ListIL(x) = 0
                    ListJR(x) = 0
                Next x
            Catch ex As Exception

            End Try
        End If

        ' Negative pressures, from a negative stress difference or ay above 1, are cut to zero.
        For x = 0 To iSBOT
            ListIL(x) = Math.Max(ListIL(x), 0)
            ListJR(x) = Math.Max(ListJR(x), 0)
        Next x


        ' DR_SIDE = 1 stores the pressures as negative values; any other side stores them as
        ' positive. Only nodes 0 to iSBOT are written here, so MyW rows below iSBOT keep their
        ' earlier values unless the EQ_Hexc step clears them.
        If DR_SIDE = 1 Then
            For x = 0 To iSBOT
                MyW.EQI(x, MyN) = -ListIL(x)
                MyW.EQJ(x, MyN) = -ListJR(x)
            Next x
        Else
            For x = 0 To iSBOT
                MyW.EQI(x, MyN) = ListIL(x)
                MyW.EQJ(x, MyN) = ListJR(x)
            Next x
        End If

        ' In subgrade mode the J value at the subgrade node and every node below are cleared in
        ' MyW itself.
        If ST.EQ_Hexc = True Then
            MyW.EQJ(iSBOT, MyN) = 0
            For x = iSBOT + 1 To MyW.Nd
                If x <= MyW.Nd Then
                    MyW.EQI(x, MyN) = 0.0
                    MyW.EQJ(x, MyN) = 0.0

                End If
            Next x

        End If

        ' Summary values for the stage: in the example above EQ_Utop = 18, and EQ_Ubot is 18 or
        ' -18 depending on the sign chosen by DR_SIDE. A failure here leaves the previous stage
        ' values in place.
        Try
            ST.EQ_Ztop = Math.Round(ZL, 3)
            ST.EQ_Zbot = Math.Round(MyW.RES.EL(iSBOT), 3)

            ST.EQ_Utop = Math.Round(qF, 3)
            ST.EQ_Ubot = Math.Round(MyW.EQI(iSBOT, MyN), 3)
        Catch ex As Exception

        End Try

        'XML
        If OptRecordXML Then
            ' Logs the four summary values just stored on the stage.
            MyXML.Add_SimpleEqual("EQ", "top", Math.Round(ST.EQ_Utop, 3), MyI.UnitS & " (seismic pressure at Ztop)")
            MyXML.Add_SimpleEqual("Z", "top", Math.Round(ST.EQ_Ztop, 3), MyI.UnitL & " (top elevation for seismic pressures)")

            MyXML.Add_SimpleEqual("EQ", "bot", Math.Round(ST.EQ_Ubot, 3), MyI.UnitS & " (seismic pressure at Zbot)")
            MyXML.Add_SimpleEqual("Z", "bot", Math.Round(ST.EQ_Zbot, 3), MyI.UnitL & " (bottom elevation for seismic pressures)")

        End If

    End Sub


    ''' <summary>
    ''' Same rectangular Wood pressure as CALC_EQ_Wood_Impervious, but the stress difference comes
    ''' from the effective stresses SvL and SvR, since water is treated as moving freely through the
    ''' soil. Stage summaries and XML logging follow the same pattern.
    ''' </summary>
    Public Sub CALC_EQ_Wood_Pervious(ByRef MyN As Integer,
                      ByRef DR_SIDE As Integer, ByRef MyW As MOD_WallResults.WallResults, ByRef ST As MOD_StageClass.Stage,
                      ByRef GWT As MODwater.GroundWater, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef OptRecordXML As Boolean, ByRef MyXML As MOD_XmlResults.MyXML_Result)
        Dim iLastL As Integer, iLastR As Integer
        ' Default lower limit of the block, replaced by the subgrade node when EQ_Hexc is set.
        Dim iSBOT As Integer = MOD_Walls.Find_iAtEL(MyW, ST.WallBottomActive)
        Dim iAtYR As Integer, iAtYL As Integer
        Dim YR As Double, YL As Double, wYR As Double, wYL As Double
        Dim ListIL(), ListJR() As Double
        Dim ZL As Double, zWR As Double, SvTL() As Double
        Dim alpha As Double, B As Double, hM As Double, DSL As Double, DSR As Double
        Dim VTOTL As Double
        Dim qF As Double, sAX As Double
        Dim x As Integer

        If OptRecordXML Then MyXML.Add_SimpleText("Calculate seismic pressures with Wood method considering soil as pervious:")

        Call ST.GetLeftRightWaterElev(wYL, wYR, MyW.RES.X)
        If DR_SIDE = -1 Then
            YR = ST.SurfaceR(0).Y
            YL = wYR
            iAtYR = MOD_Walls.Find_iAtEL(MyW, ST.SurfaceR(0).Y)
        Else
            iLastL = ST.SurfaceL.GetUpperBound(0)
            iAtYR = MOD_Walls.Find_iAtEL(MyW, ST.SurfaceL(iLastL).Y)
            YR = ST.SurfaceL(iLastL).Y
            YL = wYL
        End If

        If ST.EQ_Hexc = True Then
            iSBOT = iAtYR
            'XML
            If OptRecordXML Then
                MyXML.Add_SimpleText("Seismic pressures assumed to excavation subgrade at El. " &
                                     CStr(Math.Round(MyW.RES.EL(iSBOT), 3)) & MyI.UnitL)
            End If
        End If

        ReDim ListIL(MyW.Nd)
        ReDim ListJR(MyW.Nd)
        ReDim SvTL(MyW.Nd)

        '----------------------------------------------------
        'SEISMIC
        '----------------------------------------------------
        alpha = Math.Abs(ST.EQ_ax)
        B = ST.EQ_ay

        sAX = alpha / (1 - B)


        '--------------------------------------------------------------------------------
        'AREA GWT BUOYANCY IF WALL IS ALSO IMPERVIOUS = effective unit weights
        hM = 1
        hM = 1 - B


        ' For DR_SIDE = -1 the block starts at the last point of the left surface and uses
        ' left-side effective stresses.
        If DR_SIDE = -1 Then

            'RIGHT
            iLastL = ST.SurfaceL.GetUpperBound(0)
            ZL = ST.SurfaceL(iLastL).Y
            iAtYL = MOD_Walls.Find_iAtEL(MyW, ST.SurfaceL(iLastL).Y)

            iAtYL = Math.Max(iAtYL, 0)

            ' Difference in effective vertical stress between the bottom node and the surface
            ' node.
            VTOTL = MyW.SvL(iSBOT, MyN) - MyW.SvL(iAtYL, MyN)

            'XML
            If OptRecordXML Then
                MyXML.Add_SimpleEqual(GREEK_Sigma, "vEff.Bot", Math.Round(MyW.SvL(iSBOT, MyN), 3), MyI.UnitS)
                MyXML.Add_SimpleEqual(GREEK_Sigma, "vEff.Top.(" & CStr(Math.Round(ZL, 3)) & ")", Math.Round(MyW.SvL(iAtYL, MyN), 3), MyI.UnitS)
            End If

            ' Same form as the impervious case; for example, an effective difference of 60 with ax
            ' = 0.2 and ay = 0.1 gives 60 * 0.2 * 0.9 = 10.8.
            qF = VTOTL * alpha * hM

            DSL = wYL

        ElseIf DR_SIDE = 1 Then
            'RIGHT
            iLastR = 0
            iAtYL = MOD_Walls.Find_iAtEL(MyW, ST.SurfaceR(iLastR).Y)
            iAtYL = Math.Max(iAtYL, 0)
            ZL = ST.SurfaceR(iLastR).Y
            ' DR_SIDE = 1 uses the first right surface point and right-side effective stresses;
            ' other DR_SIDE values leave qF at zero.
            VTOTL = MyW.SvR(iSBOT, MyN) - MyW.SvR(iAtYL, MyN)

            'XML
            If OptRecordXML Then
                MyXML.Add_SimpleEqual(GREEK_Sigma, "vEff.Bot", Math.Round(MyW.SvR(iSBOT, MyN), 3), MyI.UnitS)
                MyXML.Add_SimpleEqual(GREEK_Sigma, "vEff.Top.(" & CStr(Math.Round(ZL, 3)) & ")", Math.Round(MyW.SvR(iAtYL, MyN), 3), MyI.UnitS)
            End If

            qF = VTOTL * alpha * hM
            DSL = wYR

        End If

        'XML
        If OptRecordXML Then MyXML.Add_GenericEquations("q", "h.eq",
                                                              {MyXML.Return_OneParameter("(" & GREEK_Sigma, "vEff.Bot", ""),
                                                               MyXML.Return_OneParameter(" - " & GREEK_Sigma, "vEff.El(" & CStr(Math.Round(ZL, 3)) & ")", ""),
                                                               MyXML.Return_OneParameter(")(1 - A", "z", ""),
                                                               MyXML.Return_OneParameter(") A", "x", "")},
                                                              Math.Round(qF, 3),
                                                              MyI.UnitS & " (Wood earthquake pressure applied as rectangular distribution)")

        '----------------------------------------------------
        'HEIGH IN AREA BETWEEN TOP LAYER AND WATER
        hM = Math.Max((DSL - MyW.RES.EL(iSBOT)), 0.0)
        DSR = Math.Max(YL - YR, 0.0)
        x = 1.0
        '----------------------------------------------------
        zWR = GWT.g * MyI.ConvG
        Dim Qs As Double
        Qs = alpha * x
        '----------------------------------------------------
        ListJR(iAtYL) = qF

        ' Fills the block between the surface node and the bottom node with qF on both sides of
        ' each node.
        For x = iAtYL + 1 To iSBOT
            ListIL(x) += qF
            ListJR(x) += qF
        Next x

        ListJR(iSBOT) = 0
        ListIL(0) = 0

        For x = 0 To iSBOT
            ListIL(x) = Math.Max(ListIL(x), 0)
            ListJR(x) = Math.Max(ListJR(x), 0)
        Next x

        ' Clears list entries below the block; iSBOT is at most Nd here, so the loop stays inside
        ' the arrays.
        If iSBOT < MyW.Nd Then
            For x = iSBOT + 1 To MyW.Nd
                ListIL(x) = 0
                ListJR(x) = 0
            Next x
        End If

        ' Same sign rule as the impervious case: negative for DR_SIDE = 1, positive otherwise,
        ' written only for nodes 0 to iSBOT.
        If DR_SIDE = 1 Then
            For x = 0 To iSBOT
                MyW.EQI(x, MyN) = -ListIL(x)
                MyW.EQJ(x, MyN) = -ListJR(x)
            Next x
        Else
            For x = 0 To iSBOT
                MyW.EQI(x, MyN) = ListIL(x)
                MyW.EQJ(x, MyN) = ListJR(x)
            Next x
        End If

        ' In subgrade mode MyW is cleared from the J side of the subgrade node downward.
        If ST.EQ_Hexc = True Then
            MyW.EQJ(iSBOT, MyN) = 0
            For x = iSBOT + 1 To MyW.Nd
                If x <= MyW.Nd Then
                    MyW.EQI(x, MyN) = 0.0
                    MyW.EQJ(x, MyN) = 0.0

                End If
            Next x

        End If


        ' Stores the block's top and bottom elevations and pressures on the stage; EQ_Ubot carries
        ' the sign applied above, EQ_Utop does not.
        Try
            ST.EQ_Ztop = Math.Round(ZL, 3)
            ST.EQ_Zbot = Math.Round(MyW.RES.EL(iSBOT), 3)

            ST.EQ_Utop = Math.Round(qF, 3)
            ST.EQ_Ubot = Math.Round(MyW.EQI(iSBOT, MyN), 3)
        Catch ex As Exception

        End Try

        'XML
        If OptRecordXML Then
            ' Logs the stored summary values when XML recording is on.
            MyXML.Add_SimpleEqual("EQ", "top", Math.Round(ST.EQ_Utop, 3), MyI.UnitS & " (seismic pressure at Ztop)")
            MyXML.Add_SimpleEqual("Z", "top", Math.Round(ST.EQ_Ztop, 3), MyI.UnitL & " (top elevation for seismic pressures)")

            MyXML.Add_SimpleEqual("EQ", "bot", Math.Round(ST.EQ_Ubot, 3), MyI.UnitS & " (seismic pressure at Zbot)")
            MyXML.Add_SimpleEqual("Z", "bot", Math.Round(ST.EQ_Zbot, 3), MyI.UnitL & " (bottom elevation for seismic pressures)")

        End If

    End Sub

End Module
End Namespace
