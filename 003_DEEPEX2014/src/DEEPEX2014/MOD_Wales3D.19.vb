' Draws and labels wale force diagrams and builds the string tables and section bookkeeping for
' wale segments. Draw_Along_Points fills a closed band between a wale's offset baseline and its
' I-end and J-end result values, then hands the same inputs to PlotValuesLocalMaximaMin for text
' labels. The GenerateSummaryTable and GenerateInputTable overloads fill a 2-D string array
' indexed (column, row), with optional unit header rows, for one segment's stages or for a list of
' segments. The Explode and elevation routines rewrite WL_Index so that segments share or stop
' sharing WaleSection entries, cloning sections onto the end of the list when needed.
Imports DEEPEX2014.MOD_Wales
Imports DEEPEX2014.MOD_Wales3D.WaleSegment

Namespace DEEPEX2014
Partial Module MOD_Wales3D

    Partial Public Class WaleSegment

        ''' <summary>
        ''' Builds one closed path per call: it starts on the baseline at station 0, visits the VALI
        ''' point and then the VALJ point at every station (so a jump between the two ends shows as
        ''' a step), returns to the baseline at the last station, and closes back to the start.
        ''' Result values are scaled by SCLDraw directly in pixels, while Offset is in model units
        ''' and scaled by ScX/ScY; the figure is filled semi-transparently and outlined with MyPen.
        ''' </summary>
        Public Sub Draw_Along_Points(ByRef g As System.Drawing.Graphics, ByRef W As WalerBeamResults,
                                     MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double,
                                     ByVal Yo As Double, ByRef MyFillBrush As SolidBrush, MyPen As Pen,
                                     ByRef Offset As Double, ByRef VALI() As Double, ByRef VALJ() As Double,
                                     ByVal iR As Integer, ByVal MyUnit As String, ByRef OptTypeValSwitch As Boolean, ByVal ShowMyMinMax As Boolean)
            Dim JJ As Integer
            Dim i As Integer
            Dim iX As Integer
            Dim iY As Integer
            Dim iXprev As Integer
            Dim iYprev As Integer
            Dim Phi As Double
            Dim PCX As Integer
            Dim PCY As Integer
            Dim MyFont As New System.Drawing.Font("Arial", 8, FontStyle.Regular)
            Dim MyBrush As New System.Drawing.SolidBrush(Color.Black)
            Dim MyBrushText As New System.Drawing.SolidBrush(Color.Black)
            Dim ScX As Double = MyG.ScaleX
            Dim ScY As Double = MyG.ScaleY

            Dim GP As New System.Drawing.Drawing2D.GraphicsPath
            Try
                ' The station count comes from VALI, so W.x, W.y and VALJ must have at least as
                ' many entries or the Try block ends early and nothing is drawn.
                JJ = VALI.GetUpperBound(0)
                Phi = Mod_Math.FindAnglefromX(W.x(JJ), W.y(JJ), W.x(0), W.y(0))
                ' Adding a quarter turn to the chord angle from the last to the first station
                ' gives the direction perpendicular to the wale; every value and the Offset are
                ' pushed along this one direction.
                Phi = Phi + Math.PI / 2
                i = 0
                ' Screen Y grows downward, so the model Y is taken from Ymax; for example Yo=40,
                ' Ymax=10, y=4, ScY=20 gives 40+6*20=160 before offsets. The Double result is
                ' implicitly rounded into the Integer.
                iYprev = Yo + (MyG.Ymax - W.y(i)) * ScY + Offset * Math.Sin(Phi) * ScY
                iXprev = Xo + (W.x(i) - MyG.Xmin) * ScX - Offset * Math.Cos(Phi) * ScX
                For i = 0 To JJ
                    ' The I-end value moves the point away from the baseline by VALI(i)*SCLDraw
                    ' pixels; a negative value moves it to the other side.
                    iY = Yo + (MyG.Ymax - W.y(i)) * ScY + VALI(i) * SCLDraw * Math.Sin(Phi) + Offset * Math.Sin(Phi) * ScY
                    iX = Xo + (W.x(i) - MyG.Xmin) * ScX - VALI(i) * SCLDraw * Math.Cos(Phi) - Offset * Math.Cos(Phi) * ScX
                    GP.AddLine(iXprev, iYprev, iX, iY)
                    PCY = Yo + (MyG.Ymax - W.y(i)) * ScY + VALJ(i) * SCLDraw * Math.Sin(Phi) + Offset * Math.Sin(Phi) * ScY
                    PCX = Xo + (W.x(i) - MyG.Xmin) * ScX - VALJ(i) * SCLDraw * Math.Cos(Phi) - Offset * Math.Cos(Phi) * ScX
                    GP.AddLine(iX, iY, PCX, PCY)
                    iXprev = PCX
                    iYprev = PCY
                Next i
                ' The last baseline point joins the final VALJ point back to the axis so that
                ' CloseFigure can return along the baseline to station 0.
                i = JJ
                iYprev = Yo + (MyG.Ymax - W.y(i)) * ScY + Offset * Math.Sin(Phi) * ScY
                iXprev = Xo + (W.x(i) - MyG.Xmin) * ScX - Offset * Math.Cos(Phi) * ScX
                GP.AddLine(iX, iY, iXprev, iYprev)
                GP.CloseFigure()
                ' The transparency level is raised to at least 25, so the band never becomes fully
                ' invisible.
                Dim TL As Integer = CInt(Math.Max(MOD_DrawDeepEX2D.ShowTransparentLevel, 25))
                MyBrush.Color = ReturnColor(MOD_DrawDeepEX2D.ShowTransparentModel, TL, MyFillBrush.Color)
                g.FillPath(MyBrush, GP)
                g.DrawPath(MyPen, GP)

            Catch ex As Exception

            End Try
            ' The disposals run after the Try block, so they also happen when building or drawing
            ' the path throws.
            MyFont.Dispose()
            MyBrush.Dispose()
            MyBrushText.Dispose()
            GP.Dispose()
            ' Labels are drawn even if the band drawing failed, because this call sits outside the
            ' Try block.
            If ShowMyMinMax Then
                PlotValuesLocalMaximaMin(g, W, MyG, SCLDraw, Xo, Yo, MyFillBrush, MyPen, Offset, VALI, VALJ, iR, MyUnit, OptTypeValSwitch)
            End If
        End Sub

        Public Sub PlotValuesLocalMaximaMin(ByRef g As System.Drawing.Graphics, ByRef W As WalerBeamResults,
                                            MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double,
                                            ByVal Yo As Double, ByRef MyFillBrush As SolidBrush, MyPen As Pen,
                                            ByRef Offset As Double, ByRef VALI() As Double, ByRef VALJ() As Double, ByVal iR As Integer,
                                            ByRef MyUnit As String, ByRef OptTypeValSwitch As Boolean)
            Dim JJ As Integer
            Dim i As Integer
            Dim iX As Integer
            Dim iY As Integer

            Dim Phi As Double
            Dim ScX As Double = MyG.ScaleX
            Dim ScY As Double = MyG.ScaleY
            Dim MyText As String
            Try
                ' Here the station count is taken from W.y instead of VALI, so VALI and VALJ need
                ' at least as many entries as W.y.
                JJ = W.y.GetUpperBound(0)
                Phi = Mod_Math.FindAnglefromX(W.x(JJ), W.y(JJ), W.x(0), W.y(0))
                Phi = Phi + Math.PI / 2
                If OptTypeValSwitch = False Then
                    ' Stations 0 and JJ are never labeled in this mode because each needs two
                    ' neighbours. The test is strict, so a plateau is skipped: with |VALI| = 1, 3,
                    ' 2 only station 1 gets a label, but 1, 3, 3, 2 gives none.
                    For i = 1 To JJ - 1
                        If Math.Abs(VALI(i)) > Math.Abs(VALI(i - 1)) And Math.Abs(VALI(i)) > Math.Abs(VALI(i + 1)) Then
                            iY = Yo + (MyG.Ymax - W.y(i)) * ScY + VALI(i) * SCLDraw * Math.Sin(Phi) + Offset * Math.Sin(Phi) * ScY
                            iX = Xo + (W.x(i) - MyG.Xmin) * ScX - VALI(i) * SCLDraw * Math.Cos(Phi) - Offset * Math.Cos(Phi) * ScX
                            MyText = Math.Round(VALI(i), iR) & MyUnit
                            g.DrawString(MyText, MOD_DrawDeepEX2D.MyFontSmall, Brushes.Black, iX, iY)
                        End If
                    Next i
                Else
                    ' We analyze first the first value as this is
                    ' overwritten if the two values are the same

                    i = 0
                    iY = Yo + (MyG.Ymax - W.y(i)) * ScY + VALJ(i) * SCLDraw * Math.Sin(Phi) + Offset * Math.Sin(Phi) * ScY
                    iX = Xo + (W.x(i) - MyG.Xmin) * ScX - VALJ(i) * SCLDraw * Math.Cos(Phi) - Offset * Math.Cos(Phi) * ScX
                    MyText = Math.Round(VALJ(i), iR) & MyUnit
                    g.DrawString(MyText, MOD_DrawDeepEX2D.MyFontSmall, Brushes.Black, iX, iY)

                    For i = 1 To JJ - 1
                        If VALI(i) <> VALJ(i) Then
                            iY = Yo + (MyG.Ymax - W.y(i)) * ScY + VALI(i) * SCLDraw * Math.Sin(Phi) + Offset * Math.Sin(Phi) * ScY
                            iX = Xo + (W.x(i) - MyG.Xmin) * ScX - VALI(i) * SCLDraw * Math.Cos(Phi) - Offset * Math.Cos(Phi) * ScX
                            MyText = Math.Round(VALI(i), iR) & MyUnit
                            g.DrawString(MyText, MOD_DrawDeepEX2D.MyFontSmall, Brushes.Black, iX, iY)
                            iY = Yo + (MyG.Ymax - W.y(i)) * ScY + VALJ(i) * SCLDraw * Math.Sin(Phi) + Offset * Math.Sin(Phi) * ScY
                            iX = Xo + (W.x(i) - MyG.Xmin) * ScX - VALJ(i) * SCLDraw * Math.Cos(Phi) - Offset * Math.Cos(Phi) * ScX
                            MyText = Math.Round(VALJ(i), iR) & MyUnit
                            g.DrawString(MyText, MOD_DrawDeepEX2D.MyFontSmall, Brushes.Black, iX, iY)
                        End If
                    Next i
                    i = JJ
                    iY = Yo + (MyG.Ymax - W.y(i)) * ScY + VALI(i) * SCLDraw * Math.Sin(Phi) + Offset * Math.Sin(Phi) * ScY
                    iX = Xo + (W.x(i) - MyG.Xmin) * ScX - VALI(i) * SCLDraw * Math.Cos(Phi) - Offset * Math.Cos(Phi) * ScX
                    MyText = Math.Round(VALI(i), iR) & MyUnit
                    g.DrawString(MyText, MOD_DrawDeepEX2D.MyFontSmall, Brushes.Black, iX, iY)
                End If
            Catch ex As Exception

            End Try

        End Sub


        ''' <summary>
        ''' Keeps WL_Index when it appears in LST and otherwise resets it to 0; a Nothing list also
        ''' resets it to 0.
        ''' </summary>
        Public Sub CheckWaleSectionIndex(ByRef LST() As Integer, ByRef WLS As List(Of WaleSection))
            If LST Is Nothing Then
            Else
                For i As Integer = 0 To LST.GetUpperBound(0)
                    If LST(i) = Me.WL_Index Then
                        Me.WL_Index = LST(i)
                        Exit Sub
                    End If
                Next
            End If

            Me.WL_Index = 0

        End Sub

        ''' <summary>
        ''' Applies the single-segment check to every segment in W3, passing the same index list to
        ''' each; a Nothing list of segments leaves everything unchanged.
        ''' </summary>
        Public Sub CheckWaleSectionIndex(ByRef LST() As Integer, ByRef WLS As List(Of WaleSection), ByRef W3 As List(Of WaleSegment))
            If W3 Is Nothing Then Exit Sub

            For Each WAL In W3
                WAL.CheckWaleSectionIndex(LST, WLS)
            Next
        End Sub

        ''' <summary>
        ''' WalerSectionType selects the list WL_Index points into: 0 for WaleSection, 1 for
        ''' hydraulic walers, 2 for timber walers; any other type returns Nothing.
        ''' </summary>
        Public Function GetSectionDescription(ByVal WSEC As List(Of WaleSection), ByRef HydraulicWalers As List(Of HydraulicWale),
                                              ByRef TimberWalerSections As List(Of MOD_TimberSections.TimberSection), ByRef MyI As ProjectInformation) As String
            GetSectionDescription = Nothing
            Dim Windex As Integer = Me.WL_Index
            Select Case Me.WalerSectionType
                Case 0
                    ' Only the WaleSection index is clamped to the last entry; for example
                    ' WL_Index 5 with 3 sections reads section 2. The hydraulic and timber lookups
                    ' are not clamped.
                    Windex = Math.Min(Windex, WSEC.Count - 1)
                    GetSectionDescription = GetSectionDescription(WSEC(Windex), MyI)
                Case 1
                    GetSectionDescription = HydraulicWalers(Windex).Name
                Case 2
                    GetSectionDescription = TimberWalerSections(Windex).Name
            End Select


        End Function

        ''' <summary>
        ''' Rolled beams return the beam's section name, rectangular sections return "RE" followed
        ''' by height and flange width, and any other type returns Nothing.
        ''' </summary>
        Public Function GetSectionDescription(ByRef Wsec As MOD_Wales.WaleSection, ByRef MyI As ProjectInformation) As String
            GetSectionDescription = Nothing
            Select Case Wsec.Type
                Case 0 'Rolled Beam
                    GetSectionDescription = Wsec.BM.Section
                    ' add multiple beams information
                    If Wsec.UseMultipleBeams And Wsec.nBeams > 1 Then
                        ' For example, a section with UseMultipleBeams set and nBeams = 2 becomes
                        ' "2x" followed by the beam name; a single beam keeps the bare name.
                        GetSectionDescription = Wsec.nBeams & "x" & GetSectionDescription
                    End If

                Case 1 'Rectangular Section
                    ' Both dimensions are rounded to the project's RoundDX decimal places before
                    ' they are joined with "x".
                    GetSectionDescription = "RE" & Math.Round(Wsec.SL.H, MyI.RoundDX) & "x" & Math.Round(Wsec.SL.Bf, MyI.RoundDX)
            End Select
        End Function

        ''' <summary>
        ''' Produces a 7-column table with one row per entry of IsActive, each row being a stage, so
        ''' S(column, row) ends up with upper bounds (6, TotI + RowStart). The two optional header
        ''' rows hold captions and unit labels.
        ''' </summary>
        Public Sub GenerateSummaryTable(ByRef S(,) As String, ByRef OptHeaderB As Boolean, ByRef MyI As ProjectInformation)
            Dim IX As Integer
            Dim TotI As Integer
            Dim RowStart As Integer
            TotI = Me.IsActive.GetUpperBound(0)
            If OptHeaderB = True Then RowStart = 2 Else RowStart = 0

            ' With 4 stages (TotI = 3) and headers, the array is S(6, 5) and stage data occupy
            ' rows 2 to 5.
            ReDim S(6, TotI + RowStart)

            If OptHeaderB = True Then
                IX = 0
                S(0, IX) = "Stage"
                S(1, IX) = "Moment"
                S(2, IX) = "Shear"
                S(3, IX) = "Axial"
                S(4, IX) = "RAT"
                S(5, IX) = "RAT M"
                S(6, IX) = "RAT V"
                IX = 1
                S(0, IX) = "Number"
                S(1, IX) = "(" & MyI.UnitM & ")"
                S(2, IX) = "(" & MyI.UnitF & ")"
                S(3, IX) = "(" & MyI.UnitF & ")"
                S(4, IX) = "-"
                S(5, IX) = "-"
                S(6, IX) = "-"
            End If

            'Now I add the data

            For I As Integer = 0 To TotI
                IX = I + RowStart
                S(0, IX) = "Stage " & I
                ' Inactive stages, and every stage when the waler has no RES results, show "-" in
                ' all result columns and keep only the stage name.
                If Me.IsActive(I) Then
                    If Me.MyWaler.RES Is Nothing Then
                        For II As Integer = 1 To S.GetUpperBound(0)
                            S(II, IX) = "-"
                        Next
                    Else
                        ' The rounded Doubles are converted to text implicitly on assignment; the
                        ' three RAT columns always use 3 decimals.
                        S(1, IX) = Math.Round(Me.MyWaler.RES(I).Mmax, MyI.RoundM)
                        S(2, IX) = Math.Round(Me.MyWaler.RES(I).Vmax, MyI.RoundF)
                        S(3, IX) = Math.Round(Me.MyWaler.RES(I).Pmax, MyI.RoundF)
                        S(4, IX) = Math.Round(Me.MyWaler.RES(I).StressCheckMax, 3)
                        S(5, IX) = Math.Round(Me.MyWaler.RES(I).StressCheckMaxM, 3)
                        S(6, IX) = Math.Round(Me.MyWaler.RES(I).StressCheckMaxV, 3)
                    End If
                Else
                    For II As Integer = 1 To S.GetUpperBound(0)
                        S(II, IX) = "-"
                    Next
                End If
            Next
        End Sub

        'MYI retrieved from P.GeneralInfo 

        Public Sub GenerateSummaryTable(ByRef S(,) As String, ByRef OptHeaderB As Boolean,
                                        ByRef W As List(Of WaleSegment), ByRef OptShowAll As Boolean, ByRef Zlowest As Double,
                                        ByRef P3 As Project3D_Deep)
            ' S is cleared first, so a Nothing or empty segment list returns Nothing rather than a
            ' stale table. Columns are name, elevation, moment, shear, axial, three RAT ratios,
            ' length, weight and section.
            S = Nothing
            Dim NR As Integer
            If OptHeaderB = True Then NR = 2 Else NR = 0

            If W Is Nothing Then Exit Sub
            If W.Count = 0 Then Exit Sub
            Dim I As Integer, IX As Integer, MaxI As Integer, IZ As Integer
            ' With OptShowAll every segment gets a row; otherwise only segments whose Z lies
            ' within 0.5 of Zlowest are listed.
            If OptShowAll = True Then
                MaxI = W.Count - 1
                ReDim S(10, MaxI + NR)
                If OptHeaderB = True Then
                    IX = 0
                    S(0, IX) = "Waler"
                    S(1, IX) = "Elev."
                    S(2, IX) = "Moment"
                    S(3, IX) = "Shear"
                    S(4, IX) = "Axial"
                    S(5, IX) = "RAT"
                    S(6, IX) = "RAT M"
                    S(7, IX) = "RAT V"
                    S(8, IX) = "Length"
                    S(9, IX) = "Weight"
                    S(10, IX) = "Section"

                    IX = 1
                    S(0, IX) = "Name"
                    S(1, IX) = "(" & P3.GeneralInfo.UnitL & ")"
                    S(2, IX) = "(" & P3.GeneralInfo.UnitM & ")"
                    S(3, IX) = "(" & P3.GeneralInfo.UnitF & ")"
                    S(4, IX) = "(" & P3.GeneralInfo.UnitF & ")"
                    S(5, IX) = "-"
                    S(6, IX) = "-"
                    S(7, IX) = "-"
                    S(8, IX) = "(" & P3.GeneralInfo.UnitL & ")"
                    S(9, IX) = "(" & P3.GeneralInfo.UnitF & ")"
                    S(10, IX) = " "
                End If
                'Now I add the data

                For I = 0 To MaxI
                    ' Data rows are shifted down by NR, which is 2 when the two header rows are
                    ' present and 0 otherwise.
                    IX = I + NR
                    S(0, IX) = W(I).Name
                    S(1, IX) = Math.Round(W(I).Z, 3)
                    S(2, IX) = Math.Round(W(I).MyWaler.MMax, P3.GeneralInfo.RoundM)
                    S(3, IX) = Math.Round(W(I).MyWaler.Vmax, P3.GeneralInfo.RoundF)
                    S(4, IX) = Math.Round(W(I).MyWaler.Pmax, P3.GeneralInfo.RoundF)
                    S(5, IX) = Math.Round(W(I).MyWaler.StressCheckMax, 3)
                    S(6, IX) = Math.Round(W(I).MyWaler.StressCheckMaxM, 3)
                    S(7, IX) = Math.Round(W(I).MyWaler.StressCheckMaxV, 3)
                    S(8, IX) = Math.Round(W(I).ReturnLength(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, True), 3)
                    ' TotalWeight is multiplied by ConvWLtoF and given two more decimals than
                    ' forces.
                    S(9, IX) = Math.Round(W(I).TotalWeight(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSections, P3.Timber, P3.HydraulicWalers, P3.TimberWalerSections, P3.GeneralInfo, P3.WaleSegments) * P3.GeneralInfo.ConvWLtoF, P3.GeneralInfo.RoundF + 2)
                    ' In this branch the section text comes from GetSectionDescription, so type 0
                    ' names carry the beam count prefix and the clamped index.
                    S(10, IX) = W(I).GetSectionDescription(P3.WaleSections, P3.HydraulicWalers, P3.TimberWalerSections, P3.GeneralInfo)
                Next

            Else
                ' we only show the walers at the lowest elevation
                MaxI = -1
                ' A first pass counts the matching segments so the array can be sized exactly;
                ' with no match and no headers MaxI stays -1 and the array has no rows.
                Dim Tol As Double = 0.5
                For I = 0 To W.Count - 1
                    If Mod_Math.VAL_IsWithinTolerance(W(I).Z, Zlowest, Tol) Then
                        MaxI = MaxI + 1
                    End If
                Next

                ReDim S(10, MaxI + NR)
                ' IZ is incremented before each write, so starting at -1 makes the first header or
                ' data row land at row 0.
                IZ = -1
                If OptHeaderB = True Then
                    IZ = IZ + 1
                    S(0, IZ) = "Waler"
                    S(1, IZ) = "Elev."
                    S(2, IZ) = "Moment"
                    S(3, IZ) = "Shear"
                    S(4, IZ) = "Axial"
                    S(5, IZ) = "RAT"
                    S(6, IZ) = "RAT M"
                    S(7, IZ) = "RAT V"
                    S(8, IZ) = "Length"
                    S(9, IZ) = "Weight"
                    S(10, IZ) = "Section"
                    IZ = IZ + 1
                    S(0, IZ) = "Name"
                    S(1, IZ) = "(" & P3.GeneralInfo.UnitL & ")"
                    S(2, IZ) = "(" & P3.GeneralInfo.UnitM & ")"
                    S(3, IZ) = "(" & P3.GeneralInfo.UnitF & ")"
                    S(4, IZ) = "(" & P3.GeneralInfo.UnitF & ")"
                    S(5, IZ) = "-"
                    S(6, IZ) = "-"
                    S(7, IZ) = "-"
                    S(8, IZ) = "(" & P3.GeneralInfo.UnitL & ")"
                    S(9, IZ) = "(" & P3.GeneralInfo.UnitF & ")"
                    S(10, IZ) = " "
                End If
                'Now I add the data

                For I = 0 To W.Count - 1
                    ' The second pass must use the same tolerance test as the counting pass, or
                    ' the row count and the rows written would disagree.
                    If Mod_Math.VAL_IsWithinTolerance(W(I).Z, Zlowest, Tol) Then
                        IZ = IZ + 1
                        S(0, IZ) = W(I).Name
                        S(1, IZ) = Math.Round(W(I).Z, 3)
                        S(2, IZ) = Math.Round(W(I).MyWaler.MMax, P3.GeneralInfo.RoundM)
                        S(3, IZ) = Math.Round(W(I).MyWaler.Vmax, P3.GeneralInfo.RoundF)
                        S(4, IZ) = Math.Round(W(I).MyWaler.Pmax, P3.GeneralInfo.RoundF)
                        S(5, IZ) = Math.Round(W(I).MyWaler.StressCheckMax, 3)
                        S(6, IZ) = Math.Round(W(I).MyWaler.StressCheckMaxM, 3)
                        S(7, IZ) = Math.Round(W(I).MyWaler.StressCheckMaxV, 3)
                        S(8, IZ) = Math.Round(W(I).ReturnLength(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, True), 3)
                        S(9, IZ) = Math.Round(W(I).TotalWeight(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSections, P3.Timber, P3.HydraulicWalers, P3.TimberWalerSections, P3.GeneralInfo, P3.WaleSegments) * P3.GeneralInfo.ConvWLtoF, P3.GeneralInfo.RoundF + 2)
                        ' Here the section name is read straight from the list: type 2 reads
                        ' timber walers, any other nonzero type reads hydraulic walers, and type 0
                        ' reads WaleSections without clamping or a beam count.
                        If W(I).WalerSectionType = 2 Then
                            S(10, IZ) = P3.TimberWalerSections(W(I).WL_Index).Name
                        ElseIf W(I).WalerSectionType <> 0 Then
                            S(10, IZ) = P3.HydraulicWalers(W(I).WL_Index).Name
                        Else
                            S(10, IZ) = P3.WaleSections(W(I).WL_Index).Name
                        End If

                    End If
                Next
            End If

        End Sub
        'My I Replace P.GeneralInfo
        Public Sub GenerateInputTable(ByRef S(,) As String, ByRef W As List(Of WaleSegment), ByRef P3 As Project3D_Deep)
            ' Always writes two header rows followed by one row per segment, 9 columns wide; a
            ' Nothing or empty list leaves S as Nothing.
            S = Nothing
            If W Is Nothing Then Exit Sub
            If W.Count = 0 Then Exit Sub


            Dim IX As Integer
            Dim MaxI As Integer = W.Count - 1
            ReDim S(8, MaxI + 2)
            IX = 0
            S(0, IX) = "Wale"
            S(1, IX) = "Elev."
            S(2, IX) = "Wale"
            S(3, IX) = "From"
            S(4, IX) = "To"
            S(5, IX) = "Wall"
            S(6, IX) = "Support"
            S(7, IX) = "Start"
            S(8, IX) = "End"
            IX = 1
            S(0, IX) = "Name"
            S(1, IX) = "(" & P3.GeneralInfo.UnitL & ")"
            S(2, IX) = "Section"
            S(3, IX) = "Node"
            S(4, IX) = "Node"
            S(5, IX) = "Perimeter"
            S(6, IX) = "Index"
            S(7, IX) = "Waler"
            S(8, IX) = "Waler"

            'Now I add the data

            For I As Integer = 0 To MaxI
                IX = 2 + I
                S(0, IX) = W(I).Name
                S(1, IX) = Math.Round(W(I).Z, 3)
                ' The section name is read from the list that WalerSectionType selects.
                S(2, IX) = If(W(I).WalerSectionType = 1, P3.HydraulicWalers(W(I).WL_Index).Name, If(W(I).WalerSectionType = 2, P3.TimberWalerSections(W(I).WL_Index).Name, P3.WaleSections(W(I).WL_Index).Name))
                S(3, IX) = P3.NODES(W(I).N1()).Name
                S(4, IX) = P3.NODES(W(I).N2()).Name
                S(5, IX) = P3.WallPerimeters(W(I).WP_Index).Name
                S(6, IX) = W(I).SP_Index

                ' search for Wale Segment with Wale index
                If W(I).StartWalerIndex >= 0 Then
                    ' StartWalerIndex and EndWalerIndex are positions in the same list W, and a
                    ' negative value means no connected waler and prints "N/A".
                    S(7, IX) = W(W(I).StartWalerIndex).Name
                Else
                    S(7, IX) = "N/A"
                End If
                If W(I).EndWalerIndex >= 0 Then
                    S(8, IX) = W(W(I).EndWalerIndex).Name
                Else
                    S(8, IX) = "N/A"
                End If

            Next

        End Sub

        ''' <summary>
        ''' Gives every type 0 segment whose WL_Index is shared with another type 0 segment a
        ''' private clone of that WaleSection. Segments of other types are checked but never
        ''' changed.
        ''' </summary>
        Public Sub Explode_All(ByRef W As List(Of WaleSegment), ByRef WS As List(Of WaleSection))
            If W Is Nothing Then Exit Sub
            If W.Count = 0 Then Exit Sub
            Dim i As Integer
            Dim MaxI As Integer = W.Count - 1
            Dim IsUnique(MaxI) As Boolean
Check_if_unique:
            ' After each explosion the indices have changed, so the scan restarts from the first
            ' segment. Each explosion leaves the handled segment alone on its section, so the
            ' number of shared type 0 sections drops and the loop ends.
            For i = 0 To MaxI
                IsUnique(i) = W(i).IsUnique(W, i)
                If IsUnique(i) = False AndAlso W(i).WalerSectionType = 0 Then
                    ExlodeSameWalerList(i, W, WS)
                    GoTo Check_if_unique
                End If
            Next
        End Sub

        ''' <summary>
        ''' True when no other segment in W of the same WalerSectionType uses the same WL_Index as Me.
        ''' </summary>
        Private Function IsUnique(ByRef W As List(Of WaleSegment), ByRef MyIndx As Integer) As Boolean
            IsUnique = True
            For i As Integer = 0 To W.Count - 1
                ' The segment's own position is skipped, so a segment is never counted as sharing
                ' with itself.
                If i = MyIndx Then
                    'avoid checking same node
                Else
                    If W(i).WL_Index = Me.WL_Index AndAlso W(i).WalerSectionType = Me.WalerSectionType Then
                        Return False
                    End If
                End If
            Next

        End Function

        ''' <summary>
        ''' Every segment that shares MyIndx's section and has type isHYD, except MyIndx itself, is
        ''' moved to a new clone of that section appended to WS, one clone per segment.
        ''' </summary>
        Private Sub ExlodeSameWalerList(ByRef MyIndx As Integer, ByRef W As List(Of WaleSegment), ByRef WS As List(Of WaleSection), Optional ByRef isHYD As Integer = 0)
            Dim LST() As Integer = Nothing
            Dim IW As Integer = W(MyIndx).WL_Index
            ' LST always contains MyIndx when that segment's type equals isHYD, so it is not
            ' Nothing in that case.
            ReturnSameWalerIndexes(IW, W, LST, isHYD)
            Dim J As Integer = WS.Count - 1
            For I As Integer = 0 To LST.GetUpperBound(0)
                If LST(I) = MyIndx Then
                    'no need to exlode last one
                Else
                    J = J + 1
                    ' The clone is appended, so its index is always WS.Count - 1 right after the
                    ' Add; with 4 sections the first clone is index 4 and is named "WL4".
                    WS.Add(WS(IW).Clone())
                    J = WS.Count - 1
                    WS(J).Name = "WL" & J
                    W(LST(I)).WL_Index = J
                End If
            Next
        End Sub

        ''' <summary>
        ''' Fills LST in ascending segment order with the positions whose WL_Index and
        ''' WalerSectionType both match; LST stays Nothing when there is no match.
        ''' </summary>
        Private Sub ReturnSameWalerIndexes(ByRef iWaleSec As Integer, ByRef W As List(Of WaleSegment), ByRef LST() As Integer, Optional ByRef isHYD As Integer = 0)
            LST = Nothing
            Dim J As Integer = -1
            For I As Integer = 0 To W.Count - 1
                If W(I).WL_Index = iWaleSec And W(I).WalerSectionType = isHYD Then
                    J = J + 1
                    ReDim Preserve LST(J)
                    LST(J) = I
                End If
            Next
        End Sub

        Public Sub Explode_ByLength(ByRef W As List(Of WaleSegment))
            Dim I As Integer
            Dim maxI As Integer = W.Count - 1
            Dim L(maxI) As Double
            For I = 0 To maxI
            Next

        End Sub
        ''' <summary>
        ''' Works on an array instead of a list and returns the positions, in ascending order, of
        ''' all segments within 0.5 of MyIndex's elevation, MyIndex included.
        ''' </summary>
        Public Sub ReturnSameElevationWalerList(ByRef W() As WaleSegment, ByRef MyIndex As Integer, ByRef LST() As Integer)
            LST = Nothing
            Dim I As Integer
            Dim J As Integer
            J = -1
            Dim Tol As Double = 0.5
            Dim MyZ As Double = W(MyIndex).Z
            For I = 0 To W.GetUpperBound(0)
                If Mod_Math.VAL_IsWithinTolerance(W(I).Z, MyZ, Tol) Then
                    J = J + 1
                    ReDim Preserve LST(J)
                    LST(J) = I
                End If
            Next

        End Sub

        ''' <summary>
        ''' For each listed elevation, all segments at that elevation are made to share one section
        ''' index. The first segment at that elevation that already owns its section lends its
        ''' WL_Index to the rest; if none does, the shared section is either reused or cloned as the
        ''' in-code note describes. New sections are appended to WSEC and named "WL" plus their
        ''' index.
        ''' </summary>
        Public Sub Exlode_ByElevations(ByRef W As List(Of WaleSegment), ByRef ELs() As Double, ByRef WSEC As List(Of WaleSection))

            If W Is Nothing Then Exit Sub
            If ELs Is Nothing Then Exit Sub

            Dim I As Integer
            Dim LST() As Integer = Nothing
            Dim LST2() As Integer = Nothing
            Dim j As Integer
            Dim K As Integer
            Dim KK As Integer
            Dim MinIndex As Integer
            Dim FoundMin As Boolean = False
            Dim UNI() As Boolean
            Dim NEWn As Integer = WSEC.Count - 1

            For I = 0 To ELs.GetUpperBound(0)
                ' LST holds ascending segment positions within 0.5 of this elevation and is
                ' Nothing when no segment is close enough, in which case the elevation is skipped.
                ReturnWalerListAtElevation(W, LST, ELs(I))
                If Not LST Is Nothing Then
                    j = LST.GetUpperBound(0)
                    ReDim UNI(j)
                    FoundMin = False
                    ' Only the first unique segment is used; the loop stops there, so later
                    ' entries of UNI stay unset.
                    For K = 0 To j
                        UNI(K) = W(LST(K)).IsUnique(W, LST(K))
                        If UNI(K) Then
                            FoundMin = True
                            MinIndex = LST(K)
                            Exit For
                        End If
                    Next
                    ' Only WL_Index is copied, not WalerSectionType, so the segments keep their
                    ' own types.
                    If FoundMin Then
                        For K = 0 To j
                            W(LST(K)).WL_Index = W(MinIndex).WL_Index
                        Next
                    Else
                        ' LST2 lists every type 0 segment using the first segment's section, in
                        ' ascending order, like LST, which lets the two be compared element by
                        ' element.
                        ReturnSameWalerIndexes(W(LST(0)).WL_Index, W, LST2)
                        KK = LST2.GetUpperBound(0)
                        ' When exactly the segments at this elevation share the section, they
                        ' keep it. Otherwise the section is cloned, so
                        ' segments at other elevations keep the original.
                        If KK = j AndAlso LST2.SequenceEqual(LST) Then
                            For K = 0 To j
                                W(LST(K)).WL_Index = W(LST(0)).WL_Index
                            Next
                        Else
                            NEWn = NEWn + 1
                            ' The clone copies the section of the first segment at this elevation,
                            ' and every segment at the elevation moves to it.
                            WSEC.Add(WSEC(W(LST(0)).WL_Index).Clone)
                            NEWn = WSEC.Count - 1
                            WSEC(NEWn).Name = "WL" & NEWn
                            For K = 0 To j
                                W(LST(K)).WL_Index = NEWn
                            Next
                        End If

                    End If
                End If
            Next


        End Sub

        ''' <summary>
        ''' Returns the positions, in ascending order, of segments whose Z lies within 0.5 of MyZ,
        ''' or Nothing when there are none; LST is always reset before the search.
        ''' </summary>
        Public Sub ReturnWalerListAtElevation(ByRef W As List(Of WaleSegment), ByRef LST() As Integer, ByRef MyZ As Double)
            LST = Nothing
            Dim I As Integer
            Dim J As Integer
            J = -1
            Dim Tol As Double = 0.5
            For I = 0 To W.Count - 1
                If Mod_Math.VAL_IsWithinTolerance(W(I).Z, MyZ, Tol) Then
                    J = J + 1
                    ReDim Preserve LST(J)
                    LST(J) = I
                End If
            Next

        End Sub

    End Class

End Module
End Namespace
