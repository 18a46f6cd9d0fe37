' Draws wall shapes, the Zcut line and supports for a 2D excavation section onto a GDI+ Graphics
' surface. The wall and Zcut routines turn model coordinates into pixels the same way: pixel x =
' Xo + (X − Xmin)·ScaleX and pixel y = Yo + (Ymax − Z)·ScaleY, so higher elevations appear higher
' on screen. The wall routines choose a solid or dashed pen from the stage's activity flags, raise
' transparency to a minimum alpha, then fill and outline the shape. DrawSupports sends each
' support in a list to a drawer chosen by support type and strut section type, then draws
' shared-load links in a second pass. DrawSupport does the same dispatch for one support.
Imports System.Drawing.Drawing2D
Imports DEEPEX2014.MODsettings
Imports DeepExLink
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D
    Partial Class DrawDeepEX2D

#Region "Draw Inclined Wall Form 3D"
        ''' <summary>
        ''' Draws the wall as a quadrilateral of width Wsec.W hanging MyWW.L down from MyWW.Top,
        ''' turned by BETArad about its top-left corner. It is filled light gray when the base wall
        ''' is active at this stage; otherwise only the outline is drawn.
        ''' </summary>
        Public Shared Sub DrawMyWallInclined(ByRef g As System.Drawing.Graphics,
                                     ByRef MyWW As MOD_WallTemplate.WallInstance, ByRef MyG As MODgraphs.GraphSetting,
                                     Xo As Double, Yo As Double,
                                     ByRef ShowTransparentB As Boolean, ByRef TranLevel1 As Integer, ByRef MyFont As System.Drawing.Font, ByRef MyN As Integer, ByRef ST As MOD_StageClass.Stage, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef BETArad As Double, ByRef Wsec As MOD_Walls.Wall)


            Dim i As Integer
            Dim pen1 As New Pen(System.Drawing.Color.Black)
            pen1.Width = 1.0F
            Dim BrushW As New System.Drawing.SolidBrush(Color.Black)
            Dim BrushWcurv As New System.Drawing.SolidBrush(Color.Black)

            Dim WidthFootF, lineWidthF As Single
            Dim xpixelF, ypixelF As Single
            Dim DY As Double


            Dim ScaleX = MyG.ScaleX
            Dim ScaleY = MyG.ScaleY

            blog.Debug($"Check for transparent")

            ' From here on, any runtime error is skipped and execution continues with the next
            ' statement, so a failing step leaves a partly drawn shape instead of raising an
            ' exception.
            On Error Resume Next

            ' A negative MyN keeps the solid black pen whatever the stage state. The old pen is
            ' disposed before it is replaced so its GDI handle is released.
            If MyN >= 0 Then
                If ST.BaseWallIsActive = False Then
                    pen1.Dispose()
                    pen1 = New Pen(Color.DarkGray, 1.0F)
                    pen1.DashStyle = Drawing2D.DashStyle.Dash
                End If
            End If


            ' The alpha is the larger of the global wall minimum and TranLevel1, so walls never
            ' get more transparent than ShowTransparentMinWalls allows. Paper style overrides this
            ' with 150 and a 2-pixel pen.
            Dim ShowTransparentMin = System.Math.Max(ShowTransparentMinWalls, TranLevel1)
            If OptionDrawPaperStyle = True Then
                ShowTransparentMin = 150
                pen1.Width = 2.0
            End If

            Dim MyPY(3) As Double
            Dim MyPZ(3) As Double

            ' Corners go clockwise from top-left. For X=0, W=2, Top=10, L=5 the points are (0,10),
            ' (2,10), (2,5), (0,5).
            MyPY(0) = MyWW.X : MyPY(1) = MyPY(0) + Wsec.W : MyPY(2) = MyPY(1)
            MyPY(3) = MyPY(0)
            MyPZ(0) = MyWW.Top : MyPZ(1) = MyPZ(0)
            MyPZ(2) = MyPZ(0) - MyWW.L : MyPZ(3) = MyPZ(2)

            ' The pivot is the first corner and the angle is BETArad. The pixel loop below reads
            ' MyPY and MyPZ again, so it depends on this call updating the arrays in place.
            Rotate_CoordinatesMult(MyPY, MyPZ, MyPY(0), MyPZ(0), BETArad)


            Dim pointFZ(3) As PointF
            ' Example: Xo=50, Xmin=−10, ScaleX=4 and a corner at Y=0 gives pixel x = 50 + 10·4 =
            ' 90. With Yo=20, Ymax=5, ScaleY=4 and Z=−3, pixel y = 20 + 8·4 = 52.
            For i = 0 To 3
                pointFZ(i).X = Xo + (MyPY(i) - MyG.Xmin) * ScaleX
                pointFZ(i).Y = Yo + (MyG.Ymax - MyPZ(i)) * ScaleY
            Next i


            ' Transparency changes only the alpha channel. The pen keeps its black or dark-gray
            ' RGB and the brush stays light gray.
            BrushW.Color = Color.LightGray
            If ShowTransparentB = True Then
                pen1.Color = Color.FromArgb(ShowTransparentMin, pen1.Color.R, pen1.Color.G, pen1.Color.B)
                BrushW.Color = System.Drawing.Color.FromArgb(ShowTransparentMin, BrushW.Color.R, BrushW.Color.G, BrushW.Color.B)
            End If


            Dim GraphPath As New GraphicsPath
            GraphPath.AddPolygon(pointFZ)
            GraphPath.CloseFigure()

            ' An inactive base wall gets an outline only. With MyN ≥ 0 that outline is dashed dark
            ' gray, so the wall shows as not yet installed.
            If ST.BaseWallIsActive Then
                g.FillPath(BrushW, GraphPath)
                g.DrawPath(pen1, GraphPath)
            Else
                g.DrawPath(pen1, GraphPath)
            End If

            ' Every GDI object created above is disposed here. Because of Resume Next, this
            ' cleanup still runs after a failed drawing call.
            GraphPath.Dispose()
            BrushWcurv.Dispose()
            BrushW.Dispose()
            pen1.Dispose()

        End Sub
#End Region

        ''' <summary>
        ''' Draws the base footing as an axis-aligned rectangle BaseFoot.Width wide and BaseFoot.T
        ''' thick, centred on the wall's mid-width, with its top edge at the stage's active wall
        ''' bottom.
        ''' </summary>
        Public Shared Sub DrawMyWallBaseFooting(ByRef g As System.Drawing.Graphics,
                                        ByRef MyWW As MOD_WallTemplate.WallInstance, ByRef MyG As MODgraphs.GraphSetting, Xo As Double, Yo As Double,
                ByRef ShowTransparentB As Boolean, ByRef TranLevel1 As Integer, ByRef MyFont As System.Drawing.Font, ByRef MyN As Integer, ByRef ST As MOD_StageClass.Stage, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef Wsec As MOD_Walls.Wall)

            Dim pen1 As New Pen(System.Drawing.Color.Black)
            pen1.Width = 1.0F
            Dim i, j As Integer
            Dim BrushW As New System.Drawing.SolidBrush(Color.Black)

            Dim WidthFootF, lineWidthF As Single
            Dim xpixelF, ypixelF As Single


            Dim ScaleX = MyG.ScaleX
            Dim ScaleY = MyG.ScaleY

            blog.Debug($"Check for transparent")

            On Error Resume Next

            If MyN >= 0 Then
                ' The dashed pen is used only when neither any wall nor the base wall is active.
                ' This is a looser test than the inclined wall, which looks only at the base wall.
                If ST.AnyWallIsActive = False And ST.BaseWallIsActive = False Then
                    pen1.Dispose()
                    pen1 = New Pen(Color.DarkGray, 1.0F)
                    pen1.DashStyle = Drawing2D.DashStyle.Dash
                End If
            End If

            Dim ShowTransparentMin = System.Math.Max(ShowTransparentMinWalls, TranLevel1)
            If OptionDrawPaperStyle = True Then
                ShowTransparentMin = 150
                pen1.Width = 2.0
            End If

            ' Example: wall X=0, W=1 and footing width 3 give a left edge at 0 + 0.5 − 1.5 = −1,
            ' so the footing overhangs 1 unit on each side. The rectangle's height grows downward
            ' in pixels, so the footing lies below WallBottomActive.
            ypixelF = Yo + (MyG.Ymax - ST.WallBottomActive) * ScaleY
            xpixelF = Xo + (MyWW.X + Wsec.W * 0.5 - MyWW.BaseFoot.Width * 0.5 - MyG.Xmin) * ScaleX
            WidthFootF = MyWW.BaseFoot.Width * ScaleX : lineWidthF = MyWW.BaseFoot.T * ScaleY


            BrushW.Color = Color.LightGray
            If ShowTransparentB = True Then
                pen1.Color = Color.FromArgb(ShowTransparentMin, pen1.Color.R, pen1.Color.G, pen1.Color.B)
                BrushW.Color = System.Drawing.Color.FromArgb(ShowTransparentMin, BrushW.Color.R, BrushW.Color.G, BrushW.Color.B)
            End If

            ' The fill needs both MyN ≥ 0 and an active wall. The outline below is drawn in every
            ' case.
            If MyN >= 0 Then
                If ST.AnyWallIsActive Or ST.BaseWallIsActive Then
                    g.FillRectangle(BrushW, xpixelF, ypixelF, WidthFootF, lineWidthF)
                End If
            End If

            g.DrawRectangle(pen1, xpixelF, ypixelF, WidthFootF, lineWidthF)

            BrushW.Dispose()
            pen1.Dispose()

        End Sub


        ''' <summary>
        ''' Draws a red dash-dot horizontal line at elevation ST.Zcut, from the wall's X to the
        ''' first right-side surface point, with an optional value label. It returns early for RT
        ''' walls and when the stage does not use Zcut.
        ''' </summary>
        Public Shared Sub Draw_Zcut(ByRef g As System.Drawing.Graphics,
                       ByRef MyWW As MOD_WallTemplate.WallInstance, ByRef ST As MOD_StageClass.Stage, ByRef MyG As MODgraphs.GraphSetting, Xo As Double, Yo As Double,
                      ByRef ShowTransparentB As Boolean, ByRef TranLevel1 As Integer, ByRef MyFont As System.Drawing.Font, ByRef ShowTextB As Boolean, ByRef MyI As MODprojectInfo.ProjectInformation)



            If MyWW.UseRT_Wall Then Exit Sub


            If Not ST.Use_Zcut Then Exit Sub

            Dim Pen3 As New Pen(Color.Red, 2.0)
            Pen3.DashStyle = System.Drawing.Drawing2D.DashStyle.DashDot
            Pen3.DashOffset = 4


            ' This uses TranLevel1 directly, with no minimum alpha, unlike the wall routines.
            If ShowTransparentB Then Pen3.Color = Color.FromArgb(TranLevel1, Pen3.Color.R, Pen3.Color.G, Pen3.Color.B)

            ' Pixel positions are converted to whole numbers when they are stored in these Integer
            ' variables.
            Dim y1, y2 As Integer
            Dim xstart, xend As Integer

            xstart = Xo + (MyWW.X - MyG.Xmin) * MyG.ScaleX
            ' The line ends at the first point of ST.SurfaceR, so that list must hold at least one
            ' point. If that point lies left of the wall, the line runs right to left.
            xend = Xo + (ST.SurfaceR(0).X - MyG.Xmin) * MyG.ScaleX

            y1 = Yo + (MyG.Ymax - ST.Zcut) * MyG.ScaleY
            y2 = y1

            g.DrawLine(Pen3, xstart, y1, xend, y2)
            ' The pen is disposed before the label is drawn. The label uses the stock black brush,
            ' so it is never made transparent.
            Pen3.Dispose()

            If ShowTextB Then
                ' Example: Zcut=−3.456 gives " Zcut= -3.46" followed by the length unit. It is
                ' drawn at the line's end, 5 pixels above it.
                g.DrawString(" Zcut= " & CStr(Math.Round(ST.Zcut, 2)) & MyI.UnitL, MyFont, Brushes.Black, xend, y2 - 5)
            End If


        End Sub


        ''' <summary>
        ''' Draws every support in MySP for stage StageCur. Each support's Index selects its entry
        ''' in the matching collection of P3, such as Tiebacks, Struts or Slabs.
        ''' </summary>
        Public Shared Sub DrawSupports(ByRef g As System.Drawing.Graphics, ByRef MySP As List(Of MOD_Supports.Support), ByRef MyG As MODgraphs.GraphSetting, ByRef MyI As MODprojectInfo.ProjectInformation, MyXo As Integer, MyYo As Integer, SCLLOAD As Double, ByRef StageCur As Integer,
                                   ByRef ShowTransparentB As Boolean, ByRef TranLevel1 As Integer, ByRef ShowStressCheckB As Boolean, ByRef ResultOptionB As Integer, ByRef MyFont As Font,
                                      ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef OptShowAtExactX As Boolean, ByRef OptShowTiebackDimB As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep)

            ' An empty list draws nothing. This also skips the link pass.
            If MySP.Count = 0 Then Exit Sub

            Dim j As Integer
            Dim CLS As Integer


            ' The alpha floor is the larger of the support minimum and TranLevel1. It is held as a
            ' Double and passed to each drawer.
            Dim TranLevel As Double = System.Math.Max(ShowTransparentMinSupports, TranLevel1)

            CLS = MySP.Count - 1
            For j = 0 To CLS

                ' Only in paper style are supports inactive at StageCur (IsActive = 0) skipped,
                ' and the alpha forced to 150. Otherwise inactive supports still go to their
                ' drawers.
                If OptionDrawPaperStyle = True Then
                    TranLevel = 150
                    If MySP(j).IsActive(StageCur) = 0 Then Continue For
                End If

                Select Case MySP(j).Type

                    ' The helical path needs both the support's flag and the global
                    ' EnableHelicalAnchors. Draw is called on element 0 of HelicalAnchors, and the
                    ' support's own anchor entry is passed as an argument.
                    Case SupportType.Support_Tieback 'assume deep anchor
                        If MySP(j).IsHelicalAnchor And EnableHelicalAnchors Then
                            P3.HelicalAnchors(0).Draw(g, MySP(j), P3.HelicalAnchors(MySP(j).Index), StageCur, MyXo, MyYo, MyG, MyI, ShowTransparentB, TranLevel, ShowStressCheckB, ResultOptionB, MyFont)
                        Else
                            DrawTieback(g, MySP(j), P3.Tiebacks(MySP(j).Index), StageCur, MyXo, MyYo, MyG, MyI, ShowTransparentB, TranLevel, ShowStressCheckB, ResultOptionB, MyFont, OptShowTiebackDimB, DS)
                        End If

                    Case SupportType.Support_Strut

                        ' The section type picks the source collection. Standard uses P3.Struts
                        ' and timber uses TimberStrutSections, both through DrawStrut. A hydraulic
                        ' strut draws itself with the support's detection path group. Any other
                        ' section type draws nothing.
                        Select Case MySP(j).StrutSectionType

                            Case eStrutSectionType.DeepEX_Standard
                                DrawStrut(g, MySP(j), P3.Struts(MySP(j).Index), StageCur, MyXo, MyYo, MyG, MyI, ShowTransparentB, TranLevel, ShowStressCheckB, ResultOptionB, MyFont, DS)
                            Case eStrutSectionType.Hydraulic
                                P3.HydraulicStruts(MySP(j).Index).DrawStrutSupport(g, MySP(j), StageCur, MyXo, MyYo, MyG, MyI, ShowTransparentB, TranLevel, ShowStressCheckB, ResultOptionB, MyFont, DS, MySP(j).DetectPath.GRP)
                            Case eStrutSectionType.Timber
                                DrawStrut(g, MySP(j), P3.TimberStrutSections(MySP(j).Index), StageCur, MyXo, MyYo, MyG, MyI, ShowTransparentB, TranLevel, ShowStressCheckB, ResultOptionB, MyFont, DS)

                        End Select

                    ' Rakers use the same section-type choice as struts, but through DrawRaker.
                    Case SupportType.Support_Raker


                        Select Case MySP(j).StrutSectionType

                            Case eStrutSectionType.DeepEX_Standard
                                DrawRaker(g, MySP(j), P3.Struts(MySP(j).Index), StageCur, MyXo, MyYo, MyG, MyI, ShowTransparentB, TranLevel, ShowStressCheckB, ResultOptionB, MyFont, DS)
                            Case eStrutSectionType.Hydraulic
                                P3.HydraulicStruts(MySP(j).Index).DrawStrutSupport(g, MySP(j), StageCur, MyXo, MyYo, MyG, MyI, ShowTransparentB, TranLevel, ShowStressCheckB, ResultOptionB, MyFont, DS, MySP(j).DetectPath.GRP)
                            Case eStrutSectionType.Timber
                                DrawRaker(g, MySP(j), P3.TimberStrutSections(MySP(j).Index), StageCur, MyXo, MyYo, MyG, MyI, ShowTransparentB, TranLevel, ShowStressCheckB, ResultOptionB, MyFont, DS)

                        End Select


                    Case SupportType.Support_Slab
                        DrawFloorSlab(g, MySP(j), P3.Slabs(MySP(j).Index), StageCur, MyXo, MyYo, MyG, MyI, SCLLOAD, ShowTransparentB, TranLevel, ShowStressCheckB, ResultOptionB, MyFont)
                    Case SupportType.Support_FixedLink
                        DrawFixedSupport(g, MySP(j), StageCur, MyXo, MyYo, MyG, MyI, ShowTransparentB, TranLevel)
                    Case SupportType.Support_Spring
                        DrawSpringSupport(g, MySP(j), StageCur, MyXo, MyYo, MyG, MyI, ShowTransparentB, TranLevel)
                    Case SupportType.Support_Waller
                        DrawWaleSupport(g, MySP(j), StageCur, MyXo, MyYo, MyG, MyI, ShowTransparentB, TranLevel, DS, ShowStressCheckB, Show_Envelopes, Show_GlobalEnvelopes, OptShowAtExactX, P3)
                    Case SupportType.Support_Pile

                        ' The support's X and Z are copied into the nested pile object before
                        ' drawing, so the pile is drawn at the support's location. This changes
                        ' the stored pile data.
                        MySP(j).MyPile.MyPile.MyPile.X = MySP(j).X
                        MySP(j).MyPile.MyPile.MyPile.Z = MySP(j).Z

                        ' The pile's side view is passed the section libraries, the helical
                        ' anchors and the support's activity for the current stage.
                        MySP(j).MyPile.DrawSide(g, MyG, StageCur, MyXo, MyYo, MyI, P3.NonHelicalSections, P3.HelicalAnchors, ShowTransparentB, TranLevel, MyFont, ResultOptionB, MySP(j).IsActive(StageCur), 0)

                        ' The stress check is drawn after the pile, so it appears over the pile's
                        ' side view.
                        DrawSupportStressCheck(g, MySP(j), StageCur, MyXo, MyYo, MyG, MyI, ShowTransparentB, TranLevel, ShowStressCheckB, ResultOptionB, MyFont, OptShowTiebackDimB, DS)



                    ' Soil nails, jetting and concrete piles all share one drawer.
                    Case SupportType.Support_SoilNail, SupportType.Support_Jetting, SupportType.Support_ConcretePile
                        DrawSoilReinfSupport(g, MySP(j), StageCur, MyXo, MyYo, MyG, MyI, ShowTransparentB, TranLevel, ShowStressCheckB, ResultOptionB, MyFont, P3)


                End Select


            Next 'j


            ' Links are drawn in a separate pass after all supports, so they lie on top of them.
            ' The whole list and the index are passed, and in paper style this pass still runs for
            ' supports skipped as inactive.
            For j = 0 To CLS
                DrawSupportSharedLoadLink(g, j, MySP, MyG, MyI, MyXo, MyYo, StageCur)
            Next j


        End Sub


        ''' <summary>
        ''' Draws one support with the same dispatch as DrawSupports. TranLevel is passed through
        ''' unchanged: no minimum alpha, no paper-style override and no skipping of inactive
        ''' supports.
        ''' </summary>
        Public Shared Sub DrawSupport(ByRef g As System.Drawing.Graphics, MySP As MOD_Supports.Support, ByRef MyG As MODgraphs.GraphSetting, MyI As MODprojectInfo.ProjectInformation, MyXo As Integer, MyYo As Integer, SCLLOAD As Double, ByRef StageCur As Integer,
                                   ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef ShowStressCheckB As Boolean, ByRef ResultOptionB As Integer, ByRef MyFont As Font,
                                      ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef OptShowAtExactX As Boolean, ByRef OptShowTiebackDimB As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep)

            Select Case MySP.Type

                Case SupportType.Support_Tieback
                    If MySP.IsHelicalAnchor And EnableHelicalAnchors Then
                        P3.HelicalAnchors(0).Draw(g, MySP, P3.HelicalAnchors(MySP.Index), StageCur, MyXo, MyYo, MyG, MyI, ShowTransparentB, TranLevel, ShowStressCheckB, ResultOptionB, MyFont)
                    Else
                        DrawTieback(g, MySP, P3.Tiebacks(MySP.Index), StageCur, MyXo, MyYo, MyG, MyI, ShowTransparentB, TranLevel, ShowStressCheckB, ResultOptionB, MyFont, OptShowTiebackDimB, DS)
                    End If

                Case SupportType.Support_Strut

                    Select Case MySP.StrutSectionType

                        Case eStrutSectionType.DeepEX_Standard
                            DrawStrut(g, MySP, P3.Struts(MySP.Index), StageCur, MyXo, MyYo, MyG, MyI, ShowTransparentB, TranLevel, ShowStressCheckB, ResultOptionB, MyFont, DS)
                        Case eStrutSectionType.Hydraulic
                            P3.HydraulicStruts(MySP.Index).DrawStrutSupport(g, MySP, StageCur, MyXo, MyYo, MyG, MyI, ShowTransparentB, TranLevel, ShowStressCheckB, ResultOptionB, MyFont, DS, MySP.DetectPath.GRP)
                        Case eStrutSectionType.Timber
                            DrawStrut(g, MySP, P3.TimberStrutSections(MySP.Index), StageCur, MyXo, MyYo, MyG, MyI, ShowTransparentB, TranLevel, ShowStressCheckB, ResultOptionB, MyFont, DS)

                    End Select

                Case SupportType.Support_Raker

                    Select Case MySP.StrutSectionType

                        Case eStrutSectionType.DeepEX_Standard
                            DrawRaker(g, MySP, P3.Struts(MySP.Index), StageCur, MyXo, MyYo, MyG, MyI, ShowTransparentB, TranLevel, ShowStressCheckB, ResultOptionB, MyFont, DS)
                        Case eStrutSectionType.Hydraulic
                            P3.HydraulicStruts(MySP.Index).DrawStrutSupport(g, MySP, StageCur, MyXo, MyYo, MyG, MyI, ShowTransparentB, TranLevel, ShowStressCheckB, ResultOptionB, MyFont, DS, MySP.DetectPath.GRP)
                        Case eStrutSectionType.Timber
                            DrawRaker(g, MySP, P3.TimberStrutSections(MySP.Index), StageCur, MyXo, MyYo, MyG, MyI, ShowTransparentB, TranLevel, ShowStressCheckB, ResultOptionB, MyFont, DS)

                    End Select

                Case SupportType.Support_Slab
                    DrawFloorSlab(g, MySP, P3.Slabs(MySP.Index), StageCur, MyXo, MyYo, MyG, MyI, SCLLOAD, ShowTransparentB, TranLevel, ShowStressCheckB, ResultOptionB, MyFont)
                Case SupportType.Support_FixedLink
                    DrawFixedSupport(g, MySP, StageCur, MyXo, MyYo, MyG, MyI, ShowTransparentB, TranLevel)
                Case SupportType.Support_Spring
                    DrawSpringSupport(g, MySP, StageCur, MyXo, MyYo, MyG, MyI, ShowTransparentB, TranLevel)
                Case SupportType.Support_Waller
                    DrawWaleSupport(g, MySP, StageCur, MyXo, MyYo, MyG, MyI, ShowTransparentB, TranLevel, DS, ShowStressCheckB, Show_Envelopes, Show_GlobalEnvelopes, OptShowAtExactX, P3)
                ' As in the list version, the support's X and Z are written into the nested pile
                ' before its side view and stress check are drawn.
                Case SupportType.Support_Pile

                    MySP.MyPile.MyPile.MyPile.X = MySP.X
                    MySP.MyPile.MyPile.MyPile.Z = MySP.Z

                    MySP.MyPile.DrawSide(g, MyG, StageCur, MyXo, MyYo, MyI, P3.NonHelicalSections, P3.HelicalAnchors, ShowTransparentB, TranLevel, MyFont, ResultOptionB, MySP.IsActive(StageCur), 0)

                    DrawSupportStressCheck(g, MySP, StageCur, MyXo, MyYo, MyG, MyI, ShowTransparentB, TranLevel, ShowStressCheckB, ResultOptionB, MyFont, OptShowTiebackDimB, DS)

                Case SupportType.Support_SoilNail, SupportType.Support_Jetting, SupportType.Support_ConcretePile
                    DrawSoilReinfSupport(g, MySP, StageCur, MyXo, MyYo, MyG, MyI, ShowTransparentB, TranLevel, ShowStressCheckB, ResultOptionB, MyFont, P3)

            End Select

        End Sub


    End Class

End Module
End Namespace
