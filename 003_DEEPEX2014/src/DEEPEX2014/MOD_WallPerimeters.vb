' Supports the plan view of wall perimeters: hit-testing wall segments under a point, clipping
' paths against a perimeter band, inserting perimeter nodes, and the WallPerimeter class itself.
' WallPerimeter owns an ordered list of WallSegment objects and a tag counter, so that each new
' segment gets a tag built from the perimeter tag and the next counter value. Draw looks up the
' linked Perimeter3D in the project, builds a wide perimeter band and a zero-offset cutter path,
' and then has each segment draw itself. It draws only segments that fall inside the graph window,
' and draws inactive ones differently. StringToWallPerimeter and ToString read and write the same
' line-based text layout, with some fields gated on file version. CopyTo and CloneList make copies
' in which each segment is a separate object.
Imports System.Drawing.Drawing2D
Imports System.Math
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MOD_NewDrawingFunctions
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_NodeClass
Imports DEEPEX2014.MOD_Draw2DPlan
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MODgraphs
Imports System.Drawing


Namespace DEEPEX2014
Partial Public Module MOD_WallPerimeters


    ''' <summary>
    ''' Hit-tests every segment at (MyX, MyY) and returns the indices that were hit, or Nothing when
    ''' the list is Nothing or nothing was hit. ChangeHasOccured is only ever set to True, so the
    ''' caller must reset it beforehand. For example, if segment 2 was selected and the click hits
    ''' only segment 3, COL(2) is True but the new flag is False, so a change is reported.
    ''' </summary>
    Public Function DetectWallSegments3D(ByRef STR As List(Of WallSegment), ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean) As List(Of Integer)

        Dim r As New List(Of Integer)
        If STR Is Nothing Then Exit Function
        Dim n As Integer = STR.Count - 1
        ' COL keeps each segment's selection state from before this call. For an empty list, n is
        ' -1, the array is empty and every loop is skipped.
        Dim COL(n) As Boolean
        Dim ns As Integer = -1
        For i As Integer = 0 To n
            ' A segment with no detection path gets an empty one, so the IsSelected reads below
            ' cannot fail on Nothing.
            If STR(i).MyDetect Is Nothing Then STR(i).MyDetect = New DetectionPath(0, 0, 0, 0)
            COL(i) = STR(i).MyDetect.IsSelected
            ' All selections are cleared before testing, so after the call only the segments hit
            ' here stay selected.
            STR(i).MyDetect.IsSelected = False
        Next i
        For i As Integer = 0 To n
            ' An exception from IsDetected is swallowed, and that segment is treated as not hit.
            Try
                If STR(i).MyDetect.IsDetected(MyX, MyY) = True Then
                    r.Add(i)
                    STR(i).MyDetect.IsSelected = True
                End If
            Catch ex As Exception
            End Try
        Next i

        For i As Integer = 0 To n
            If COL(i) <> STR(i).MyDetect.IsSelected Then
                ChangeHasOccured = True
                Exit For
            End If
        Next i

        If r.Count = 0 Then Return Nothing Else Return r

    End Function

    ''' <summary>
    ''' Returns the part of input that lies in the band between outerCutter and innerCutter. It
    ''' returns an empty path when every vertex of input lies inside innerCutter.
    ''' </summary>
    Public Function ReturnIntersectedGraphicsPath(ByRef input As GraphicsPath, ByRef outerCutter As GraphicsPath, ByRef innerCutter As GraphicsPath) As GraphicsPath

        Dim R As New GraphicsPath
        If GraphicsPathIsInternalToGraphicsPath(input, innerCutter) Then
            Return R
        End If

        Dim MyRG As Object
        ' innerCutter is appended as a separate figure to the caller's outerCutter, so the
        ' caller's path keeps it after the call. With the default alternate fill mode, the inner
        ' area becomes a hole in the region.
        outerCutter.AddPath(innerCutter, False)
        MyRG = New Region(outerCutter)
        MyRG.Intersect(input)
        ' The clipped region is turned back into a path from its scan rectangles, so the result is
        ' a set of axis-aligned rectangles rather than the exact outline.
        R.AddRectangles(MyRG.GetRegionScans(New Drawing2D.Matrix))
        MyRG.Dispose()

        R.CloseAllFigures()

        Return R

    End Function

    ''' <summary>
    ''' Only the vertices of input are tested, not its edges. A path with no points counts as
    ''' internal and returns True.
    ''' </summary>
    Public Function GraphicsPathIsInternalToGraphicsPath(ByRef input As GraphicsPath, ByRef InnerCutter As GraphicsPath) As Boolean

        Dim R As Boolean = True
        If input.PointCount = 0 Then Return R
        For i As Integer = 0 To input.PathPoints.GetUpperBound(0)
            If Not InnerCutter.IsVisible(input.PathPoints(i).X, input.PathPoints(i).Y) Then
                R = False
                Exit For
            End If
        Next i

        Return R
    End Function

#Region "PERIMETER 3D: NODES STUFF"

    ''' <summary>
    ''' Inserts a new perimeter point at position i of P3.PTS, shifting later points up. i must lie
    ''' between 0 and the current count, or List.Insert throws.
    ''' </summary>
    Public Sub Perimeter3D_InsertNode(ByRef P3 As Perimeter3D, ByRef i As Integer, ByRef nI As Integer, ByVal isVAR As Boolean, ByRef MyOFF As Double, ByRef MyTAG As String)

        Dim Q As New PerimeterPointInfo
        Q.N1 = nI
        Q.IsVAR = isVAR
        Q.OFF = MyOFF
        Q.NodeTAG = MyTAG
        P3.PTS.Insert(i, Q)

    End Sub

#End Region

    Partial Public Class WallPerimeter

        Public Name As String
        Public Tag As String = " "
        Public SEGS As New List(Of WallSegment)
        Public DS_Index As Integer
        Public W_Index As Integer
        Public UserActive As Boolean

        ''' <summary>
        ''' Filled from the activation block of the saved text. When that block has a negative
        ''' count, it is reset to a single True entry.
        ''' </summary>
        Public IsActive() As Boolean

        Public UsePerimeterOnly As Boolean
        Public PER_Index As Integer
        Public PerimeterTag As String = ""

        '#Vers. 20.10 (*+*) SEGMENT TAG:
        Public CounterNextSegmentIndex As Integer = 0

        ''' <summary>
        ''' When OptionSetTag is True, P3 must not be Nothing, because the tag comes from the
        ''' project's next perimeter index. With False the tag stays " ", which later code treats as
        ''' not yet assigned.
        ''' </summary>
        Public Sub New(ByVal OptionSetTag As Boolean, ByRef P3 As Project3D_Deep)

            Name = "New Wall Perimeter"
            Tag = " "
            If OptionSetTag = True Then
                Tag = cl_HololensExporterDeep.DeepExLinkUtils.GetWallPerimeterTagByIndex(P3.GetNextAvailablePerimeterIndex())
            End If

        End Sub

        ''' <summary>
        ''' Returns the current counter value and then increments it. Consecutive calls give 0, 1, 2
        ''' and so on, starting from whatever the counter holds.
        ''' </summary>
        Public Function GetNextAvailableSegmentIndex() As Integer

            Dim R As Integer = CounterNextSegmentIndex
            CounterNextSegmentIndex += 1

            Return R

        End Function

        Public Function GetNextAvailableSegmentTag() As String

            Return cl_HololensExporterDeep.DeepExLinkUtils.GetWallSegmentTagByIndex(Tag, _
                                                                                           GetNextAvailableSegmentIndex())

        End Function

        Public Sub SetFromNextAvailableTag(ByRef P3 As Project3D_Deep)

            Tag = cl_HololensExporterDeep.DeepExLinkUtils.GetWallPerimeterTagByIndex(P3.GetNextAvailablePerimeterIndex())

        End Sub

        ''' <summary>
        ''' Each call uses up one counter value, even if the caller later replaces the segment's
        ''' tag.
        ''' </summary>
        Public Function AddNewSegment() As WallSegment

            Dim R As New WallSegment(GetNextAvailableSegmentTag())
            SEGS.Add(R)

            Return R
        End Function

        ''' <summary>
        ''' Draws each segment of the perimeter in plan for stage MyN. Segments active in that stage
        ''' are drawn through DrawPlan, with a dashed light-gray centre line and red cross marks at
        ''' both ends. Inactive segments go through DrawPlan_Inactive. World coordinates are mapped
        ''' to pixels with MyG's window and scale factors.
        ''' </summary>
        Public Sub Draw(ByRef g As System.Drawing.Graphics, ByRef MyW As Wall, ByRef NN As List(Of NODE), ByRef NV As List(Of NODE_VAR), ByRef MyG As GraphSetting, ByRef MyI As ProjectInformation, ByRef MyHeight As Integer, ByRef MyWidth As Integer, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef Xc As Double, ByRef Yc As Double, ByRef SCLP As Double, ByRef SCL As Double, ByRef OptDrawBlackWhite As Boolean, ByRef P3 As Project3D_Deep, ByRef MyN As Integer)

            Dim nX As Integer
            Dim X1 As Double, Y1 As Double
            Dim X2 As Double, Y2 As Double
            Dim nY As Integer
            Dim MC As Color = Color.LightGray
            Dim DoDraw As Boolean
            Dim MyB As New SolidBrush(MC)
            Dim MyP As New Pen(Color.LightGray)
            MyP.DashStyle = Drawing2D.DashStyle.Dash
            Dim dx As Double = MyI.ConvDX
            MyP.Width = 2
            Dim i As Integer

            Dim n As Integer = SEGS.Count - 1
            Dim NX1 As Integer, NX2 As Integer, NY1 As Integer, NY2 As Integer
            Dim iWS As Integer
            Dim MyMark As New DataSeriesSettings
            MyMark.MarkStyle = 1 ' cross
            MyMark.MarkSize = 5
            MyMark.ForeColor = Color.Red
            MyMark.BackColor = Color.White
            Dim MyOffset As Double
            Dim midX As Double, midY As Double
            Dim doZoom As Boolean = False

            Dim GPPERIMETER As New GraphicsPath
            Dim GPCUTTER As New GraphicsPath
            Dim WS As Double = MyW.W

            ' When no perimeter is set, and the first surface uses perimeter 0 while the second
            ' surface uses a later one, the second surface's perimeter is adopted. This assignment
            ' changes Me.PER_Index permanently, not just for this draw.
            If Me.PER_Index = 0 Then
                If P3.Surfaces3D IsNot Nothing Then
                    If P3.Surfaces3D.Count > 0 Then
                        If P3.Surfaces3D(0).UsePerimeter Then
                            If P3.Surfaces3D(0).iPER = 0 Then
                                If P3.Surfaces3D.Count > 1 Then
                                    If P3.Surfaces3D(1).UsePerimeter Then
                                        If P3.Surfaces3D(1).iPER > 0 Then
                                            Me.PER_Index = P3.Surfaces3D(1).iPER
                                        End If
                                    End If
                                End If
                            End If

                        End If
                    End If
                End If
            End If

            Dim MyPER As Perimeter3D = P3.Perimeters3D(Me.PER_Index)
            ' GPCUTTER is the perimeter outline with zero offset. It is passed to every segment's
            ' drawing as the inner cutter.
            MyPER.GenerateGraphicsPath(P3.NODES, P3.NODES_VAR, MyG, MyI, MyXo, MyYo, SCLP, GPCUTTER, 0)
            For i = 0 To n
                doZoom = False
                ' NN and NV are indexed with the segment's node numbers, and IsVar1 and IsVar2
                ' choose between the fixed-node and variable-node lists for each end.
                If SEGS(i).StageManager.IsActive(MyN) = True Then
                    Dim NL As Integer
                    If SEGS(i).IsVar1 = False Then
                        X1 = NN(SEGS(i).N1).X
                        Y1 = NN(SEGS(i).N1).Y
                    Else
                        X1 = NV(SEGS(i).N1).X
                        Y1 = NV(SEGS(i).N1).Y
                    End If

                    If SEGS(i).IsVar2 = False Then
                        X2 = NN(SEGS(i).N2).X
                        Y2 = NN(SEGS(i).N2).Y
                    Else
                        X2 = NV(SEGS(i).N2).X
                        Y2 = NV(SEGS(i).N2).Y
                    End If

                    midX = 0.5 * (X1 + X2)
                    midY = 0.5 * (Y1 + Y2)

                    MyOffset = -MyW.W / 2

                    '17.08 (ex 7.01) 
                    If SEGS(i).UseCustomDS Then

                        ' The band path is rebuilt for each segment because its width depends on
                        ' that segment's wall section.
                        GPPERIMETER.Dispose()
                        GPPERIMETER = New GraphicsPath
                        NL = SEGS(i).WallIndex
                        If SEGS(i).DoNotLinkToDesignSection = True Then
                            NL = 0
                            iWS = SEGS(i).WallSectionIndex
                            WS = P3.WallSections(iWS).W
                        Else
                            ' The wall number is capped at the design section's number of walls.
                            ' For example, a WallIndex of 5 with 3 walls uses 3.
                            NL = Min(NL, P3.DesignSections(SEGS(i).DSindex).GetNumberOfWalls)
                            iWS = P3.DesignSections(SEGS(i).DSindex).MyWallIndex(NL)
                            WS = P3.DesignSections(SEGS(i).DSindex).Staging(NL).MyWall.W
                        End If
                        MyOffset = SEGS(i).ReturnOffSetForDrawing(P3.WallSections(iWS).W)


                        '******* GRAPHICSPATH
                        ' N.B: PER ORA LA SEZIONE SOVRAPPOSTA A CAVALLO DEL PERIMETRO NEL PUNTO MEDIO DEL 
                        '     SEGMENTO RISULTA UGUALE A QUELLA DELLA proiezione su PLANCITA
                        ' PERCHE' LO RENDO SPESSOE IN TUTTE LE DIREZIONI

                        Dim MyPerimeter As Perimeter3D = P3.Perimeters3D(Me.PER_Index)
                        ' The band is three times the wall thickness. For example, a 0.6 wall
                        ' gives a band of width 1.8 around the perimeter.
                        MyPerimeter.GenerateGraphicsPath(P3.NODES, P3.NODES_VAR, MyG, MyI, MyXo, MyYo, SCLP, GPPERIMETER, 3 * WS)

                    Else

                        GPPERIMETER.Dispose()
                        GPPERIMETER = New GraphicsPath
                        If SEGS(i).DoNotLinkToDesignSection = True Then
                            iWS = SEGS(i).WallSectionIndex
                            WS = P3.WallSections(iWS).W
                            MyOffset = SEGS(i).ReturnOffSetForDrawing(P3.WallSections(iWS).W)
                        Else
                            WS = MyW.W
                        End If


                        Dim MyPerimeter As Perimeter3D = P3.Perimeters3D(Me.PER_Index)
                        MyPerimeter.GenerateGraphicsPath(P3.NODES, P3.NODES_VAR, MyG, MyI, MyXo, MyYo, SCLP, GPPERIMETER, 3 * WS)

                    End If

                    If i >= 1 Then
                        If Not SEGS(i).N1 = SEGS(i - 1).N2 Then
                            DoDraw = False
                        Else
                        End If
                    End If

                    Dim p0 As New NODE(False)
                    Dim p1 As New NODE(False)

                    ' A segment is drawn when its midpoint or either end lies inside the graph
                    ' window. Otherwise it is tested against the four window edges below.
                    If midX >= MyG.Xmin And midX <= MyG.Xmax Then
                        If midY >= MyG.Ymin And midY <= MyG.Ymax Then
                            doZoom = True
                        End If
                    End If

                    If X1 >= MyG.Xmin And X1 <= MyG.Xmax Then
                        If Y1 >= MyG.Ymin And Y1 <= MyG.Ymax Then
                            doZoom = True
                        End If
                    End If

                    If X2 >= MyG.Xmin And X2 <= MyG.Xmax Then
                        If Y2 >= MyG.Ymin And Y2 <= MyG.Ymax Then
                            doZoom = True
                        End If
                    End If

                    If Not doZoom Then

                        ' The edge tests use the segment's DX vertices from the project node
                        ' lists. This catches a segment that crosses the window with both ends and
                        ' its midpoint outside.
                        p0 = SEGS(i).GetStartVertexDX(P3.NODES, P3.NODES_VAR)
                        p1 = SEGS(i).GetEndVertexDX(P3.NODES, P3.NODES_VAR)

                        Dim q0 As New NODE(False)
                        Dim q1 As New NODE(False)

                        q0.X = MyG.Xmin
                        q0.Y = MyG.Ymax
                        q1.X = MyG.Xmax
                        q1.Y = MyG.Ymax

                        Dim p As New NODE(False)

                        doZoom = LineSegmentsIntesect(p0, p1, q0, q1, p)

                        ' Y-: X max, Xmin ok
                        If doZoom = False Then
                            q0.X = MyG.Xmin
                            q0.Y = MyG.Ymin
                            q1.X = MyG.Xmax
                            q1.Y = MyG.Ymin
                            doZoom = LineSegmentsIntesect(p0, p1, q0, q1, p)
                            ' X- 
                            If doZoom = False Then
                                q0.X = MyG.Xmin
                                q0.Y = MyG.Ymin
                                q1.X = MyG.Xmin
                                q1.Y = MyG.Ymax
                                doZoom = LineSegmentsIntesect(p0, p1, q0, q1, p)
                                ' X+ 
                                If doZoom = False Then
                                    q0.X = MyG.Xmax
                                    q0.Y = MyG.Ymin
                                    q1.X = MyG.Xmax
                                    q1.Y = MyG.Ymax
                                    doZoom = LineSegmentsIntesect(p0, p1, q0, q1, p)
                                End If
                            End If
                        End If

                    End If

                    Dim MyOO As Boolean = True

                    Try
                        If doZoom = True Then
                            ' MyOO becomes False when a segment does not continue from the
                            ' previous one. For the last segment, it is checked instead against
                            ' the start of the first segment, which closes the loop. A single
                            ' segment keeps MyOO True.
                            If i > 0 Then
                                If i < n Then
                                    If Not SEGS(i).N1 = SEGS(i - 1).N2 Then
                                        MyOO = False
                                    End If
                                Else
                                    If Not SEGS(i).N2 = SEGS(0).N1 Then
                                        MyOO = False
                                    End If
                                End If
                            End If

                            ' Segments with a custom design section or no design-section link are
                            ' drawn with the wall section resolved above. All others are drawn
                            ' with the wall MyW passed in.
                            If SEGS(i).UseCustomDS Or SEGS(i).DoNotLinkToDesignSection Then
                                SEGS(i).DrawPlan(g, P3.WallSections(iWS), NN, NV, MyG, MyI, MyHeight, MyWidth, MyXo, MyYo, SCLP, SCL, MyOffset, DoDraw, OptDrawBlackWhite, MyOO, GPPERIMETER, GPCUTTER, i, P3)
                            Else
                                SEGS(i).DrawPlan(g, MyW, NN, NV, MyG, MyI, MyHeight, MyWidth, MyXo, MyYo, SCLP, SCL, MyOffset, DoDraw, OptDrawBlackWhite, MyOO, GPPERIMETER, GPCUTTER, i, P3)
                            End If
                        End If
                    Catch ex As Exception
                    End Try

                    If doZoom Then

                        ' Y is flipped because screen Y grows downward. For example, with Xmin 0,
                        ' ScaleX 10, MyXo 50 and X1 2.5, nX is 75. With Ymax 10, ScaleY 10, MyYo
                        ' 20 and Y1 4, nY is 80.
                        nX = MyXo + (X1 - MyG.Xmin) * MyG.ScaleX
                        nY = MyYo + (MyG.Ymax - Y1) * MyG.ScaleY

                        NX1 = MyXo + (X2 - MyG.Xmin) * MyG.ScaleX
                        NY1 = MyYo + (MyG.Ymax - Y2) * MyG.ScaleY

                        g.DrawLine(MyP, nX, nY, NX1, NY1)
                        DrawMark(g, nX, nY, MyMark)
                        DrawMark(g, NX1, NY1, MyMark)

                    End If
                Else
                    Dim MyOO As Boolean = True

                    Try
                        If doZoom = True Then

                            If i > 0 Then
                                If i < n Then
                                    If Not SEGS(i).N1 = SEGS(i - 1).N2 Then
                                        MyOO = False
                                    End If
                                Else
                                    If Not SEGS(i).N2 = SEGS(0).N1 Then
                                        MyOO = False
                                    End If
                                End If
                            End If

                        End If

                        ' The wall section for an inactive segment comes from the segment's own
                        ' GetWallindex lookup against this perimeter. Any error in drawing it is
                        ' swallowed.
                        Dim wallIndex As Integer = SEGS(i).GetWallindex(Me)
                        SEGS(i).DrawPlan_Inactive(g, P3.WallSections(wallIndex), NN, NV, MyG, MyI, MyHeight, MyWidth, MyXo, MyYo, SCLP, SCL, MyOffset, DoDraw, OptDrawBlackWhite, False, GPPERIMETER, GPCUTTER, P3)

                    Catch ex As Exception
                    End Try
                End If

            Next i

            ' The brush, the pen and both paths are created in this method and disposed here.
            MyB.Dispose()
            MyP.Dispose()
            GPPERIMETER.Dispose()
            GPCUTTER.Dispose()

        End Sub


        ''' <summary>
        ''' Parses this perimeter from e, starting at character n, and leaves n just past the
        ''' consumed text. Fields end either with DIVS, which is one character, or with vbCrLf,
        ''' which is two characters. Text values are converted implicitly to the field types, so a
        ''' malformed field throws.
        ''' </summary>
        Public Sub StringToWallPerimeter(ByRef e As String, ByRef n As Integer, ByRef DIVS As String, ByRef MyVER As Double, ByRef P3 As Project3D_Deep)

            Dim n0 As Integer, i As Integer, j As Integer
            Dim G As String

            i = e.IndexOf(DIVS, n)
            G = e.Substring(n, i - n)
            Me.Name = G
            n += G.Length + 1
            ' DS
            i = e.IndexOf(DIVS, n)
            G = e.Substring(n, i - n)
            Me.DS_Index = G
            n += G.Length + 1
            ' USER ATCIVE
            i = e.IndexOf(DIVS, n)
            G = e.Substring(n, i - n)
            Me.UserActive = G
            n += G.Length + 1
            ' WALL INDEX
            i = e.IndexOf(vbCrLf, n)
            G = e.Substring(n, i - n)
            Me.W_Index = G
            n += G.Length + 2

            ' Files before version 8.071 have no perimeter line, so the perimeter option is off
            ' and the perimeter index is 0.
            If MyVER >= 8.071 Then
                ' OPTION PERIMETER
                i = e.IndexOf(DIVS, n)
                G = e.Substring(n, i - n)
                Me.UsePerimeterOnly = G
                n += G.Length + 1
                ' PERIMETER INDEX
                i = e.IndexOf(vbCrLf, n)
                G = e.Substring(n, i - n)
                Me.PER_Index = G
                n += G.Length + 2
            Else
                Me.UsePerimeterOnly = False
                Me.PER_Index = 0
            End If

            ' NUMBER OF PERIMETER SEGMENTS
            i = e.IndexOf(vbCrLf, n)
            G = e.Substring(n, i - n)
            ' The stored value is the upper bound, that is the count minus one, so -1 means no
            ' segments.
            n0 = G
            n += G.Length + 2
            Me.SEGS.Clear()
            If n0 >= 0 Then
                For j = 0 To n0
                    ' AddNewSegment advances CounterNextSegmentIndex for each segment read. For
                    ' version 17.08 and later, the counter is overwritten again further down.
                    AddNewSegment()
                    SEGS(j).StringToWallSegment(e, n, DIVS, MyVER, P3)
                Next j
            End If

            ' NUMBER OF PERIMETER ACTIVATations
            i = e.IndexOf(vbCrLf, n)
            ' Skips the activation header line written by ToString.
            G = e.Substring(n, i - n)
            n += G.Length + 2
            i = e.IndexOf(vbCrLf, n)
            G = e.Substring(n, i - n)
            n0 = G
            n += G.Length + 2
            If n0 >= 0 Then
                ReDim Me.IsActive(n0)
                For j = 0 To n0
                    ' NUMBER OF PERIMETER ACTIVATions
                    i = e.IndexOf(vbCrLf, n)
                    G = e.Substring(n, i - n)

                    IsActive(j) = G
                    n += G.Length + 2
                Next j
            Else
                ReDim IsActive(0)
                Me.IsActive(0) = True
            End If

            ' Tag and counter are present only from version 17.08 onward. For older files they
            ' keep their defaults.
            If MyVER >= 17.08 Then
                Me.Tag = ModMain.GetTextToCharNew(e, n, vbCrLf)
                Me.CounterNextSegmentIndex = ModMain.GetTextToCharNew(e, n, vbCrLf)
            End If

            ' A perimeter with the unset tag " " gets a fresh project tag, and each segment is
            ' retagged from it by its position.
            If Tag = " " Then
                SetFromNextAvailableTag(P3)
                For i = 0 To SEGS.Count - 1
                    SEGS(i).SetTag(Tag, i)
                Next i
            End If

        End Sub

        ''' <summary>
        ''' Writes the same layout that StringToWallPerimeter reads, passing the version to each
        ''' segment. Counts are written as upper bounds, so an empty segment list writes -1.
        ''' </summary>
        Public Function ToString(ByVal DIVS As String, ByRef MyVER As Double, ByRef P3 As Project3D_Deep)


            Dim i As Integer, eS As String
            Dim n As Integer
            Dim R As String = Name & DIVS & DS_Index & DIVS & UserActive & DIVS & W_Index & vbCrLf
            ' PERIMETER
            R &= UsePerimeterOnly & DIVS & PER_Index & vbCrLf
            Try
                n = SEGS.Count - 1
            Catch ex As Exception
                n = -1
            End Try

            R &= n & vbCrLf
            If n >= 0 Then
                For i = 0 To n
                    eS = SEGS(i).ToString(DIVS, MyVER, P3)
                    R += eS
                Next i
            End If

            ' ATTIVAZIONE
            R += "** WALL PERIMETER ACTIVATIONS **" + vbCrLf
            Try
                ' When IsActive is Nothing, GetUpperBound throws and -1 is written. Reading that
                ' -1 back yields a single True activation.
                n = IsActive.GetUpperBound(0)
            Catch ex As Exception
                n = -1
            End Try
            R &= n & vbCrLf

            '** DEBUG 19.00
            ' N.B: NON E' ANCORA DETTO CHE PER QUALCHE BAco l'array delle attivazione rimanM vuoto 

            If n >= 0 Then
                For i = 0 To n
                    R &= IsActive(i) & vbCrLf
                Next i
            End If

            '  MODIFICHE 17.08
            If MyVER >= 17.08 Then
                R += Tag + vbCrLf
                R &= CounterNextSegmentIndex & vbCrLf
            End If

            Return R


        End Function

        ''' <summary>
        ''' Unit conversion is entirely delegated to the segments, since no perimeter-level field
        ''' here holds a measured value.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean)

            Dim i As Integer

            If Me.SEGS IsNot Nothing Then
                Dim n As Integer = Me.SEGS.Count - 1
                For i = 0 To n
                    Me.SEGS(i).ModifyUnits(U, DoRound)
                Next i
            End If


        End Sub


        '7.01
        Public Sub CopyTo(ByRef WP2 As WallPerimeter, ByVal OptionCopyTag As Boolean, ByRef nDSMAX As Integer, ByRef P3 As Project3D_Deep)

            ' Copies this perimeter into WP2. With OptionCopyTag True, WP2 is always replaced by a
            ' new object carrying this tag, and an empty tag on this perimeter is first changed to
            ' " ". With False, an existing WP2 keeps its own tag, and a new WP2 gets a fresh
            ' project tag.
            Dim MyUB As Integer, i As Integer

            If OptionCopyTag Then
                WP2 = New WallPerimeter(False, Nothing)
                If Tag = "" Then Tag = " "
                WP2.Tag = Tag
            Else
                If WP2 Is Nothing Then
                    WP2 = New WallPerimeter(True, P3)
                End If
            End If

            WP2.PerimeterTag = PerimeterTag


            Try
                WP2.Name = Me.Name

                '********** DEBUG 19.02

                If Me.DS_Index < nDSMAX Then
                    WP2.DS_Index = DS_Index
                Else
                    WP2.DS_Index = nDSMAX
                End If

                WP2.W_Index = Me.W_Index
                WP2.UserActive = Me.UserActive

                WP2.PER_Index = PER_Index
                WP2.UsePerimeterOnly = Me.UsePerimeterOnly

                WP2.SEGS.Clear()

                ' Each segment is copied, so editing WP2 leaves this perimeter as it is. Copy keeps
                ' the tags and leaves out the four fields set after it.
                For Each S As WallSegment In Me.SEGS
                    Dim S2 As WallSegment = Nothing
                    S.Copy(S2, True, "", P3, True)
                    S2.UseIndividualElements = S.UseIndividualElements : S2.WallSectionIndex = S.WallSectionIndex
                    S2.StageManager = S.StageManager.Clone() : S2.Items = DeepExLink.Utilities.XML.CloneThroughSerialization(S.Items)
                    WP2.SEGS.Add(S2)
                Next

                ' When this perimeter has no activation array, the exception is swallowed and
                ' WP2's activation array is left unchanged.
                Try
                    MyUB = Me.IsActive.GetUpperBound(0)
                    ReDim Preserve WP2.IsActive(MyUB)
                    For i = 0 To MyUB
                        WP2.IsActive(i) = Me.IsActive(i)
                    Next i
                Catch ex As Exception
                End Try

                ' The counter is copied so that new segments added to the copy continue the same
                ' tag sequence.
                WP2.CounterNextSegmentIndex = CounterNextSegmentIndex

            Catch ex As Exception
            End Try

        End Sub


        ''' <summary>
        ''' Builds a new list with one copy per perimeter, with tags kept. Design-section indices
        ''' are capped at the upper bound of P3.DesignSections. The object created for each copy is
        ''' replaced inside CopyTo, because OptionCopyTag is True.
        ''' </summary>
        Public Shared Function CloneList(ByRef L As List(Of WallPerimeter), ByRef P3 As Project3D_Deep) As List(Of WallPerimeter)

            Dim i As Integer
            Dim R As New List(Of WallPerimeter)
            Dim WDS As WallPerimeter

            Dim nx As Integer = P3.DesignSections.GetUpperBound(0)

            For Each MyWP As WallPerimeter In L
                WDS = New WallPerimeter(False, P3)
                MyWP.CopyTo(WDS, True, nx, P3)
                R.Add(WDS)
            Next MyWP

            Return R
        End Function

    End Class

End Module
End Namespace
