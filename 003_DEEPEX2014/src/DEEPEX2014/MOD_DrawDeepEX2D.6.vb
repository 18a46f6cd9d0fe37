' Draws the supports of a wall section for one stage onto a GDI+ Graphics: steel or timber struts
' as thick horizontal lines, and floor slabs as filled rectangles. Each routine converts model X
' and Z to pixels. The pixel value is Xo or Yo plus the offset from the GraphSetting minimum (the
' maximum when that axis is reversed), times the scale. The element is then styled as active
' (solid, sized from its section) or inactive (dashed). Optional layers follow in a fixed order:
' transparency, stress-check colouring through SupportStressColor, green unbraced-length markers,
' a prestress label and an STR label whose value depends on the module's envelope flags.
' DrawFloorSlab also builds a temporary Surcharge and passes it to DrawSurcharge to show a line
' load, and every routine disposes the pen and brush it creates.
Imports System.Diagnostics.Eventing
Imports System.Drawing.Drawing2D
Imports DEEPEX2014.DrawDeepEX2D
Imports DEEPEX2014.MODsectionFlexure
Imports DEEPEX2014.MODSheetPileCrosssections


#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths

Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D
    Partial Public Class DrawDeepEX2D
        ''' <summary>
        ''' Disegna un puntone
        ''' </summary>
        ''' <param name="g">grafica usata per il disegno</param>
        ''' <param name="MySP">CLASS supporto del testo da disegnare</param>
        ''' <param name="MyStrut">CLASS puntone metallico da disegnare</param>
        ''' <param name="MyStage">integer numero della fase da disegnare</param>
        ''' <param name="Xo">Coordinata x dello schermo del punto di origine</param>
        ''' <param name="Yo">Coordinata y dello schermo del punto di origine</param>
        ''' <param name="MyG">CLASS impostazioni grafiche x scala e verso assi, tipo modA</param>
        ''' <param name="ShowTransparentB">'''If TRUE shows semi-trasparent objects'</param>
        ''' <param name="TranLevel">'''Transparency level'</param>
        ''' <param name="ShowStressCheckB">'''If TRUE shows stress check</param>
        ''' <param name="ResultOptionB">'''alternative results displayed when clicking computr</param>
        ''' <remarks></remarks>
        Public Shared Sub DrawStrut(ByRef g As Graphics, MySP As MOD_Supports.Support, MyStrut As MOD_Struts.Strut, MyStage As Integer, Xo As Integer, Yo As Integer, ByRef MyG As MODgraphs.GraphSetting, MyI As MODprojectInfo.ProjectInformation, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef ShowStressCheckB As Boolean, ByRef ResultOptionB As Integer, ByRef MyFont As Font, ByRef DS As MOD_DesignSectionClass.DesignSection)
            ' Computes both end pixels from the support position, its free length and any
            ' wale-beam faces. It then draws up to three stacked lines at the support depth (dark
            ' outline, coloured core, white centre line), followed by markers and labels, with the
            ' steel section setting the thickness.
            Dim MyPen As New Pen(Color.DimGray)
            Dim MyScaleX As Double = MyG.ScaleX
            Dim MyScaleY As Double = MyG.ScaleY
            Dim ii, jj As Integer
            Dim Xmin, Ymin As Double
            Dim posI1 As Single
            Dim posY1, YhZ, YhZ2 As Single
            Dim MyColor As New SolidBrush(Color.Black)

            ' ii and jj hold the axis signs, and Xmin and Ymin hold the model value placed at Xo
            ' and Yo. With ReverseX, for example Xmax=30 and scale 10, X=25 maps to Xo+50 and X=20
            ' maps to Xo+100.
            If Not MyG.ReverseX Then
                ii = +1
                Xmin = MyG.Xmin
            Else
                ii = -1
                Xmin = MyG.Xmax
            End If

            If Not MyG.ReverseY Then
                jj = +1
                Ymin = MyG.Ymin
            Else
                jj = -1
                Ymin = MyG.Ymax
            End If
            Dim X1, X2 As Double, C2, C1, hp As Integer
            ' A non-zero Angle makes the strut run from X towards larger X over Lfree, while Angle
            ' 0 makes it run from X-Lfree up to X; each branch may then move its ends to wale-beam
            ' faces.
            If MySP.Angle <> 0 Then
                X1 = MySP.X
                X2 = MySP.X + MySP.Lfree

                ' Any exception inside these Try blocks is discarded, so an unreadable wale-beam
                ' index leaves the ends as computed so far.
                Try
                    If MySP.WaleBeamIndex >= 0 Then
                        X1 = DS.WaleBeams(MySP.WaleBeamIndex).tempXface

                        ' The net effect keeps X2 at X+Lfree and moves only the start: X=10,
                        ' Lfree=5 and face 10.3 give X1=10.3 and X2=10.3+5-0.3=15.
                        X2 = X1 + MySP.Lfree - (DS.WaleBeams(MySP.WaleBeamIndex).tempXface - MySP.X)
                    End If
                Catch ex As Exception

                End Try

                Try
                    ' An end wale beam overrides the far end, so the strut stops at that beam's
                    ' tempXface.
                    If MySP.WaleBeamIndexEnd >= 0 Then
                        X2 = DS.WaleBeams(MySP.WaleBeamIndexEnd).tempXface

                    End If
                Catch ex As Exception

                End Try

                ' Pixel ends are converted to Integer, so they are rounded to whole pixels; for
                ' example Xo=50, Xmin=0, ScaleX=20 and X1=10.3 give C1=256.
                C1 = Xo + (X1 - Xmin) * ii * MyScaleX
                C2 = Xo + (X2 - Xmin) * ii * MyScaleX
            Else
                X1 = (MySP.X - MySP.Lfree)
                X2 = MySP.X

                Try
                    If MySP.WaleBeamIndex >= 0 Then
                        X2 = DS.WaleBeams(MySP.WaleBeamIndex).tempXface
                        ' In this branch the whole span shifts by the face offset: X=10, Lfree=5
                        ' and face 9.7 give X2=9.7 and X1=5-0.3=4.7, so the length stays Lfree.
                        X1 = X1 - (MySP.X - DS.WaleBeams(MySP.WaleBeamIndex).tempXface)
                    End If
                Catch ex As Exception

                End Try

                Try
                    If MySP.WaleBeamIndexEnd >= 0 Then
                        ' An end wale beam on this side replaces the start, which is the smaller X
                        ' here.
                        X1 = DS.WaleBeams(MySP.WaleBeamIndexEnd).tempXface

                    End If
                Catch ex As Exception

                End Try

                C1 = Xo + (X1 - Xmin) * ii * MyScaleX
                C2 = Xo + (X2 - Xmin) * ii * MyScaleX
            End If
            ' The same pixel row is used for both ends, so the strut is always drawn horizontal on
            ' screen, at the support depth Z.
            hp = Yo + (MySP.Z - Ymin) * jj * MyScaleY
            YhZ2 = hp
            YhZ = hp
            Dim WidthStrut As Double
            ' An active strut gets at least 8 px, or its section depth in pixels when that is
            ' larger. For example, D*ConvDX=0.6 at ScaleY 20 gives 12 px. An inactive strut uses a
            ' fixed 7 px.
            If MySP.IsActive(MyStage) Then
                WidthStrut = 8
                If MyStrut.BM.Type = 1 Then
                    WidthStrut = Math.Max(WidthStrut, MyStrut.BM.D * MyScaleY * MyI.ConvDX)
                Else
                    ' Flat sections of types other than 1 use the flange width bf instead of D.
                    If MyStrut.BM.IsFlat Then
                        WidthStrut = Math.Max(WidthStrut, MyStrut.BM.bf * MyScaleY * MyI.ConvDX)
                    Else
                        WidthStrut = Math.Max(WidthStrut, MyStrut.BM.D * MyScaleY * MyI.ConvDX)
                    End If
                End If
            Else
                WidthStrut = 7
            End If

            ' These dashed grey 7 px settings are the inactive style, and the active branch below
            ' replaces them.
            MyPen.Color = Color.DimGray
            MyPen.DashStyle = Drawing2D.DashStyle.Dash
            MyPen.Width = 7
            ' An active strut is drawn twice: a full-width outline first, then a core 2 px
            ' narrower on top, which leaves a 1 px dark border on each side.
            If MySP.IsActive(MyStage) Then
                MyPen.DashStyle = Drawing2D.DashStyle.Solid
                MyPen.Color = Color.Black
                MyPen.Width = WidthStrut
                If ShowTransparentB Then
                    MyPen.Color = Color.FromArgb(TranLevel, CInt(MyPen.Color.R), CInt(MyPen.Color.G), CInt(MyPen.Color.B))
                End If
                If ShowStressCheckB Then
                    ' The stress colour (type code 0 for struts) is assigned after the
                    ' transparency step, so it replaces the colour set there.
                    MyPen.Color = SupportStressColor(MySP, MyStage, 0 _
                                                          , ResultOptionB)
                End If
                g.DrawLine(MyPen, C1, YhZ, C2, YhZ2)
                ' The core takes the strut's own colour unless stress check recolours it.
                MyPen.Color = MyStrut.MyColor
                If ShowStressCheckB Then
                    MyPen.Color = SupportStressColor(MySP, MyStage, 0 _
                                                          , ResultOptionB)
                End If
                MyPen.Width = WidthStrut - 2
            End If
            ' This transparency applies to whichever line follows: the dashed inactive line or the
            ' active core.
            If ShowTransparentB Then
                MyPen.Color = Color.FromArgb(TranLevel, CInt(MyPen.Color.R), CInt(MyPen.Color.G), CInt(MyPen.Color.B))
            End If
            g.DrawLine(MyPen, C1, YhZ, C2, YhZ2)
            ' A 1 px white centre line marks the axis of an active strut.
            If MySP.IsActive(MyStage) Then
                MyPen.Width = 1
                MyPen.Color = Color.White
                g.DrawLine(MyPen, C1, YhZ, C2, YhZ2)

                ' Unbraced-length markers are drawn here. A circle with a short bar goes under the
                ' strut every LuV, and small dots go on the axis every LuH, both scaled by ScaleX.
                If MySP.UseCustomUnbraced Then
                    MyPen.Color = Color.Green
                    If ShowTransparentB Then
                        MyPen.Color = Color.FromArgb(TranLevel, CInt(MyPen.Color.R), CInt(MyPen.Color.G), CInt(MyPen.Color.B))
                    End If
                    MyPen.Width = 2
                    Dim UdopoX, UdopoH As Double
                    ' The step sign follows the drawing direction, so the loops advance from C1
                    ' towards C2, and lengths below 1 are raised to 1. For example, LuV=2,
                    ' ScaleX=20, C1=100 and C2=300 put marks at 100, 140 and so on up to 300.
                    If C2 > C1 Then
                        UdopoX = Math.Max(MySP.LuV, 1) * MyScaleX
                        UdopoH = Math.Max(MySP.LuH, 1) * MyScaleX
                    Else
                        UdopoX = -Math.Max(MySP.LuV, 1) * MyScaleX
                        UdopoH = -Math.Max(MySP.LuH, 1) * MyScaleX
                    End If

                    Dim Yh1Z, Yh2Z, Yh3Z, Yh4Z, Yh5Z As Single
                    Yh1Z = CSng(YhZ - 6)
                    Yh2Z = CSng(YhZ - 2)
                    Yh3Z = CSng(YhZ + 2)
                    Yh4Z = CSng(YhZ + 6)
                    ' Yh5 is the strut's lower edge, so the circles sit just below the thick line
                    ' and the bar lies 6 px lower still.
                    Yh5Z = CSng(YhZ + WidthStrut / 2)
                    Dim Yh6Z As Single = Yh5Z + 6
                    ' The loop reuses ii, so the axis sign is lost from this point on. The step is
                    ' at least 1 px, taken toward C2.
                    For ii = C1 To C2 Step CInt(If(UdopoX > 0, Math.Max(UdopoX, 1), Math.Min(UdopoX, -1)))
                        g.DrawEllipse(MyPen, CSng(ii - 3), Yh5Z, 6, 6)
                        g.DrawLine(MyPen, CSng(ii - 5), Yh6Z, CSng(ii + 5), Yh6Z)
                    Next
                    ' Axis dots use the LuH spacing with the same step rule as the loop above.
                    For ii = C1 To C2 Step CInt(If(UdopoH > 0, Math.Max(UdopoH, 1), Math.Min(UdopoH, -1)))
                        g.DrawEllipse(MyPen, CInt(ii - 2), CInt(YhZ - 2), 4, 4)
                    Next

                End If
            End If


            Dim s As String

            'CASO PRESOLLECITATO
            If (MySP.IsPrestressed(MyStage) And MySP.IsActive(MyStage)) Then
                ' For an inclined wall the prestress is multiplied by cos(AnglePlane), after
                ' converting degrees to radians. For example, 300 over S=3 at 30 degrees shows
                ' 86.6 instead of 100.
                If DS.ShapeType = DesignSection.enumShapeType.InclinedWall Then
                    s = "p " & Math.Round(Math.Cos(MySP.AnglePlane * Math.PI / 180) * MySP.Prestress(MyStage) / MySP.S, 1) & " " & MyI.UnitF & "/" & MyI.UnitL
                Else
                    ' Dividing by S gives the value per MyI.UnitL shown in the label.
                    s = "p " & Math.Round(MySP.Prestress(MyStage) / MySP.S, 1) & " " & MyI.UnitF & "/" & MyI.UnitL

                End If

                ' The label is roughly centred by assuming 5 px per character and placed 12 px
                ' above the axis, so a 16-character text starts 80 px left of the midpoint.
                posI1 = CSng((C1 + C2) / 2 - s.Length * 5)
                posY1 = CSng((YhZ + YhZ2) / 2 - 12)

                g.DrawString(s, MyFont, MyColor, posI1, posY1)
            End If
            '----- output valida stress check ------------------------
            If (ShowStressCheckB And MySP.IsActive(MyStage)) Then
                ' The per-stage value is replaced by the stage envelope maximum, and that by the
                ' global maximum, when the matching module flags are set; the global flag wins
                ' when both are set.
                s = "STR= " & Math.Round(MySP.StressCheck(MyStage), 3)
                If MOD_DrawDeepEX2D.Show_Envelopes Then
                    s = "STR= " & Math.Round(MySP.StressCheckMax, 3)
                End If
                If MOD_DrawDeepEX2D.Show_GlobalEnvelopes Then
                    s = "STR= " & Math.Round(MySP.StressCheckMaxGlobal, 3)
                End If

                ' The text is measured with a 150 px layout width, centred on the midpoint and
                ' placed so that it ends 2 px above the strut's top edge.
                posI1 = CSng((C1 + C2) / 2 - g.MeasureString(s, MyFont, 150).ToSize.Width / 2)
                posY1 = CSng((YhZ + YhZ2) / 2 - WidthStrut / 2 - 2 - g.MeasureString(s, MyFont, 150).ToSize.Height)
                g.DrawString(s, MyFont, MyColor, posI1, posY1)
            End If
            ' The pen and brush are created for each call and released here.
            MyPen.Dispose()
            MyColor.Dispose()
        End Sub
        Shared Sub DrawStrut(ByRef g As Graphics, MySP As MOD_Supports.Support, ByRef MyStrut As MOD_TimberSections.TimberSection, MyStage As Integer, Xo As Integer, Yo As Integer, ByRef MyG As MODgraphs.GraphSetting, MyI As MODprojectInfo.ProjectInformation, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef ShowStressCheckB As Boolean, ByRef ResultOptionB As Integer, ByRef MyFont As Font, ByRef DS As MOD_DesignSectionClass.DesignSection)
            ' This timber overload has the same end, wale-beam, marker and label logic as the
            ' steel version. Only the thickness, taken from the timber depth D, and the BurlyWood
            ' core colour differ.
            Dim MyPen As New Pen(Color.DimGray)
            Dim MyScaleX As Double = MyG.ScaleX
            Dim MyScaleY As Double = MyG.ScaleY
            Dim ii, jj As Integer
            Dim Xmin, Ymin As Double
            Dim posI1 As Single
            Dim posY1, YhZ, YhZ2 As Single
            Dim MyColor As New SolidBrush(Color.Black)

            If Not MyG.ReverseX Then
                ii = +1
                Xmin = MyG.Xmin
            Else
                ii = -1
                Xmin = MyG.Xmax
            End If

            If Not MyG.ReverseY Then
                jj = +1
                Ymin = MyG.Ymin
            Else
                jj = -1
                Ymin = MyG.Ymax
            End If
            Dim X1, X2 As Double, C2, C1, hp As Integer
            If MySP.Angle <> 0 Then
                X1 = MySP.X
                X2 = MySP.X + MySP.Lfree

                ' Exceptions from wale-beam lookups are discarded here too, keeping the earlier
                ' end values.
                Try
                    If MySP.WaleBeamIndex >= 0 Then
                        X1 = DS.WaleBeams(MySP.WaleBeamIndex).tempXface

                        X2 = X1 + MySP.Lfree - (DS.WaleBeams(MySP.WaleBeamIndex).tempXface - MySP.X)
                    End If
                Catch ex As Exception

                End Try

                Try
                    If MySP.WaleBeamIndexEnd >= 0 Then
                        X2 = DS.WaleBeams(MySP.WaleBeamIndexEnd).tempXface

                    End If
                Catch ex As Exception

                End Try

                C1 = Xo + (X1 - Xmin) * ii * MyScaleX
                C2 = Xo + (X2 - Xmin) * ii * MyScaleX
            Else
                X1 = (MySP.X - MySP.Lfree)
                X2 = MySP.X

                Try
                    If MySP.WaleBeamIndex >= 0 Then
                        X2 = DS.WaleBeams(MySP.WaleBeamIndex).tempXface
                        ' The start shifts by the same offset as the end: X=10, Lfree=5 and face
                        ' 9.7 give X1=4.7 and X2=9.7.
                        X1 = X1 - (MySP.X - DS.WaleBeams(MySP.WaleBeamIndex).tempXface)
                    End If
                Catch ex As Exception

                End Try

                Try
                    If MySP.WaleBeamIndexEnd >= 0 Then
                        X1 = DS.WaleBeams(MySP.WaleBeamIndexEnd).tempXface

                    End If
                Catch ex As Exception

                End Try

                C1 = Xo + (X1 - Xmin) * ii * MyScaleX
                C2 = Xo + (X2 - Xmin) * ii * MyScaleX
            End If
            hp = Yo + (MySP.Z - Ymin) * jj * MyScaleY
            YhZ2 = hp
            YhZ = hp
            Dim WidthStrut As Double
            If MySP.IsActive(MyStage) Then
                WidthStrut = 8
                ' The thickness is the larger of 8 px and D converted to pixels through ConvDX and
                ' ScaleY; there is no flat-section case here.
                WidthStrut = Math.Max(WidthStrut, MyStrut.D * MyScaleY * MyI.ConvDX)
            Else
                WidthStrut = 7
            End If

            MyPen.Color = Color.DimGray
            MyPen.DashStyle = Drawing2D.DashStyle.Dash
            MyPen.Width = 7
            If MySP.IsActive(MyStage) Then
                MyPen.DashStyle = Drawing2D.DashStyle.Solid
                MyPen.Color = Color.Black
                MyPen.Width = WidthStrut
                If ShowTransparentB Then
                    MyPen.Color = Color.FromArgb(TranLevel, CInt(MyPen.Color.R), CInt(MyPen.Color.G), CInt(MyPen.Color.B))
                End If
                If ShowStressCheckB Then
                    MyPen.Color = SupportStressColor(MySP, MyStage, 0 _
                                                          , ResultOptionB)
                End If
                g.DrawLine(MyPen, C1, YhZ, C2, YhZ2)
                ' The timber core is BurlyWood unless stress check recolours it.
                MyPen.Color = Color.BurlyWood
                If ShowStressCheckB Then
                    MyPen.Color = SupportStressColor(MySP, MyStage, 0 _
                                                          , ResultOptionB)
                End If
                MyPen.Width = WidthStrut - 2
            End If
            If ShowTransparentB Then
                MyPen.Color = Color.FromArgb(TranLevel, CInt(MyPen.Color.R), CInt(MyPen.Color.G), CInt(MyPen.Color.B))
            End If
            g.DrawLine(MyPen, C1, YhZ, C2, YhZ2)
            If MySP.IsActive(MyStage) Then
                MyPen.Width = 1
                MyPen.Color = Color.White
                g.DrawLine(MyPen, C1, YhZ, C2, YhZ2)

                If MySP.UseCustomUnbraced Then
                    MyPen.Color = Color.Green
                    If ShowTransparentB Then
                        MyPen.Color = Color.FromArgb(TranLevel, CInt(MyPen.Color.R), CInt(MyPen.Color.G), CInt(MyPen.Color.B))
                    End If
                    MyPen.Width = 2
                    Dim UdopoX, UdopoH As Double
                    If C2 > C1 Then
                        UdopoX = Math.Max(MySP.LuV, 1) * MyScaleX
                        UdopoH = Math.Max(MySP.LuH, 1) * MyScaleX
                    Else
                        UdopoX = -Math.Max(MySP.LuV, 1) * MyScaleX
                        UdopoH = -Math.Max(MySP.LuH, 1) * MyScaleX
                    End If

                    Dim Yh1Z, Yh2Z, Yh3Z, Yh4Z, Yh5Z As Single
                    Yh1Z = CSng(YhZ - 6)
                    Yh2Z = CSng(YhZ - 2)
                    Yh3Z = CSng(YhZ + 2)
                    Yh4Z = CSng(YhZ + 6)
                    Yh5Z = CSng(YhZ + WidthStrut / 2)
                    Dim Yh6Z As Single = Yh5Z + 6
                    ' As in the steel version, these loops overwrite ii, which from here on no
                    ' longer holds the X axis sign.
                    For ii = C1 To C2 Step CInt(If(UdopoX > 0, Math.Max(UdopoX, 1), Math.Min(UdopoX, -1)))
                        g.DrawEllipse(MyPen, CSng(ii - 3), Yh5Z, 6, 6)
                        g.DrawLine(MyPen, CSng(ii - 5), Yh6Z, CSng(ii + 5), Yh6Z)
                    Next
                    For ii = C1 To C2 Step CInt(If(UdopoH > 0, Math.Max(UdopoH, 1), Math.Min(UdopoH, -1)))
                        g.DrawEllipse(MyPen, CInt(ii - 2), CInt(YhZ - 2), 4, 4)
                    Next

                End If
            End If


            Dim s As String

            'CASO PRESOLLECITATO
            If (MySP.IsPrestressed(MyStage) And MySP.IsActive(MyStage)) Then
                If DS.ShapeType = DesignSection.enumShapeType.InclinedWall Then
                    s = "p " & Math.Round(Math.Cos(MySP.AnglePlane * Math.PI / 180) * MySP.Prestress(MyStage) / MySP.S, 1) & " " & MyI.UnitF & "/" & MyI.UnitL
                Else
                    s = "p " & Math.Round(MySP.Prestress(MyStage) / MySP.S, 1) & " " & MyI.UnitF & "/" & MyI.UnitL

                End If

                posI1 = CSng((C1 + C2) / 2 - s.Length * 5)
                posY1 = CSng((YhZ + YhZ2) / 2 - 12)

                g.DrawString(s, MyFont, MyColor, posI1, posY1)
            End If
            '----- output valida stress check ------------------------
            If (ShowStressCheckB And MySP.IsActive(MyStage)) Then
                s = "STR= " & Math.Round(MySP.StressCheck(MyStage), 3)
                If MOD_DrawDeepEX2D.Show_Envelopes Then
                    s = "STR= " & Math.Round(MySP.StressCheckMax, 3)
                End If
                If MOD_DrawDeepEX2D.Show_GlobalEnvelopes Then
                    s = "STR= " & Math.Round(MySP.StressCheckMaxGlobal, 3)
                End If

                posI1 = CSng((C1 + C2) / 2 - g.MeasureString(s, MyFont, 150).ToSize.Width / 2)
                posY1 = CSng((YhZ + YhZ2) / 2 - WidthStrut / 2 - 2 - g.MeasureString(s, MyFont, 150).ToSize.Height)
                g.DrawString(s, MyFont, MyColor, posI1, posY1)
            End If
            MyPen.Dispose()
            MyColor.Dispose()
        End Sub
        ''' <summary>
        '''  Disegna un diaframma
        ''' </summary>
        ''' <param name="g">grafica usata per il disegno</param>
        ''' <param name="MySP">CLASS supporto tipo DIAFRAMMA da disegnare</param>
        ''' <param name="MySlab">CLASS sezione solettona parte del diaframma</param>
        ''' <param name="MyStage">integer numero della fase da disegnare</param>
        ''' <param name="Xo">Coordinata x dello schermo del punto di origine</param>
        ''' <param name="Yo">Coordinata y dello schermo del punto di origine</param>
        ''' <param name="MyG">CLASS impostazioni grafiche x scala e verso assi, tipo modA</param>
        ''' <param name="MyI">CLASS variabili stringa dell'unità di misura internazionali, tipo modB modI</param>
        ''' <param name="ShowTransparentB">'''If TRUE shows semi-trasparent objects'</param>
        ''' <param name="TranLevel">'''Transparency level'</param>
        ''' <param name="ShowStressCheckB">'''If TRUE shows stress check</param>
        ''' <param name="ResultOptionB">'''alternative results displayed when clicking computr</param>
        ''' <remarks></remarks>
        Public Shared Sub DrawFloorSlab(ByRef g As Graphics, ByRef MySP As MOD_Supports.Support, MySlab As MOD_ConcreteSections.ConcreteSection, MyStage As Integer, Xo As Integer, Yo As Integer, ByRef MyG As MODgraphs.GraphSetting, MyI As MODprojectInfo.ProjectInformation _
                                            , SCLLOAD As Double, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef ShowStressCheckB As Boolean, ByRef ResultOptionB As Integer, ByRef MyFont As Font)
            ' Draws the slab as a filled rectangle whose thickness comes from the section height,
            ' with an optional line load, hatching, unbraced markers and labels; unlike the
            ' struts, wale beams play no part here.
            Dim MyPen As New Pen(Color.DimGray)
            Dim MyCol As New SolidBrush(Color.DimGray)
            Dim MyScaleX As Double = MyG.ScaleX
            Dim MyScaleY As Double = MyG.ScaleY
            Dim ii, jj As Integer
            Dim Xmin, Ymin As Double
            Dim posI1 As Single
            Dim posY1 As Single

            If Not MyG.ReverseX Then
                ii = +1
                Xmin = MyG.Xmin
            Else
                ii = -1
                Xmin = MyG.Xmax
            End If

            If Not MyG.ReverseY Then
                jj = +1
                Ymin = MyG.Ymin
            Else
                jj = -1
                Ymin = MyG.Ymax
            End If

            ' The section height H is divided by ConvLD and scaled to pixels, then floored at 8 px
            ' on screen or 3 px in paper style. For example, H/ConvLD=0.3 at ScaleY 20 gives 6 px,
            ' which is raised to 8.
            Dim Lthick As Integer = MySlab.H / MyI.ConvLD * MyScaleY
            If Not OptionDrawPaperStyle Then
                Lthick = Math.Max(Lthick, 8)

            Else
                Lthick = Math.Max(Lthick, 3)
            End If

            Dim C1, C2, C11, C22 As Integer
            ' End positions follow the strut rule without wale beams. C11 is the top edge, half
            ' the thickness above the support depth, and C22 is the bottom edge.
            If MySP.Angle <> 0 Then
                C1 = CInt(Xo + (MySP.X - Xmin) * ii * MyScaleX)
                C11 = CInt(Yo + (-Ymin + MySP.Z) * jj * MyScaleY - Lthick / 2)
                C2 = CInt(Xo + (MySP.X + MySP.Lfree - Xmin) * ii * MyScaleX)
            Else
                C1 = CInt(Xo + (MySP.X - MySP.Lfree - Xmin) * ii * MyScaleX)
                C11 = CInt(Yo + (-Ymin + MySP.Z) * jj * MyScaleY - Lthick / 2)
                C2 = CInt(Xo + (MySP.X - Xmin) * ii * MyScaleX)
            End If
            C22 = C11 + Lthick


            ' Dashed grey is the inactive style, and transparency is applied to both pen and fill
            ' before the active branch may replace them.
            MyPen.Color = Color.DimGray
            MyPen.DashStyle = Drawing2D.DashStyle.Dash
            If ShowTransparentB Then
                MyPen.Color = Color.FromArgb(TranLevel, CInt(MyPen.Color.R), CInt(MyPen.Color.G), CInt(MyPen.Color.B))
                MyCol.Color = Color.FromArgb(TranLevel, CInt(MyCol.Color.R), CInt(MyCol.Color.G), CInt(MyCol.Color.B))

            End If


            If MySP.IsActive(MyStage) Then
                MyPen.DashStyle = Drawing2D.DashStyle.Solid
                MyPen.Color = Color.Black
                MyPen.Width = 1
                MyCol.Color = MySlab.MyColor
                If ShowTransparentB Then
                    MyPen.Color = Color.FromArgb(TranLevel, CInt(MyPen.Color.R), CInt(MyPen.Color.G), CInt(MyPen.Color.B))
                    MyCol.Color = Color.FromArgb(TranLevel, CInt(MyCol.Color.R), CInt(MyCol.Color.G), CInt(MyCol.Color.B))

                End If
                If ShowStressCheckB Then
                    ' The stress colour uses type code 1 and is assigned after transparency, so it
                    ' replaces the fill colour set there.
                    MyCol.Color = SupportStressColor(MySP, MyStage, 1 _
                                                    , ResultOptionB)
                End If
                ' Min and Abs keep the width positive when C2 lies left of C1, as with a reversed
                ' X axis.
                g.FillRectangle(MyCol, Math.Min(C1, C2), C11, Math.Abs(C2 - C1), Lthick)
                g.DrawRectangle(MyPen, Math.Min(C1, C2), C11, Math.Abs(C2 - C1), Lthick)
            End If
            ' A positive line load wL for this stage is shown by building a temporary uniform
            ' Surcharge and passing it to DrawSurcharge in dark green.
            If MySP.IsActive(MyStage) And MySP.wL(MyStage) > 0 Then
                Dim MyS As New Surcharge
                ' RedimStages is called before Q(MyStage) is used.
                MyS.RedimStages(MyStage)
                MyS.IsSurface = False
                MyS.Q(MyStage).IsActive = True
                MyS.X1 = MySP.X
                ' X2 uses the horizontal projection of Lfree: Angle 0 gives X-Lfree, matching the
                ' slab, and Angle 180 gives X+Lfree.
                MyS.X2 = MySP.X - Math.Cos(MySP.Angle * Math.PI / 180) * MySP.Lfree
                Try
                    ' The load line sits 5 pixels' worth of model length from the slab depth, for
                    ' example 0.25 at ScaleY 20; if an exception occurs, 1 model unit is used
                    ' instead.
                    MyS.Q(MyStage).Z2 = MySP.Z + 5 / MyScaleY
                Catch ex As Exception
                    MyS.Q(MyStage).Z2 = MySP.Z + 1
                End Try
                ' Equal depths and equal intensities make the load line horizontal and uniform.
                MyS.Q(MyStage).Z1 = MyS.Q(MyStage).Z2

                MyS.Q(MyStage).qZ1 = MySP.wL(MyStage)
                MyS.Q(MyStage).qZ2 = MySP.wL(MyStage)



                DrawDeepEX2D.DrawSurcharge(g, MyS, MyStage, Xo, Yo, MyG, MyI, SCLLOAD, ShowTransparentB, TranLevel, MyFont, Color.DarkGreen)
            End If

            ' An inactive slab becomes a dashed line of full slab thickness along the support
            ' depth, so C11 moves from the top edge to the axis.
            If Not MySP.IsActive(MyStage) Then
                MyPen.Width = Lthick
                MyPen.DashStyle = Drawing2D.DashStyle.Dash
                C11 = CInt(Yo + (-Ymin + MySP.Z) * jj * MyScaleY)

                g.DrawLine(MyPen, C1, C11, C2, C11)
            End If
            ' One path is reused for every hatch triangle and reset after each one.
            Dim grPath As Drawing2D.GraphicsPath = New Drawing2D.GraphicsPath

            ' Paper style skips hatching, unbraced markers and the prestress label, while the STR
            ' label below is drawn in both styles.
            If OptionDrawPaperStyle Then
            Else
                Dim Yh1, Yh2, Yh3, Yh4, Yh5 As Single

                If MySP.IsActive(MyStage) Then
                    'CRITICHE
                    MyPen.Width = 1
                    MyPen.Color = Color.Black
                    MyCol.Color = Color.LightGray
                    If ShowTransparentB Then
                        MyPen.Color = Color.FromArgb(TranLevel, CInt(MyPen.Color.R), CInt(MyPen.Color.G), CInt(MyPen.Color.B))
                        MyCol.Color = Color.FromArgb(TranLevel, CInt(MyCol.Color.R), CInt(MyCol.Color.G), CInt(MyCol.Color.B))
                    End If

                    ' jj is reused as an alternating sign and no longer holds the Y axis sign;
                    ' each flip turns the next triangle the other way.
                    jj = 1
                    ' Triangles are drawn every 20 px from 20 px inside C1 to 10 px before C2;
                    ' with this positive step nothing is drawn unless C2 is at least C1+30.
                    For ii = C1 + 20 To C2 - 10 Step 20
                        jj = CInt(jj / -1)
                        ' jj=-1 gives a base at C11+3 with its apex 3 px higher, and jj=+1 gives a
                        ' base at C11+5 with its apex 3 px lower.
                        Yh1 = CInt(C11 + 4 + 1 * jj)
                        grPath.AddLine(ii, Yh1, ii + 4, CInt(Yh1))
                        grPath.AddLine(ii + 4, CInt(Yh1), ii - 2, CSng(Yh1 + 3 * jj))
                        grPath.AddLine(ii - 2, CInt(Yh1 + 3 * jj), ii, CInt(Yh1))
                        ' Each triangle is filled and outlined before the path is cleared.
                        g.FillPath(MyCol, grPath)
                        g.DrawPath(MyPen, grPath)
                        grPath.Reset()
                    Next
                End If

                ' Only the LuV markers are drawn for slabs, hanging from the bottom edge; there is
                ' no row of axis dots.
                If MySP.UseCustomUnbraced And MySP.IsActive(MyStage) Then
                    MyPen.Color = Color.Green
                    MyPen.Width = 2
                    If ShowTransparentB Then
                        MyPen.Color = Color.FromArgb(TranLevel, CInt(MyPen.Color.R), CInt(MyPen.Color.G), CInt(MyPen.Color.B))
                    End If
                    Dim UdopoX As Double
                    If C2 > C1 Then
                        UdopoX = Math.Max(MySP.LuV, 1) * MyScaleX
                    Else
                        UdopoX = -Math.Max(MySP.LuV, 1) * MyScaleX
                    End If


                    Yh1 = CSng(C11 - 6)
                    Yh2 = CSng(C11 - 2)
                    Yh3 = CSng(C11 + 2)
                    Yh4 = CSng(C11 + 6)
                    Yh5 = CSng(C11 + Lthick)
                    Dim Yh6 As Single = Yh5 + 6

                    ' As in the strut routines, the step never has a magnitude below 1 px.
                    For ii = C1 To C2 Step CInt(If(UdopoX > 0, Math.Max(UdopoX, 1), Math.Min(UdopoX, -1)))
                        g.DrawEllipse(MyPen, CSng(ii - 3), Yh5, 6, 6)
                        g.DrawLine(MyPen, CSng(ii - 5), Yh6, CSng(ii + 5), Yh6)
                    Next

                End If

                Dim s As String

                'CASO PRESOLLECITATO
                If (MySP.IsPrestressed(MyStage) And MySP.IsActive(MyStage)) Then
                    ' The slab prestress label has no inclined-wall factor and is centred on the
                    ' slab thickness using the 5 px-per-character estimate.
                    s = "p " & Math.Round(MySP.Prestress(MyStage) / MySP.S, 1) & " " & MyI.UnitF & "/" & MyI.UnitL
                    posI1 = CSng((C1 + C2) / 2 - s.Length * 5)
                    posY1 = CSng((C11 + C22) / 2 - 12)
                    MyCol.Color = Color.Black
                    g.DrawString(s, MyFont, MyCol, posI1, posY1)
                End If
            End If
            '----- output valida stress check ------------------------
            If (ShowStressCheckB And MySP.IsActive(MyStage)) Then
                Dim s As String
                ' The value follows the same priority as the strut labels: stage value, then
                ' envelope, then global envelope.
                s = "STR= " & Math.Round(MySP.StressCheck(MyStage), 3)
                If MOD_DrawDeepEX2D.Show_Envelopes Then
                    s = "STR= " & Math.Round(MySP.StressCheckMax, 3)
                End If
                If MOD_DrawDeepEX2D.Show_GlobalEnvelopes Then
                    s = "STR= " & Math.Round(MySP.StressCheckMaxGlobal, 3)
                End If

                ' The text starts 15 px right of the slab midpoint and ends 2 px above the slab
                ' axis.
                posI1 = CSng((C1 + C2) / 2 + 15)
                posY1 = CSng(+(C11 + C22) / 2 - g.MeasureString(s, MyFont, 150).ToSize.Height - 2)
                MyCol.Color = Color.Black
                g.DrawString(s, MyFont, MyCol, posI1, posY1)
            End If
            ' The path, pen and brush are all created in this call and disposed together here.
            grPath.Dispose()
            MyPen.Dispose()
            MyCol.Dispose()
        End Sub
    End Class

End Module
End Namespace
