' Estimates the largest horizontal wall displacement of an excavation stage from an empirical
' Clough relation between system stiffness and basal safety factor, and plots the results.
' Calculate_CloughDX is the per-stage entry point. It calls CloughDX, which gets the stiffness and
' FS from other routines, evaluates CloughEQ as a percent of excavation height and scales that by
' the stage height. The results are stored on the Stage in display units. Draw_Clough later reads
' those Stage fields back (EI_Stiff, FS_Clouph, DX_Clough, DX_CloughP, Clough_IsCalculated) and
' plots the points over reference curves that DrawCloughFS builds for FS 1.1, 1.4 and 2.0.
' Failures are reported through a False result and -1 sentinels rather than through exceptions.
Imports DEEPEX2014
Imports DEEPEX2014.MOD_Tools
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_SOE
Imports DEEPEX2014.MOD_WallTemplate
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MOD_ExposedWall
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.MOD_BoringClass

Namespace DEEPEX2014
Partial Module MOD_BasalFS
#Region "Horizontal wall movement (Clough 1990 estimate)"
    ''' <summary>
    ''' Returns True only when a non-negative Clough percentage was computed. MyDX then holds the
    ''' displacement in stage geometry length units and MyDXP holds the percent of height; otherwise
    ''' both keep the -1 set below. An exception in the stiffness or basal FS step jumps to skipC,
    ''' so the function ends with its default False. Text always goes to tempECHO, and goes to MyXML
    ''' only when OptRecordXML is set.
    ''' </summary>
    Public Function CloughDX(ByVal MyN As Integer, ByRef MyW As WallResults, ByRef MyB As Boring, ByRef ST As Stage, ByRef STF As Stage, ByRef MyGWT As GroundWaterStageData, ByRef MySP As List(Of Support), ByRef myI As ProjectInformation, ByRef MyDX As Double, ByRef MyDXP As Double, ByRef Windex As Integer, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef DS As DesignSection, ByRef UseCustomLineMode As Boolean, ByRef tempECHO As String, ByRef MySpaceS As String, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef Winst As WallInstance, ByRef Wsec As Wall, ByRef P3 As Project3D_Deep) As Boolean

        Dim xFSclough As Double
        Dim MyBasalFS As Double
        Dim Sti As Double
        Dim myHCalc As Double
        Dim myH As Double
        MyDX = -1
        MyDXP = -1

        If OptRecordXML Then
            MyXML.Add_SimpleText(" ")
            MyXML.Add_SimpleText("Estimate horizontal wall movements according to system stiffness and basal stability (Clough 1991).")
        End If

        Try
            ' The stiffness is stored on the stage so that Draw_Clough can use it as the X value
            ' of this stage's point.
            Sti = Calculate_SystemStiffness(MyN, Wsec, MySP, ST, myI, Windex, tempECHO, MySpaceS, OptRecordXML, MyXML, Winst, P3)
            tempECHO = tempECHO & vbCrLf
            ST.EI_Stiff = Sti
        Catch ex As Exception
            GoTo skipC
        End Try

        Try

            xFSclough = Calculate_BasalFSIndex(MyN, MyW, MyB, ST, STF, MyGWT, myI, MySoils, tempUserCode, DS, 0, UseCustomLineMode, tempECHO, MySpaceS, OptRecordXML, MyXML, Windex, Winst, P3)
        Catch ex As Exception
            GoTo skipC
        End Try

        ' The basal index is replaced only when the design section opts in and slope stability has
        ' already been computed for stage MyN; the rotational FS of the critical slip surface is
        ' then used instead.
        If DS.UseSlopeFSforClough Then
            If DS.Staging(0).S(MyN).SlopeStabIsCalculated Then
                Try
                    MyBasalFS = DS.Staging(0).S(MyN).SLPcrit.FSrot
                    tempECHO = tempECHO & MySpaceS & "* User has selected to use the slope stability safety factor for Clough method, with FS= " & Math.Round(MyBasalFS, 3) & vbCrLf
                    xFSclough = MyBasalFS
                    If OptRecordXML Then MyXML.Add_SimpleEqual("FS", "basal", Math.Round(xFSclough, 3) & " set equal to slope stability safety factor.")
                Catch ex As Exception
                    ' If reading the slope FS throws, FS falls back to 0.2. Because FS^-1.7 is
                    ' then about 15.4, the predicted percentage becomes very large.
                    xFSclough = 0.2
                End Try
            End If
        End If

        tempECHO = tempECHO & vbCrLf
        ' FS_Clouph keeps the FS actually used (basal index, slope FS or fallback), and
        ' Draw_Clough prints it beside each plotted point.
        ST.FS_Clouph = xFSclough
        Dim mye As Double
        Dim myMin As Double
        ' Excavation height H is the gap between the last left-surface point and the first
        ' right-surface point. Max minus min keeps it non-negative whichever side is higher; for
        ' example, Y values 100 and 88 give H = 12.
        Dim ND As Integer = ST.SurfaceL.GetUpperBound(0)
        mye = Math.Max(ST.SurfaceL(ND).Y, ST.SurfaceR(0).Y)
        myMin = Math.Min(ST.SurfaceL(ND).Y, ST.SurfaceR(0).Y)
        myH = mye - myMin

        Try
            myHCalc = CloughEQ(Sti, xFSclough, OptRecordXML, MyXML)

            tempECHO = tempECHO & MySpaceS & "* From Clough chart (with back figured equations), max horizontal predicted displacement= " & Math.Round(myHCalc, 2) & "% of excavation height." & vbCrLf
            ' A negative result is rejected, and so is NaN (from a negative stiffness or FS),
            ' because NaN compares false. In both cases CloughDX stays False and MyDX stays -1.
            If myHCalc >= 0 Then
                ' Converts percent to length; for example, 0.385 % of H = 10 gives MyDX = 0.0385
                ' in the geometry length unit.
                MyDX = myHCalc * myH / 100
                MyDXP = myHCalc
                CloughDX = True
                tempECHO = tempECHO & MySpaceS & "* Thus max horizontal predicted displacement dx.max= " & Math.Round(MyDX, 4) & " " & P3.GeneralInfo.UnitL & " = " & Math.Round(MyDX * P3.GeneralInfo.ConvLD, 2) & " " & P3.GeneralInfo.UnitD & vbCrLf
                If OptRecordXML Then
                    MyXML.Add_FractionTwoByOne("Estimated max. horizontal displacement " & GREEK_DELTA, "x.Max", GREEK_DELTA, "x.Max.Percent", "", "H", "excavation", "", "100", "", "", Math.Round(MyDX * P3.GeneralInfo.ConvLD, 2), myI.UnitD)
                    MyXML.Add_SimpleText("Notes: 1) The estimated maximum horizontal displacements may be later modified according to Boone et. al.")
                    MyXML.Add_SimpleText("       2) The Clouph method may produce unrealistic estimates for larger vertical spans between supports.")

                End If
            End If
        Catch ex As Exception
            ' Any error while evaluating or reporting returns False, but MyDX and MyDXP may
            ' already hold values if the failure happened after they were assigned.
            tempECHO = tempECHO & MySpaceS & "* Clough equation not applicable or other error." & vbCrLf
            CloughDX = False
            If OptRecordXML Then MyXML.Add_SimpleText("Clough equation not applicable or other error.")
        End Try
skipC:
    End Function


    ''' <summary>
    ''' Returns the predicted maximum displacement as a percent of excavation height: (8.5·SS^-0.5 +
    ''' 0.4)·FS^-1.7. For example, SS = 100 and FS = 1 give 8.5·0.1 + 0.4 = 1.25 %, and FS = 2
    ''' multiplies that by about 0.308, giving about 0.385 %. The prediction falls as either
    ''' stiffness or FS grows. This overload also writes the formula and its result to MyXML when
    ''' OptRecordXML is set.
    ''' </summary>
    Public Function CloughEQ(ByRef MySS As Double, ByRef MyFS As Double, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result) As Double
        'This is an empirical function derived by Back-fitting a series curves from Clough, et.als. Soft-clay figures to get a function

        'is based upon system stiffness (SS) in substitute inches and allowable horizontal wall movements (dx) to factor of safety of base (FS), using back figured equations from
        'Clough's system stiffness and basal stability relationship chart (Figure 20.14b in Hunt 2005 book)

        Dim a As Double = 0.22

        Dim myHCalc As Double


        myHCalc = (8.5 * MySS ^ -0.5 + 0.4) * MyFS ^ -1.7

        If OptRecordXML Then
            MyXML.Add_ThreeParameterMerge(GREEK_DELTA & "x", "Clough", "(8.5 System", "stiff", "-0.5", "+", "", "0.4)", "", "", "", "FS", "basal", "-1.7", "", Math.Round(myHCalc, 3), " % of excavation height.")
        End If

        CloughEQ = myHCalc
    End Function

    ''' <summary>
    ''' Same formula without XML output; the drawing routines use it to place reference curves and
    ''' their labels.
    ''' </summary>
    Public Function CloughEQ(ByRef MySS As Double, ByRef MyFS As Double) As Double
        'This is an empirical function derived by Back-fitting a series curves from Clough, et.als. Soft-clay figures to get a function

        'is based upon system stiffness (SS) in substitute inches and allowable horizontal wall movements (dx) to factor of safety of base (FS), using back figured equations from
        'Clough's system stiffness and basal stability relationship chart (Figure 20.14b in Hunt 2005 book)

        Dim a As Double = 0.22

        Dim myHCalc As Double

        myHCalc = (8.5 * MySS ^ -0.5 + 0.4) * MyFS ^ -1.7


        CloughEQ = myHCalc
    End Function

    ''' <summary>
    ''' Per-stage wrapper. It runs CloughDX and stores the success flag, the percent and the
    ''' display-unit displacement on ST. On failure or on any exception, DX_Clough and DX_CloughP
    ''' are set to -1, so readers see a consistent not-calculated state.
    ''' </summary>
    Public Sub Calculate_CloughDX(ByRef MyN As Integer, ByRef MyW As WallResults, ByRef ST As Stage, ByRef STF As Stage, ByRef myGWT As GroundWaterStageData, ByRef MyB As Boring, ByRef SP As List(Of Support), ByRef myI As ProjectInformation, ByRef Windex As Integer, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef DS As DesignSection, ByRef UseCustomLineMode As Boolean, ByRef tempECHO As String, ByRef MySpaceS As String, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef Winst As WallInstance, ByRef Wsec As Wall, ByRef P3 As Project3D_Deep)
        Dim myDXP As Double
        Dim mydX As Double
        Dim myG1 As Boolean = False

        Try
            myG1 = CloughDX(MyN, MyW, MyB, ST, STF, myGWT, SP, myI, mydX, myDXP, Windex, MySoils, tempUserCode, DS, UseCustomLineMode, tempECHO, MySpaceS, OptRecordXML, MyXML, Winst, Wsec, P3)
            ST.Clough_IsCalculated = myG1
            If myG1 Then
                ST.DX_CloughP = myDXP
                ' UnitSystem 1 multiplies the length by 12 to match the "dx (in)" axis in
                ' Draw_Clough. Values of 2 and above use ConvLD, the same factor CloughDX uses in
                ' its echo text. Any other value leaves dx in geometry length units.
                Select Case myI.UnitSystem
                    Case 1
                        mydX = mydX * 12
                    Case >= 2
                        mydX = mydX * myI.ConvLD

                End Select
                ST.DX_Clough = mydX
            Else
                ST.DX_CloughP = -1
                ST.DX_Clough = -1
            End If
        Catch ex As Exception
            ST.Clough_IsCalculated = False
            ST.DX_Clough = -1
            ST.DX_CloughP = -1
        End Try
    End Sub

    ''' <summary>
    ''' Plots each qualifying stage's Clough result against system stiffness on a logarithmic X
    ''' axis, together with reference curves for FS 1.1, 1.4 and 2.0 and a red FS label per point.
    ''' DrawDXP chooses percent of height (DX_CloughP) or displacement (DX_Clough) for Y. Axes and
    ''' reference curves are set up only when DrawMyAxes is true; otherwise the scales already in
    ''' GR1 are used as they are.
    ''' </summary>
    Public Sub Draw_Clough(ByRef g As Drawing.Graphics, ByVal MyXo As Integer, ByVal MyYo As Integer, ByRef mywidth As Integer, ByRef myheight As Integer, ByRef ST As List(Of MOD_StageClass.Stage), ByRef MyI As ProjectInformation, ByRef DrawDXP As Boolean, ByRef GR1 As GraphSetting, ByRef DrawMyAxes As Boolean, ByRef myBackCol As Drawing.Color, ByRef MyInfo As ProjectInformation, ByVal MyFontTitle As Font, ByVal MyFont As Font)
        Dim S1 As Integer
        Dim i As Integer
        Dim xSCALE As Double = GR1.ScaleX
        Dim yScale As Double = GR1.ScaleY
        Dim GR1DS As DataSeriesSettings
        Dim px As Integer
        Dim py As Integer
        Dim MyDX() As Double
        Dim HtoExc() As Double
        Dim EIstiff() As Double
        Dim fs() As Double
        Dim xH As Double
        Dim myH As Double
        Dim myHmax As Double
        Dim ND As Integer
        ' myHmax is the deepest excavation over all stages. The reference curves are converted
        ' with this single height, while each data point was scaled by its own stage height.
        For i = 0 To ST.Count - 1
            ND = ST(i).SurfaceL.GetUpperBound(0)
            myHmax = Math.Max(myHmax, Math.Abs(ST(i).SurfaceL(ND).Y - ST(i).SurfaceR(0).Y))
        Next


        S1 = -1
        ' A stage is plotted only when it is flagged for Clough, was calculated successfully and
        ' has positive stiffness; positive stiffness also keeps Math.Log finite for the label
        ' positions below. The four arrays stay parallel over indices 0..S1.
        For i = 0 To ST.Count - 1
            If ST(i).Clough_Calculate Then
                If ST(i).Clough_IsCalculated Then
                    If ST(i).EI_Stiff > 0 Then
                        S1 = S1 + 1
                        ReDim Preserve MyDX(S1)
                        ReDim Preserve HtoExc(S1)
                        ReDim Preserve EIstiff(S1)
                        ReDim Preserve fs(S1)
                        MyDX(S1) = ST(i).DX_Clough
                        HtoExc(S1) = ST(i).DX_CloughP
                        EIstiff(S1) = ST(i).EI_Stiff
                        fs(S1) = ST(i).FS_Clouph
                    End If
                End If
            End If
        Next
        ' S1 = -1 means no stage qualified, so nothing is drawn, not even the title.
        If S1 < 0 Then Exit Sub
        GR1DS.Title = "Clough Dx"
        DefaultSingleDataSeriesSettings(GR1DS, Drawing.Color.Black)
        GR1DS.UseLine = False
        GR1DS.ForeColor = Drawing.Color.Black
        GR1DS.BackColor = myBackCol
        GR1DS.ShowXvalues = True
        GR1DS.ShowYvalues = True
        GR1DS.UseBackColor = True
        GR1DS.MarkSize = 10
        If DrawMyAxes Then ' each plot 
            DefaultSlurryFSGraphSettings(GR1, 0, S1) : GR1.Xtitle = "System Stiffness"
            GR1.LogScaleX = True
            GR1.ReverseY = True
            GR1.UseMinorGridY = False
            myH = EIstiff(0)
            If DrawDXP Then
                xH = HtoExc(0)
            Else
                xH = MyDX(0)
            End If

            For i = 0 To S1
                myH = Math.Max(myH, EIstiff(i))
                If DrawDXP Then
                    xH = Math.Max(xH, HtoExc(i))
                Else
                    xH = Math.Max(MyDX(i), xH)
                End If
            Next
            GR1.Xmax = myH
            GR1.Xmin = 0
            GR1.Ymin = 0
            If DrawDXP Then
                ' The Y maximum is the next whole percent above the largest value, with a minimum
                ' of 1; for example, 2.7 gives 3 and selects the 1/0.2 grid. A Ymax of exactly 5
                ' meets neither condition below and keeps the 0.1/0.05 grid. A Ymax of exactly 1
                ' turns on the fixed start points in DrawCloughFS.
                GR1.Ymax = Int(xH / 1) * 1 + 1
                GR1.Ymax = Math.Max(GR1.Ymax, 1)
                GR1.Ytitle = "Dx/H (%)"
                GR1.MajorGridY = 0.1
                GR1.MinorGridY = 0.05
                If GR1.Ymax > 5 Then GR1.MajorGridY = 1 : GR1.MinorGridY = 0.5
                If GR1.Ymax < 5 And GR1.Ymax > 2 Then GR1.MajorGridY = 1 : GR1.MinorGridY = 0.2

            Else
                Select Case MyInfo.UnitSystem
                    Case 1 'IP
                        GR1.Ytitle = "dx (in)"
                        GR1.MajorGridY = 1
                        GR1.MinorGridY = 0.25
                        If xH > 10 Then GR1.MajorGridY = 5 : GR1.MinorGridY = 1
                    Case >= 2
                        GR1.Ytitle = "dx (" & MyI.UnitD & ")"
                        GR1.MajorGridX = 2
                        GR1.MinorGridX = 0.5
                        If xH > 20 Then GR1.MajorGridY = 10 : GR1.MinorGridY = 2

                End Select


                ' Rounds up to the next multiple of the major Y spacing strictly above the largest
                ' value; for example, 3.4 in with spacing 1 gives 4, and 12 in with spacing 5
                ' gives 15.
                GR1.Ymax = Int(xH / GR1.MajorGridY) * GR1.MajorGridY + GR1.MajorGridY
            End If
            GR1.Ymin = 0
            GR1.MajorGridPenX = Drawing.Pens.Black
            GR1.MinorGridPenX = Drawing.Pens.Gray
            GR1.MinorGridPenY = Drawing.Pens.Gray
            GR1.MajorGridPenY = Drawing.Pens.Black
            GR1.UseMajorGridX = True
            GR1.UseMinorGridX = True
            GR1.UseMajorGridY = True
            GR1.UseMinorGridY = False
            GR1.UseAutoScaleX = True
            GR1.UseAutoScaleY = True
            GR1.ReverseY = True
            GR1.YaxisPen = Drawing.Pens.Black
            GR1.XaxisPen = Drawing.Pens.Black
            If Not DrawDXP Then GR1.UseMinorGridY = True
            ' The X range always starts at 10 and reaches at least 10000, matching the first
            ' sample point of 10 used by DrawCloughFS.
            GR1.Xmax = Math.Max(GR1.Xmax, 10000)
            GR1.Xmin = 10
            DrawAxes_Xlog(g, xSCALE, yScale, MyXo, MyYo, GR1, mywidth, myheight, 40, 120)
        End If
        Dim SB As Drawing.Brush = New Drawing.SolidBrush(Drawing.Color.Black)
        Dim p As New Drawing.Pen(Drawing.Color.Black)
        Dim myS As String = "Predicted Displacements vs System Stiffness (Clough 1989)"
        DrawStringRectangle(g, myS, MyXo, 0, 25, mywidth - MyXo - 40, 0, 0, False, MyFontTitle, SB, p)

        If DrawMyAxes Then
            Try
                ' Each reference curve is labelled 60 px left of the right end of the X axis,
                ' where xSCALE acts as pixels per decade, at the height the curve reaches at Xmax.
                ' The label is skipped when that height is outside the Y range. The
                ' percent-to-display conversion repeats the one in DrawCloughFS so that the label
                ' lines up with its curve.
                DrawCloughFS(g, mywidth, myheight, GR1, 1.1, MyI, myHmax, DrawDXP, MyXo, MyYo, 40, 120, MyFont)
                myS = "FS= 1.1"
                px = MyXo + (Math.Log(GR1.Xmax, 10) - Math.Log(GR1.Xmin, 10)) * xSCALE - 60
                myH = CloughEQ(GR1.Xmax, 1.1)

                If DrawDXP = False Then
                    myH = myH * (myHmax / 100)
                    Select Case MyI.UnitSystem
                        Case 1 'IP
                            myH = myH * 12
                        Case >= 2
                            myH = myH * MyI.ConvLD
                    End Select


                End If

                py = MyYo + (GR1.Ymax - myH) * yScale - 28

                If myH <= GR1.Ymax And myH >= GR1.Ymin Then g.DrawString(myS, MyFont, SB, px, py)
            Catch ex As Exception

            End Try

            Try
                ' Same curve-and-label steps as for FS 1.1, with a slightly different vertical
                ' label offset.
                DrawCloughFS(g, mywidth, myheight, GR1, 1.4, MyI, myHmax, DrawDXP, MyXo, MyYo, 40, 120, MyFont)
                myS = "FS= 1.4"
                px = MyXo + (Math.Log(GR1.Xmax, 10) - Math.Log(GR1.Xmin, 10)) * xSCALE - 60
                myH = CloughEQ(GR1.Xmax, 1.4)

                If DrawDXP = False Then
                    myH = myH * (myHmax / 100)
                    Select Case MyI.UnitSystem
                        Case 1 'IP
                            myH = myH * 12
                        Case >= 2
                            myH = myH * MyI.ConvLD
                    End Select


                End If

                py = MyYo + (GR1.Ymax - myH) * yScale - 20

                If myH <= GR1.Ymax And myH >= GR1.Ymin Then g.DrawString(myS, MyFont, SB, px, py)
            Catch ex As Exception

            End Try

            Try

                ' Same steps again for FS 2.0; the label text is fixed as "2.0" rather than built
                ' from the number.
                DrawCloughFS(g, mywidth, myheight, GR1, 2, MyI, myHmax, DrawDXP, MyXo, MyYo, 40, 120, MyFont)

                myS = "FS= 2.0"
                px = MyXo + (Math.Log(GR1.Xmax, 10) - Math.Log(GR1.Xmin, 10)) * xSCALE - 60
                myH = CloughEQ(GR1.Xmax, 2)
                If DrawDXP = False Then
                    myH = myH * (myHmax / 100)
                    Select Case MyI.UnitSystem
                        Case 1 'IP
                            myH = myH * 12
                        Case >= 2
                            myH = myH * MyI.ConvLD
                    End Select

                End If

                py = MyYo + (GR1.Ymax - myH) * yScale - 19

                If myH <= GR1.Ymax And myH >= GR1.Ymin Then g.DrawString(myS, MyFont, SB, px, py)
            Catch ex As Exception

            End Try
        End If


        'draw Data
        Try
            GR1DS.MyPen.Color = Drawing.Color.Red
            If DrawDXP Then
                ' Stage points use stiffness as X, and S1 is passed as the last index of the
                ' parallel arrays.
                DrawDataSeriesGR(g, mywidth, myheight, MyXo, MyYo, GR1DS, GR1, EIstiff, HtoExc, S1, 40, 120, MyFont)
            Else
                DrawDataSeriesGR(g, mywidth, myheight, MyXo, MyYo, GR1DS, GR1, EIstiff, MyDX, S1, 40, 120, MyFont)
            End If


        Catch ex As Exception

        End Try

        'draw fs legend

        Try

            ' MyFont is ByVal, so replacing it with this local bold font leaves the caller's font
            ' untouched; the local font is disposed after the loop. The black brush is swapped for
            ' a red one.
            MyFont = New Font("Arial", 10, FontStyle.Bold)
            SB.Dispose()
            SB = New Drawing.SolidBrush(Drawing.Color.Red)

            For i = 0 To S1
                myS = "FS= 2.0"
                ' Each label is placed 80 px left of the point's log-scaled X position and 10 px
                ' above its Y position, and only when the value lies inside the Y range.
                px = MyXo + (Math.Log(EIstiff(i), 10) - Math.Log(GR1.Xmin, 10)) * xSCALE - 80
                If DrawDXP = False Then
                    myH = MyDX(i)
                Else
                    myH = HtoExc(i)
                End If
                myS = "FS= " & Math.Round(fs(i), 3)

                py = MyYo + (GR1.Ymax - myH) * yScale - 10
                If myH <= GR1.Ymax And myH >= GR1.Ymin Then g.DrawString(myS, MyFont, SB, px, py)
            Next
            MyFont.Dispose()
        Catch ex As Exception

        End Try
        SB.Dispose()
        p.Dispose()

    End Sub

    ''' <summary>
    ''' Draws one reference curve for the given FS. It samples CloughEQ at 1 to 9 times each power
    ''' of ten, starting at 10 (10, 20 … 90, 100, 200 …), up to MyG.Xmax. It keeps only points
    ''' inside the Y range and hands them to DrawDataSeriesGR as a line series.
    ''' </summary>
    Public Sub DrawCloughFS(ByRef g As Graphics, ByRef MyWidth As Integer, ByRef MyHeight As Integer, ByRef MyG As GraphSetting, ByRef FS As Double, ByRef MyI As ProjectInformation, ByRef Htemp As Double, ByRef DrawDXP As Boolean, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef Xsp As Integer, ByRef Ysp As Integer, ByRef MyFont As Font)

        Dim x() As Double
        Dim y() As Double
        Dim myP As DataSeriesSettings
        Dim xx As Double
        Dim yy As Double
        Dim Hconv As Double = 1

        Dim i As Integer
        Dim S As Integer
        Dim S1 As Integer
        Dim myInc As Double = 10
        ' Hconv converts percent into displayed displacement using height Htemp. For example,
        ' Htemp = 12 with UnitSystem 1 gives 0.12·12 = 1.44 per percent; in percent mode Hconv
        ' stays 1.
        If DrawDXP = False Then
            Hconv = Htemp / 100
            Select Case MyI.UnitSystem
                Case 1 'IP
                    Hconv = Hconv * 12
                Case >= 2
                    Hconv = Hconv * MyI.ConvLD
            End Select
        End If

        S1 = -1
        xx = 10
        myInc = 10
        S = 1
        ' Only in percent mode with Ymax exactly 1, FS 1.4 and 1.1 get a fixed first point (x = 43
        ' or 202) that skips the Y-range check, and sampling then resumes after it: at 50 … 90
        ' then 100, 200 … for FS 1.4, and at 300 … 900 then 1000 … for FS 1.1. Exact Double
        ' matching works because Draw_Clough passes the literals 1.1, 1.4 and 2.
        If DrawDXP Then
            Select Case FS
                Case 1.4
                    If MyG.Ymax = 1.0 Then
                        S1 = S1 + 1
                        xx = 43
                        yy = CloughEQ(xx, FS) * Hconv
                        ReDim Preserve x(S1), y(S1)
                        x(S1) = xx
                        y(S1) = yy
                        xx = 50
                        myInc = 10
                        S = 5
                    End If
                Case 1.1
                    If MyG.Ymax = 1 Then
                        S1 = S1 + 1
                        xx = 202
                        yy = CloughEQ(xx, FS) * Hconv
                        ReDim Preserve x(S1), y(S1)
                        x(S1) = xx
                        y(S1) = yy
                        xx = 300
                        myInc = 100
                        S = 3
                    End If
            End Select
        End If

        ' S is the first multiple used in the current decade. After each decade the step grows
        ' tenfold and S resets to 1, and the GoTo leaves both loops as soon as x passes Xmax.
        While xx <= MyG.Xmax
            For i = S To 9
                If xx > MyG.Xmax Then GoTo skip1
                yy = CloughEQ(xx, FS) * Hconv

                If yy <= MyG.Ymax And yy >= MyG.Ymin Then
                    S1 = S1 + 1
                    ReDim Preserve x(S1), y(S1)
                    x(S1) = xx
                    y(S1) = yy
                End If
                xx = xx + myInc
            Next
            myInc = myInc * 10
            S = 1
        End While
skip1:
        Try
            ' A line needs at least two points (S1 ≥ 1); with fewer points, the curve is silently
            ' omitted.
            If S1 >= 1 Then
                DefaultSingleDataSeriesSettings(myP, Drawing.Color.Black)
                myP.Title = "FS " & Math.Round(FS, 2)
                myP.MarkStyle = myGRAPHMARKS.Line
                myP.ForeColor = Drawing.Color.Black
                myP.UseBackColor = False
                DrawDataSeriesGR(g, MyWidth, MyHeight, MyXo, MyYo, myP, MyG, x, y, S1, Xsp, Ysp, MyFont)
            End If
        Catch ex As Exception

        End Try


    End Sub

#End Region

End Module

End Namespace
