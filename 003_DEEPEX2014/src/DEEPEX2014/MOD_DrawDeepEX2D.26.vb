' Draws result overlays on a 2D section of a deep excavation: filled mobilised-force diagrams
' along soil reinforcement, with min/max labels; force leaders and FEM or slab results for support
' elements; and settlement curves. It also computes a pixels-per-unit scale for settlement. Every
' drawing routine maps model coordinates to pixels the same way: x = Xo + (X - MyG.Xmin) * ScaleX
' and y = Yo + (MyG.Ymax - Z) * ScaleY, so higher elevations plot higher on screen.
' Draw_Support_SoilReinfAxial feeds Draw_SoilReinfMobOverSpacing, which then calls
' PlotValuesLocalMaxMinSoilReinf. The routines read module-level display settings such as
' Show_MinMax, Show_Envelopes, Show_GlobalEnvelopes, ShowTransparentLevel, DrawResultsSettings and
' MyFontSmall.
Imports System.Drawing.Drawing2D
Imports DeepEx
Imports DeepEx.SoilReinforcementDeclarationsPostProcess
Imports DeepEx.UserControls
Imports DeepEx.Utilities
Imports GeometryLibNet

Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D

    Partial Public Class DrawDeepEX2D

        ''' <summary>
        ''' Draws the mobilised force diagram of one reinforcement stage result. It passes RES.MobLE
        ''' as both the start and end values of each station, so the outline has no steps. It uses
        ''' offset 0, MyI.RoundM decimals and a unit label of force over length, for example "kN"
        ''' &amp; "/" &amp; "m".
        ''' </summary>
        Public Shared Sub Draw_Support_SoilReinfAxial(ByRef RES As MOD_SoilReinforcement.SoilReinforcementStageResult, ByRef g As Graphics, ByRef MyG As GraphSetting, ByRef Xo As Double, ByRef Yo As Double, ByRef MyDrawResults() As Boolean, ByRef SCLshear As Double, ByRef SCLmoment As Double, ByRef SCLdz As Double, ByRef SCLpressure As Double, ByRef Hspace As Double, ByRef OffsetForPress As Double, ByRef SCLDx As Double, ByRef SCLaxial As Double, ByRef MyI As ProjectInformation)

            ' A missing result or missing MobLE array draws nothing rather than throwing.
            If RES Is Nothing Then Exit Sub
            If RES.MobLE Is Nothing Then Exit Sub

            ' DrawResultsSettings(2) supplies the fill colour and outline pen; the SCLaxial
            ' argument becomes SCLDraw, the pixels per unit of force per spacing.
            Draw_SoilReinfMobOverSpacing(RES, g, MyG, SCLaxial, Xo, Yo, DrawResultsSettings(2).MyFillBrush, DrawResultsSettings(2).MyPen, 0.0, RES.MobLE, RES.MobLE, MyI.RoundM, MyI.UnitF & "/" & MyI.UnitL, True, Hspace, True)

        End Sub

        ''' <summary>
        ''' Builds one closed GraphicsPath along the reinforcement. It starts on the base line at
        ''' station 0 and, at each station i, steps to the VALI(i) point and then to the VALJ(i)
        ''' point, so unequal values draw a jump at the station. It returns to the base line at the
        ''' last station. Values are divided by Hspace and scaled by SCLDraw in pixels, while Offset
        ''' is in model units and goes through ScaleX/ScaleY. Points are held in Integer variables,
        ''' so every coordinate is rounded to whole pixels.
        ''' </summary>
        Public Shared Sub Draw_SoilReinfMobOverSpacing(ByRef RES As MOD_SoilReinforcement.SoilReinforcementStageResult, ByRef g As Graphics, MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyFillBrush As SolidBrush, ByVal MyPen As Pen, ByRef Offset As Double, ByRef VALI() As Double, ByRef VALJ() As Double, ByVal iR As Integer, ByVal MyUnit As String, ByRef OptTypeValSwitch As Boolean, ByRef Hspace As Double, ByRef OptShowOnlyMinMax As Boolean)
            Dim i As Integer, N As Integer, x As Integer, y As Integer, x2 As Integer, y2 As Integer, X3 As Integer, Y3 As Integer, x4 As Integer, y4 As Integer
            Dim MyFont As Font = New Font("Arial", 8, FontStyle.Regular)
            Dim MyFillBrushBlack As New SolidBrush(Color.Black)
            Dim MyBrush As New SolidBrush(Color.Black)
            Dim ScaleX As Double = MyG.ScaleX
            Dim ScaleY As Double = MyG.ScaleY
            Dim NstartResults As Integer
            Dim AngleToLocal As Double
            Dim driverPath As New Drawing2D.GraphicsPath()
            Dim VALS() As Double

            Try
                ' The upper bound of VALI sets the station count, so RES.Xi, RES.Zi and VALJ need
                ' at least as many entries. An index error jumps to the Catch, and then nothing is
                ' filled or outlined.
                NstartResults = VALI.GetUpperBound(0)
                ' VALS keeps the per-spacing values for the min/max labels. A zero Hspace yields
                ' infinite or NaN Doubles; the Integer conversions that follow then throw and the
                ' Catch swallows it.
                ReDim VALS(NstartResults)
                For i = 0 To NstartResults
                    VALS(i) = VALI(i) / (Hspace)
                Next i
                ' Takes the chord angle from the last station back to the first, then turns it by
                ' PI/2 to get the normal. Every diagram offset is laid perpendicular to the
                ' reinforcement, not to the screen axes.
                AngleToLocal = FindAnglefromX(RES.Xi(NstartResults), RES.Zi(NstartResults), RES.Xi(0), RES.Zi(0))
                AngleToLocal = AngleToLocal + PI / 2

                i = 0
                ' The base-line start point has zero value and is shifted only by Offset along the
                ' normal.
                y2 = Yo + (MyG.Ymax - RES.Zi(i)) * ScaleY + Offset * Math.Sin(AngleToLocal) * ScaleY
                x2 = Xo + (RES.Xi(i) - MyG.Xmin) * ScaleX - Offset * Math.Cos(AngleToLocal) * ScaleX

                For i = 0 To NstartResults
                    ' For a chord angle of 0 the normal is PI/2, so sin is 1 and cos is 0. A VALI
                    ' of 20 with Hspace 2 and SCLDraw 3 then moves the point 30 pixels straight
                    ' down the screen.
                    y = Yo + (MyG.Ymax - RES.Zi(i)) * ScaleY + VALI(i) / (Hspace) * SCLDraw * Math.Sin(AngleToLocal) + Offset * Math.Sin(AngleToLocal) * ScaleY
                    x = Xo + (RES.Xi(i) - MyG.Xmin) * ScaleX - VALI(i) / (Hspace) * SCLDraw * Math.Cos(AngleToLocal) - Offset * Math.Cos(AngleToLocal) * ScaleX
                    driverPath.AddLine(x2, y2, x, y)
                    ' The VALJ point at the same station; when VALJ(i) equals VALI(i), this
                    ' segment has zero length.
                    Y3 = Yo + (MyG.Ymax - RES.Zi(i)) * ScaleY + VALJ(i) / (Hspace) * SCLDraw * Math.Sin(AngleToLocal) + Offset * Math.Sin(AngleToLocal) * ScaleY
                    X3 = Xo + (RES.Xi(i) - MyG.Xmin) * ScaleX - VALJ(i) / (Hspace) * SCLDraw * Math.Cos(AngleToLocal) - Offset * Math.Cos(AngleToLocal) * ScaleX
                    driverPath.AddLine(x, y, X3, Y3)
                    ' The next station's first segment starts from this VALJ point, which keeps
                    ' the outline continuous.
                    x2 = X3
                    y2 = Y3
                Next i

                i = NstartResults
                ' Ends on the base line at the last station, mirroring the start point.
                y2 = Yo + (MyG.Ymax - RES.Zi(i)) * ScaleY + Offset * Math.Sin(AngleToLocal) * ScaleY
                x2 = Xo + (RES.Xi(i) - MyG.Xmin) * ScaleX - Offset * Math.Cos(AngleToLocal) * ScaleX
                driverPath.AddLine(x, y, x2, y2)
                ' Closing joins back to the first base-line point, so the fill covers the area
                ' between the reinforcement and the diagram.
                driverPath.CloseFigure()

                ' The transparency level is never below 25 before ReturnColor mixes it with the
                ' model setting and the fill colour.
                Dim TranLevel As Integer = Math.Max(ShowTransparentLevel, 25)
                ' The locally created brush is recoloured and used as the fill, so the caller's
                ' brush is left unchanged.
                MyFillBrushBlack.Color = ReturnColor(ShowTransparentModel, TranLevel, MyFillBrush.Color)
                g.FillPath(MyFillBrushBlack, driverPath)
                g.DrawPath(MyPen, driverPath)

            Catch ex As Exception
            End Try
            'Show MinMax Local  : option 
            If Show_MinMax Then
                ' Labels get VALS, which is already divided by spacing, so they land on the
                ' diagram outline. They run outside the Try, so they still appear after a failed
                ' fill as long as VALS was filled.
                PlotValuesLocalMaxMinSoilReinf(RES, g, MyG, SCLDraw, Xo, Yo, Offset, VALS, iR, MyUnit)
            End If
            ' Only objects created here are disposed; the caller keeps ownership of MyFillBrush
            ' and MyPen.
            MyFont.Dispose()
            MyFillBrushBlack.Dispose()
            MyBrush.Dispose()
            driverPath.Dispose()
        End Sub

        ''' <summary>
        ''' Labels the largest positive and most negative value along the reinforcement at their
        ''' diagram points, with the top-left corner of each text at that point. VALI must already
        ''' be per spacing, because here it is multiplied by SCLDraw with no division. The station
        ''' count comes from RES.Zi, so VALI needs at least that many entries.
        ''' </summary>
        Public Shared Sub PlotValuesLocalMaxMinSoilReinf(ByRef RES As MOD_SoilReinforcement.SoilReinforcementStageResult, ByRef g As Graphics, ByRef MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef Offset As Double, ByRef VALI() As Double, ByVal iR As Integer, ByRef MyUnit As String)
            'Purpose: Draw MinMax Values
            Dim j As Integer, i As Integer, X3 As Integer, Y3 As Integer
            Dim ScaleX As Double = MyG.ScaleX
            Dim ScaleY As Double = MyG.ScaleY
            Dim UB As Integer, iMin As Integer, iMax As Integer, s As String
            Dim MaxValuei, MinValuei As Double
            ' -1 means no station qualified, and that label is then skipped.
            iMin = -1 : iMax = -1
            Try
                UB = RES.Zi.GetUpperBound(0)
                'Find angle so that one can calculate and draw local normal to element
                Dim AngleToLocal As Double
                ' Uses the same chord normal as the fill so each label sits on the outline it
                ' names.
                AngleToLocal = FindAnglefromX(RES.Xi(UB), RES.Zi(UB), RES.Xi(0), RES.Zi(0))
                AngleToLocal = AngleToLocal + PI / 2

                ' Max and min both start at 0 and the tests are strict, so only positive maxima
                ' and negative minima are found and ties keep the first index. For {-2, 5, 3}, max
                ' is 5 at index 1 and min is -2 at index 0. For {1, 2}, only the max is labelled,
                ' and all zeros label nothing.
                For i = 0 To UB
                    If VALI(i) > MaxValuei Then MaxValuei = VALI(i) : iMax = i
                    If VALI(i) < MinValuei Then MinValuei = VALI(i) : iMin = i
                Next

                'draw Min 
                If iMin >= 0 Then
                    i = iMin
                    Y3 = Yo + (MyG.Ymax - RES.Zi(i)) * ScaleY + VALI(i) * SCLDraw * Math.Sin(AngleToLocal) + Offset * Math.Sin(AngleToLocal) * ScaleY
                    X3 = Xo + (RES.Xi(i) - MyG.Xmin) * ScaleX - VALI(i) * SCLDraw * Math.Cos(AngleToLocal) - Offset * Math.Cos(AngleToLocal) * ScaleX
                    ' Rounds to iR decimals and appends the unit with no space: 12.34 with iR 1
                    ' gives "12.3kN/m".
                    s = Math.Round(VALI(i), iR) & MyUnit
                    g.DrawString(s, MyFontSmall, System.Drawing.Brushes.Black, X3, Y3)
                End If

                'draw max
                If iMax >= 0 Then
                    i = iMax
                    Y3 = Yo + (MyG.Ymax - RES.Zi(i)) * ScaleY + VALI(i) * SCLDraw * Math.Sin(AngleToLocal) + Offset * Math.Sin(AngleToLocal) * ScaleY
                    X3 = Xo + (RES.Xi(i) - MyG.Xmin) * ScaleX - VALI(i) * SCLDraw * Math.Cos(AngleToLocal) - Offset * Math.Cos(AngleToLocal) * ScaleX
                    s = Math.Round(VALI(i), iR) & MyUnit
                    g.DrawString(s, MyFontSmall, System.Drawing.Brushes.Black, X3, Y3)
                End If

            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>
        ''' For each active support element in stage MyN, draws type-specific results, then a force
        ''' leader at its head. MyFont is caller-owned. MySP must not be Nothing, because the count
        ''' test runs before any Try. Nothing is drawn unless MyG.ReverseY is set. Each element has
        ''' its own Try, so one failing element does not stop the rest.
        ''' </summary>
        Public Shared Sub Draw_SupportElementR(ByRef g As Graphics, ByVal MyN As Integer, ByRef MySP As List(Of SupportElement), ByRef MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef DS As DesignSection, ByRef MyFont As Font, ByRef OptionDrawSlabMomentsB As Boolean, ByRef SCLmoment As Double, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef OptionDrawSlabShears As Boolean, ByRef SCLshear As Double, ByRef MyDrawResults() As Boolean, ByRef SCLdx As Double, ByRef SCLpressure As Double, ByRef SCLaxial As Double, ByRef P3 As Project3D_Deep)
            If MySP.Count = 0 Then Exit Sub
            Dim i As Integer
            Dim MyPen As Pen = New Pen(Color.Black)
            MyPen.Width = 2
            Dim N As Integer, x2 As Integer, y2 As Integer, x3 As Integer, y3 As Integer
            Dim MyFillBrush As New SolidBrush(Color.Black)
            Dim MyBrush As New SolidBrush(Color.Black)
            Dim MaxF As Double, NofM As Double
            Dim ScaleX As Double = MyG.ScaleX
            Dim ScaleY As Double = MyG.ScaleY
            Dim Fred As Double, AngleRadians As Double, AngleForce As Double, S As String
            Try
                N = MySP.Count - 1
                'draw support
                If MyG.ReverseY Then
                    For i = 0 To N
                        Try
                        ' Reset for each element, so mat slabs, support spacing and unmatched
                        ' types leave the leader angle at 0.
                        AngleRadians = 0
                        If MySP(i).IsActive(MyN) Then
                            ' The element's own Type excludes 4 and 1 from the dispatch on the
                            ' support's type; type 1 is handled only in the ElseIf below.
                            If (MySP(i).Type <> 4) And (MySP(i).Type <> 1) Then
                                With MySP(i).MySupport
                                    ' With envelopes shown, supports inactive in this stage are
                                    ' drawn too.
                                    If .IsActive(MyN) Or Show_Envelopes Then
                                        MyPen.Color = Color.Black
                                        Select Case .Type
                                            Case DeepEx.UserControls.SupportTypes.Anchor
                                                ' -2*PI is a full turn away from the 0 used for mat
                                                ' slabs.
                                                AngleRadians = -PI * 2
                                                'ALWAYS DRAW ANCHOR FORCES; OTHER WISE NOT USEFULL AT ALL
                                                If DS.UseFE Then
                                                    ' Anchor FEM results are drawn only when the section
                                                    ' uses finite elements.
                                                    MOD_DrawFEMsupportResults.DrawFEMsupportResults.Draw(MySP(i).FEMres(MyN), g, MyG, Xo, Yo, MyDrawResults, SCLshear, SCLmoment, SCLdx, SCLpressure, MySP(i).S, 0, SCLdx, SCLaxial, P3.GeneralInfo)
                                                End If
                                            Case DeepEx.UserControls.SupportTypes.Strut
                                                ' All four branches set PI, so strut orientation
                                                ' does not change the leader angle.
                                                Select Case .Angle
                                                    Case -180
                                                        AngleRadians = PI
                                                    Case 0
                                                        AngleRadians = PI
                                                    Case 180
                                                        AngleRadians = PI
                                                    Case Else
                                                        AngleRadians = PI
                                                End Select
                                            Case DeepEx.UserControls.SupportTypes.InteriorWall
                                                AngleRadians = PI
                                                If .Angle = 90 Then AngleRadians = PI

                                                ' Interior walls get a thicker dark green pen; the
                                                ' colour is reset to black for the next element at
                                                ' the top of the With block.
                                                MyPen.Color = Color.DarkGreen
                                                MyPen.Width = 3

                                            Case DeepEx.UserControls.SupportTypes.FloorFEM
                                                ' FloorFEM angles other than -180, 0 or 180 leave
                                                ' AngleRadians at 0.
                                                Select Case .Angle
                                                    Case -180
                                                        AngleRadians = PI
                                                    Case 0
                                                        AngleRadians = PI
                                                    Case 180
                                                        AngleRadians = PI
                                                End Select
                                                ' Slab moment/shear diagrams use the FE routine or
                                                ' the non-FE routine according to DS.UseFE. The slab
                                                ' is taken from P3.Slabs at the support's Index, and
                                                ' errors are swallowed locally.
                                                If OptionDrawSlabMomentsB Or OptionDrawSlabShears Then
                                                    Try ' print results in graph 
                                                        If DS.UseFE Then
                                                            DrawsupportMNQFEM(g, P3.Slabs(.Index), MySP(i).MySupport, MyN, Xo, Yo, MyG, DS.MyInfo, SCLmoment, ShowTransparentB, TranLevel, False, 0, MyFont, OptionDrawSlabMomentsB, OptionDrawSlabShears, SCLshear)
                                                        Else
                                                            DrawFloorSlabMoments(g, P3.Slabs(.Index), MySP(i).MySupport, MyN, Xo, Yo, MyG, DS.MyInfo, SCLmoment, ShowTransparentB, TranLevel, False, 0, MyFont, OptionDrawSlabMomentsB, OptionDrawSlabShears, SCLshear)
                                                        End If
                                                    Catch ex As Exception
                                                    End Try
                                                End If
                                                'draw shear / moment  data
                                                Try
                                                    ' Base-slab results are drawn only when the slab
                                                    ' acts as a plug in this stage and its effective
                                                    ' moment is non-zero.
                                                    If .TreatSlabAsPlug(MyN) And (.MomentEffective <> 0.0) Then
                                                        .BaseSlabResults.Draw(MyN, g, MyG, Xo, Yo, MyDrawResults, SCLshear, SCLmoment, SCLdx, SCLpressure, DS.ProjectInfo)
                                                    End If
                                                Catch ex As Exception
                                                End Try
                                            Case DeepEx.UserControls.SupportTypes.MatSlab
                                                AngleRadians = 0
                                            Case DeepEx.UserControls.SupportTypes.Spring
                                                AngleRadians = PI
                                            Case DeepEx.UserControls.SupportTypes.SupportSpacing

                                        End Select
                                    End If
                                End With
                            ElseIf (MySP(i).Type = 1) And DS.UseFE Then 'END of IF CODE
                                ' The eccentricity is half the slab thickness H converted by
                                ' ConvDX: H 0.6 with ConvDX 1 gives 0.3.
                                Dim ExDraw = P3.Slabs(MySP(i).MySupport.Index).H * DS.ProjectInfo.ConvDX / 2
                                MOD_DrawFEMsupportResults.DrawFEMsupportResults.Draw(MySP(i).MySupport.FEMres(MyN), g, MyG, Xo, Yo, MyDrawResults, SCLshear, SCLmoment, SCLdx, SCLpressure, MySP(i).S, ExDraw, 0, 0, P3.GeneralInfo)
                            End If
                            'Show forces at sections
                            If MySP(i).IsActive(MyN) Then
                                With MySP(i).MySupport
                                    If .Fx(MyN) <> 0.0 Then
                                        AngleForce = .Angle * PI / 180
                                        'Purpose Fix ANgle Radians based on, current axis map
                                        Try
                                            ' Horizontal angles (0, ±180) look the same at any
                                            ' axis scale, so only other angles are converted to
                                            ' screen angles by rescaling the tangent. With ScaleY
                                            ' 2 and ScaleX 1, 45° becomes atan(2), about 63.4°.
                                            If (AngleForce <> 0.0) And (.Angle <> 180) And (.Angle <> -180) Then
                                                Dim sN As Double, sP As Double
                                                sN = AngleForce
                                                AngleForce = Math.Atan(ScaleY * Math.Tan(AngleForce) / ScaleX)
                                                'Adjust for Negative 180 Degrees
                                                If (Math.Cos(sN) < 0 And Math.Cos(AngleForce) > 0) Then
                                                    AngleForce = AngleForce + PI
                                                End If
                                            End If
                                        Catch ex As Exception
                                        End Try

                                        ' The force per unit spacing sets both the leader length
                                        ' (Fred * SCLDraw) and its label. A zero spacing S gives
                                        ' an infinite value.
                                        Fred = .Fx(MyN) / .S
                                        NofM = 0.0

                                        ' x3, y3 is the support head, where every leader starts;
                                        ' x2, y2 is the far end, Lfree + Lfix along AngleForce.
                                        y3 = Yo + (MyG.Ymax - MySP(i).z1()) * ScaleY
                                        y2 = Yo + (MyG.Ymax - MySP(i).z1() - Math.Sin(AngleForce) * (.Lfree + .Lfix)) * ScaleY
                                        x3 = Xo + (MySP(i).x1() - MyG.Xmin) * ScaleX
                                        x2 = Xo + (MySP(i).x1() - Math.Cos(AngleForce) * (.Lfix + .Lfree) + NofM - MyG.Xmin) * ScaleX
                                        If Show_Envelopes = False And Show_GlobalEnvelopes = False Then
                                            ' Without envelopes, the label shows the absolute
                                            ' force per spacing, rounded to 2 decimals.
                                            DrawLeader(g, x3, y3, Fred * SCLDraw, (AngleRadians + PI - AngleForce), 10.0, 0.0, Math.Round(Math.Abs(Fred), 2) & " " & DS.ProjectInfo.UnitWL, MyPen, MyFont, True)
                                        Else 'MODIFIED TO CHECK ANCHOR MODE
                                            Dim cosA As Double = 1.0
                                            ' For section shape 3 with support types 0-2, forces
                                            ' are projected by the plane angle: AnglePlane 60
                                            ' gives cosA 0.5, so 100 is shown as 50.
                                            If DS.ShapeType = 3 Then 'UPDATED 27 JAN 2015
                                                If (.Type = 0) Or (.Type = 1) Or (.Type = 2) Then
                                                    cosA = Math.Abs(Math.Cos(.AnglePlane * PI / 180))
                                                End If
                                            End If
                                            ' Stage envelopes use Rmax/Rmin and global envelopes
                                            ' use RmaxGlobal/RminGlobal. Fred is overwritten with
                                            ' the envelope maximum, so the leader length shows
                                            ' that maximum. For Fx 80, S 2, Rmax 120, Rmin 0 and
                                            ' cosA 1, the label reads "40 ...,(Rmax= 60 ...)" and
                                            ' the leader is 60 * SCLDraw long.
                                            If Show_GlobalEnvelopes = False Then
                                                S = Math.Round(cosA * Fred, 2) & " " & DS.ProjectInfo.UnitWL
                                                Fred = cosA * .Rmax / .S
                                                S = S & ",(Rmax= " & Math.Round(Fred, 2) & " " & DS.ProjectInfo.UnitWL
                                                If .Rmin <> 0 Then
                                                    NofM = cosA * .Rmin / .S
                                                    S = S & ", Rmin= " & Math.Round(NofM, 2) & " " & DS.ProjectInfo.UnitWL & ")"
                                                Else
                                                    S = S & ")"
                                                End If
                                            Else
                                                S = Math.Round(cosA * Fred, 2) & " " & DS.ProjectInfo.UnitWL
                                                Fred = cosA * .RmaxGlobal / .S
                                                S = S & ",(Rmax= " & Math.Round(Fred, 2) & " " & DS.ProjectInfo.UnitWL
                                                If .RminGlobal <> 0 Then
                                                    NofM = cosA * .RminGlobal / .S
                                                    S = S & ", Rmin= " & Math.Round(NofM, 2) & " " & DS.ProjectInfo.UnitWL & ")"
                                                Else
                                                    S = S & ")"
                                                End If
                                            End If
                                            DrawLeader(g, x3, y3, Fred * SCLDraw, PI + AngleRadians - AngleForce, 10.0, 0.0, S, MyPen, MyFont)
                                        End If
                                    End If
                                End With
                            End If
                        End If
                        Catch ex As Exception
                        End Try
                    Next
                End If
            Catch ex As Exception
            End Try
            MyPen.Dispose()
            MyFillBrush.Dispose()
            MyBrush.Dispose()
        End Sub

        ''' <summary>
        ''' Draws the settlement profile of one stage as a grey polyline and, with Show_MinMax, a
        ''' label for the largest settlement. Each point is SETTL_xy(i) shifted down by SETTL_dv(i)
        ''' * SCLDraw pixels. SETTL_xy and SETTL_dv must have matching lengths. Nothing is drawn
        ''' unless the stage flags settlements as calculated and MyG.ReverseY is set.
        ''' </summary>
        Public Shared Sub Draw_Settlements(ByRef g As Graphics, ByVal MyN As Integer, ByRef ST As Stage, MyG As GraphSetting, ByRef SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyI As ProjectInformation)
            If ST.SETTL_Calculated = False Then Exit Sub
            Dim i As Integer
            Dim MyPen As Pen = New Pen(Color.DarkGray)
            MyPen.Width = 3
            Dim N As Integer, x2 As Integer, y2 As Integer, x3 As Integer, y3 As Integer
            Dim MyFont As Font = New Font("Arial", 8, FontStyle.Regular)
            Dim MyFillBrush As New SolidBrush(Color.Black)
            Dim MyBrush As New SolidBrush(Color.Black)
            Dim ScaleX As Double = MyG.ScaleX
            Dim ScaleY As Double = MyG.ScaleY
            Dim iMin As Integer, iMax As Integer, MaxValuei As Double, MinValuei As Double, s As String
            Dim ConvD As Double = 12 'To convert values to inches from existing units for drawing
            If MyI.UnitSystem > 1 Then ConvD = MyI.ConvLD 'Multiply by display conv d to display new units
            ' SCLDraw is ByRef, so the caller's scale is halved too, and a second call with the
            ' same variable halves it again.
            SCLDraw = SCLDraw / 2
            If MyG.ReverseY Then
                MaxValuei = 0.0
                MinValuei = 0.0
                iMin = 0
                iMax = 0
                ' The scan starts from 0, so only positive settlements can set the maximum.
                For i = 0 To ST.SETTL_dv.GetUpperBound(0)
                    If ST.SETTL_dv(i) > MaxValuei Then
                        MaxValuei = ST.SETTL_dv(i)
                        iMax = i
                    End If
                    If ST.SETTL_dv(i) < MinValuei Then
                        MinValuei = ST.SETTL_dv(i)
                        iMin = i
                    End If
                Next
                Dim MaxSet As Double = MaxValuei

                ' Zero or all-negative settlement draws nothing; the early exit disposes the
                ' objects itself, because it skips the disposal at the end.
                If MaxValuei = 0.0 Then MyPen.Dispose() : MyFont.Dispose() : MyFillBrush.Dispose() : MyBrush.Dispose() : Exit Sub

                ' The first point only seeds the chain; the loop draws segment i-1 to i for each
                ' later point.
                y2 = Yo + (MyG.Ymax - ST.SETTL_xy(0).Y) * ScaleY + ST.SETTL_dv(0) * SCLDraw
                x2 = Xo + (ST.SETTL_xy(0).X - MyG.Xmin) * ScaleX
                Try
                    x3 = x2
                    y3 = y2
                    For i = 1 To ST.SETTL_dv.GetUpperBound(0)
                        y2 = Yo + (MyG.Ymax - ST.SETTL_xy(i).Y) * ScaleY + ST.SETTL_dv(i) * SCLDraw
                        x2 = Xo + (ST.SETTL_xy(i).X - MyG.Xmin) * ScaleX

                        g.DrawLine(MyPen, x3, y3, x2, y2)
                        x3 = x2
                        y3 = y2
                    Next i
                Catch
                End Try
                'draw Max 
                If Show_MinMax Then
                    s = MyI.UnitD
                    MyBrush.Color = Color.Red
                    If Math.Abs(MaxSet) > 0.0 Then
                        y2 = Yo + (MyG.Ymax - ST.SETTL_xy(iMax).Y) * ScaleY + MaxValuei * SCLDraw
                        x2 = Xo + (ST.SETTL_xy(iMax).X - MyG.Xmin) * ScaleX
                        ' The max label sits 10 pixels left of and 3 pixels below the curve point,
                        ' rounded to 2 decimals with the displacement unit.
                        g.DrawString(Math.Round(MaxSet, 2) & " " & s, MyFont, MyBrush, x2 - 10, y2 + 3)
                    End If
                End If
            End If
            MyPen.Dispose()
            MyFont.Dispose()
            MyFillBrush.Dispose()
            MyBrush.Dispose()
        End Sub

        ''' <summary>
        ''' Returns the settlement drawing scale in pixels per unit of settlement. The largest
        ''' settlement comes from the walls in stage MyN, the tunnel results and, under FE,
        ''' hydraulic fracture displacements. With no positive maximum, it returns 0.
        ''' </summary>
        Public Shared Function GetSettlementDrawScale(ByRef DS As DesignSection, ByRef MyN As Integer, ByRef MyG As GraphSetting, ByRef SCLdrawInit As Double) As Double
            Dim SCLsettlement, ScaleX, ScaleY, MinSettlementPlotScale, Settlement As Double
            ScaleX = MyG.ScaleX
            ScaleY = MyG.ScaleY
            Dim ConvLD As Double = DS.ProjectInfo.ConvLD
            Dim TunnelScale As Double, MaxTunnelSettlementScale As Double
            Dim MaxSettlement As Double = 0.0
            Dim MinSettlement As Double = 0.0
            Dim k As Integer, i As Integer
            ' The loop bound is inclusive, so Staging needs GetNumberOfWalls() + 1 entries, each
            ' with stage MyN; walls with no settlement array are skipped.
            For k = 0 To DS.GetNumberOfWalls()
                If Not DS.Staging(k).S(MyN).SETTL_dv Is Nothing Then
                    For i = 0 To DS.Staging(k).S(MyN).SETTL_dv.GetUpperBound(0)
                        If DS.Staging(k).S(MyN).SETTL_dv(i) > MaxSettlement Then MaxSettlement = DS.Staging(k).S(MyN).SETTL_dv(i)
                        If DS.Staging(k).S(MyN).SETTL_dv(i) < MinSettlement Then MinSettlement = DS.Staging(k).S(MyN).SETTL_dv(i)
                    Next i
                End If
            Next k
            'TUNNEL results 
            MaxTunnelSettlementScale = TunnelSettlementResults2D.GetMaxDY(DS.TunnelSettlementResults)
            ' Math.Max against the running value means a negative tunnel maximum never lowers the
            ' result below 0.
            MaxSettlement = Math.Max(MaxSettlement, MaxTunnelSettlementScale)
            'HYD results
            If Not DS.HydFractureRES Is Nothing Then
                If DS.HydFractureRES.Count > 0 And DS.UseFE Then
                    Dim maxDisp = HYDfractureStageResultHolder.ReturnDisplacementMax(DS.HydFractureRES)
                    MaxSettlement = Math.Max(MaxSettlement, maxDisp)
                End If
            End If
            ' The largest settlement is drawn at 10% of the project height in pixels. With Top 10,
            ' Bottom -20, ScaleY 5 and max 0.05, the scale is 0.1 * 30 * 5 / 0.05 = 300.
            If MaxSettlement <> 0.0 Then
                'make scale 10% of the Y screen window dimensions. 
                SCLsettlement = 0.1 * (DS.ProjectInfo.Top - DS.ProjectInfo.Bottom) * ScaleY / MaxSettlement
                'Adjust Scale based on max - building setback 
                For k = 0 To DS.GetNumberOfWalls()
                    If Not DS.Staging(k).S(MyN).SETTL_xy Is Nothing Then
                        ' Limits the curve depth to a quarter of the height between the first
                        ' settlement point and the bottom. For Y 10 with the same numbers, this
                        ' gives 750, so 300 stays.
                        TunnelScale = 0.25 * (DS.Staging(k).S(MyN).SETTL_xy(0).Y - DS.ProjectInfo.Bottom) * ScaleY / Math.Max(Math.Abs(MinSettlement), Math.Abs(MaxSettlement))
                        SCLsettlement = Math.Min(SCLsettlement, TunnelScale)
                    End If
                Next
            End If
            ' A positive initial scale acts as an upper cap; zero or negative leaves the computed
            ' scale unchanged.
            If SCLdrawInit > 0.0 Then SCLsettlement = Math.Min(SCLsettlement, Math.Abs(SCLdrawInit))
            Return SCLsettlement
        End Function

    End Class

End Module
End Namespace
