' Draws a soil nail on a section graph, and builds the node grid and bond capacities that those
' drawings read. ResetNailXZ lays out the head, the end of the free length and the bonded-zone
' nodes in Xi and Zi. ResetSkinElementResults and ResetStageResults then size the per-node and
' per-stage arrays, which is why SetNailElements calls them in that order.
' SetNailSkinFrictionsAtEachNode fills the bond stress at each node and sums it from tip to head
' into SFu and the geotechnical capacities. Draw, DrawResult and DrawDistribution map world
' coordinates to pixels the same way and pick current-stage, stage-envelope or global-envelope
' values, where the global envelope overrides the stage envelope.
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.EnvironmentClass
Imports DEEPEX2014.MOD_Math
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_AxialLoadClass
Imports DEEPEX2014.MOD_BoringClass
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_Slabs
Imports DEEPEX2014.MOD_PileClass
Imports DEEPEX2014.MOD_GroundWaterClass
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_DrawDeepEX2D
Namespace DEEPEX2014
Partial Module MOD_SlopeStabl
    Partial Public Class SoilNail
        ''' <summary>
        ''' Elastic modulus of the nail bar, copied from the rebar material each time
        ''' SetNailSkinFrictionsAtEachNode runs.
        ''' </summary>
        Public Emat As Double

        ''' <summary>
        ''' Per-node, per-stage result arrays indexed (node, stage); ResetSkinElementResults sizes
        ''' them to the upper bound of Xi and clears them.
        ''' </summary>
        Public Fi(,) As Double
        Public T(,) As Double
        Public M(,) As Double
        ''' <summary>
        ''' Node coordinates written by ResetNailXZ: node 0 is the head, nodes 1 and 2 both sit
        ''' where the free length ends, and the last node is the tip at (X2, Z2).
        ''' </summary>
        Public Xi() As Double
        Public Zi() As Double

        ''' <summary>
        ''' Also indexed (node, stage): qU holds bond stress divided by the geotechnical factor, and
        ''' SFu holds the capacity summed from each node to the tip. DrawDistribution fills
        ''' SFdistribute and SFdistributeMOB as diagrams.
        ''' </summary>
        Public qU(,) As Double
        Public kS(,) As Double
        Public Lo(,) As Double
        Public pu(,) As Double
        Public SFu(,) As Double
        Public SFdistribute(,) As Double
        Public SFdistributeMOB(,) As Double
        Public FXmobilized(,) As Double
        Public MOB_Factor(,) As Double

        ''' <summary>
        ''' Largest head force of this nail over its stages; DrawResult shows it divided by S when
        ''' stage envelopes are on.
        ''' </summary>
        Public FheadMax As Double

        ''' <summary>
        ''' Global counterpart of FheadMax, shown instead of it when global envelopes are on.
        ''' </summary>
        Public FheadMaxGlobal As Double

        ''' <summary>
        ''' Stage-envelope stress ratios for the strand, structural and geotechnical checks;
        ''' SupportStressColor and the Draw labels use them in the Max result mode.
        ''' </summary>
        Public StressCheckMax As Double
        Public StressCheckMaxSTR As Double
        Public StressCheckMaxGEO As Double


        ''' <summary>
        ''' Rmax is the resultant drawn in global-envelope mode; RmaxGlobal is appended in
        ''' parentheses to its label only when it differs from Rmax.
        ''' </summary>
        Public Rmax As Double
        Public RmaxGlobal As Double

        ''' <summary>
        ''' Global counterparts of the stress-check maxima, used in the Global result mode and when
        ''' global envelopes are shown.
        ''' </summary>
        Public StressCheckMaxGlobal As Double
        Public StressCheckMaxSTRGlobal As Double
        Public StressCheckMaxGEOGlobal As Double
        ''' <summary>
        ''' Per-stage array, sized in ResetStageResults beside FS_GEO.
        ''' </summary>
        Public FS_STR() As Double

        ''' <summary>
        ''' Plate ratio envelopes; Draw colours the plate by the larger of the M and P ratios for
        ''' the chosen display mode.
        ''' </summary>
        Public PlateRATMmax As Double
        Public PlateRATPmax As Double
        Public PlateRATMmaxGlobal As Double
        Public PlateRATPmaxGlobal As Double

        ''' <summary>
        ''' Paints the bonded zone, the bar, the bearing plate and, when stress checks are shown,
        ''' the ratio labels. A world point x maps to pixel Xo + (x - xRef)*iDX*ScaleX, where xRef
        ''' is Xmin, or Xmax with iDX = -1 when the axis is reversed; Y works the same way. With
        ''' Xmin = 0, ScaleX = 10 and Xo = 50, x = 3 gives 80; with ReverseX and Xmax = 5 it gives
        ''' 30. Inactive stages get gray lines only.
        ''' </summary>
        Public Sub Draw(ByRef g As System.Drawing.Graphics, ByVal MyTB As MOD_Tiebacks.Tieback,
           ByVal MyStage As Integer, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As GraphSetting,
             ByVal MyI As MODprojectInfo.ProjectInformation, ByRef ShowTransparentB As Boolean,
             ByRef TranLevel As Integer, ByRef ShowStressCheckB As Boolean, ByRef ResultOptionB As Integer,
             ByRef MyFont As System.Drawing.Font, ByRef BearingPlates As List(Of BearingPlate))

            Dim pnA As New System.Drawing.Pen(Color.DimGray)
            Dim TXTX As Single, TXTY As Single
            Dim tb As New SolidBrush(Color.Black)
            Dim ScaleX As Double = MyG.ScaleX
            Dim ScaleY As Double = MyG.ScaleY
            Dim iDX As Integer, iDY As Integer
            Dim xRef As Double
            Dim yRef As Double
            Dim ax As Integer, ay As Integer
            Dim ahx As Integer, ahy As Integer
            Dim efX As Integer, efY As Integer

            Dim bx As Integer, by As Integer
            Dim cx As Integer, cy As Integer
            If MyG.ReverseX = False Then
                iDX = 1 : xRef = MyG.Xmin
            Else
                iDX = -1 : xRef = MyG.Xmax
            End If
            If MyG.ReverseY = False Then
                iDY = 1 : yRef = MyG.Ymin
            Else
                iDY = -1 : yRef = MyG.Ymax
            End If


            ax = Xo + (X - xRef) * iDX * ScaleX
            ay = Yo + (Z - yRef) * iDY * ScaleY
            ' b is the end of the free length, Lfree back from the head against the nail angle;
            ' ResetNailXZ stores the same point as X1, Z1.
            bx = Xo + (X - Lfree * Math.Cos(Angle * Math.PI / 180) - xRef) * iDX * ScaleX
            by = Yo + (Z - Lfree * Math.Sin(Angle * Math.PI / 180) - yRef) * iDY * ScaleY

            ' c is the tip at (X2, Z2); the bonded-zone line runs from c to b.
            cx = Xo + (X2 - xRef) * iDX * ScaleX
            cy = Yo + (Z2 - yRef) * iDY * ScaleY

            pnA.Color = System.Drawing.Color.DimGray
            pnA.DashStyle = Drawing2D.DashStyle.Dash


            pnA.Width = 3
            ' In an active stage the bonded zone is drawn twice: first as a black line at least as
            ' wide as the grout diameter in pixels, then as a narrower line in the fix colour,
            ' which leaves a black outline.
            If IsActive(MyStage) = True Then
                pnA.DashStyle = Drawing2D.DashStyle.Solid
                pnA.Color = System.Drawing.Color.Black

                pnA.Width = 3
                pnA.Width = Math.Max(pnA.Width, MyTB.Dfix * MyI.ConvDX * ScaleX)

                If ShowTransparentB = True Then pnA.Color = Color.FromArgb(TranLevel, pnA.Color.R, pnA.Color.G, pnA.Color.B)
                g.DrawLine(pnA, cx, cy, bx, by)
                pnA.Color = MyTB.FixColor

                ' Narrowing by 2 pixels, but never below 1, is what exposes the black edge from
                ' the first pass.
                pnA.Width = Math.Max(pnA.Width - 2, 1)

            End If

            If ShowTransparentB = True Then pnA.Color = Color.FromArgb(TranLevel, pnA.Color.R, pnA.Color.G, pnA.Color.B)
            ' A failed colour lookup is swallowed here so the drawing goes on with the colour
            ' already set.
            Try
                If ShowStressCheckB = True And IsActive(MyStage) = True Then _
                    pnA.Color = SupportStressColor(MyStage, nSTRESSresults.GEO, ResultOptionB)
            Catch ex As Exception
            End Try
            ' Inactive stages reach this point with the dashed 3-pixel gray pen, so their bonded
            ' zone is drawn only once.
            g.DrawLine(pnA, cx, cy, bx, by)

            pnA.Width = 2

            pnA.Color = System.Drawing.Color.DimGray
            If IsActive(MyStage) Then pnA.Color = MyTB.StrandColor
            If ShowTransparentB = True Then pnA.Color = Color.FromArgb(TranLevel, pnA.Color.R, pnA.Color.G, pnA.Color.B)

            ' The bar is drawn over its full length, from tip to head, with a 2-pixel pen on top
            ' of the bonded-zone line.
            g.DrawLine(pnA, cx, cy, ax, ay)

            ' Draw Plate
            Dim Bplate As Double = BearingPlates(PlateIndex).B * MyI.ConvDX
            ' The plate is a segment of half-length B, centred on PlateConnectPosition and tilted
            ' by AnglePlate; its pen width follows the plate thickness, with a minimum of 2
            ' pixels.
            Dim DXPlate As Double = Bplate * Math.Cos(AnglePlate * Math.PI / 180)
            Dim DYPlate As Double = Bplate * Math.Sin(AnglePlate * Math.PI / 180)

            ahx = Xo + (PlateConnectPosition.X + DXPlate - xRef) * iDX * ScaleX
            efX = Xo + (PlateConnectPosition.X - DXPlate - xRef) * iDX * ScaleX

            ahy = Yo + (PlateConnectPosition.Y + DYPlate - yRef) * iDY * ScaleY
            efY = Yo + (PlateConnectPosition.Y - DYPlate - yRef) * iDY * ScaleY

            pnA.Width = Math.Max(CInt(2), BearingPlates(PlateIndex).t1 * MyI.ConvDX * ScaleX)
            pnA.Color = Color.DarkGreen
            If IsActive(MyStage) = False Then pnA.Color = Color.LightGray
            ' Later assignments win: the stress colour replaces the green, the plate ratio colour
            ' replaces that, and the global envelope beats the stage envelope because it is set
            ' last.
            If IsActive(MyStage) And ShowStressCheckB Then pnA.Color = SupportStressColor(MyStage, nSTRESSresults.STR, ResultOptionB)
            If IsActive(MyStage) And ShowStressCheckB Then
                pnA.Color = interpolatedColor(Math.Max(PlateRATM(MyStage), PlateRATP(MyStage)))
                If Show_Envelopes = True Then pnA.Color = interpolatedColor(Math.Max(PlateRATMmax, PlateRATPmax))
                If Show_GlobalEnvelopes = True Then pnA.Color = interpolatedColor(Math.Max(PlateRATMmaxGlobal, PlateRATPmaxGlobal))
            End If

            g.DrawLine(pnA, ahx, ahy, efX, efY)
            ahx = Xo + (PlateConnectPosition.X - xRef) * iDX * ScaleX
            ahy = Yo + (PlateConnectPosition.Y - yRef) * iDY * ScaleY
            ' A second segment joins the plate centre to the nail head.
            g.DrawLine(pnA, ahx, ahy, ax, ay)

            If IsActive(MyStage) And ShowStressCheckB And Show_MinMax Then
                Dim txt0 As String, txt1 As String
                Dim TEXTfromMOD As String
                txt0 = Math.Round(StressCheckGEO(MyStage), 3)
                If Show_Envelopes = True Then txt0 = Math.Round(StressCheckMaxGEO, 3)
                If Show_GlobalEnvelopes = True Then txt0 = Math.Round(StressCheckMaxGEOGlobal, 3)
                txt0 = "GEO= " & txt0
                txt1 = Math.Round(StressCheckSTR(MyStage), 3)
                If Show_Envelopes = True Then txt1 = Math.Round(StressCheckMaxSTR, 3)
                If Show_GlobalEnvelopes = True Then txt1 = Math.Round(StressCheckMaxSTRGlobal, 3)
                txt1 = "STR= " & txt1
                TEXTfromMOD = txt0 & vbNewLine & txt1
                Dim mDX As Double, DXtext As Double
                ' mDX is the sign of cos(Angle), clamped to 0 or 1, so the GEO/STR label shifts
                ' right by its own width only for a positive cosine. For example, Angle = 200
                ' gives cos < 0, so mDX = 0 and the label starts at the tip.
                mDX = Math.Cos(Angle * Math.PI / 180) / Math.Abs(Math.Cos(Angle * Math.PI / 180))
                If mDX < 0 Then mDX = 0
                DXtext = mDX
                TXTX = cx + g.MeasureString(TEXTfromMOD, MyFont, 200).ToSize.Width * DXtext
                ' Moving up by half the text height centres the two-line label vertically on its
                ' anchor.
                TXTY = cy - 0.5 * g.MeasureString(TEXTfromMOD, MyFont, 200).ToSize.Height
                g.DrawString(TEXTfromMOD, MyFont, tb, TXTX, TXTY)   'Strand Stress

                txt0 = "RATP= " & Math.Round(PlateRATP(MyStage), 3) & vbNewLine
                txt0 = txt0 & "RATM= " & Math.Round(PlateRATM(MyStage), 3)
                If Show_Envelopes = True Then
                    txt0 = "RATP= " & Math.Round(PlateRATPmax, 3) & vbNewLine
                    txt0 = txt0 & "RATM= " & Math.Round(PlateRATMmax, 3)
                End If
                If Show_GlobalEnvelopes = True Then
                    txt0 = "RATP= " & Math.Round(PlateRATPmaxGlobal, 3) & vbNewLine
                    txt0 = txt0 & "RATM= " & Math.Round(PlateRATMmaxGlobal, 3)
                End If
                TEXTfromMOD = txt0

                ' The ratio label is anchored at the plate centre instead of the tip.
                cx = Xo + (PlateConnectPosition.X - xRef) * iDX * ScaleX
                cy = Yo + (PlateConnectPosition.Y - yRef) * iDY * ScaleY
                ' Here only the negative case survives: -1 shifts the text right by its width
                ' through the minus sign, 0 leaves it at the plate, and a further 10 pixels along
                ' cos(Angle) keeps it clear of the plate.
                If mDX >= 0 Then mDX = 0
                DXtext = mDX
                TXTX = cx - g.MeasureString(TEXTfromMOD, MyFont, 200).ToSize.Width * DXtext + 10 * Math.Cos(Angle * Math.PI / 180)
                TXTY = cy - 0.5 * g.MeasureString(TEXTfromMOD, MyFont, 200).ToSize.Height
                g.DrawString(TEXTfromMOD, MyFont, tb, TXTX, TXTY)   'Ratio
            End If

            pnA.Dispose()
            tb.Dispose()
        End Sub

        ''' <summary>
        ''' Draws, for an active stage only, the axial resultant at its shear-plane point, the head
        ''' force at the plate and the shear force. Each value is divided by the spacing S and
        ''' scaled by SCLdraw into an arrow length. Values are chosen as in Draw: stage values,
        ''' stage envelope or global envelope.
        ''' </summary>
        Public Sub DrawResult(ByRef g As System.Drawing.Graphics, ByVal MyStage As Integer,
            ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As GraphSetting,
             ByVal MyI As MODprojectInfo.ProjectInformation, ByRef MyFont As System.Drawing.Font,
             ByRef SCLdraw As Double)
            If Not IsActive(MyStage) Then Exit Sub
            Dim pnA As New System.Drawing.Pen(Color.DarkGreen)
            Dim R As Double, RR As Double, tb As New SolidBrush(Color.Black)
            Dim ScaleX As Double = MyG.ScaleX
            Dim ScaleY As Double = MyG.ScaleY
            Dim iDX As Integer, iDY As Integer
            Dim xRef As Double
            Dim yRef As Double
            Dim ax As Integer, ay As Integer
            Dim cx As Integer, cy As Integer
            Dim a As Double, b As Double, Txt As String
            If MyG.ReverseX = False Then
                iDX = 1 : xRef = MyG.Xmin
            Else
                iDX = -1 : xRef = MyG.Xmax
            End If
            If MyG.ReverseY = False Then
                iDY = 1 : yRef = MyG.Ymin
            Else
                iDY = -1 : yRef = MyG.Ymax
            End If

            ax = Xo + (X - xRef) * iDX * ScaleX
            ay = Yo + (Z - yRef) * iDY * ScaleY
            cx = Xo + (PlateConnectPosition.X - xRef) * iDX * ScaleX
            cy = Yo + (PlateConnectPosition.Y - yRef) * iDY * ScaleY
            '###########################################################################
            'Draw Resultant
            Dim ANG As Double = Angle * Math.PI / 180
            ' Turns the nail angle into a screen angle for unequal axis scales with
            ' atan(ScaleY*tan(a)/ScaleX). Atan only returns -90 to 90 degrees, so pi is added back
            ' when the real direction points left. With equal scales and Angle = 135, atan(-1)
            ' gives -45 degrees, cos(135) < 0, so ANG returns to 135 degrees.
            Try
                ' Angles whose tangent is zero need no conversion and are skipped.
                If ANG <> 0 And Angle <> 180 And Angle <> -180 Then
                    b = ANG
                    ANG = Math.Atan(ScaleY * Math.Tan(ANG) / ScaleX)
                    If Math.Cos(b) < 0 And Math.Cos(ANG) > 0 Then ANG = ANG + Math.PI
                End If
            Catch ex As Exception
            End Try

            ' Head force per unit spacing; the global test comes after the stage-envelope test, so
            ' it wins when both flags are set.
            RR = Fhead(MyStage) / S
            If Show_Envelopes Then RR = FheadMax / S
            If Show_GlobalEnvelopes Then RR = FheadMaxGlobal / S

            ' A zero resultant jumps straight to the shear arrow, so the head arrow is skipped
            ' too, even when RR is positive.
            If Show_GlobalEnvelopes = False And Show_Envelopes = False Then
                R = Fx(MyStage) / S
                If R <> 0 Then
                    ax = Xo + (XintShear(MyStage) - xRef) * iDX * ScaleX
                    ay = Yo + (ZintShear(MyStage) - yRef) * iDY * ScaleY

                Else
                    'check head
                    GoTo DrawShear
                End If
            Else
                If Show_GlobalEnvelopes = False Then
                    ' In stage-envelope mode both the magnitude and the point come from this
                    ' stage's MAX arrays.
                    R = FxMAX(MyStage) / S
                    If R <> 0 Then
                        ax = Xo + (XintShearMAX(MyStage) - xRef) * iDX * ScaleX
                        ay = Yo + (ZintShearMAX(MyStage) - yRef) * iDY * ScaleY
                    Else
                        'check head
                        GoTo DrawShear
                    End If
                Else
                    ' In global mode the magnitude is Rmax, while the point still comes from this
                    ' stage's MAX arrays.
                    R = Rmax / S
                    If R <> 0 Then
                        ax = Xo + (XintShearMAX(MyStage) - xRef) * iDX * ScaleX
                        ay = Yo + (ZintShearMAX(MyStage) - yRef) * iDY * ScaleY
                    Else
                        'check head
                        GoTo DrawShear
                    End If
                End If
            End If

            ' Leaders are given the direction a + pi - ANG; a = -2*pi only adds a full turn, so
            ' the arrow points along pi - ANG.
            a = -2 * Math.PI
            Txt = Math.Round(Math.Abs(R), 2) & " " & MyI.UnitWL
            ' With global envelopes on, the global value is appended in parentheses when it
            ' differs from this nail's Rmax.
            If Show_GlobalEnvelopes = True Then If Rmax <> RmaxGlobal Then _
                Txt = Txt & " (" & Math.Round(System.Math.Abs(RmaxGlobal / S), 2) & " " & MyI.UnitWL & ")"

            DrawLeader(g, ax, ay, (R) * SCLdraw, a + Math.PI - ANG,
                10, 0, Txt, pnA, MyFont, True)


            'Draw Head Resultant
            If RR > 0 Then
                Txt = "Rhead= " & Math.Round(Math.Abs(RR), 2) & " " & MyI.UnitWL
                DrawLeader(g, cx, cy, (RR) * SCLdraw, a + Math.PI - ANG,
                    10, 0, Txt, pnA, MyFont, True)
            End If

DrawShear:
            'Draw Shear

            Try
                ' The shear arrow uses the current-stage point and force in every display mode,
                ' and it is turned from the nail direction by DRside quarter turns.
                If IncludeShear And Tshear(MyStage) > 0 Then
                    R = Tshear(MyStage) / S
                    ax = Xo + (XintShear(MyStage) - xRef) * iDX * ScaleX
                    ay = Yo + (ZintShear(MyStage) - yRef) * iDY * ScaleY

                    Dim Anglea As Double = (ANG + (DRside(MyStage)) * Math.PI / 2)
                    DrawLeader(g, ax, ay, R * SCLdraw, a + Math.PI - Anglea, 1, 0,
                                    System.Math.Round(Math.Abs(R), 2) & " " & MyI.UnitWL, Pens.DarkViolet, MyFont, True)
                End If
            Catch ex As Exception
            End Try
            pnA.Dispose()
            tb.Dispose()
        End Sub

        ''' <summary>
        ''' Fills two diagrams along the nail for an active stage: SFdistribute in translucent
        ''' orange, then SFdistributeMOB in translucent dark green on top. Each is a closed path
        ''' from the head through every node, offset sideways by its value divided by S and scaled
        ''' by SCLdraw, to the tip. Closing the figure returns along the nail, so the nail forms the
        ''' base of the shape.
        ''' </summary>
        Public Sub DrawDistribution(ByRef g As System.Drawing.Graphics, ByVal MyStage As Integer, ByVal Xo As Integer,
                                    ByVal Yo As Integer, ByRef MyG As GraphSetting,
                    ByVal MyI As MODprojectInfo.ProjectInformation, ByRef MyFont As System.Drawing.Font,
                    ByRef SCLdraw As Double, ByRef TranLevel As Integer)
            If Not IsActive(MyStage) Then Exit Sub
            Dim pnA As New System.Drawing.Pen(Color.DarkGreen)
            Dim R As Double, tb As New SolidBrush(Color.Orange)
            Dim ScaleX As Double = MyG.ScaleX
            Dim ScaleY As Double = MyG.ScaleY
            Dim ax As Integer, ay As Integer
            Dim bx As Integer, by As Integer
            Dim i As Integer
            Dim a As Double
            Dim myPath As New Drawing2D.GraphicsPath
            Dim myPathT As New Drawing2D.GraphicsPath
            Dim iDX As Integer, iDY As Integer
            Dim xRef As Double
            Dim yRef As Double
            If MyG.ReverseX = False Then
                iDX = 1 : xRef = MyG.Xmin
            Else
                iDX = -1 : xRef = MyG.Xmax
            End If
            If MyG.ReverseY = False Then
                iDY = 1 : yRef = MyG.Ymin
            Else
                iDY = -1 : yRef = MyG.Ymax
            End If
            a = (Angle * Math.PI / 180)
            ' Leftward nails are turned by pi so the diagram stays on the same side. Each node is
            ' moved R pixels along (-sin a, -cos a) when only Y is reversed, and along its mirror
            ' image for other axis settings, so the diagram stays perpendicular to the nail.
            If Math.Cos(a) < 0 Then a = a + Math.PI * (-1)


            ' Positions use the same reference edges and reverse flags as Draw.
            ax = Xo + (X - xRef) * iDX * ScaleX
            ay = Yo + (Z - yRef) * iDY * ScaleY


            ' Node 0 is the head, so the first segment rises straight off the nail there; for
            ' example, SFdistribute(0) = 20 with SCLdraw = 2 and S = 4 puts it 10 pixels from the
            ' nail.
            For i = 0 To Xi.GetUpperBound(0)
                R = SFdistribute(i, MyStage) * SCLdraw / S
                bx = Xo + (Xi(i) - xRef) * iDX * ScaleX - R * Math.Sin(a) * iDX
                by = Yo + (Zi(i) - yRef) * iDY * ScaleY + R * Math.Cos(a) * iDY
                myPath.AddLine(ax, ay, bx, by)
                ax = bx
                ay = by

            Next i

            ' The path ends on the nail at the tip, so the fill closes onto the bar.
            bx = Xo + (X2 - xRef) * iDX * ScaleX
            by = Yo + (Z2 - yRef) * iDY * ScaleY
            myPath.AddLine(ax, ay, bx, by)

            myPath.CloseFigure()
            ' Only the alpha changes here; the orange itself is kept.
            tb.Color = Color.FromArgb(TranLevel, tb.Color.R, tb.Color.G, tb.Color.B)

            g.FillPath(tb, myPath)

            'DRAW MOBILIZED

            ax = Xo + (X - xRef) * iDX * ScaleX
            ay = Yo + (Z - yRef) * iDY * ScaleY

            ' Same walk with the mobilized values, filled after the first path so it lies on top.
            For i = 0 To Xi.GetUpperBound(0)
                R = SFdistributeMOB(i, MyStage) * SCLdraw / S
                bx = Xo + (Xi(i) - xRef) * iDX * ScaleX - R * Math.Sin(a) * iDX
                by = Yo + (Zi(i) - yRef) * iDY * ScaleY + R * Math.Cos(a) * iDY
                myPathT.AddLine(ax, ay, bx, by)
                ax = bx
                ay = by

            Next i

            bx = Xo + (X2 - xRef) * iDX * ScaleX
            by = Yo + (Z2 - yRef) * iDY * ScaleY
            myPathT.AddLine(ax, ay, bx, by)

            myPathT.CloseFigure()

            tb.Color = Color.DarkGreen
            tb.Color = Color.FromArgb(TranLevel, tb.Color.R, tb.Color.G, tb.Color.B)

            g.FillPath(tb, myPathT)

            myPath.Dispose()
            myPathT.Dispose()
            pnA.Dispose()
            tb.Dispose()
        End Sub

        ''' <summary>
        ''' Picks the stored ratio for the check type (strand, structural or geotechnical) and the
        ''' result mode (stage MyN, stage envelope or global envelope), then turns it into a colour
        ''' with interpolatedColor. An unmatched type or mode leaves the ratio at 0; an exception
        ''' leaves the function returning the default Color value.
        ''' </summary>
        Public Function SupportStressColor(ByRef MyN As Integer, ByRef Type As Integer, ByRef StressResultB As Integer) As System.Drawing.Color
            Try
                Dim sr As Double
                Select Case Type
                    Case nSTRESSresults.Strand
                        Select Case StressResultB
                            Case nSTRANDresults.Now : sr = StressCheck(MyN)
                            Case nSTRANDresults.Max : sr = StressCheckMax
                            Case nSTRANDresults.Global : sr = StressCheckMaxGlobal
                        End Select
                    Case nSTRESSresults.STR
                        Select Case StressResultB
                            Case nSTRANDresults.Now : sr = StressCheckSTR(MyN)
                            Case nSTRANDresults.Max : sr = StressCheckMaxSTR
                            Case nSTRANDresults.Global : sr = StressCheckMaxSTRGlobal
                        End Select
                    Case nSTRESSresults.GEO
                        Select Case StressResultB
                            Case nSTRANDresults.Now : sr = StressCheckGEO(MyN)
                            Case nSTRANDresults.Max : sr = StressCheckMaxGEO
                            Case nSTRANDresults.Global : sr = StressCheckMaxGEOGlobal
                        End Select
                End Select

                SupportStressColor = interpolatedColor(sr)
            Catch ex As Exception
            End Try
        End Function
        ''' <summary>
        ''' Rebuilds the nail for nST stages. The nodes must come first because the skin-element
        ''' arrays are sized from the new upper bound of Xi; both resets discard earlier results.
        ''' </summary>
        Public Sub SetNailElements(ByVal nST As Integer, ByRef iDIV As Integer, ByRef DX1 As Double)
            ResetNailXZ(iDIV, DX1)
            ResetSkinElementResults(nST, Xi.GetUpperBound(0))
            ResetStageResults(nST)
        End Sub
        ''' <summary>
        ''' The node count starts at Lfree/DX1 converted to an integer, is raised to iDIV, increased
        ''' by 1 and raised to at least 4; Xi and Zi get that count plus one entries. For Lfree =
        ''' 10, DX1 = 1 and iDIV = 5 the count is 11: nodes 3 to 10 lie at 1/9 to 8/9 of Lfix past
        ''' node 2, and node 11 is the tip.
        ''' </summary>
        Public Sub ResetNailXZ(ByRef iDIV As Integer, ByRef DX1 As Double)
            Dim i As Integer, nDIV1 As Integer
            nDIV1 = Lfree / DX1
            nDIV1 = Math.Max(nDIV1, iDIV)
            nDIV1 = nDIV1 + 1
            ' The minimum of 4 keeps nDIV1 - 2 at 2 or more in the step below, so there is always
            ' at least one interior bonded node and no division by zero.
            nDIV1 = Math.Max(nDIV1, 4)
            ReDim Xi(nDIV1)
            ReDim Zi(nDIV1)
            X1 = X - Lfree * Math.Cos(Angle * Math.PI / 180)
            Z1 = Z - Lfree * Math.Sin(Angle * Math.PI / 180)

            Xi(0) = X
            Zi(0) = Z

            Xi(1) = X1
            Zi(1) = Z1

            ' The duplicate node makes a zero-length element between nodes 1 and 2. This lets the
            ' bond jump from zero on the free length to its soil value at node 2 without a sloped
            ' piece in the trapezoidal sum.
            Xi(2) = X1
            Zi(2) = Z1

            Xi(nDIV1) = X2
            Zi(nDIV1) = Z2
            Dim DXX As Double, DZZ As Double
            DXX = -Lfix / (nDIV1 - 2) * Math.Cos(Angle * Math.PI / 180)
            DZZ = -Lfix / (nDIV1 - 2) * Math.Sin(Angle * Math.PI / 180)
            For i = 3 To nDIV1 - 1
                Xi(i) = X1 + DXX * (i - 2)
                Zi(i) = Z1 + DZZ * (i - 2)
            Next i
        End Sub
        ''' <summary>
        ''' ReDim without Preserve drops old results and leaves each array zero-filled, indexed
        ''' 0..nDIV1 by node and 0..nST by stage. nDIV1 must match the upper bound of Xi for the
        ''' node loops to stay in range.
        ''' </summary>
        Public Sub ResetSkinElementResults(ByRef nST As Integer, ByRef nDIV1 As Integer)
            ReDim Fi(nDIV1, nST)
            ReDim T(nDIV1, nST)
            ReDim M(nDIV1, nST)

            ReDim qU(nDIV1, nST)
            ReDim kS(nDIV1, nST)
            ReDim SFu(nDIV1, nST)
            ReDim SFdistribute(nDIV1, nST)
            ReDim SFdistributeMOB(nDIV1, nST)

            ReDim MOB_Factor(nDIV1, nST)

            ReDim FXmobilized(nDIV1, nST)
            ReDim Lo(nDIV1, nST)
            ReDim pu(nDIV1, nST)
        End Sub
        ''' <summary>
        ''' Clears the per-stage arrays, each indexed 0..nST, plus Tc with rows 0 to 4 by stage; all
        ''' come back zero-filled.
        ''' </summary>
        Public Sub ResetStageResults(ByRef nST As Integer)

            ReDim Fhead(nST)
            ReDim IxxCalc(nST)
            ReDim SxxCalc(nST)
            ReDim MultSRT(nST)

            ReDim XintShear(nST)
            ReDim ZintShear(nST)
            ReDim IintShear(nST)

            ReDim XintShearMAX(nST)
            ReDim ZintShearMAX(nST)
            ReDim IintShearMAX(nST)
            ReDim Tshear(nST)
            ReDim TshearMax(nST)
            ReDim DRside(nST)

            ReDim Pall(nST)
            ReDim PallGEO(nST)
            ReDim PallSTR(nST)

            ReDim Pult(nST)
            ReDim PultGEO(nST)
            ReDim PultSTR(nST)
            ReDim PultSTRV(nST)

            ReDim FS_GEO(nST)
            ReDim FS_STR(nST)

            ReDim Fx(nST)
            ReDim FxMAX(nST)
            ReDim StressCheck(nST)
            ReDim StressCheckGEO(nST)
            ReDim StressCheckSTRV(nST)
            ReDim StressCheckSTR(nST)

            ReDim Tc(4, nST)

            ReDim PlateBearingStrengthGEO(nST)
            ReDim PlateBearingStrengthSTR(nST)
            ReDim PlateBendingM(nST)
            ReDim PlateBendingStrength(nST)
            ReDim PlateRATM(nST)
            ReDim PlateRATP(nST)
            ReDim PlatePunchingArea(nST)
            ReDim PlatePunchingDistance(nST)
            ReDim PlatePunchingPerimeter(nST)


        End Sub
        ''' <summary>
        ''' Computes the nail's geotechnical pull-out capacity for stage MyN. Section properties and
        ''' moment capacity come from the bar with its section loss. Each bonded node then gets
        ''' bond, stiffness, pressure and transfer length from the soil at its position, and the
        ''' bond is integrated from the tip toward the head. SetNailElements must already have sized
        ''' the arrays for the current Xi.
        ''' </summary>
        Public Sub SetNailSkinFrictionsAtEachNode(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef MyB As Boring,
                                                  ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode,
                                                  ByRef UseCustomLineMode As Boolean, ByRef UseSlopeCodeB As Boolean,
                                                  ByRef Tiebacks() As MOD_Tiebacks.Tieback, ByRef P3 As Project3D_Deep)
            Dim i As Integer
            Dim rToFT As Double = 1000
            Dim tToKip As Double
            Dim MySoil As Soil
            Dim Fy As Double
            Dim PthT As Double
            Dim GainKsPERC As Double = 1.0#

            ' tToKip scales the bond-times-perimeter term by unit system: a fixed factor when
            ' UnitSystem is 1, otherwise ConvC, with an extra factor of 10000 when it is 5.
            If DS.ProjectInfo.UnitSystem = 1 Then
                'US system
                rToFT = 1.0# / (DS.ProjectInfo.ConvC)
                tToKip = 0.144
            Else
                'SI system
                rToFT = 1.0# / (DS.ProjectInfo.ConvC)
                tToKip = DS.ProjectInfo.ConvC
                If DS.ProjectInfo.UnitSystem = 5 Then tToKip = tToKip * 10000
            End If
            ' Nodes 0 and 1 span the free length and carry no bond.
            qU(0, MyN) = 0
            qU(1, MyN) = 0
            Emat = P3.RebarSteel(Tiebacks(TiebackIndex).RebarMatIndex).E
            Fy = P3.RebarSteel(Tiebacks(TiebackIndex).RebarMatIndex).Fb
            Dim GainTloss As Double
            ' GainTloss is the section-loss input passed to the Ixx and Sxx routines; it is stored
            ' in Tcorroded only when percentage loss and capacity loss for this stage are both on.
            GainTloss = ReturnTloss(MyN, Tiebacks(TiebackIndex))

            If UsePercentageLoss = True And UseCapacityLoss(MyN) = True Then
                Tcorroded(MyN) = GainTloss
            End If


            IxxCalc(MyN) = ReturnNailIxx(Tiebacks(TiebackIndex), GainTloss)
            SxxCalc(MyN) = ReturnNailSxx(Tiebacks(TiebackIndex), GainTloss)

            MultSRT(MyN) = ReturnMcap(SxxCalc(MyN), Fy, DS.ProjectInfo)

            '#####################
            Dim Dfix As Double, Efix As Double
            Dfix = Tiebacks(TiebackIndex).Dfix
            Efix = P3.RebarSteel(Tiebacks(TiebackIndex).RebarMatIndex).E
            Dim N As Integer = Xi.GetUpperBound(0)

            ' Every node's bond is divided by this geotechnical factor, so qU and SFu are
            ' allowable values; multiplying back below gives the ultimate capacity.
            GainKsPERC = DS.ReturnFSgeoSoilNails(MyN, tempUserCode, UseSlopeCodeB)

            For i = 2 To N
                MySoil = SoilAt_XYZ(MyN, Xi(i), Zi(i), DS, MyB, MySoils, tempUserCode, False, UseCustomLineMode,
                                    UseSlopeCodeB,
                                    True, P3.Slabs, P3, 0.0)
                qU(i, MyN) = MySoil.BondNails / GainKsPERC
                kS(i, MyN) = MySoil.Ks_Nails
                ' A negative PL is clamped to zero on the returned soil object before it is
                ' converted into pu.
                If MySoil.PL < 0 Then MySoil.PL = 0
                pu(i, MyN) = MySoil.PL * DS.ProjectInfo.ConvEL * DS.ProjectInfo.ConvE
                ' The transfer length is computed only for positive stiffness; a zero or negative
                ' kS gives 0.
                If kS(i, MyN) > 0 Then
                    Lo(i, MyN) = CalcTransferLength(IxxCalc(MyN), kS(i, MyN), Efix, Dfix, DS.ProjectInfo)
                Else
                    Lo(i, MyN) = 0
                End If
            Next i

            ' PthT is half the grout perimeter times the unit factor; the half turns the sum of
            ' two neighbouring qU values into their average, which makes the bond integral
            ' trapezoidal.
            PthT = 0.5 * Tiebacks(TiebackIndex).Dfix * Math.PI * tToKip / DS.ProjectInfo.ConvLD

            ' Walking from the last element back to the head makes SFu(i) the capacity between
            ' node i and the tip; SFu at node N is never written, so it stays at the zero ReDim
            ' left. For example, nodes 1 apart with qU 50 and 70, Dfix 0.1, tToKip 1 and ConvLD 1
            ' give PthT ≈ 0.157 and add 120 × 0.157 ≈ 18.8.
            For i = N - 1 To 0 Step -1
                Dim Lx As Double
                Lx = Math.Sqrt((Xi(i) - Xi(i + 1)) ^ 2 + (Zi(i) - Zi(i + 1)) ^ 2)
                SFu(i, MyN) = SFu(i + 1, MyN) + (Lx * (qU(i + 1, MyN) + qU(i, MyN)) * PthT)
            Next i


            ' Nodes 0 to 2 add nothing, so PallGEO equals the bonded-zone sum at node 2; PultGEO
            ' multiplies it back by the factor, and FS_GEO records that factor.
            PallGEO(MyN) = SFu(0, MyN)
            PultGEO(MyN) = PallGEO(MyN) * GainKsPERC
            FS_GEO(MyN) = GainKsPERC
        End Sub


    End Class
End Module
End Namespace
