' Renders one selected element of a design section as a sprite image and puts it on the clipboard.
' CopySpriteDrawingToClipboard draws the element twice: first on a scratch bitmap so the element's
' drawing routine fills the DetectionPath outline, then on a white bitmap sized from that outline.
' DrawMyWall_Sprite is one such routine. It draws a wall elevation in local pixels, records its
' outline and handle in the DetectionPath, and finishes through
' Generate_DetectionPathDrawCoordinates and Set_SpriteDrawingPoint, which map the wall's real
' position to screen pixels. Draw_Reinforcement_SPRITE draws one rebar line for the wall drawing.
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D

Namespace DEEPEX2014
''' <summary>
''' Contains several of the DeepEx-specific drawing functions
''' </summary>
Partial Module MOD_NewDrawingFunctions

    ''' <summary>
    ''' Draws an object and stores the boundaries to a bitmap then sends the image of the bitmap to the WIndows clipboard (via sprites)
    '''
    ''' </summary>
    ''' <param name="Item">the object to draw
    ''' 0. MyWall, 1. MySupports, 2. MyLineLoads, 3. MyLayers, 4.SurfaceSettings (Point), 5. SurfaceSettings (Line), 6. BoringSection , 7. Groundwater, 8 Footing, 9 MySurcharges </param>
    ''' <param name="DS">The DS class</param>
    ''' <param name="StartPixelX">The left boundary of the drawing</param>
    ''' <param name="StartPixelY">The top boundary of the drawing</param>
    ''' <param name="P3">The P3 Class</param>
    ''' <remarks>It works, but it is used for gravity walls only.  The MyWall is the same as drawn on the top plate.</remarks>
    Public Sub CopySpriteDrawingToClipboard(ByVal Item As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, _
                                            ByRef StartPixelX As Integer, ByRef StartPixelY As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep)
        ' used for both global sensitivity and deterministic (item = 0 - 3).
        '2-24-10:adapted for MSE walls
        Dim BitMapHorizontalDimension, BitMapVerticalDimension As Integer
        Dim DP As DetectionPath

        ' Scratch surface for the first pass only: nothing drawn here is copied anywhere. The pass
        ' exists so the drawing routine fills DP before the final bitmap size is known.
        Dim Layout As New Bitmap(1000, 1000)
        Dim ActualX, ActualX2, ActualY, ActualY2 As Double
        Dim MyGraphics As Graphics = Graphics.FromImage(Layout)
        ' Factor passed only to the support, line-load and surcharge routines.
        Dim ScaleDrawing As Double = 0.67


        Dim i As Integer
        Dim MyWall As MOD_Walls.Wall


        Dim NewLegBitmap As Bitmap
        Dim NewGraphics As Graphics
        'New 12-31-10: Determine Drawing Range
        Dim CustomPen As Pen


        'Draw Wall...
        Select Case Item
            ' Each case draws element index 0 of its collection, for example the first support or
            ' the first line load, for the current stage where a stage applies.
            Case 0
                DrawMyWall_Sprite(MyGraphics, DS.Staging(0).MyWall, DS.GlobalXY, DP, StartPixelX, StartPixelY, DS.GetWallSection(0, P3), P3.GeneralInfo)
            Case 1
                With DS.Supports
                    DrawSupport_Sprite(MyGraphics, DS.Supports(0), DS.GlobalXY, DS.ProjectInfo, ScaleDrawing, DS.StageCur, DP, StartPixelX, StartPixelY, P3)
                End With

            Case 2
                DrawLineLoad_SPRITE(MyGraphics, DS.LineLoads(0), DS.StageCur, DS.GlobalXY, DS.ProjectInfo, ScaleDrawing, DP, StartPixelX, StartPixelY)
            Case 3
                'draw layers
                If Not DS.Staging(0).MyWall.WallType = 7 Then
                    ' Wall type 7 is the crib wall per the comment below, and that overload also
                    ' takes the staging's RT_Wal.
                    DrawLayers_SPRITE(MyGraphics, DS.Stages(DS.StageCur), DS.Staging(0).MyWall, DS.GlobalXY, DS.MyInfo, StartPixelX, StartPixelY, DS.BoringIndex, DP, P3)
                Else
                    DrawLayers_SPRITE(MyGraphics, DS.Stages(DS.StageCur), DS.Staging(0).MyWall, DS.GlobalXY, DS.MyInfo, StartPixelX, StartPixelY, DS.BoringIndex, DS.Staging(0).RT_Wal, DP, P3)
                End If
                ' With a right wall, its own stage list S is drawn over the same graphics, so
                ' layers of both walls appear in one sprite.
                If DS.UseRightWall Then
                    If Not DS.Staging(1).MyWall.WallType = 7 Then
                        DrawLayers_SPRITE(MyGraphics, DS.Staging(1).S(DS.StageCur), DS.Staging(1).MyWall, DS.GlobalXY, DS.MyInfo, StartPixelX, StartPixelY, DS.BoringIndex, DP, P3)
                    Else 'crib wall
                        DrawLayers_SPRITE(MyGraphics, DS.Staging(1).S(DS.StageCur), DS.Staging(1).MyWall, DS.GlobalXY, DS.MyInfo, StartPixelX, StartPixelY, DS.BoringIndex, DS.Staging(1).RT_Wal, DP, P3)
                    End If
                End If
            Case 4
                Draw_PointSprite(MyGraphics, DS.SurfaceSettings(0), DS.GlobalXY, DS.Stages(DS.StageCur).SurfaceR(0).X, DS.Stages(DS.StageCur).SurfaceR(0).Y, StartPixelX, StartPixelY, DP)
            Case 5
                ActualX = DS.Stages(DS.StageCur).SurfaceR(0).X
                ActualX2 = DS.Stages(DS.StageCur).SurfaceR(1).X
                ActualY = DS.Stages(DS.StageCur).SurfaceR(0).Y
                ActualY2 = DS.Stages(DS.StageCur).SurfaceR(1).Y
                Draw_LineSprite(MyGraphics, DS.SurfaceSettings(0), DS.GlobalXY, ActualX, ActualY, ActualX2, ActualY2, StartPixelX, StartPixelY, DP)
            Case 6
                DrawBoringSection_Sprite(MyGraphics, P3.Borings(DS.BoringIndex), DS.GlobalXY, DS.StageCur, DS, StartPixelX, StartPixelY, DP, P3.Soils)
            Case 7
                DrawGroundWaterTable_SPRITE(MyGraphics, DS.Water(0, DS.StageCur), DS.Stages(DS.StageCur), DS.StageCur, DS.GlobalXY, DS.MyInfo, DS.Staging(0).MyWall, False, 0, 0, StartPixelX, StartPixelY, DP, False)
            Case 8
                With DS.GlobalXY
                    Draw_FootingSprite(MyGraphics, .ScaleX, .ScaleY, P3.Footings(0), DS.GlobalXY, DS.StageCur, DS.MyInfo, True, True, StartPixelX, StartPixelY, DP)
                End With

            Case 9
                ' A surcharge with WallIndex 0 or below uses the left wall's stages
                ' (Staging(0).S); any positive index uses Staging(1).S.
                If DS.Surcharges(0).WallIndex <= 0 Then
                    DrawSurcharge_Sprite(MyGraphics, DS.Surcharges(0), DS.Staging(0).S, DS.StageCur, DS.GlobalXY, DS.MyInfo, ScaleDrawing, StartPixelX, StartPixelY, DP)
                Else
                    DrawSurcharge_Sprite(MyGraphics, DS.Surcharges(0), DS.Staging(1).S, DS.StageCur, DS.GlobalXY, DS.MyInfo, ScaleDrawing, StartPixelX, StartPixelY, DP)
                End If
        End Select

        'END DDL DRAWING ZONE


        'New 12-31-10: Determine Drawing Range
        Try
            ' The final bitmap size is the largest outline coordinate plus one, so a point at
            ' pixel 120 needs a 121-pixel dimension. Dimensions start at 0, so negative
            ' coordinates never enlarge the bitmap. An exception here leaves whatever was
            ' accumulated so far.
            With DP
                For i = 0 To .X.GetUpperBound(0)
                    BitMapHorizontalDimension = Math.Max(BitMapHorizontalDimension, .X(i))
                    BitMapVerticalDimension = Math.Max(BitMapVerticalDimension, .Y(i))
                Next
                BitMapHorizontalDimension += 1
                BitMapVerticalDimension += 1
            End With
        Catch ex As Exception

        End Try

        ' Sized from the outline the first pass produced, so the sprite covers only the element's
        ' drawn extent from the local origin.
        Dim MyBitmap As Bitmap = New Bitmap(BitMapHorizontalDimension, BitMapVerticalDimension)
        NewGraphics = Graphics.FromImage(MyBitmap)
        CustomPen = New Pen(Color.Red)

        Try
            'Set Custom Graphics
            NewGraphics.Clear(Color.White)

            ' Same dispatch as the first pass, now onto the sized white bitmap. DP is passed again
            ' and rewritten with the same outline.
            Select Case Item
                Case 0

                    DrawMyWall_Sprite(NewGraphics, DS.Staging(0).MyWall, DS.GlobalXY, DP, StartPixelX, StartPixelY, DS.GetWallSection(0, P3), P3.GeneralInfo)
                Case 1
                    With DS.Supports
                        DrawSupport_Sprite(NewGraphics, DS.Supports(0), DS.GlobalXY, DS.ProjectInfo, ScaleDrawing, DS.StageCur, DP, StartPixelX, StartPixelY, P3)
                    End With
                Case 2
                    DrawLineLoad_SPRITE(NewGraphics, DS.LineLoads(0), DS.StageCur, DS.GlobalXY, DS.ProjectInfo, ScaleDrawing, DP, StartPixelX, StartPixelY)
                Case 3
                    If Not DS.Staging(0).MyWall.WallType = 7 Then
                        DrawLayers_SPRITE(NewGraphics, DS.Stages(DS.StageCur), DS.Staging(0).MyWall, DS.GlobalXY, DS.MyInfo, StartPixelX, StartPixelY, DS.BoringIndex, DP, P3)
                    Else
                        DrawLayers_SPRITE(NewGraphics, DS.Stages(DS.StageCur), DS.Staging(0).MyWall, DS.GlobalXY, DS.MyInfo, StartPixelX, StartPixelY, DS.BoringIndex, DS.Staging(0).RT_Wal, DP, P3)
                    End If
                    If DS.UseRightWall Then
                        If Not DS.Staging(1).MyWall.WallType = 7 Then
                            DrawLayers_SPRITE(NewGraphics, DS.Staging(1).S(DS.StageCur), DS.Staging(1).MyWall, DS.GlobalXY, DS.MyInfo, StartPixelX, StartPixelY, DS.BoringIndex, DP, P3)
                        Else 'crib wall
                            DrawLayers_SPRITE(NewGraphics, DS.Staging(1).S(DS.StageCur), DS.Staging(1).MyWall, DS.GlobalXY, DS.MyInfo, StartPixelX, StartPixelY, DS.BoringIndex, DS.Staging(1).RT_Wal, DP, P3)
                        End If
                    End If
                Case 4
                    Draw_PointSprite(NewGraphics, DS.SurfaceSettings(0), DS.GlobalXY, DS.Stages(DS.StageCur).SurfaceR(0).X, DS.Stages(DS.StageCur).SurfaceR(0).Y, StartPixelX, StartPixelY, DP)
                Case 5
                    ActualX = DS.Stages(DS.StageCur).SurfaceR(0).X
                    ActualX2 = DS.Stages(DS.StageCur).SurfaceR(1).X
                    ActualY = DS.Stages(DS.StageCur).SurfaceR(0).Y
                    ActualY2 = DS.Stages(DS.StageCur).SurfaceR(1).Y
                    Draw_LineSprite(NewGraphics, DS.SurfaceSettings(0), DS.GlobalXY, ActualX, ActualY, ActualX2, ActualY2, StartPixelX, StartPixelY, DP)
                Case 6
                    DrawBoringSection_Sprite(NewGraphics, P3.Borings(DS.BoringIndex), DS.GlobalXY, DS.StageCur, DS, StartPixelX, StartPixelY, DP, P3.Soils)
                Case 7
                    DrawGroundWaterTable_SPRITE(NewGraphics, DS.Water(0, DS.StageCur), DS.Stages(DS.StageCur), DS.StageCur, DS.GlobalXY, DS.MyInfo, DS.Staging(0).MyWall, False, 0, 0, StartPixelX, StartPixelY, DP, False)
                Case 8
                    With DS.GlobalXY
                        Draw_FootingSprite(NewGraphics, .ScaleX, .ScaleY, P3.Footings(0), DS.GlobalXY, DS.StageCur, DS.MyInfo, True, True, StartPixelX, StartPixelY, DP)
                    End With

                Case 9
                    If DS.Surcharges(0).WallIndex <= 0 Then
                        DrawSurcharge_Sprite(NewGraphics, DS.Surcharges(0), DS.Staging(0).S, DS.StageCur, DS.GlobalXY, DS.MyInfo, ScaleDrawing, StartPixelX, StartPixelY, DP)
                    Else
                        DrawSurcharge_Sprite(NewGraphics, DS.Surcharges(0), DS.Staging(1).S, DS.StageCur, DS.GlobalXY, DS.MyInfo, ScaleDrawing, StartPixelX, StartPixelY, DP)
                    End If
            End Select

            'Draw custom drawing zone path
            Try
                CustomPen.Color = Color.OrangeRed
                ' Consecutive outline points are joined as an open polyline, and the last point is
                ' not joined back to the first. For the wall's four corners this draws three
                ' sides.
                For i = 0 To DP.X.GetUpperBound(0) - 1
                    NewGraphics.DrawLine(CustomPen, DP.X(i), DP.Y(i), DP.X(i + 1), DP.Y(i + 1))
                Next

                CustomPen.Color = Color.Black
                CustomPen.Width = 2

                ' Two crossing 8-pixel diagonals in a 2-pixel black pen mark the handle point.
                NewGraphics.DrawLine(CustomPen, DP.Handle.X - 4, DP.Handle.Y - 4, DP.Handle.X + 4, DP.Handle.Y + 4)
                NewGraphics.DrawLine(CustomPen, DP.Handle.X - 4, DP.Handle.Y + 4, DP.Handle.X + 4, DP.Handle.Y - 4)
            Catch ex As Exception

            End Try

            ' The True argument asks the clipboard to keep the image after the application exits,
            ' which is what lets the bitmap be disposed right after.
            Clipboard.SetDataObject(MyBitmap, True)

            NewGraphics.Dispose() 'comment out to determine if less memory usage
            MyBitmap.Dispose()

        Catch ex As Exception
            ' Any failure in the second pass is reported with the full exception text instead of
            ' being thrown to the caller.
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Turns DP.ActualX/ActualY into screen pixels in DP.DrawAt, then subtracts the handle so
    ''' DrawAt becomes the sprite's upper-left corner. For a wall the handle is (0,0), so DrawAt is
    ''' the projected wall X and Top.
    ''' </summary>
    Public Sub Generate_DetectionPathDrawCoordinates(ByRef DP As DetectionPath, ByRef MyG As MODgraphs.GraphSetting, ByRef StartPixelX As Integer, ByRef StartPixelY As Integer)
        '2-17-10: tihs will generate a box around the drawing.  This shows up on the bitmap image upon hovering over the image
        Set_SpriteDrawingPoint(DP.DrawAt, MyG, StartPixelX, StartPixelY, DP.ActualX, DP.ActualY)
        DP.DrawAt.X -= DP.Handle.X 'set the upper left corner
        DP.DrawAt.Y -= DP.Handle.Y 'set the upper left corner
        'subtract the handle to set the upper left corner
    End Sub

    ''' <summary>
    ''' Maps real coordinates to pixels. X grows right from Xmin. Y is flipped from Ymax because
    ''' screen y grows downward. Example: Xmin 0, ScaleX 10, StartPixelX 50, ActualX 3 gives 80;
    ''' Ymax 20, ScaleY 10, StartPixelY 40, ActualY 15 gives 90. A failing conversion is swallowed,
    ''' and that coordinate keeps its prior value; if X fails, Y is not set either.
    ''' </summary>
    Public Sub Set_SpriteDrawingPoint(ByRef target As Point, ByRef MyG As MODgraphs.GraphSetting, ByRef StartPixelX As Integer, ByRef StartPixelY As Integer, ByRef ActualX As Double, ByRef ActualY As Double)
        'This procedure operates on MYDrawingPoint (which reference).  So as temp storage
        Try
            target.X = CInt((ActualX - MyG.Xmin) * MyG.ScaleX + StartPixelX)
            target.Y = CInt((MyG.Ymax - ActualY) * MyG.ScaleY + StartPixelY)
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Draws the wall in a local pixel frame whose origin is the rectangle's top-left: width from
    ''' the instance's W, height from its L. Bars or a beam section are overlaid depending on the
    ''' section's WallType, then the detection path is positioned. MyWWi supplies position and size.
    ''' MyWW supplies type, reinforcement, beam data and the width used to place bars.
    ''' </summary>
    Public Sub DrawMyWall_Sprite(ByRef g As System.Drawing.Graphics, ByRef MyWWi As MOD_WallTemplate.WallInstance, ByRef MyG As MODgraphs.GraphSetting, ByRef DP As DetectionPath, ByRef StartPixelX As Integer, ByRef StartPixelY As Integer, ByRef MyWW As MOD_Walls.Wall, ByRef MyI As MODprojectInfo.ProjectInformation)
        'Proj. L     14-31-09: represents 2 panes total 'draws all layers of a given wall, but NOT cropped...
        Dim myPen As Pen = New Pen(Color.Black)
        myPen.Width = 1
        Dim MyX, MyY, MyXa, MyXb, MyX3, X, MyYa, MyWidthPX, MyLengthPX As Integer
        Dim i, ReinfIndex, Ya, Yb As Double
        Dim A1 As Color = Color.Black
        Dim A2 As Color = Color.Black
        Dim F As New Font("Arial", CSng(8), FontStyle.Regular)
        Dim SolidBrush1 As System.Drawing.SolidBrush = New SolidBrush(A1)
        Dim SolidBrush2 As System.Drawing.SolidBrush = New SolidBrush(A2)
        Dim ScaleX As Double = MyG.ScaleX
        Dim ScaleY As Double = MyG.ScaleY

        ' Any failing statement is skipped and drawing continues. The JMP_DETECTCLICK step is
        ' therefore still reached even when diaphragm or beam data are missing.
        On Error Resume Next

        'Set Wall Dimensions...
        DP.ActualX = MyWWi.X
        DP.ActualY = MyWWi.Top  'wall is vertically centered Y

        MyX = 0
        MyY = CInt(MyWWi.L * ScaleY)
        MyXa = 0
        MyWidthPX = CInt((MyWWi.W * ScaleX))
        MyLengthPX = CInt(MyWWi.L * ScaleY)
        ' Walls narrower than 5 pixels are widened to 5 so the sprite stays visible.
        MyWidthPX = Math.Max(5, MyWidthPX)

        ' The outline has four corners in this order: top-left, bottom-left, bottom-right,
        ' top-right. These are the points the clipboard routine sizes from and traces.
        ReDim Preserve DP.X(3) : ReDim Preserve DP.Y(3)

        DP.X(0) = 0 '8-17-08
        DP.Y(0) = 0
        DP.X(1) = 0
        DP.Y(1) = MyLengthPX
        DP.X(2) = MyWidthPX
        DP.Y(2) = MyLengthPX
        DP.X(3) = MyWidthPX
        DP.Y(3) = 0

        ' A handle at the local origin makes DrawAt equal the wall's projected X and Top.
        DP.Handle.X = 0
        DP.Handle.Y = 0

        SolidBrush1.Color = Color.LightGray
        ' MyYa is still 0 here, so the rectangle starts at the local origin.
        g.FillRectangle(SolidBrush1, MyXa, MyYa, MyWidthPX, MyLengthPX)
        g.DrawRectangle(myPen, MyXa, MyYa, MyWidthPX, MyLengthPX)

        ' Drew_Rebar enables bars, Drew_Golf picks the ring layout over the two-face layout, and
        ' Drew_BeamSection draws a steel section. Types 0, 2 and 3 get a beam section, or the ring
        ' layout when UseReinforcement is set. Type 4 gets two-face bars. Type 5 gets a beam
        ' section. Any other type gets only the grey rectangle.
        Dim Drew_Rebar, Drew_BeamSection, Drew_Golf As Boolean
        Drew_Rebar = False
        Drew_BeamSection = False
        Drew_Golf = False
        With MyWW
            Select Case MyWW.WallType
                Case 0 'conventional
                    Drew_BeamSection = True
                    If MyWW.UseReinforcement Then
                        Drew_BeamSection = False
                        Drew_Rebar = True
                        Drew_Golf = True
                    End If
                Case 1 'gravity
                Case 2 'soldier pile
                    Drew_BeamSection = True
                    If MyWW.UseReinforcement Then
                        Drew_BeamSection = False
                        Drew_Rebar = True
                        Drew_Golf = True
                    End If
                Case 3 'sheet pile
                    Drew_BeamSection = True
                    If MyWW.UseReinforcement Then
                        Drew_BeamSection = False
                        Drew_Rebar = True
                        Drew_Golf = True
                    End If
                Case 4 'diaphragm wall
                    Drew_Rebar = True
                    Drew_Golf = False
                Case 5 'MSE wall
                    Drew_BeamSection = True
                Case 7 'crib wall

            End Select
        End With

        ' Divisor that takes bar sizes, cover and spacing into wall length units: 12 when
        ' UnitSystem is below 2, otherwise 1/ConvDX.
        Dim unitconv As Double = 12 'feet
        If MyI.UnitSystem >= 2 Then unitconv = 1 / MyI.ConvDX 'mm

        If Not Drew_Rebar Then GoTo JMP_DRAWBEAMSECTION

        If Not Drew_Golf Then
            ' Two-face layout: one longitudinal bar along the face at x 0 and one along the face
            ' at x W, each offset inward by its cover C.
            Draw_Reinforcement_SPRITE(g, MyG, MyWW.Diaphragm(0).RStop(0).R, 0, 0, MyWWi.L, 0, -MyWW.Diaphragm(0).RStop(0).C, -MyWW.Diaphragm(0).RStop(0).C, MyWW.Diaphragm(0).RStop(0).C, MyI.UnitSystem, MyI)
            Draw_Reinforcement_SPRITE(g, MyG, MyWW.Diaphragm(0).RSbot(0).R, MyWW.W, MyWW.W, 0, MyWWi.L, -MyWW.Diaphragm(0).RSbot(0).C, MyWW.Diaphragm(0).RStop(0).C, -MyWW.Diaphragm(0).RStop(0).C, MyI.UnitSystem, MyI)

            'vert bars
            If MyWW.Diaphragm(0).Rv.Ast > 0 And MyWW.Diaphragm(0).Sv > 0 And MyWW.Diaphragm(0).Sh > 0 Then
                ' Ya and Yb bound the horizontal bars: each is a face's cover minus its bar
                ' diameter, converted to length units and measured from its own face.
                Ya = ((MyWW.Diaphragm(0).RStop(0).C - MyWW.Diaphragm(0).RStop(0).R.D)) / unitconv
                Yb = MyWW.W - ((MyWW.Diaphragm(0).RSbot(0).C - MyWW.Diaphragm(0).RSbot(0).R.D)) / unitconv
                MyXa = CInt(Ya * ScaleX)
                X = CInt(Yb * ScaleX)
                Dim BarDia = MyWW.Diaphragm(0).Rv.D * ScaleY / unitconv

                ' Bars thinner than half a pixel are not drawn, and the pen is at least 1 pixel
                ' wide.
                If BarDia >= 1 / 2 Then 'only draw if 0.5 or bigger
                    myPen.Width = Math.Max(BarDia, 1)


                    ' Bars start half a spacing below the top and repeat every spacing. Example:
                    ' Sv 12 with unitconv 12 and L 10 gives rows at 0.5, 1.5, … 9.5, ten lines.
                    ' The loop variable is a Double, so fractional steps work.
                    For i = 1 / 2 * MyWW.Diaphragm(0).Sv / unitconv To MyWWi.L Step MyWW.Diaphragm(0).Sv / unitconv
                        MyY = CInt(ScaleY * i)
                        g.DrawLine(myPen, MyXa, MyY, X, MyY)
                    Next i
                End If
            End If
            GoTo JMP_DRAWBEAMSECTION
        End If

        ' Ring layout: bars on both faces first. The intermediate bars follow as the ring's
        ' projection onto the wall width.
        Draw_Reinforcement_SPRITE(g, MyG, MyWW.Diaphragm(0).RStop(0).R, 0, 0, MyWWi.L, 0, -MyWW.Diaphragm(0).RStop(0).C, -MyWW.Diaphragm(0).RStop(0).C, MyWW.Diaphragm(0).RStop(0).C, MyI.UnitSystem, MyI)
        Draw_Reinforcement_SPRITE(g, MyG, MyWW.Diaphragm(0).RStop(0).R, MyWW.W, MyWW.W, 0, MyWWi.L, -MyWW.Diaphragm(0).RStop(0).C, MyWW.Diaphragm(0).RStop(0).C, -MyWW.Diaphragm(0).RStop(0).C, MyI.UnitSystem, MyI)
        ' Angular step between N bars around the ring. Each angle strictly between 0 and π places
        ' a bar at W/2 − Wa·cos(angle), where Wa is the ring radius inside the cover. Example N 8:
        ' angles π/4, π/2 and 3π/4 give W/2 − 0.707Wa, W/2 and W/2 + 0.707Wa, so five lines in all
        ' with the face bars.
        ReinfIndex = 2 * Math.PI / MyWW.Diaphragm(0).RStop(0).N
        Dim W = MyWW.W / 2
        Dim Wa = MyWW.W / 2 - (MyWW.Diaphragm(0).RStop(0).C / unitconv)
        For i = ReinfIndex To Math.PI - ReinfIndex Step ReinfIndex
            Ya = W - Wa * Math.Cos(i)
            Draw_Reinforcement_SPRITE(g, MyG, MyWW.Diaphragm(0).RStop(0).R, Ya, Ya, MyWWi.L, 0, 0, -MyWW.Diaphragm(0).RStop(0).C, MyWW.Diaphragm(0).RStop(0).C, MyI.UnitSystem, MyI)
        Next i

        ' Non-spiral transverse steel is drawn as straight horizontal bars; a spiral is drawn as a
        ' zigzag.
        If Not MyWW.Diaphragm(0).IsSpiral Then
            'vert bars
            If MyWW.Diaphragm(0).Sv > 0 And MyWW.Diaphragm(0).Rv.D > 0 Then

                Ya = ((MyWW.Diaphragm(0).RStop(0).C - MyWW.Diaphragm(0).RStop(0).R.D)) / unitconv
                Yb = MyWW.W - ((MyWW.Diaphragm(0).RSbot(0).C - MyWW.Diaphragm(0).RSbot(0).R.D)) / unitconv
                MyXa = CInt(Ya * ScaleX)
                X = CInt(Yb * ScaleX)
                Dim BarDia = MyWW.Diaphragm(0).Rv.D * ScaleY / unitconv

                If BarDia >= 1 / 2 Then 'only draw if 0.5 or bigger
                    myPen.Width = Math.Max(BarDia, 1)

                    For i = 1 / 2 * MyWW.Diaphragm(0).Sv / unitconv To MyWWi.L Step MyWW.Diaphragm(0).Sv / unitconv
                        MyY = CInt(ScaleY * i)
                        g.DrawLine(myPen, MyXa, MyY, X, MyY)
                    Next i
                End If
            End If
        Else
            ' The spiral is skipped when spacing is not positive or the bar would be thinner than
            ' half a pixel.
            If MyWW.Diaphragm(0).Sv <= 0 Then GoTo JMP_DRAWBEAMSECTION
            Dim BarDia = MyWW.Diaphragm(0).Rv.D * ScaleY / unitconv
            If BarDia < 1 / 2 Then GoTo JMP_DRAWBEAMSECTION

            Ya = ((MyWW.Diaphragm(0).RStop(0).C - MyWW.Diaphragm(0).RStop(0).R.D)) / unitconv
            Yb = MyWW.W - ((MyWW.Diaphragm(0).RSbot(0).C - MyWW.Diaphragm(0).RSbot(0).R.D)) / unitconv
            MyXa = CInt(Ya * ScaleX)
            X = CInt(Yb * ScaleX)

            ' MyXb and MyX3 hold y pixels despite their names. Each step draws from the left bound
            ' at i down to the right bound half a spacing lower, then back to the left bound a
            ' full spacing lower. Example: Sv 12, unitconv 12 gives y 0.5 → 1.0 → 1.5 in feet,
            ' times ScaleY.
            Dim delY = 1 / 2 * MyWW.Diaphragm(0).Sv / unitconv
            For i = 1 / 2 * MyWW.Diaphragm(0).Sv / unitconv To MyWWi.L Step MyWW.Diaphragm(0).Sv / unitconv
                MyY = CInt(ScaleY * i)
                MyXb = CInt(ScaleY * (i + delY))

                MyX3 = CInt(ScaleY * (i + delY * 2))

                '.fask 2D drawing
                g.DrawLine(myPen, MyXa, MyY, X, MyXb)
                g.DrawLine(myPen, X, MyXb, MyXa, MyX3)
            Next i
        End If


' The beam section is centred across the wall width. An outer crimson band spans depth D, and an
' inner chocolate band spans D less both flanges tf. Example: W 2, D 12, tf 1, unitconv 12, ScaleX
' 20 gives the outer band at x 10, 20 px wide, and the inner band at x 12, 17 px wide.
JMP_DRAWBEAMSECTION:
        If Not Drew_BeamSection Then GoTo JMP_DETECTCLICK

        W = MyWW.W / 2
        Ya = W - (MyWW.Beam.D * 0.5) / unitconv
        Wa = W - ((MyWW.Beam.D * 0.5 - MyWW.Beam.tf) / unitconv)
        MyWidthPX = CInt(MyWW.Beam.D * ScaleX / unitconv)
        MyX = CInt(Ya * ScaleX)
        ' Bands 2 pixels wide or less are not drawn. The inner band also needs to start right of
        ' the outer one.
        If MyWidthPX > 2 Then
            g.FillRectangle(Brushes.Crimson, MyX, MyYa, MyWidthPX, MyLengthPX)
        End If
        MyXa = CInt(Wa * ScaleX)
        MyWidthPX = CInt((MyWW.Beam.D - 2 * MyWW.Beam.tf) * ScaleX / unitconv)

        If MyXa > MyX And MyWidthPX > 2 Then
            g.FillRectangle(Brushes.Chocolate, MyXa, MyYa, MyWidthPX, MyLengthPX)
        End If

JMP_DETECTCLICK:
        ' Reached on every path through the method, so DP.DrawAt is always recomputed for the
        ' drawn wall.
        Generate_DetectionPathDrawCoordinates(DP, MyG, StartPixelX, StartPixelY)

    End Sub


    ''' <summary>
    ''' Builds a horizontal segment from X1 − Ext1 to X1 + Length + Ext2 at height Y1 − Coff, where
    ''' Length is the distance between the two endpoints. It then rotates the segment about (X1, Y1)
    ''' by the angle toward (X2, Y2) and draws it in local pixels.
    ''' </summary>
    Public Sub Draw_Reinforcement_SPRITE(ByRef g As System.Drawing.Graphics, ByRef MyG As MODgraphs.GraphSetting, ByRef RB As MOD_Concrete.Rebar, ByRef X1 As Double, ByRef X2 As Double, ByRef Y1 As Double, ByRef Y2 As Double, ByVal Coff As Double, ByVal Ext1 As Double, ByVal Ext2 As Double, ByRef MyU As Integer, ByRef MyI As MODprojectInfo.ProjectInformation)
        Dim myPen As Pen = New Pen(Color.Black)
        Dim i, MyXi As Integer

        Dim PixelX As Integer
        Dim PixelY As Integer
        Dim ScaleX As Double = MyG.ScaleX
        Dim ScaleY As Double = MyG.ScaleY
        Dim ConvX As Double
        Dim D As Double = RB.D
        Dim Length, Angle As Double
        Dim X, Y As Double()
        Dim PixX, PixY As Integer()

        ' MyU 1 means bar values in inches against feet; 2 or more uses the project's ConvLD.
        Select Case MyU
            Case = 1
                ConvX = 12 'feet
            Case Is >= 2
                ConvX = MyI.ConvLD
        End Select


        ' Cover and extensions arrive in bar units and are converted to length units before
        ' building the segment.
        Coff *= 1 / ConvX
        Ext1 *= 1 / ConvX
        Ext2 *= 1 / ConvX

        ' Bar diameter becomes pixels using the vertical scale. Under half a pixel the bar is
        ' skipped, and otherwise the pen is at least 1 pixel wide.
        D *= MyG.ScaleY / ConvX

        If D < 1 / 2 Then Exit Sub
        myPen.Width = Math.Max(1, D)

        Length = Math.Sqrt((Y2 - Y1) ^ 2 + (X2 - X1) ^ 2)
        ReDim X(1) : ReDim Y(1)
        X(0) = X1 - Ext1
        Y(0) = Y1 - Coff
        X(1) = X1 + Length + Ext2
        Y(1) = Y1 - Coff

        Angle = Mod_Math.FindAnglefromX(X2, Y2, X1, Y1)
        ' Rotation is skipped for a zero angle, leaving the segment horizontal.
        If Angle <> 0 Then
            Mod_Math.Rotate_CoordinatesMult(X, Y, X1, Y1, Angle)
        End If

        MyXi = X.GetUpperBound(0)
        ReDim PixX(MyXi)
        ReDim PixY(MyXi)

        ' Pixels carry no StartPixel or Xmin/Ymax offset, so they share the wall sprite's local
        ' frame with origin at its top-left.
        For i = 0 To X.GetUpperBound(0)
            PixX(i) = CInt(ScaleX * X(i))
            PixY(i) = CInt(ScaleY * Y(i))
        Next i

        For i = 1 To X.GetUpperBound(0)
            g.DrawLine(myPen, PixX(i - 1), PixY(i - 1), PixX(i), PixY(i))
        Next i

    End Sub




End Module
End Namespace
