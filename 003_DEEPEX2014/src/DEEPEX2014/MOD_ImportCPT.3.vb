' Reads a tab-separated cone penetration test log into the Samples array, converts its columns to
' the project's unit system, derives vertical stresses and per-point results, and draws depth
' plots of soil behaviour type, qt and fs. ImportGeneralTab maps the header row to column type
' codes and the units row to unit indexes, fills one point per data row, then calls
' ConvertUnitsGeneralTab to rescale the whole array. ProcessProperties must run after import: it
' seeds unit weights, computes water pressure and stresses, repeats point processing until the
' bottom total stress settles, and stores the maxima. The drawing routines read those maxima and
' the processed SBTn values, so they give useful plots only after ProcessProperties.
Namespace DEEPEX2014
Partial Module MOD_ImportCPT


    Partial Public Class CPTlog

        ' Inputs from user
        Public Test_Depth As Double
        ''' <summary>
        ''' Water table depth on the same depth axis as the samples; a negative value puts water
        ''' above ground and adds its weight to the first point's total stress.
        ''' </summary>
        Public WaterDepth As Double

        ''' <summary>
        ''' Largest qt over all samples, set by ProcessProperties; Draw_qtgraph rounds it up to size
        ''' the axis.
        ''' </summary>
        Public Maxqt As Double
        ''' <summary>
        ''' Largest fs over all samples, set by ProcessProperties; Draw_fsgraph uses it for the axis
        ''' maximum.
        ''' </summary>
        Public Maxfs As Double
        Public MaxU As Double
        ''' <summary>
        ''' Smallest u2 over all samples, never above zero because the search starts from 0.
        ''' </summary>
        Public MinU As Double


        ''' <summary>
        ''' Maps a length unit label to 0 for metres or 1 for feet. Parentheses are stripped first,
        ''' so "(m)" gives 0, but matching is case-sensitive, so "M" or "Feet" fall through to the
        ''' default of 1.
        ''' </summary>
        Private Function ReturnUnitLength(ByRef s1 As String) As Integer '0 is m 1 is ft
            Dim n As Integer = 1 'feet
            Dim s As String = s1
            s = s.Replace("(", "")
            s = s.Replace(")", "")
            Select Case s
                Case "metres", "m", "meter", "meters"
                    n = 0
                Case "ft", "feet"
                    n = 1
            End Select
            Return n

        End Function
        ''' <summary>
        ''' Reads from an already open file whose read position is at the header row; the units row
        ''' must follow, and every later non-empty line is treated as one data row.
        ''' </summary>
        Public Sub ImportGeneralTab(ByRef nfile As Integer, ByRef MyI As ProjectInformation)

            ' Header fields fix the column layout; U2 is the last column index, and both the type
            ' and unit arrays are sized to match it.
            Dim s() As String = LineInput(nfile).Split(vbTab)
            Dim U2 As Integer = s.GetUpperBound(0)
            Dim MyTYP() As Integer
            ReDim MyTYP(U2)

            Dim MyUN() As Integer
            ReDim MyUN(U2)

            'Assign Type No and limit
            For i As Integer = 0 To U2
                ' Header matching ignores case, so "Depth", "depth" and "DEPTH" all give type 0.
                ' Codes are 0 depth, 1 qt, 2 fs, 3 pore pressure and 4 qc; unknown headers get -1
                ' and are skipped by the conversion.
                Dim s2 As String = s(i).ToUpper
                Select Case s2
                    Case "DEPTH"
                        MyTYP(i) = 0
                    Case "QT"
                        MyTYP(i) = 1

                    Case "QC"
                        MyTYP(i) = 4
                    Case "FS"
                        MyTYP(i) = 2
                    Case "U", "U2", "WATER"
                        MyTYP(i) = 3
                    Case Else
                        MyTYP(i) = -1
                End Select
            Next
            'Units
            s = LineInput(nfile).Split(vbTab)

            ' The units row is indexed by header position, so it must have at least as many fields
            ' as the header or s(i) goes out of range.
            For i As Integer = 0 To U2
                Dim gTYP As Integer = MyTYP(i)
                Select Case gTYP
                    Case 0
                        ' Any depth unit text starting with M in any case gives 0 (metres);
                        ' everything else, including an empty field, gives 1 (feet).
                        If s(i).ToUpper.StartsWith("M") Then
                            MyUN(i) = 0
                        Else
                            MyUN(i) = 1
                        End If
                    Case Else
                        ' Non-depth columns, including ignored ones with type -1, get a stress
                        ' unit index that ConvertPressure later uses to pick its factor.
                        MyUN(i) = ReturnUnitStress(s(i)) 'generic check for pressure unit and returns index
                End Select


            Next



            Dim n As Integer = -1

            Do While EOF(nfile) = False
                Dim s1 As String
                s1 = LineInput(nfile)

                ' A non-zero length counts as True, so blank lines add no point.
                If s1.Length Then
                    s = s1.Split(vbTab)
                    ' The new point is taken to be at the last index of Samples, which is where
                    ' its data is written next.
                    AddCPTlogPoint()
                    n = Samples.GetUpperBound(0)
                    ' A row whose field count differs from the header still leaves a point in
                    ' Samples but it is not filled from the row, and its start depth is not
                    ' linked.
                    If s.GetUpperBound(0) = MyTYP.GetUpperBound(0) Then
                        ReadTabFile(s, Samples(n), MyTYP)
                        If n > 0 Then
                            ' Points are contiguous: each point starts where the previous one
                            ' ended, so a point's thickness is the gap between consecutive row
                            ' depths.
                            Samples(n).StartDepth = Samples(n - 1).EndDepth
                        End If
                    End If
                End If
            Loop

            ' Conversion runs once after all rows are read, on the complete Samples array.
            ConvertUnitsGeneralTab(MyTYP, MyUN, MyI)

        End Sub
        ''' <summary>
        ''' Picks target units from the project's unit system: system 2 gives metres and kPa, and
        ''' every other value, including 3 to 6, keeps feet and ksf. Each recognised column then
        ''' rescales one field across all samples from that column's input unit.
        ''' </summary>
        Public Sub ConvertUnitsGeneralTab(ByRef MyTYP() As Integer, ByRef MyUN() As Integer, ByRef MyI As ProjectInformation)
            Dim Uout As Integer = 1 'feet
            Dim UoutS As Integer = 2 'ksf
            Dim UoutB As Integer
            Dim UoutU As Integer = 2 'ksf

            Select Case MyI.UnitSystem
                Case 2
                    Uout = 0 'meters
                    UoutS = 0 'kpa
                    UoutU = 0 'kpa
                Case 3
                Case 4
                Case 5
                Case 6
            End Select
            UoutB = UoutS

            ' Columns with code -1 match no case and leave the samples unchanged.
            For c As Integer = 0 To MyTYP.GetUpperBound(0)
                Select Case MyTYP(c) 'what is the data type
                    Case 0
                        'Transform Depths
                        For i As Integer = 0 To Samples.GetUpperBound(0)
                            ' Both ends are rescaled with the depth column's unit, keeping the
                            ' start equal to the previous point's end.
                            Samples(i).StartDepth = ConvertLength(Samples(i).StartDepth, MyUN(c), Uout)
                            Samples(i).EndDepth = ConvertLength(Samples(i).EndDepth, MyUN(c), Uout)
                        Next
                    Case 1
                        For i As Integer = 0 To Samples.GetUpperBound(0)
                            Samples(i).MyData.qt = ConvertPressure(Samples(i).MyData.qc, MyUN(c), UoutS)
                        Next
                    Case 2
                        For i As Integer = 0 To Samples.GetUpperBound(0)
                            Samples(i).MyData.fs = ConvertPressure(Samples(i).MyData.fs, MyUN(c), UoutB)
                        Next
                    Case 3
                        For i As Integer = 0 To Samples.GetUpperBound(0)
                            Samples(i).MyData.u2 = ConvertPressure(Samples(i).MyData.u2, MyUN(c), UoutU)
                        Next
                    Case 4
                        For i As Integer = 0 To Samples.GetUpperBound(0)
                            Samples(i).MyData.qc = ConvertPressure(Samples(i).MyData.qc, MyUN(c), UoutS)
                        Next
                End Select

            Next

        End Sub
        ''' <summary>
        ''' Converts through metres: TF turns the input to metres and Tb turns metres into the
        ''' output unit. For 10 ft to metres, TF = 0.3048 and Tb = 1, giving 3.048. An unknown input
        ''' code leaves TF at 0 and returns 0; an unknown output code leaves Tb at 0, so the Double
        ''' division gives infinity or NaN.
        ''' </summary>
        Private Function ConvertLength(ByVal L1 As Double, ByRef U1 As Integer, ByRef U2 As Integer) As Double
            'Transforms a 1 to unit 2
            'Length Units 0m 1ft
            Dim m1 As Double = L1

            Dim TF As Double
            Select Case U1
                Case 0
                    TF = 1
                Case 1
                    TF = 0.3048
            End Select
            Dim Tb As Double
            Select Case U2
                Case 0
                    Tb = 1
                Case 1
                    Tb = 0.3048
            End Select
            m1 = m1 * (TF / Tb)
            Return m1
        End Function
        ''' <summary>
        ''' Converts through kPa the same way, using unit codes 0 kPa, 1 tsf, 2 ksf, 3 psi and 4
        ''' MPa. For 100 kPa to ksf, TF = 1 and Tb = 47.88..., giving about 2.089 ksf; 1.5 MPa to
        ''' kPa gives 1500. An unknown code gives 0 or a non-finite result, as in ConvertLength.
        ''' </summary>
        Private Function ConvertPressure(ByVal P1 As Double, ByRef U1 As Integer, ByRef U2 As Integer) As Double
            'Transforms a 1 to unit 2
            'Stress Units 0 kPa 1 tsf 2 ksf 3 psi 4 MPa
            Dim m1 As Double = P1

            Dim TF As Double
            Select Case U1
                Case 0
                    TF = 1
                Case 2
                    TF = 47.88025888897925
                Case 3
                    TF = 6.89475729
                Case 1
                    TF = 95.7605
                Case 4
                    TF = 1000
            End Select
            Dim Tb As Double
            Select Case U2
                Case 0
                    Tb = 1
                Case 2
                    Tb = 47.88025888897925
                Case 3
                    Tb = 6.89475729
                Case 1
                    Tb = 95.7605
                Case 4
                    Tb = 1000
            End Select
            m1 = m1 * (TF / Tb)
            Return m1
        End Function
        ''' <summary>
        ''' Needs at least two samples to compute stresses; with fewer it only refreshes the maxima,
        ''' and Test_Depth keeps its earlier value.
        ''' </summary>
        Public Sub ProcessProperties(ByRef MyI As ProjectInformation, ByRef gammaW As Double)

            'Purpose: to estimate SVt and Ustatic at each point and calc values at each point based on decent test depth
            'Density is required to calc SVt

            If Samples.GetUpperBound(0) < 1 Then
                GoTo CalcMaxima
            End If

            ' gW already includes ConvG because CalcTotalVerticalStress adds water weight without
            ' applying ConvG itself, while CalcWaterPress is given the raw gammaW and applies
            ' ConvG inside.
            Dim gW As Double = gammaW * MyI.ConvG
            ' Convergence tolerance as a fraction of the first bottom total stress: with a bottom
            ' SVt of 500, d = 10.
            Dim eEps As Double = 0.02

            ' Every point starts with a unit weight of 1.9 times gammaW, for example 18.639 when
            ' gammaW is 9.81, so the first stress pass has values to sum.
            AssignInitalGammas(gammaW, 1.9)

            ' Water pressure depends only on depths and WaterDepth, so it is computed once, before
            ' the loop, and stays fixed across passes.
            CalcWaterPress(gammaW, MyI)

            CalcTotalVerticalStress(MyI, gW)

            ' Effective stress needs both SVt and Ustatic, so it comes after both.
            CalcEffectVerticalStress(MyI)

            Dim svo As Double
            Dim sv1 As Double
            Dim d As Double
            Dim i As Integer

            svo = Samples(Samples.GetUpperBound(0)).SVt
            d = svo * eEps


            i = 0


            ' Each pass reprocesses every point with the current stresses and then recomputes
            ' them. The loop stops once VAL_IsWithinTolerance accepts the new bottom SVt against
            ' the previous pass's value svo. It also stops after 30 passes.
            Dim MaxIterations As Integer = 30
            Do
                i = i + 1
                ' svo holds the bottom total stress from before this pass, so the test compares
                ' consecutive passes.
                svo = Samples(Samples.GetUpperBound(0)).SVt
                ' Each point is processed with the current stresses, then stresses are recomputed
                ' so the next pass and the tolerance check see values that follow from this pass's
                ' point processing.
                ProcessCPTpoints(MyI, gammaW)
                CalcTotalVerticalStress(MyI, gW)
                CalcEffectVerticalStress(MyI)
                sv1 = Samples(Samples.GetUpperBound(0)).SVt

                If i >= MaxIterations Then
                    Exit Do
                End If

            Loop Until VAL_IsWithinTolerance(svo, sv1, d)
            ' This line runs when the loop ends within tolerance and also after 30 passes.
            Test_Depth = Samples(Samples.GetUpperBound(0)).EndDepth

' Reached both after the iteration and directly when there are fewer than two samples.
CalcMaxima:
            Maxfs = ReturnMaxfs()
            Maxqt = ReturnMaxqt()
            MaxU = ReturnMaxu()
            MinU = ReturnMinu()

        End Sub
        ''' <summary>
        ''' Sums layer weights from the top: each point's SVt is the previous SVt plus its thickness
        ''' times MeanGamma times ConvG. For example, a first layer 0 to 1 with MeanGamma 19 and
        ''' ConvG 1 gives 19; with WaterDepth -2 and gammaw 9.81 it becomes 38.62; a second layer 1
        ''' to 1.5 then gives 48.12. Does nothing with fewer than two samples.
        ''' </summary>
        Public Sub CalcTotalVerticalStress(ByRef MyI As ProjectInformation, ByVal gammaw As Double)
            If Samples.GetUpperBound(0) >= 1 Then

                Samples(0).SVt = (Samples(0).EndDepth - Samples(0).StartDepth) * Samples(0).MeanGamma * MyI.ConvG
                If WaterDepth < 0 Then
                    'add water depth above ground
                    Samples(0).SVt += gammaw * Math.Abs(WaterDepth)
                End If

                For i As Integer = 1 To Samples.GetUpperBound(0)
                    Samples(i).SVt = Samples(i - 1).SVt + (Samples(i).EndDepth - Samples(i).StartDepth) * Samples(i).MeanGamma * MyI.ConvG

                Next

            End If
        End Sub
        ''' <summary>
        ''' Hydrostatic pressure at each point's end depth, measured from WaterDepth. With
        ''' WaterDepth 2, EndDepth 5, gammaW 9.81 and ConvG 1, Ustatic = 29.43; a negative
        ''' WaterDepth adds the full water column above ground to every point.
        ''' </summary>
        Public Sub CalcWaterPress(ByVal gammaW As Double, ByRef MyI As ProjectInformation)
            If Samples.GetUpperBound(0) >= 0 Then
                For i As Integer = 0 To Samples.GetUpperBound(0)
                    'Currently we put all the water under WaterDepth
                    If Samples(i).EndDepth > WaterDepth Then
                        Samples(i).Ustatic = (Samples(i).EndDepth - WaterDepth) * gammaW * MyI.ConvG
                    Else
                        'Above the water table
                        Samples(i).Ustatic = 0
                    End If
                Next
            End If
        End Sub
        ''' <summary>
        ''' With one sample or none it returns at once, so a single point gets no effective stress
        ''' here.
        ''' </summary>
        Public Sub CalcEffectVerticalStress(ByRef MyI As ProjectInformation)
            If Samples.GetUpperBound(0) <= 0 Then
                Exit Sub
            End If
            For i As Integer = 0 To Samples.GetUpperBound(0)
                Samples(i).SVeffect = Samples(i).SVt - Samples(i).Ustatic
            Next

        End Sub

        ''' <summary>
        ''' Overwrites every point's MeanGamma with gammaW times m, discarding any earlier values.
        ''' </summary>
        Private Sub AssignInitalGammas(ByRef gammaW As Double, ByRef m As Double)
            Dim g1 As Double = gammaW * m
            If Samples.GetUpperBound(0) >= 0 Then
                For i As Integer = 0 To Samples.GetUpperBound(0)
                    Samples(i).MeanGamma = g1
                Next

            End If
        End Sub
        ''' <summary>
        ''' An exception from one point is caught so the loop goes on with the next point; the
        ''' failed point keeps whatever state it had, and the following stress sums still include
        ''' it.
        ''' </summary>
        Private Sub ProcessCPTpoints(ByRef MyI As ProjectInformation, ByRef gammaW As Double)
            For i As Integer = 0 To Samples.GetUpperBound(0)
                Try
                    ProcessCPTpoint(Samples(i), MyI, gammaW)
                Catch ex As Exception
                    i = i
                End Try
            Next


        End Sub
        ''' <summary>
        ''' Each point is processed with its own data and stresses, the project settings and the
        ''' class's nKT value.
        ''' </summary>
        Private Sub ProcessCPTpoint(ByRef C As CPTlogPoint, ByRef MyI As ProjectInformation, ByRef gammaW As Double)
            C.ProcessDataPoint(C.MyData, C.SVeffect, C.SVt, MyI, gammaW, nKT)

        End Sub
        ''' <summary>
        ''' Starts from 0, so an empty array or all-negative qt values give 0.
        ''' </summary>
        Public Function ReturnMaxqt() As Double
            Dim n As Double = 0
            If Samples.GetUpperBound(0) >= 0 Then
                For i As Integer = 0 To Samples.GetUpperBound(0)
                    n = Math.Max(n, Samples(i).MyData.qt)

                Next
            End If

            Return n

        End Function
        ''' <summary>
        ''' Starts from 0, so the result is never negative and is 0 for an empty array.
        ''' </summary>
        Public Function ReturnMaxfs() As Double
            Dim n As Double = 0
            If Samples.GetUpperBound(0) >= 0 Then
                For i As Integer = 0 To Samples.GetUpperBound(0)
                    n = Math.Max(n, Samples(i).MyData.fs)

                Next
            End If

            Return n

        End Function
        ''' <summary>
        ''' Starts from 0, so only positive u2 values raise the result.
        ''' </summary>
        Public Function ReturnMaxu() As Double
            Dim n As Double = 0
            If Samples.GetUpperBound(0) >= 0 Then
                For i As Integer = 0 To Samples.GetUpperBound(0)
                    n = Math.Max(n, Samples(i).MyData.u2)

                Next
            End If

            Return n

        End Function
        ''' <summary>
        ''' Starts from 0, so the result is 0 unless some u2 is negative.
        ''' </summary>
        Public Function ReturnMinu() As Double
            Dim n As Double = 0
            If Samples.GetUpperBound(0) >= 0 Then
                For i As Integer = 0 To Samples.GetUpperBound(0)
                    n = Math.Min(n, Samples(i).MyData.u2)

                Next
            End If

            Return n

        End Function
        ''' <summary>
        ''' Draws a fixed 0 to 10 SBTn axis beside the section, a colour bar per point and sparse
        ''' class labels. Any runtime error jumps to Error01, which skips the rest but still
        ''' disposes the label font. MyWidth is passed by reference and is left at 100 for the
        ''' caller.
        ''' </summary>
        Public Sub DrawSBTNgraph(ByRef g As Drawing.Graphics, ByRef MyInfo As ProjectInformation, ByRef SCLy As Double, ByRef Ymax As Double, _
            ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyFontTitle As Drawing.Font, ByRef MyFont As Drawing.Font, ByRef MyWidth As Integer, ByRef MyGS As GraphSetting, ByRef DS As DesignSection, ByRef AddYtittle As Integer)

            On Error GoTo Error01
            'Mod_DeepEx2D//////////////////////////////////////////////
            'This routine draws the SBTn graph
            Dim MyAxis As GraphSetting

            Dim Xspace As Integer = 10

            'Properly Scale and Locate graph and draw axis
            MyAxis = New GraphSetting
            MyAxis.Xmax = 10
            MyAxis.Xmin = 0
            MyAxis.MajorGridX = 10
            MyAxis.MinorGridX = 5
            MyAxis.XaxisPen = New Drawing.Pen(System.Drawing.Color.Black)
            MyAxis.XaxisPen.Width = 1
            MyAxis.UseAutoScale = False
            MyAxis.MajorGridPenX = New System.Drawing.Pen(System.Drawing.Color.DarkGray)
            MyAxis.MajorGridPenX.Width = 1
            MyAxis.MajorGridPenY = New System.Drawing.Pen(System.Drawing.Color.LightGray)
            MyAxis.MajorGridPenY.Width = 1
            MyAxis.MinorGridPenX = New System.Drawing.Pen(System.Drawing.Color.LightGray)
            MyAxis.MinorGridPenX.Width = 1
            MyAxis.MinorGridPenY = New System.Drawing.Pen(System.Drawing.Color.DarkGray)
            MyAxis.MinorGridPenY.Width = 1
            MyAxis.LegendLocate = 3
            MyAxis.ShowLegend = True

            MyAxis.TickSizeX = 8
            MyAxis.TickSizeY = 10
            MyAxis.UseMajorGridX = True
            MyAxis.UseMajorGridY = True
            MyAxis.UseMajorTickX = True
            MyAxis.UseMajorTickY = True
            MyAxis.UseMinorGridX = False
            MyAxis.UseMinorGridY = False
            MyAxis.UseMinorTickX = True
            MyAxis.UseMinorTickY = False
            MyAxis.ReverseY = True
            MyAxis.Xtitle = "STBn"
            MyAxis.ScaleY = SCLy
            MyAxis.UseAutoScale = False
            MyAxis.ReverseX = False
            MyAxis.Ymax = MyGS.Ymax
            MyAxis.Ymin = MyGS.Ymin
            MyAxis.CustomLocateZeroX = True

            ' The graph starts Xspace pixels right of the section's left edge in drawing
            ' coordinates.
            Dim Xvalue As Integer = Xo + ((DS.ProjectInfo.Left - MyGS.Xmin) * MyGS.ScaleX) + Xspace
            ' Width is a quarter of the pixel distance from the left edge to the first stage wall,
            ' less Xspace, with a 70-pixel minimum. A 41-unit distance at ScaleX 10 gives (410 -
            ' 10) * 0.25 = 100 pixels.
            MyWidth = Math.Max(70, 0.25 * ((DS.Staging(0).MyWall.X - DS.ProjectInfo.Left) * MyGS.ScaleX - Xspace))
            'We have to locate the point in a relative way to the current scale
            Dim yvalue As Integer = Yo + ((MyInfo.Top - Ymax) * SCLy)

            MyAxis.CustomLocation.X = Xvalue
            MyAxis.CustomLocation.Y = yvalue

            ' Pixels per SBTn unit: with a 100-pixel width over the 0 to 10 range this is 10.
            MyAxis.ScaleX = MyWidth / (MyAxis.Xmax - MyAxis.Xmin)

            ' The axis and title are drawn 40 pixels plus AddYtittle above the top of the depth
            ' range.
            Call MODgraphs.DrawXAxis(g, Xvalue, yvalue - 40 - AddYtittle, MyAxis, MyFontTitle, MyFont)

            'assign the width of the small graph
            MyWidth = 100

            Dim c4 As Integer = Samples.GetUpperBound(0)
            For i As Integer = 0 To c4
                ' Points with SBTn of zero or less get no bar.
                If Samples(i).SBTn > 0 Then
                    DrawCPTpoint_SBTn(Samples(i), g, MyAxis, Xo, Yo, MyInfo, SCLy, Ymax)
                End If
            Next

            'add text every 15 units min or on both ends
            Dim last1 As Integer = 20 'minimum spacing between written texts
            ' y11 is the pixel row of the last written label; it starts at the first sample's top,
            ' so a label needs more than 20 pixels below that.
            Dim y11 As Integer = Yo + ((MyInfo.Top - (Ymax - Samples(0).StartDepth)) * SCLy)
            Dim xt As Integer = MyAxis.CustomLocation.X
            Dim s As Drawing.Font
            Dim b As Integer = 0
            ' The font grows from 6 to 10 points when the bottom sample is more than 15 pixels
            ' thick on screen.
            If (Samples(c4).EndDepth - Samples(c4).StartDepth) > 0 Then
                Dim v As Double = (Samples(c4).EndDepth - Samples(c4).StartDepth)
                v = v * MyAxis.ScaleY
                If v > (last1 - 5) Then
                    b = 4
                End If
            End If

            s = New System.Drawing.Font(DrawResultsSettings(10).MyFont.FontFamily.ToString(), CSng(6 + b))

            ' Starts at 0, so the first positive class qualifies for a label as soon as spacing
            ' allows.
            Dim oldSBTn As Integer
            For i As Integer = 0 To c4
                ' A label is written only where the class changes from the last written one and
                ' the row is more than 20 pixels below it, which keeps labels from overlapping.
                If Samples(i).SBTn > 0 And Samples(i).SBTn <> oldSBTn Then
                    Dim y1 As Integer = Yo + ((MyInfo.Top - (Ymax - Samples(i).StartDepth)) * SCLy)
                    If y1 - y11 > last1 Then
                        'write it down
                        Dim x As Integer = xt + MyAxis.ScaleX * Samples(i).SBTn + 5
                        g.DrawString(Samples(i).SBTnDescription, s, Drawing.Brushes.Black, x, y1)
                        y11 = y1
                        oldSBTn = Samples(i).SBTn
                    End If
                End If
            Next

Error01:
            If s IsNot Nothing Then s.Dispose()

        End Sub
        ''' <summary>
        ''' Fills a rectangle from the axis origin to ScaleX times SBTn across, between the pixel
        ''' rows of the point's start and end depths. The depth-to-pixel rule is Yo + (Top - (yMax -
        ''' depth)) * SCLy, so with Top and yMax both 100, depth 3 and SCLy 8, the row is Yo + 24.
        ''' </summary>
        Private Sub DrawCPTpoint_SBTn(ByRef P As CPTlogPoint, ByRef g As Drawing.Graphics, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyInfo As ProjectInformation, ByRef SCLy As Double, ByRef yMax As Double)

            'This sub draws the point based on SBTn colors
            Dim MyPath As New Drawing.Drawing2D.GraphicsPath
            Dim c As System.Drawing.Color = P.ReturnColorBasedOnSBTn(P.SBTn)

            Dim f As New Drawing.SolidBrush(c)

            Dim x0 As Integer = MyG.CustomLocation.X
            Dim x1 As Integer = x0 + (MyG.ScaleX * P.SBTn)

            Dim y1 As Integer = Yo + ((MyInfo.Top - (yMax - P.StartDepth)) * SCLy)
            Dim y2 As Integer = Yo + ((MyInfo.Top - (yMax - P.EndDepth)) * SCLy)

            ' Three edges are added and CloseFigure supplies the fourth, back to the start.
            MyPath.AddLine(x0, y1, x1, y1)
            MyPath.AddLine(x1, y1, x1, y2)
            MyPath.AddLine(x1, y2, x0, y2)
            MyPath.CloseFigure()
            g.FillPath(f, MyPath)
            f.Dispose()
            MyPath.Dispose()

        End Sub
        ''' <summary>
        ''' Same bar as DrawCPTpoint_SBTn, except the depth-to-pixel rule uses the axis's own Ymax
        ''' in place of the project's top level.
        ''' </summary>
        Private Sub DrawCPTpoint_SBTnBase(ByRef P As CPTlogPoint, ByRef g As Drawing.Graphics, ByRef MyG As GraphSetting, ByRef Xo As Integer, ByRef Yo As Integer, ByRef SCLy As Double, ByRef yMax As Double)

            'This sub draws the point based on SBTn colors
            Dim MyPath As New Drawing.Drawing2D.GraphicsPath
            Dim c As System.Drawing.Color = P.ReturnColorBasedOnSBTn(P.SBTn)

            Dim f As New Drawing.SolidBrush(c)

            Dim x0 As Integer = MyG.CustomLocation.X
            Dim x1 As Integer = x0 + (MyG.ScaleX * P.SBTn)

            Dim y1 As Integer = Yo + ((MyG.Ymax - (yMax - P.StartDepth)) * SCLy)
            Dim y2 As Integer = Yo + ((MyG.Ymax - (yMax - P.EndDepth)) * SCLy)

            MyPath.AddLine(x0, y1, x1, y1)
            MyPath.AddLine(x1, y1, x1, y2)
            MyPath.AddLine(x1, y2, x0, y2)
            MyPath.CloseFigure()
            g.FillPath(f, MyPath)
            f.Dispose()
            MyPath.Dispose()

        End Sub
        ''' <summary>
        ''' Plots qt against depth on an axis rounded up from Maxqt, so it depends on
        ''' ProcessProperties having set Maxqt. Errors jump to Error01 and skip the rest of the
        ''' drawing. MyWidth comes back as 100.
        ''' </summary>
        Public Sub Draw_qtgraph(ByRef g As Drawing.Graphics, ByRef MyInfo As ProjectInformation, ByRef SCLy As Double, ByRef Ymax As Double, _
           ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyFontTitle As Drawing.Font, ByRef MyFont As Drawing.Font, ByRef MyWidth As Integer, ByRef MyGS As GraphSetting, ByRef DS As DesignSection, ByRef AddYtittle As Integer)


            On Error GoTo Error01
            'Mod_DeepEx2D//////////////////////////////////////////////
            'This routine draws the qt graph
            Dim b As Double
            Dim MyAxis As GraphSetting
            b = Maxqt

            Dim Xspace As Integer = 50

            'Properly Scale and Locate graph and draw axis
            MyAxis = New GraphSetting
            MyAxis.Xmin = 0
            MyAxis.MajorGridX = 100
            MyAxis.MinorGridX = 50
            ' Unit systems above 1 use much coarser grid steps, matching the larger numbers in the
            ' stress units used there.
            If DS.ProjectInfo.UnitSystem > 1 Then
                MyAxis.MajorGridX = 20000
                MyAxis.MinorGridX = 10000
            End If
            ' Rounds Maxqt to a whole number of grid steps and adds one step, so the axis ends at
            ' least half a step above the maximum. Maxqt 430 with steps of 100 gives 400 + 100 =
            ' 500; 460 gives 600. Math.Round rounds halves to even, so 450 gives 500.
            MyAxis.Xmax = (Math.Round(b / MyAxis.MajorGridX, 0)) * MyAxis.MajorGridX + MyAxis.MajorGridX
            MyAxis.XaxisPen = New Drawing.Pen(System.Drawing.Color.Black)
            MyAxis.XaxisPen.Width = 1
            MyAxis.UseAutoScale = False
            MyAxis.MajorGridPenX = New System.Drawing.Pen(System.Drawing.Color.DarkGray)
            MyAxis.MajorGridPenX.Width = 1
            MyAxis.MajorGridPenY = New System.Drawing.Pen(System.Drawing.Color.LightGray)
            MyAxis.MajorGridPenY.Width = 1
            MyAxis.MinorGridPenX = New System.Drawing.Pen(System.Drawing.Color.LightGray)
            MyAxis.MinorGridPenX.Width = 1
            MyAxis.MinorGridPenY = New System.Drawing.Pen(System.Drawing.Color.DarkGray)
            MyAxis.MinorGridPenY.Width = 1
            MyAxis.LegendLocate = 3
            MyAxis.ShowLegend = True

            MyAxis.TickSizeX = 8
            MyAxis.TickSizeY = 10
            MyAxis.UseMajorGridX = True
            MyAxis.UseMajorGridY = True
            MyAxis.UseMajorTickX = True
            MyAxis.UseMajorTickY = True
            MyAxis.UseMinorGridX = False
            MyAxis.UseMinorGridY = False
            MyAxis.UseMinorTickX = True
            MyAxis.UseMinorTickY = False
            MyAxis.ReverseY = True
            MyAxis.Xtitle = "CPT qt (" & MyInfo.UnitS & ")"
            MyAxis.ScaleY = SCLy
            MyAxis.UseAutoScale = False
            MyAxis.ReverseX = False
            MyAxis.Ymax = MyGS.Ymax
            MyAxis.Ymin = MyGS.Ymin
            MyAxis.CustomLocateZeroX = True

            Dim Xvalue As Integer = Xo + ((DS.ProjectInfo.Left - MyGS.Xmin) * MyGS.ScaleX) + Xspace
            ' Same width rule as the SBTn graph, using this graph's 50-pixel offset.
            MyWidth = Math.Max(70, 0.25 * ((DS.Staging(0).MyWall.X - DS.ProjectInfo.Left) * MyGS.ScaleX - Xspace))
            'We have to locate the point in a relative way to the current scale
            Dim yvalue As Integer = Yo + ((MyInfo.Top - Ymax) * SCLy)

            MyAxis.CustomLocation.X = Xvalue
            MyAxis.CustomLocation.Y = yvalue

            MyAxis.ScaleX = MyWidth / (MyAxis.Xmax - MyAxis.Xmin)

            Call MODgraphs.DrawXAxis(g, Xvalue, yvalue - 40 - AddYtittle, MyAxis, MyFontTitle, MyFont)

            'assign the width of the small graph
            MyWidth = 100

            Dim n As Integer = Samples.GetUpperBound(0)
            ' Both arrays have one slot per sample; x values left unset stay 0.
            Dim xb(n) As Double
            Dim yb(n) As Double

            Dim i0 As Integer
            'Find the first good point
            For i0 = 0 To Samples.GetUpperBound(0)
                If Samples(i0).SBTn > 0 Then Exit For
            Next


            For i As Integer = 0 To n
                ' Each value is plotted at the point's end depth, measured down from Ymax.
                yb(i) = Ymax - Samples(i).EndDepth

                ' Points above the first classified point are drawn at 0 in place of their qt.
                If i >= i0 Then
                    xb(i) = Samples(i).MyData.qt
                End If


            Next

            MODgraphs.Draw_NewSingleArrayGraph(g, xb, yb, 1, MyAxis, DrawResultsSettings(45), MyAxis.ScaleX, Xvalue, Xo, Yo, True, "", 0, DrawResultsSettings(45).MyFillBrush, False, MyAxis, 2, MyFont)


Error01:


        End Sub
        ''' <summary>
        ''' Plots fs against depth in the same way as Draw_qtgraph, with its own grid steps and a
        ''' fixed 125-pixel offset from the left edge. Errors jump to Error01 and skip the rest of
        ''' the drawing.
        ''' </summary>
        Public Sub Draw_fsgraph(ByRef g As Drawing.Graphics, ByRef MyInfo As ProjectInformation, ByRef SCLy As Double, ByRef Ymax As Double, _
          ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyFontTitle As Drawing.Font, ByRef MyFont As Drawing.Font, ByRef MyWidth As Integer, ByRef MyGS As GraphSetting, ByRef DS As DesignSection, ByRef AddYtittle As Integer)

            On Error GoTo Error01
            'This routine draws the fs graph
            Dim b As Double
            Dim MyAxis As GraphSetting
            b = Maxfs


            MyAxis = New GraphSetting
            MyAxis.Xmin = 0
            MyAxis.MajorGridX = 10
            MyAxis.MinorGridX = 5
            If DS.ProjectInfo.UnitSystem > 1 Then
                MyAxis.MajorGridX = 100
                MyAxis.MinorGridX = 20
            End If
            ' Same rounding as the qt axis: Maxfs 37 with steps of 10 gives 40 + 10 = 50.
            MyAxis.Xmax = (Math.Round(b / MyAxis.MajorGridX, 0)) * MyAxis.MajorGridX + MyAxis.MajorGridX
            MyAxis.XaxisPen = New Drawing.Pen(System.Drawing.Color.Black)
            MyAxis.XaxisPen.Width = 1
            MyAxis.UseAutoScale = False
            MyAxis.MajorGridPenX = New System.Drawing.Pen(System.Drawing.Color.DarkGray)
            MyAxis.MajorGridPenX.Width = 1
            MyAxis.MajorGridPenY = New System.Drawing.Pen(System.Drawing.Color.LightGray)
            MyAxis.MajorGridPenY.Width = 1
            MyAxis.MinorGridPenX = New System.Drawing.Pen(System.Drawing.Color.LightGray)
            MyAxis.MinorGridPenX.Width = 1
            MyAxis.MinorGridPenY = New System.Drawing.Pen(System.Drawing.Color.DarkGray)
            MyAxis.MinorGridPenY.Width = 1
            MyAxis.LegendLocate = 3
            MyAxis.ShowLegend = True

            MyAxis.TickSizeX = 8
            MyAxis.TickSizeY = 10
            MyAxis.UseMajorGridX = True
            MyAxis.UseMajorGridY = True
            MyAxis.UseMajorTickX = True
            MyAxis.UseMajorTickY = True
            MyAxis.UseMinorGridX = False
            MyAxis.UseMinorGridY = False
            MyAxis.UseMinorTickX = True
            MyAxis.UseMinorTickY = False
            MyAxis.ReverseY = True
            MyAxis.Xtitle = "CPT fs (" & MyInfo.UnitS & ")"
            MyAxis.ScaleY = SCLy
            MyAxis.UseAutoScale = False
            MyAxis.ReverseX = False
            MyAxis.Ymax = MyGS.Ymax
            MyAxis.Ymin = MyGS.Ymin
            MyAxis.CustomLocateZeroX = True

            Dim Xvalue As Integer = Xo + ((DS.ProjectInfo.Left - MyGS.Xmin) * MyGS.ScaleX) + 125
            ' Same quarter-width rule with a 70-pixel minimum, using the 125-pixel offset.
            MyWidth = Math.Max(70, 0.25 * ((DS.Staging(0).MyWall.X - DS.ProjectInfo.Left) * MyGS.ScaleX - 125))
            'We have to locate the point in a relative way to the current scale
            Dim yvalue As Integer = Yo + ((MyInfo.Top - Ymax) * SCLy)

            MyAxis.CustomLocation.X = Xvalue
            MyAxis.CustomLocation.Y = yvalue

            MyAxis.ScaleX = MyWidth / (MyAxis.Xmax - MyAxis.Xmin)

            Call MODgraphs.DrawXAxis(g, Xvalue, yvalue - 40 - AddYtittle, MyAxis, MyFontTitle, MyFont)

            'assign the width of the small graph
            MyWidth = 100

            Dim n As Integer = Samples.GetUpperBound(0)
            Dim xb(n) As Double
            Dim yb(n) As Double

            Dim i0 As Integer
            'Find the first good point
            For i0 = 0 To Samples.GetUpperBound(0)
                If Samples(i0).SBTn > 0 Then Exit For
            Next

            ' x values before the first point with a positive SBTn stay 0, as in the qt graph.
            For i As Integer = 0 To n
                yb(i) = Ymax - Samples(i).EndDepth

                If i >= i0 Then
                    xb(i) = Samples(i).MyData.fs
                End If

            Next

            'center in zero
            Xvalue = Xvalue + MyAxis.ScaleX * (0 - MyAxis.Xmin)

            ' Uses display setting 46 where the qt graph uses 45, giving each curve its own style.
            MODgraphs.Draw_NewSingleArrayGraph(g, xb, yb, 1, MyAxis, DrawResultsSettings(46), MyAxis.ScaleX, Xvalue, Xo, Yo, True, "", 0, DrawResultsSettings(46).MyFillBrush, False, MyAxis, 2, MyFont)

            Xvalue = Xvalue
Error01:

        End Sub

    End Class

End Module
End Namespace
