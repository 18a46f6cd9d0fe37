' Draws plan-view markers for a sensor collection, either on a GMap control or on a plain drawing
' surface. Each routine turns the collection's position into a pixel point: through the map's
' lat/long projection, through a scaled and rotated local grid, or through pixel offsets. It then
' builds the marker as a GraphicsPath, copies that path into DetectPath so hit-testing matches
' what is drawn, fills or outlines it, and writes the collection's Name beside it. The crack-meter
' routines orient their marker by the DIRECTION of the collection's type 5 channel. The
' positioned-channel routines pick channels by type or by an exclusion list, sort them by Depth
' and draw each one. The GMP per-channel routine appends each channel's detection path to the
' collection's DetectPath.GRP, which the multi-channel routines reset before drawing.
Imports System.Data.OleDb
Imports GMap.NET
Imports GMap.NET.WindowsForms
Imports System.Drawing.Drawing2D
Imports System.IO.Ports
Imports Font = System.Drawing.Font
Imports System.Drawing.Printing
Imports DeepEx.UnitConverter


Namespace DEEPEX2014
Partial Module MOD_TiltMeter

    Partial Public Class SensorCollection

        'graphic plot color

        'load cell DRAWING IN GMP
        Public Sub DrawLoadCellPlanGMP(ByRef g As Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef Xref As Double, ByRef Yref As Double, ByRef Scale As Double, ByRef AxAngle As Double, ByVal OptBlack As Boolean, ByVal MarkSize As Integer, ByRef OptUsePixels As Boolean, ByVal Xpixel1 As Integer, ByVal Ypixel1 As Integer, ByRef GMP As GMapControl)
            Dim PX As Integer
            Dim PY As Integer

            ' The stored LAT/LNG is projected to control-local pixels by the map, so the marker
            ' follows the map's current pan and zoom.
            Dim tmp As New PointLatLng
            tmp.Lat = LAT
            tmp.Lng = LNG
            Dim tmpP As New GPoint
            tmpP = GMP.FromLatLngToLocal(tmp)
            PX = tmpP.X
            PY = tmpP.Y
            Dim MyBrush As New System.Drawing.SolidBrush(Color.Black)
            Dim Pen1 As New Pen(Me.MyColor, 3)
            If OptBlack Then
                Pen1.Color = Color.Black
            End If
            Dim INSIDEpATH As New System.Drawing.Drawing2D.GraphicsPath
            Dim twmark As Integer
            twmark = 2 * MarkSize

            Dim RET As New Rectangle

            ' A square with sides of 2*MarkSize is centred on the point. For example, MarkSize 6
            ' at (100, 50) gives a 12×12 square whose top-left corner is (94, 44).
            RET.X = PX - MarkSize
            RET.Y = PY - MarkSize
            RET.Width = twmark
            RET.Height = twmark

            INSIDEpATH.AddRectangle(RET)

            ' DetectPath is created on first use. It is rebuilt from the same path that is
            ' painted, so the clickable region always matches the visible marker; this must happen
            ' before the path is disposed.
            If Me.DetectPath Is Nothing Then
                Me.DetectPath = New MOD_NewDrawingFunctions.DetectionPath
            End If
            Me.DetectPath.GenerateFromPath(INSIDEpATH)

            ' The load cell is only filled, with no outline. Like every marker here, its label
            ' sits 25 px right and 5 px below the centre.
            g.FillPath(Brushes.Magenta, INSIDEpATH)

            g.DrawString(Me.Name, MyFontLarge, MyBrush, PX + 25, PY + 5)

            MyBrush.Dispose()
            Pen1.Dispose()
            INSIDEpATH.Dispose()
        End Sub
        'csk METER DRAWING IN GMP
        Public Sub DrawCrackMeterPlanGMP(ByRef g As Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef Xref As Double, ByRef Yref As Double, ByRef Scale As Double, ByRef AxAngle As Double, ByVal OptBlack As Boolean, ByVal MarkSize As Integer, ByRef OptUsePixels As Boolean, ByVal Xpixel1 As Integer, ByVal Ypixel1 As Integer, ByRef GMP As GMapControl)
            Dim PX As Integer
            Dim PY As Integer


            Dim tmp As New PointLatLng
            tmp.Lat = LAT
            tmp.Lng = LNG
            Dim tmpP As New GPoint
            tmpP = GMP.FromLatLngToLocal(tmp)
            PX = tmpP.X
            PY = tmpP.Y

            Dim MyBrush As New System.Drawing.SolidBrush(Color.Black)
            Dim Pen1 As New Pen(Me.MyColor, 3)
            If OptBlack Then
                Pen1.Color = Color.Black
            End If

            Dim INSIDEpATH As New System.Drawing.Drawing2D.GraphicsPath
            Dim twmark As Integer
            twmark = 2 * MarkSize

            Dim MYMAT As New Matrix
            Dim PNTF As New PointF
            PNTF.X = PX
            PNTF.Y = PY
            Dim ROTATION As Double


            Dim SensorIndex As Integer = -1

            ' The orientation comes from the first matching type 5 channel. If there is none,
            ' ROTATION keeps its default of 0 and the marker stays upright.
            SensorIndex = ReturnMatchingSensorIndex(5)


            If Not SensorIndex < 0 Then
                ROTATION = Me.Sensors(SensorIndex).DIRECTION
            End If

            ' RotateAt takes degrees and pivots about the marker centre. Because screen y grows
            ' downward, a positive DIRECTION turns the marker clockwise on screen.
            MYMAT.RotateAt(ROTATION, PNTF)

            Dim RET As New Rectangle

            ' The rectangle is MarkSize wide and 2*MarkSize tall. MarkSize / 2 is a floating-point
            ' division that is rounded when stored in the Integer field. With MarkSize 6 and PX
            ' 100, the rectangle runs from x 97 to x 103.
            RET.X = PX - MarkSize / 2
            RET.Y = PY - MarkSize
            RET.Width = twmark / 2
            RET.Height = twmark

            INSIDEpATH.AddRectangle(RET)
            ' The rotation is applied to the path before GenerateFromPath, so the detection region
            ' is rotated along with the drawn shape.
            INSIDEpATH.Transform(MYMAT)

            If Me.DetectPath Is Nothing Then
                Me.DetectPath = New MOD_NewDrawingFunctions.DetectionPath
            End If
            Me.DetectPath.GenerateFromPath(INSIDEpATH)

            g.FillPath(Brushes.LightCoral, INSIDEpATH)
            g.DrawPath(Pen1, INSIDEpATH)

            'connecting line
            Dim X1 As Integer
            Dim Y1 As Integer
            Dim X2 As Integer
            Dim Y2 As Integer
            ' The line has length 3*MarkSize through the centre, at angle π/2 − DIRECTION
            ' (converted to radians) + AxAngle, where AxAngle is already in radians. With
            ' DIRECTION 0 and AxAngle 0, cos is 0 and sin is 1, giving a vertical line from (PX,
            ' PY+1.5M) to (PX, PY−1.5M) that matches the unrotated rectangle. With DIRECTION 90
            ' the line turns horizontal.
            X1 = PX + 1.5 * MarkSize * Math.Cos(Math.PI / 2 - ROTATION * Math.PI / 180 + AxAngle)
            Y1 = PY - 1.5 * MarkSize * Math.Sin(Math.PI / 2 - ROTATION * Math.PI / 180 + AxAngle)
            X2 = PX - 1.5 * MarkSize * Math.Cos(Math.PI / 2 - ROTATION * Math.PI / 180 + AxAngle)
            Y2 = PY + 1.5 * MarkSize * Math.Sin(Math.PI / 2 - ROTATION * Math.PI / 180 + AxAngle)
            Pen1.Width = 2

            g.DrawLine(Pen1, X2, Y2, X1, Y1)
            g.DrawString(Me.Name, MyFontLarge, MyBrush, PX + 25, PY + 5)

            MyBrush.Dispose()
            Pen1.Dispose()
            INSIDEpATH.Dispose()
            MYMAT.Dispose()
        End Sub

        'csk METER VALUE DRAWING IN GMP
        Public Sub DrawCrackMeterPlanGMP_Value(ByRef g As Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef Xref As Double, ByRef Yref As Double, ByRef Scale As Double, ByRef AxAngle As Double, ByVal OptBlack As Boolean, ByRef GMP As GMapControl, ByRef MyDateToReport As Date)
            Dim PX As Integer
            Dim PY As Integer


            Dim tmp As New PointLatLng
            tmp.Lat = LAT
            tmp.Lng = LNG
            Dim tmpP As New GPoint
            tmpP = GMP.FromLatLngToLocal(tmp)
            PX = tmpP.X
            PY = tmpP.Y


            Dim ROTATION As Double

            ROTATION = 0
            Dim Mychan As SensorChannel
            Mychan = Me.ReturnMathcingSensorChannel(5)
            If Not (Mychan Is Nothing) Then
                ROTATION = Mychan.DIRECTION
            End If  'If Not (Mychan Is Nothing) Then

            'get value array
            Dim k As Integer
            Dim Vk As Double
            Dim ValArray() As Double


            ' A negative index means there is no reading for the requested date, and then nothing
            ' is drawn. The index is also used directly into the type 5 result array, so it must
            ' be within that array's range.
            k = Me.ReadingIndexAtDate(MyDateToReport)
            If k >= 0 Then
                ValArray = Me.ReturnResultValueArray(5)
                If Not (ValArray Is Nothing) Then


                    ' The reading becomes a pixel length through Scale. For example, a reading of
                    ' 0.8 with Scale 50 gives Vk = 40, and with DIRECTION 0 and AxAngle 0 the tip
                    ' lands at (PX, PY − 40). A negative reading puts the tip on the opposite
                    ' side.
                    Vk = ValArray(k) * Scale

                    Dim X1 As Integer
                    Dim Y1 As Integer

                    X1 = PX + Vk * Math.Cos(Math.PI / 2 - ROTATION * Math.PI / 180 + AxAngle)
                    Y1 = PY - Vk * Math.Sin(Math.PI / 2 - ROTATION * Math.PI / 180 + AxAngle)
                    ' The arrow runs from the scaled tip back to the sensor point. Its label shows
                    ' the unscaled reading rounded to 5 decimals, not the pixel length.
                    Draw_Arrow_FromTo(g, X1, Y1, PX, PY, Math.Round(ValArray(k), 5) & " mm", True, Color.Orange, MyFontMedium, Brushes.Red)

                End If ' If Not (ValArray Is Nothing) Then
            End If  ' If k >= 0 Then
        End Sub

        'pressure cell DRAWING IN GMP
        Public Sub DrawPressureCellPlanGMP(ByRef g As Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef Xref As Double, ByRef Yref As Double, ByRef Scale As Double, ByRef AxAngle As Double, ByVal OptBlack As Boolean, ByVal MarkSize As Integer, ByRef OptUsePixels As Boolean, ByVal Xpixel1 As Integer, ByVal Ypixel1 As Integer, ByRef GMP As GMapControl)
            Dim PX As Integer
            Dim PY As Integer

            Dim tmp As New PointLatLng
            tmp.Lat = LAT
            tmp.Lng = LNG
            Dim tmpP As New GPoint
            tmpP = GMP.FromLatLngToLocal(tmp)
            PX = tmpP.X
            PY = tmpP.Y

            Dim MyBrush As New System.Drawing.SolidBrush(Color.Black)
            Dim Pen1 As New Pen(Me.MyColor, 3)
            If OptBlack Then
                Pen1.Color = Color.Black
            End If


            Dim INSIDEpATH As New System.Drawing.Drawing2D.GraphicsPath
            Dim twmark As Integer
            twmark = 2 * MarkSize

            Dim RET As New Rectangle

            RET.X = PX - MarkSize
            RET.Y = PY - MarkSize
            RET.Width = twmark
            RET.Height = twmark

            ' The ellipse is inscribed in a 2*MarkSize square, so the result is a circle of radius
            ' MarkSize centred on the point.
            INSIDEpATH.AddEllipse(RET)

            If Me.DetectPath Is Nothing Then
                Me.DetectPath = New MOD_NewDrawingFunctions.DetectionPath
            End If
            Me.DetectPath.GenerateFromPath(INSIDEpATH)

            g.FillPath(Brushes.DarkOrange, INSIDEpATH)
            g.DrawPath(Pen1, INSIDEpATH)

            g.DrawString(Me.Name, MyFontLarge, MyBrush, PX + 25, PY + 5)

            MyBrush.Dispose()
            Pen1.Dispose()
            INSIDEpATH.Dispose()
        End Sub
        'Extensometer DRAWING
        Public Sub DrawExtensometerPlan(ByRef g As Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef Xref As Double, ByRef Yref As Double, ByRef Scale As Double, ByRef AxAngle As Double, ByVal OptBlack As Boolean, ByVal MarkSize As Integer, ByRef OptUsePixels As Boolean, ByVal Xpixel1 As Integer, ByVal Ypixel1 As Integer)
            Dim PX As Integer
            Dim PY As Integer

            ' World offsets from (Xref, Yref) are scaled and rotated by AxAngle (radians), and y
            ' is flipped because screen y grows downward. With AxAngle 0 and Scale 10, a point 2
            ' units north of the reference (y − Yref = 2) lands 20 px above Yo.
            If Not OptUsePixels Then
                PX = Xo + (x - Xref) * Scale * Math.Cos(AxAngle) + (Yref - y) * Scale * Math.Sin(AxAngle)

                PY = Yo - (x - Xref) * Scale * Math.Sin(AxAngle) + (Yref - y) * Scale * Math.Cos(AxAngle)
            Else
                ' In pixel mode the stored pixel offsets are only scaled and shifted by the
                ' origin, with no rotation.
                PX = Xo + Xpixel1 * Scale
                PY = Yo + Ypixel1 * Scale

            End If

            Dim MyBrush As New System.Drawing.SolidBrush(Color.Black)
            Dim Pen1 As New Pen(Me.MyColor, 3)
            If OptBlack Then
                Pen1.Color = Color.Black
            End If

            Dim INSIDEpATH As New System.Drawing.Drawing2D.GraphicsPath
            Dim twmark As Integer
            twmark = 2 * MarkSize

            Dim MyRect(3) As PointF


            'quadrato
            MyRect(0).X = PX - MarkSize
            MyRect(0).Y = PY - MarkSize

            MyRect(1).X = PX + MarkSize
            MyRect(1).Y = MyRect(0).Y

            MyRect(2).X = MyRect(1).X
            MyRect(2).Y = PY + MarkSize
            MyRect(3).X = MyRect(0).X
            MyRect(3).Y = MyRect(2).Y


            INSIDEpATH.AddLines(MyRect)
            ' CloseAllFigures adds the fourth side from the bottom-left corner back to the
            ' top-left one; AddLines alone leaves that side open.
            INSIDEpATH.CloseAllFigures()

            If Me.DetectPath Is Nothing Then
                Me.DetectPath = New MOD_NewDrawingFunctions.DetectionPath
            End If
            Me.DetectPath.GenerateFromPath(INSIDEpATH)

            g.FillPath(Brushes.Honeydew, INSIDEpATH)
            g.DrawPath(Pen1, INSIDEpATH)

            ' The two diagonals draw an X across the square. They are drawn straight to the
            ' Graphics, so they are not part of the detection path.
            g.DrawLine(Pen1, MyRect(0), MyRect(2))
            g.DrawLine(Pen1, MyRect(1), MyRect(3))
            g.DrawString(Me.Name, MyFontLarge, MyBrush, PX + 25, PY + 5)
            MyBrush.Dispose()
            Pen1.Dispose()
            INSIDEpATH.Dispose()
        End Sub
        'Extensometer DRAWING IN GMP
        Public Sub DrawExtensometerPlanGMP(ByRef g As Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef Xref As Double, ByRef Yref As Double, ByRef Scale As Double, ByRef AxAngle As Double, ByVal OptBlack As Boolean, ByVal MarkSize As Integer, ByRef GMP As GMapControl)
            Dim PX As Integer
            Dim PY As Integer

            ' This gives the same crossed square as the plan version, but it is placed by the
            ' map's projection instead of the local grid.
            Dim tmp As New PointLatLng
            tmp.Lat = LAT
            tmp.Lng = LNG
            Dim tmpP As New GPoint
            tmpP = GMP.FromLatLngToLocal(tmp)
            PX = tmpP.X
            PY = tmpP.Y

            Dim MyBrush As New System.Drawing.SolidBrush(Color.Black)
            Dim Pen1 As New Pen(Me.MyColor, 3)
            If OptBlack Then
                Pen1.Color = Color.Black
            End If

            Dim INSIDEpATH As New System.Drawing.Drawing2D.GraphicsPath
            Dim twmark As Integer
            twmark = 2 * MarkSize

            Dim MyRect(3) As PointF


            'quadrato
            MyRect(0).X = PX - MarkSize
            MyRect(0).Y = PY - MarkSize

            MyRect(1).X = PX + MarkSize
            MyRect(1).Y = MyRect(0).Y

            MyRect(2).X = MyRect(1).X
            MyRect(2).Y = PY + MarkSize
            MyRect(3).X = MyRect(0).X
            MyRect(3).Y = MyRect(2).Y


            INSIDEpATH.AddLines(MyRect)
            INSIDEpATH.CloseAllFigures()

            If Me.DetectPath Is Nothing Then
                Me.DetectPath = New MOD_NewDrawingFunctions.DetectionPath
            End If
            Me.DetectPath.GenerateFromPath(INSIDEpATH)

            g.FillPath(Brushes.Honeydew, INSIDEpATH)
            g.DrawPath(Pen1, INSIDEpATH)

            g.DrawLine(Pen1, MyRect(0), MyRect(2))
            g.DrawLine(Pen1, MyRect(1), MyRect(3))
            g.DrawString(Me.Name, MyFontLarge, MyBrush, PX + 25, PY + 5)

            MyBrush.Dispose()
            Pen1.Dispose()
            INSIDEpATH.Dispose()
        End Sub
        'water level sensor DRAWING IN GMP
        Public Sub DrawWaterLevelPlanGMP(ByRef g As Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef Xref As Double, ByRef Yref As Double, ByRef Scale As Double, ByRef AxAngle As Double, ByVal OptBlack As Boolean, ByVal MarkSize As Integer, ByRef OptUsePixels As Boolean, ByVal Xpixel1 As Integer, ByVal Ypixel1 As Integer, ByRef GMP As GMapControl)
            Dim PX As Integer
            Dim PY As Integer


            Dim tmp As New PointLatLng
            tmp.Lat = LAT
            tmp.Lng = LNG
            Dim tmpP As New GPoint
            tmpP = GMP.FromLatLngToLocal(tmp)
            PX = tmpP.X
            PY = tmpP.Y

            Dim MyBrush As New System.Drawing.SolidBrush(Color.Black)
            Dim Pen1 As New Pen(Me.MyColor, 3)
            If OptBlack Then
                Pen1.Color = Color.Black
            End If

            Dim INSIDEpATH As New System.Drawing.Drawing2D.GraphicsPath
            Dim twmark As Integer
            twmark = 2 * MarkSize

            Dim RET As New Rectangle

            RET.X = PX - MarkSize
            RET.Y = PY - MarkSize
            RET.Width = twmark
            RET.Height = twmark

            ' This is the same circle as the pressure cell marker, with only the fill colour
            ' changed.
            INSIDEpATH.AddEllipse(RET)

            If Me.DetectPath Is Nothing Then
                Me.DetectPath = New MOD_NewDrawingFunctions.DetectionPath
            End If
            Me.DetectPath.GenerateFromPath(INSIDEpATH)

            g.FillPath(Brushes.Blue, INSIDEpATH)
            g.DrawPath(Pen1, INSIDEpATH)

            g.DrawString(Me.Name, MyFontLarge, MyBrush, PX + 25, PY + 5)
            MyBrush.Dispose()
            Pen1.Dispose()
            INSIDEpATH.Dispose()
        End Sub

        'carica parte sensori di un certo tipo
        Public Sub DrawPositionedChannelsBasedOnTypePlanGMP(ByRef g As Graphics, ByRef TYPE_SENSOR As Integer, ByRef Scale As Double, ByRef AxAngle As Double, ByVal MarkSize As Integer, ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, ByRef GMP As GMapControl, ByRef SHAPE_TYPE As Integer, ByRef OptFill As Boolean, ByRef FillCol As Color, ByVal OptShowTextMode As Integer, Optional ByVal ExclusionList As List(Of Integer) = Nothing)
            Dim MyIndexs As New List(Of Integer)
            ' DetectPath must already exist here. GRP is replaced with an empty path so that each
            ' call collects only the channels drawn in that call.
            Me.DetectPath.GRP = New GraphicsPath

            ' A non-negative type selects channels of that type. A negative type selects every
            ' channel whose TYPE is not in ExclusionList, or every channel when no list is given.
            If Not TYPE_SENSOR < 0 Then
                MyIndexs = Me.ReturnMatchingSensorIndexList(TYPE_SENSOR)
            Else
                Dim IK As Integer
                For IK = 0 To Me.Sensors.Count - 1
                    If Not (ExclusionList Is Nothing) Then
                        If Not ExclusionList.Contains(Me.Sensors.Item(IK).TYPE) Then
                            MyIndexs.Add(IK)
                        End If
                    Else
                        MyIndexs.Add(IK)
                    End If
                Next
            End If

            ' The type lookup may yield Nothing or an empty list; either way nothing is drawn and
            ' GRP stays empty.
            If MyIndexs Is Nothing Then
                Exit Sub
            End If

            If MyIndexs.Count = 0 Then
                Exit Sub
            End If

            'reorder
            If MyIndexs.Count > 1 Then
                Dim Myel As New List(Of Double)
                Dim jk As Integer
                For jk = 0 To MyIndexs.Count - 1
                    Myel.Add(Me.Sensors.Item(MyIndexs(jk)).Depth)

                Next
                Dim ii As Integer
                Dim j As Integer
                For ii = 0 To MyIndexs.Count - 2
                    For j = ii + 1 To MyIndexs.Count - 1
                        If Myel(j) < Myel(ii) Then
                            SwapValues(Myel(j), Myel(ii))
                            SwapValues(MyIndexs(j), MyIndexs(ii))
                        End If
                    Next
                Next

            End If
            ' Coordinates for every selected channel are computed once, in sorted order, so the
            ' duplicate test below can compare each channel against the earlier ones.
            Dim MyNod As New List(Of NODE)
            Dim i As Integer
            For i = 0 To MyIndexs.Count - 1

                MyNod.Add(Me.GetSensorChannelCoordinates(Me.Sensors(MyIndexs(i)), True, MyI))
            Next

            Dim INDP As Integer
            INDP = -1
            For i = 0 To MyIndexs.Count - 1
                Dim OptDraw As Boolean
                Dim OptWriteText As Boolean
                OptDraw = True
                ' A channel is skipped when any earlier channel in depth order has exactly the
                ' same X and Y. At a shared location, only the shallowest channel is drawn.
                If i > 0 Then
                    Dim K As Integer
                    For K = 0 To i - 1
                        If MyNod(i).X = MyNod(K).X And MyNod(i).Y = MyNod(K).Y Then
                            OptDraw = False

                        End If
                    Next
                End If

                ' Mode 0 shows no labels and mode 1 labels every drawn channel. Mode 2 labels only
                ' the first channel actually drawn, because INDP counts drawn channels and only
                ' index 0 passes. Any other mode leaves the flag unset for the first channel and
                ' carries the previous value after that.
                Select Case OptShowTextMode
                    Case 0
                        OptWriteText = False
                    Case 1
                        OptWriteText = True
                    Case 2
                        OptWriteText = False
                        If OptDraw Then
                            INDP = INDP + 1
                            If INDP = 0 Then

                                OptWriteText = True
                            End If
                        End If
                End Select


                If OptDraw Then
                    Me.DrawPositionedSensorChannelPlanGMP(g, Me.Sensors(MyIndexs(i)), Scale, AxAngle, MarkSize, MyG, MyI, GMP, SHAPE_TYPE, OptFill, FillCol, OptWriteText)
                End If 'If OptDraw Then


            Next

        End Sub

        Public Sub DrawPositionedSensorChannelPlanGMP(ByRef g As Graphics, ByRef mychan As SensorChannel, ByRef Scale As Double, ByRef AxAngle As Double, ByVal MarkSize As Integer, ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, ByRef GMP As GMapControl, ByRef SHAPE_TYPE As Integer, ByRef OptFill As Boolean, ByRef FillCol As Color, ByVal OptShowText As Boolean)
            Dim M As NODE
            ' The returned NODE holds longitude in X and latitude in Y, which is why they are
            ' swapped when filling the PointLatLng.
            M = Me.GetSensorChannelCoordinates(mychan, True, MyI)

            Dim PX As Integer
            Dim PY As Integer

            Dim tmp As New PointLatLng
            tmp.Lat = M.Y
            tmp.Lng = M.X
            Dim tmpP As New GPoint
            tmpP = GMP.FromLatLngToLocal(tmp)
            PX = tmpP.X
            PY = tmpP.Y

            ' The pen uses the channel's own colour when it has graph settings, and the collection
            ' colour otherwise. The collection azimuth is negated to become the shape rotation.
            Dim ROT_CONST As Double = Me.azimuth
            Dim Penxx As Color = MyColor
            If mychan.HasGraphSettings Then
                Penxx = mychan.MyColor
            End If
            Dim ANG_ROTATION As Double = -ROT_CONST
            ' The channel's detection path is replaced before drawing, so it holds only the shape
            ' produced by this call.
            mychan.DetectPath.GRP = New GraphicsPath
            ' SHAPE_TYPE picks the marker routine. Cases 5 and 8 share a routine, as do 6 and 7,
            ' and differ only by the final flag. Case 15 and any unlisted value draw nothing, but
            ' the empty channel path is still appended below.
            Select Case SHAPE_TYPE
                Case 0 'circle; transparent
                    DrawPlanCircle(g, FillCol, Penxx, MyG, MyI, PX, PY, mychan.DetectPath.GRP, Scale, OptShowText, Me.Name + ":" + mychan.Name)

                Case 3 'circle; X ;transparent

                    DrawPlanCircleFillDiagX(g, FillCol, Penxx, MyG, MyI, PX, PY, mychan.DetectPath.GRP, Scale, OptShowText, Me.Name + ":" + mychan.Name)

                Case 1 'circle; transparent  ;cross
                    DrawPlanCircleNoFillCross(g, FillCol, Penxx, MyG, MyI, PX, PY, mychan.DetectPath.GRP, Scale, OptShowText, Me.Name + ":" + mychan.Name)

                Case 2 'circle; transparent ;  X 
                    DrawPlanCircleNoFillX(g, FillCol, Penxx, MyG, MyI, PX, PY, mychan.DetectPath.GRP, Scale, OptShowText, Me.Name + ":" + mychan.Name)


                Case 4 'rectangle; transparent
                    DrawPlanBoxNoFill(g, FillCol, Penxx, MyG, MyI, PX, PY, mychan.DetectPath.GRP, Scale, OptShowText, Me.Name + ":" + mychan.Name, ANG_ROTATION)

                Case 5 'rectangle; fill; cross
                    DrawPlanBoxFillCross(g, FillCol, Penxx, MyG, MyI, PX, PY, mychan.DetectPath.GRP, Scale, OptShowText, Me.Name + ":" + mychan.Name, ANG_ROTATION, False)


                Case 6 'rectangle; transparent; x
                    DrawPlanBoxNoFillDiagX(g, FillCol, Penxx, MyG, MyI, PX, PY, mychan.DetectPath.GRP, Scale, OptShowText, Me.Name + ":" + mychan.Name, ANG_ROTATION, False)
                Case 7  'rectangle lines; x

                    DrawPlanBoxNoFillDiagX(g, FillCol, Penxx, MyG, MyI, PX, PY, mychan.DetectPath.GRP, Scale, OptShowText, Me.Name + ":" + mychan.Name, ANG_ROTATION, True)
                Case 8 'rectangle; fill cross

                    DrawPlanBoxFillCross(g, FillCol, Penxx, MyG, MyI, PX, PY, mychan.DetectPath.GRP, Scale, OptShowText, Me.Name + ":" + mychan.Name, ANG_ROTATION, True)

                Case 9 'rectangle; fill

                    DrawPlanRectFill(g, FillCol, Penxx, MyG, MyI, PX, PY, mychan.DetectPath.GRP, Scale, OptShowText, Me.Name + ":" + mychan.Name, ANG_ROTATION, False)

                Case 15    'manhole

                Case 16    'water level; stream
                    DrawPlanWater(g, FillCol, Penxx, MyG, MyI, PX, PY, mychan.DetectPath.GRP, Scale, OptShowText, Me.Name + ":" + mychan.Name, ANG_ROTATION, True)


            End Select
            ' With connect set to True, AddPath joins the channel's first figure onto the last
            ' figure already in the collection path. The collection path becomes the union of all
            ' channels drawn since the caller's reset.
            Me.DetectPath.GRP.AddPath(mychan.DetectPath.GRP, True)
        End Sub


        'carica parte sensori di un certo tipo
        Public Sub DrawPositionedChannelsBasedOnTypePlan(ByRef g As Graphics, ByRef TYPE_SENSOR As Integer, ByRef Scale As Double, ByRef Xo As Integer, ByRef Yo As Integer, ByRef AxAngle As Double, ByVal MarkSize As Integer, ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, ByRef SHAPE_TYPE As Integer, ByRef OptFill As Boolean, ByRef FillCol As Color, ByVal OptShowText As Boolean, Optional ByRef ExclusionList As List(Of Integer) = Nothing)
            ' Channel selection and depth ordering here match the GMP routine, but positions come
            ' from the Xo/Yo origin instead of the map.
            Dim MyIndexs As New List(Of Integer)
            Me.DetectPath.GRP = New GraphicsPath

            If Not TYPE_SENSOR < 0 Then
                MyIndexs = Me.ReturnMatchingSensorIndexList(TYPE_SENSOR)
            Else
                Dim IK As Integer
                For IK = 0 To Me.Sensors.Count - 1
                    If Not (ExclusionList Is Nothing) Then
                        If Not ExclusionList.Contains(Me.Sensors.Item(IK).TYPE) Then
                            MyIndexs.Add(IK)
                        End If
                    Else
                        MyIndexs.Add(IK)

                    End If

                Next
            End If

            If MyIndexs Is Nothing Then
                Exit Sub
            End If

            If MyIndexs.Count = 0 Then
                Exit Sub
            End If

            'reorder
            If MyIndexs.Count > 1 Then
                Dim MyDepth As New List(Of Double)
                Dim jk As Integer
                For jk = 0 To MyIndexs.Count - 1
                    MyDepth.Add(Me.Sensors.Item(MyIndexs(jk)).Depth)

                Next
                Dim i As Integer
                Dim j As Integer
                For i = 0 To MyIndexs.Count - 2
                    For j = i + 1 To MyIndexs.Count - 1
                        If MyDepth(j) < MyDepth(i) Then
                            SwapValues(MyDepth(j), MyDepth(i))
                            SwapValues(MyIndexs(j), MyIndexs(i))
                        End If
                    Next
                Next

            End If

            ' Unlike the GMP routine, this loop has no duplicate-position check. Every selected
            ' channel is drawn, and all of them share the same OptShowText flag.
            Dim jk1 As Integer
            For jk1 = 0 To MyIndexs.Count - 1
                Me.DrawPositionedSensorChannelPlan(g, Me.Sensors(MyIndexs(jk1)), Scale, Xo, Yo, AxAngle, MarkSize, MyG, MyI, SHAPE_TYPE, OptFill, FillCol, OptShowText)
            Next


        End Sub

    End Class

End Module
End Namespace
