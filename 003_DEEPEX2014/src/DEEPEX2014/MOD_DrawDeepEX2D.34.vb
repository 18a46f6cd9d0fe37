' Draws retaining-wall cross-section elements onto a GDI+ Graphics surface, turning model
' coordinates into pixels with the scale factors and axis limits of a GraphSetting. A boring is
' drawn as a column of soil-coloured layer rectangles with elevation labels, and borings in plan
' are placed with a GMap control. Surcharges are routed by kind: surface loads go to
' DrawSurfaceSurcharge with the stage that governs their x position, wall loads go to
' DrawWallSurcharge, and any other kind goes to DrawSurcharge. Surface loads are drawn as load
' arrows along the ground profile of the stage they are given.
Imports System.Drawing.Drawing2D
Imports Clipper2Lib
Imports DEEPEX2014.DeepExProgramDataClass
Imports DEEPEX2014.Drawing
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MODSectionClass
Imports DeepExLinkCsharp

Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D


    Partial Public Class DrawDeepEX2D

#Region "GETTERS AND SETTERS"

#End Region

#Region "DRAW AXIS SYSTEM"


#End Region

#Region " SUBROUTINES"

        ''' <summary>
        ''' Draw a Boring Section with layers rectangles at a user-defined coordinates
        ''' </summary>
        ''' <param name="MyB">The boring to be plotted</param>
        ''' <param name="Xo">The x pixel location of the left of the boring</param>
        ''' <param name="Yo">The Y pixel location of the top of the boring</param>
        Public Shared Sub DrawBoringSectionAtCustomX(ByRef g As Graphics,
                                                     ByRef MyB As Boring, MyG As MODgraphs.GraphSetting, Xo As Double, Yo As Double,
                                                     ByRef ShowTransparentB As Boolean,
                                                     ByRef TranLevel As Integer, ByRef MyFont As Font,
                                                     ByRef MyFontC As Font, ByRef MyBoringTableWidth As Integer,
                                                     ByRef P3 As Project3D_Deep)
            ' Pens and brushes created here are disposed at the end of the method, so any early
            ' exit added later must dispose them too.
            Dim b1 As Pen = New Pen(Color.Black)
            b1.Width = 1
            Dim x1, y1, y0, y As Integer
            Dim br0 As SolidBrush = New SolidBrush(Color.Black)
            Dim br1 As SolidBrush = New SolidBrush(Color.Black)
            Dim mystr0 As String
            Dim SCALEX As Double = MyG.ScaleX
            Dim SCALEY As Double = MyG.ScaleY
            Dim Nlayers As Integer = MyB.Nlayers
            Dim Hlayer As Integer
            Dim Wboring As Integer = 10
            Dim MarginText As Integer = 1
            Dim XtextHeight As Integer = (MyFont.Size + 4)
            Dim XtextHeight2 As Integer = (MyFontC.Size + 4)
            Dim YtextReserved(Nlayers) As Integer
            Dim Lunit As String = ""
            ' MarginText is not read anywhere in this method after it is set.
            If P3.GeneralInfo.UnitSystem = 4 Then MarginText = 3
            'find the Y0 coordinates based on the minimum elevation of the user
            y0 = Yo - (MyG.Ymax - MyB.MyLayers(1).EL) * SCALEY
            x1 = Xo


            Wboring = Math.Max(Wboring, g.MeasureString(MyB.Name, MyFont).Width)
            Wboring += 20
            ' The width taken from the boring name is replaced here, so every boring column is
            ' exactly MyBoringTableWidth pixels wide.
            Wboring = MyBoringTableWidth

            Dim Lstr As String
            Dim YminBZ = MyG.Ymin
            ' This is the vertical span covered by the layer tops, from the first layer to the
            ' last. Layers are indexed from 1.
            Dim layerThickness = MyB.MyLayers(1).EL - MyB.MyLayers(Nlayers).EL
            Dim depthinLimit = False
            ' When the stated total depth reaches below the last layer top, the column is cut at
            ' the bottom of the boring instead of at the graph minimum. For example a top EL of
            ' 10, a last layer top of 2 and a TotalDepth of 12 give YminBZ = -2, and an extra
            ' elevation label is drawn there.
            If MyB.TotalDepth IsNot Nothing Then
                If MyB.TotalDepth > layerThickness Then
                    'find the elevation of the total depth
                    depthinLimit = True
                    YminBZ = MyB.MyLayers(1).EL - MyB.TotalDepth
                End If
            End If
            ' y1 is the pixel bottom of the whole column, which the last layer stretches down to.
            y1 = Math.Abs(MyG.Ymax - YminBZ) * SCALEY + Yo
            For i = 1 To Nlayers
                'evaluate location of the start of the layers
                y0 = Yo + (MyG.Ymax - MyB.MyLayers(i).EL) * SCALEY
                y = y0
                'find the color of the layer
                br0.Color = P3.Soils(MyB.MyLayers(i).LayerIndx).Color
                If ShowTransparentB Then
                    br0.Color = Color.FromArgb(TranLevel, CInt(br0.Color.R), br0.Color.G, br0.Color.B)
                End If

                'find the thickness of the layer
                If i < Nlayers Then
                    ' The layer height is the drop to the next layer top in pixels, clamped at 0
                    ' so that unsorted elevations do not give negative rectangles.
                    Hlayer = Math.Max(0, (MyB.MyLayers(i).EL - MyB.MyLayers(i + 1).EL) * SCALEY)
                    ' A layer crossing the cut-off elevation is trimmed so that its rectangle ends
                    ' at YminBZ.
                    If MyB.MyLayers(i).EL > MyG.Ymin And MyB.MyLayers(i + 1).EL < YminBZ Then
                        Hlayer = Math.Max(0, (MyB.MyLayers(i).EL - YminBZ) * SCALEY)
                    End If
                Else
                    Hlayer = Math.Max(0, y1 - y0)
                End If
                ' Layers whose top lies below the cut-off are skipped. Their height was computed
                ' first but is not used.
                If MyB.MyLayers(i).EL < YminBZ Then Continue For

                'draw the layer rectangle
                g.FillRectangle(br0, x1, y0, Wboring, Hlayer)
                g.DrawRectangle(b1, x1, y0, Wboring, Hlayer)
                ' The first layer has no elevation label. Each lower layer gets its top elevation,
                ' rounded to 2 decimals, written to the right of the column and raised by one font
                ' size.
                If i > 1 Then
                    Lstr = Math.Round(MyB.MyLayers(i).EL, 2) & " " & P3.GeneralInfo.UnitL
                    g.DrawString(Lstr, MyFontC, br1, x1 + Wboring + 2, y0 - MyFontC.Size)
                End If

                'write the layer name
                mystr0 = P3.Soils(MyB.MyLayers(i).LayerIndx).Name
                ' The layer name is centred vertically in its rectangle and clamped so it never
                ' rises above the layer top. YtextReserved holds only zeros here, so it adds no
                ' offset.
                y = y0 + (Hlayer - YtextReserved(i)) * 0.5 - 0.5 * g.MeasureString(mystr0, MyFont).Height
                y = Math.Max(y, y0)
                ' The name is centred horizontally on the column's middle.
                g.DrawString(mystr0, MyFont, br1, CSng(x1 + Wboring / 2 - 0.5 * g.MeasureString(mystr0, MyFont).Width), y)
                y += XtextHeight
            Next
            If depthinLimit Then
                Lstr = Math.Round(YminBZ, 2) & " " & P3.GeneralInfo.UnitL
                y0 = Yo + (MyG.Ymax - YminBZ) * SCALEY
                g.DrawString(Lstr, MyFontC, br1, x1 + Wboring + 2, y0 - MyFontC.Size)
            End If

            ' Outside paper style, the boring name is written just above the top layer, lifted by
            ' 1.1 times its text height.
            If Not OptionDrawPaperStyle Then
                mystr0 = MyB.Name
                y = Yo + (MyG.Ymax - MyB.MyLayers(1).EL) * SCALEY
                Wboring = Math.Max(Wboring, g.MeasureString(MyB.Name, MyFont).Width)
                Hlayer = g.MeasureString(MyB.Name, MyFont).Height * 1.1
                g.DrawString(mystr0, MyFont, br1, CSng(Xo + (MyBoringTableWidth - Wboring) / 2), y - Hlayer)

            End If
            b1.Dispose()
            br0.Dispose()
            br1.Dispose()

        End Sub
        Public Shared Sub DrawPlanBoringsLatLong(ByRef B As List(Of Boring), ByRef g As Graphics,
                                      ByRef MyG As MODgraphs.GraphSetting, ByRef ShowTransp As Boolean,
                                      ByRef TransLevel As Integer, ByRef MyI As ProjectInformation, ByRef gmp As GMap.NET.WindowsForms.GMapControl,
                                      ByRef Xo As Integer, ByRef Yo As Integer)
            ' The loop starts at index 1, so the first item in the list is never drawn by this
            ' method.
            For j = 1 To B.Count - 1
                ' The comparison reads as (Latitude = Nothing) = False. A boring is placed by its
                ' coordinates only when both latitude and longitude differ from their default
                ' value.
                If B(j).Latitude = Nothing = False And B(j).Longitude = Nothing = False Then
                    Dim PL = New GMap.NET.GPoint
                    ' FromLatLngToLocal converts the geographic point into pixel coordinates of
                    ' the map control. True tells DrawPlan that a map position is being used.
                    PL = gmp.FromLatLngToLocal(New GMap.NET.PointLatLng(B(j).Latitude, B(j).Longitude))
                    B(j).DrawPlan(g, MyG, PL.X, PL.Y, MyI, True)
                Else
                    ' Without usable coordinates, the boring is drawn at the fixed origin instead,
                    ' and False is passed.
                    B(j).DrawPlan(g, MyG, Xo, Yo, MyI, False)
                End If

            Next

        End Sub
        ''' <summary>
        ''' draws all the surcharges
        ''' </summary>
        Public Shared Sub DrawSurcharges(ByRef g As Graphics, ByRef MySUR As List(Of Surcharge), ByVal MyStage As Integer, ByVal Xo As Integer, ByVal Yo As Integer,
                                         ByRef MyG As MODgraphs.GraphSetting, ByVal MyI As MODprojectInfo.ProjectInformation, ByVal SCLLOAD As Double, ByRef DS As DesignSection,
                                         ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef MyFont As Font, ByRef SCLLOADx As Double)
            'loop for each surcharge



            If MySUR.Count = 0 Then Exit Sub

            ' When there are no walls, Staging(0) supplies the ground profile for every surface
            ' surcharge.
            Dim Nwall As Integer = DS.GetNumberOfWalls
            Dim Nsur As Integer = MySUR.Count - 1
            Dim i As Integer
            Dim j As Integer
            For j = 0 To Nsur
                ' Any exception raised while drawing one surcharge is caught and ignored, so the
                ' remaining surcharges are still drawn.
                Try

                    'if the sursharge is surface one, check if you are in the bounds of the stage
                    'then draw it
                    If MySUR(j).IsSurface Then
                        If Nwall = 0 Then
                            DrawSurfaceSurcharge(g, MySUR(j), DS.Staging(0).S(MyStage), MyStage, Xo, Yo, MyG, MyI, SCLLOAD, ShowTransparentB, TranLevel, MyFont)
                        Else
                            ' The first wall qualifies if the surcharge starts left of it, or
                            ' between it and that stage's right limit. The surcharge is then drawn
                            ' against that wall's stage profile and the search stops.
                            For i = 0 To Nwall - 1   'draw only the surcharges on the left of all the others just a vertical surcharge on the left of the wall
                                If (MySUR(j).x(0) < DS.Staging(i).MyWall.X) Or
                                   (MySUR(j).x(0) > DS.Staging(i).MyWall.X And MySUR(j).x(0) < DS.Staging(i).S(MyStage).GetRightXLimit) Then
                                    DrawSurfaceSurcharge(g, MySUR(j), DS.Staging(i).S(MyStage), MyStage, Xo, Yo, MyG, MyI, SCLLOAD, ShowTransparentB, TranLevel, MyFont)
                                    Exit For
                                End If
                            Next
                            'draw only the surcharges on the right of all the others just a vertical surcharge on the left of the wall
                            i = Nwall
                            ' The Staging entry at index Nwall gets a separate test. A surcharge
                            ' starting at or right of its wall is drawn against that entry's
                            ' stage.
                            If MySUR(j).x(0) >= DS.Staging(i).MyWall.X Then DrawSurfaceSurcharge(g, MySUR(j), DS.Staging(i).S(MyStage), MyStage, Xo, Yo, MyG, MyI, SCLLOAD, ShowTransparentB, TranLevel, MyFont)

                        End If

                    End If
                    ' The checks are independent, so a surcharge flagged both as surface and as
                    ' on-wall is drawn by both routines.
                    If MySUR(j).IsOnWall Then
                        DrawWallSurcharge(g, MySUR(j), MyStage, Xo, Yo, MyG, MyI, SCLLOAD, ShowTransparentB, TranLevel, MyFont, SCLLOADx)
                    End If
                    If MySUR(j).IsSurface = False And MySUR(j).IsOnWall = False Then
                        ' Surcharges that are neither surface nor wall loads are drawn in red by
                        ' the generic routine.
                        DrawSurcharge(g, MySUR(j), MyStage, Xo, Yo, MyG, MyI, SCLLOAD, ShowTransparentB, TranLevel, MyFont, Color.Red)
                    End If

                Catch ex As Exception

                End Try
            Next


        End Sub
        ''' <summary>
        ''' draws a static surface surcharge
        ''' </summary>
        Public Shared Sub DrawSurfaceSurcharge(ByRef g As Graphics, ByRef MySU As Surcharge, ByRef ST As Stage, ByVal MyStage As Integer, ByVal Xo As Integer, ByVal Yo As Integer,
                                               ByRef MyG As MODgraphs.GraphSetting, ByRef MyI As MODprojectInfo.ProjectInformation, ByVal SCLload As Double, ByRef ShowTransparentB As Boolean,
                                               ByRef TranLevel As Integer, ByRef MyFont As Font)

            Dim id As Integer
            Dim x0, y0, i As Integer
            Dim x, y As Double  'elements of the DRaWPoint

            Dim gam As Double
            Dim ArrowAngle As Double = 8 'degree
            Dim APawidth As Double = SCLload
            Dim AParrowlength As Double = 8
            Dim myLeftPen As Pen = New Pen(Color.DimGray)
            Dim LitBrush As SolidBrush = New SolidBrush(Color.Red)
            Dim SCLy As Double = MyG.ScaleY
            Dim SCALEX As Double = MyG.ScaleX
            Dim signX, signY As Integer
            Dim minX, minY As Double
            Dim x1, y1 As Integer
            Dim n1 As Integer = 0
            ' With a reversed axis the origin moves to the maximum and the sign flips. For example
            ' Xo=20, SCALEX=10, x=5 gives 70 with Xmin=0, but 170 with Xmax=20 and ReverseX.
            If Not MyG.ReverseX Then
                signX = 1
                minX = MyG.Xmin
            Else
                signX = -1
                minX = MyG.Xmax
            End If
            If Not MyG.ReverseY Then
                signY = 1
                minY = MyG.Ymin
            Else
                signY = -1
                minY = MyG.Ymax
            End If

            myLeftPen.Width = 1
            ' These start coordinates use stage 0 elevation and are overwritten in the drawing
            ' loop before they are read.
            x0 = Xo + (MySU.x(0) - minX) * signX * SCALEX
            y0 = Yo + (MySU.z(0, 0) - minY) * signY * SCLy
            myLeftPen.Color = Color.Red
            ' Inactive surcharges for this stage are drawn in dim grey instead of red.
            If Not MySU.IsActive(MyStage) Then
                myLeftPen.Color = Color.DimGray
                LitBrush.Color = Color.DimGray
            End If

            If ShowTransparentB Then
                myLeftPen.Color = Color.FromArgb(TranLevel, CInt(myLeftPen.Color.R), myLeftPen.Color.G, myLeftPen.Color.B)
                LitBrush.Color = Color.FromArgb(TranLevel, CInt(LitBrush.Color.R), LitBrush.Color.G, LitBrush.Color.B)
            End If
            If MySU.IsSurface Then
                ' These arrays hold the load points along the profile. Index 0 is the surcharge
                ' start, ground points inside the loaded range are appended, and the end point is
                ' appended last.
                Dim Xsur(0), Ysur(0) As Double
                Dim Qysur(0), Qxsur(0) As Double
                Xsur(0) = MySU.x(0)
                Ysur(0) = MySU.z(0, MyStage)
                Qxsur(0) = MySU.Qx(0, MyStage)
                Qysur(0) = MySU.Qz(0, MyStage)
                Dim ddyqz, ddyqx As Double
                If MySU.IsAtLeft And MySU.WallIndex >= 0 Then
                    id = ST.SurfaceL.GetUpperBound(0)
                    Try
                        ' Qz and Qx vary linearly in x between the two surcharge ends. If working
                        ' out a gradient throws, it is set to 0 and the load is constant.
                        ddyqz = (MySU.Qz(1, MyStage) - MySU.Qz(0, MyStage)) / (MySU.x(1) - MySU.x(0))
                    Catch ex As Exception
                        ddyqz = 0
                    End Try
                    Try
                        ddyqx = (MySU.Qx(1, MyStage) - MySU.Qx(0, MyStage)) / (MySU.x(1) - MySU.x(0))
                    Catch ex As Exception
                        ddyqx = 0
                    End Try

                    ' Left-side surcharges tied to a wall take their ground points from SurfaceL.
                    ' Points with x(0) <= x <= x(1) are kept, and the last point of the array is
                    ' not scanned.
                    For i = 0 To id - 1
                        x = ST.SurfaceL(i).X
                        y = ST.SurfaceL(i).Y

                        If x >= MySU.x(0) And x <= MySU.x(1) Then
                            n1 += 1
                            ReDim Preserve Xsur(n1), Ysur(n1), Qxsur(n1), Qysur(n1)
                            Xsur(n1) = x
                            Ysur(n1) = y

                            ' The load at a ground point is interpolated from the start. For
                            ' example Qz = 10 at x=0 and 20 at x=10 gives 14 at x=4.
                            Qysur(n1) = MySU.Qz(0, MyStage) + ddyqz * (x - MySU.x(0))
                            Qxsur(n1) = MySU.Qx(0, MyStage) + ddyqx * (x - MySU.x(0))
                        End If

                    Next
                Else
                    ' Other surface surcharges use SurfaceR. Here the lower bound is exclusive, so
                    ' a ground point exactly at x(0) is not added twice.
                    id = ST.SurfaceR.GetUpperBound(0)
                    Try
                        ddyqz = (MySU.Qz(1, MyStage) - MySU.Qz(0, MyStage)) / (MySU.x(1) - MySU.x(0))
                    Catch ex As Exception
                        ddyqz = 0
                    End Try
                    Try
                        ddyqx = (MySU.Qx(1, MyStage) - MySU.Qx(0, MyStage)) / (MySU.x(1) - MySU.x(0))
                    Catch ex As Exception
                        ddyqx = 0
                    End Try

                    For i = 0 To id - 1
                        x = ST.SurfaceR(i).X
                        y = ST.SurfaceR(i).Y
                        If x > MySU.x(0) And x <= MySU.x(1) Then
                            n1 += 1
                            ReDim Preserve Xsur(n1), Ysur(n1), Qxsur(n1), Qysur(n1)
                            Xsur(n1) = x
                            Ysur(n1) = y
                            Qysur(n1) = MySU.Qz(0, MyStage) + ddyqz * (x - MySU.x(0))
                            Qxsur(n1) = MySU.Qx(0, MyStage) + ddyqx * (x - MySU.x(0))
                        End If

                    Next


                End If
                ' The end point is added last with its own stage loads, so the polyline always
                ' finishes at x(1).
                n1 += 1
                ReDim Preserve Xsur(n1), Ysur(n1), Qxsur(n1), Qysur(n1)
                Xsur(n1) = MySU.x(1)
                Ysur(n1) = MySU.z(1, MyStage)
                Qysur(n1) = MySU.Qz(1, MyStage)
                Qxsur(n1) = MySU.Qx(1, MyStage)


                Dim xnew, ynew As Integer
                Dim x1b, y1b As Integer
                xnew = Xo + (Xsur(0) - minX) * signX * SCALEX
                ynew = Yo + (Ysur(0) - minY) * signY * SCLy
                x1 = xnew
                y1 = ynew
                ' Active loads use a solid red pen 2 px wide. Inactive loads use a dashed grey pen
                ' 1 px wide.
                If MySU.IsActive(MyStage) Then
                    myLeftPen.Color = Color.Red
                    myLeftPen.Width = 2
                    myLeftPen.DashStyle = DashStyle.Solid
                Else
                    myLeftPen.Color = Color.DimGray
                    myLeftPen.Width = 1
                    myLeftPen.DashStyle = DashStyle.Dash
                End If
                If ShowTransparentB Then
                    myLeftPen.Color = Color.FromArgb(TranLevel, CInt(myLeftPen.Color.R), myLeftPen.Color.G, myLeftPen.Color.B)
                End If
                For i = 0 To n1
                    x0 = Xo + (Xsur(i) - minX) * signX * SCALEX
                    y0 = Yo + (Ysur(i) - minY) * signY * SCLy
                    ' The arrow tail sits at the ground point minus the load vector scaled by
                    ' SCLload pixels per load unit.
                    x1b = x0 - Qxsur(i) * APawidth
                    y1b = y0 - Qysur(i) * APawidth
                    ' The arrow direction is PI/2 minus atan(Qx/Qz). The magnitude, for example 5
                    ' for Qx=3 and Qz=4, sets the arrow length and is written as its label.
                    gam = Math.Atan(Qxsur(i) / Qysur(i))
                    x = Math.Round((Qxsur(i) ^ 2 + Qysur(i) ^ 2) ^ 0.5, 3)

                    DrawLeader(g, x0, y0, x * APawidth, Math.PI / 2 - gam, AParrowlength, 0, x, myLeftPen, MyFont)
                    ' Each pass joins this arrow's tail to the previous tail and this ground point
                    ' to the previous one. On the first pass both lines have zero length because
                    ' the previous values are the start point itself.
                    g.DrawLine(myLeftPen, x1b, y1b, xnew, ynew)
                    g.DrawLine(myLeftPen, x0, y0, x1, y1)
                    xnew = x1b
                    ynew = y1b
                    x1 = x0
                    y1 = y0
                Next

                'find the distance in pixel to delete to the line for drawing the arrow
                Dim deltaDrawing As Double = 100 'pixel of distance from i+1 and i to draw
                ' The 100-pixel spacing is converted to model units and halved. For example
                ' SCALEX=10 gives 5 units.
                Dim halfDeltaUnit = Math.Abs(0.5 * deltaDrawing / SCALEX) 'half of the deltaunit to use to delete the line
                Dim deltaUnitPixel As Double
                Dim LineSlope As Double
                Dim xLine, yLine, QxLine, QzLine As Double
                For i = 0 To n1 - 1
                    deltaUnitPixel = (Xsur(i + 1) - Xsur(i)) * signX * SCALEX
                    ' Only segments whose signed pixel width exceeds 100 get extra arrows. With
                    ' SCALEX=10, a segment from 0 to 30 gets unlabelled arrows at 5, 10, 15, 20
                    ' and 25.
                    If deltaUnitPixel > deltaDrawing Then
                        'find the slope of the line
                        LineSlope = (Ysur(i + 1) - Ysur(i)) / (Xsur(i + 1) - Xsur(i))
                        'find the new x
                        For xLine = Xsur(i) + halfDeltaUnit To Xsur(i + 1) - halfDeltaUnit Step halfDeltaUnit
                            'find the y corresponding
                            yLine = Ysur(i) + LineSlope * (xLine - Xsur(i))

                            'find the load through interpolation
                            x0 = Xo + (xLine - minX) * signX * SCALEX
                            y0 = Yo + (yLine - minY) * signY * SCLy
                            ' Intermediate loads use the whole-surcharge gradients from its two
                            ' ends, not the values at the segment ends.
                            QzLine = MySU.Qz(0, MyStage) + ddyqz * (xLine - MySU.x(0))
                            QxLine = MySU.Qx(0, MyStage) + ddyqx * (xLine - MySU.x(0))
                            x1b = x0 - QxLine * APawidth
                            y1b = y0 - QzLine * APawidth
                            gam = Math.Atan(QxLine / QzLine)
                            x = Math.Round((QxLine ^ 2 + QzLine ^ 2) ^ 0.5, 3)

                            ' The label is a blank string, so only the first, ground-point and end
                            ' arrows show their magnitude. These intermediate arrows are not
                            ' joined by tail lines.
                            DrawLeader(g, x0, y0, x * APawidth, Math.PI / 2 - gam, AParrowlength, 0, " ", myLeftPen, MyFont)

                        Next
                    End If
                Next


            End If
            ' The pen and brush are created in this method and disposed here, whether or not the
            ' surcharge was a surface load.
            myLeftPen.Dispose()
            LitBrush.Dispose()
        End Sub


#End Region

    End Class


End Module
End Namespace
