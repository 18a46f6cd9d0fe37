' SurfaceLine keeps a polyline of points in PT, plus per-stage arrays Property1, Property2,
' Property3 and IndexST that are resized and copied together by index. Point edits, sorting and Y
' interpolation work on PT. Both Draw overloads and GenerateDetectionPaths map PT to screen
' coordinates using the GraphSetting origin, minimum X, maximum Y and scales. The polygon builders
' follow a fixed order: PassToTwoPointArray turns lines into parallel X/Y arrays,
' Path_Insert_Xintersect adds vertices at requested X values, RemoveFromPolygonCutLine clips the
' arrays against a cut path, and JointTwoLinesToPolygon or GeneratePolygonAndBottomEL closes the
' result.
Option Strict Off
Option Explicit On
Imports System.Math
Namespace DEEPEX2014
Partial Module ModBorings

    Partial Public Class SurfaceLine

        ''' <summary>
        ''' Deep-copies this line into a brand new SurfaceLine assigned to S2, so the caller's
        ''' variable ends up pointing at the new object. An empty PT (upper bound -1) becomes
        ''' Nothing in the copy, and any failure while copying points also leaves S2.PT as Nothing.
        ''' </summary>
        Public Sub Copy(ByRef S2 As SurfaceLine)
            Dim i, U As Integer

            S2 = New SurfaceLine

            Try
                If PT Is Nothing = False Then
                    U = PT.GetUpperBound(0)
                    If U >= 0 Then
                        ReDim S2.PT(U)
                        For i = 0 To U
                            ' Only X and Y are carried over for each point, so other per-point
                            ' data such as DetectPath is not copied.
                            S2.PT(i).X = Me.PT(i).X
                            S2.PT(i).Y = Me.PT(i).Y
                        Next i
                    Else
                        Try
                            S2.PT = Nothing
                        Catch ex As Exception
                        End Try
                    End If
                End If
            Catch ex2 As Exception
                S2.PT = Nothing
            End Try


            S2.MyName = MyName
            S2.Index = Index
            S2.UseAllStages = UseAllStages
            S2.OCR = OCR
            If IndexST Is Nothing Then
                S2.IndexST = Nothing
            Else
                U = IndexST.GetUpperBound(0)
                ReDim S2.IndexST(U)
                For i = 0 To U
                    S2.IndexST(i) = IndexST(i)
                Next i
            End If
            S2.GeneralType = GeneralType
            For i = 0 To 2
                ' This also writes the default name into the source's own PropertyNames when the
                ' entry is empty, so copying changes the original as well as the copy.
                If PropertyNames(i) = "" Then PropertyNames(i) = "Propery " & i
                S2.PropertyNames(i) = PropertyNames(i)
            Next i
            S2.ParametersUsed = ParametersUsed
            If Property1 Is Nothing Then
                S2.Property1 = Nothing
                S2.Property2 = Nothing
                S2.Property3 = Nothing
            Else
                ' All three property arrays are sized from Property1's bound, so Property2 and
                ' Property3 are expected to be at least as long as Property1.
                U = Property1.GetUpperBound(0)
                ReDim Preserve S2.Property1(U)
                ReDim Preserve S2.Property2(U)
                ReDim Preserve S2.Property3(U)
                For i = 0 To U
                    S2.Property1(i) = Property1(i)
                    S2.Property2(i) = Property2(i)
                    S2.Property3(i) = Property3(i)
                Next i
            End If

        End Sub
        ''' <summary>
        ''' Forwards to S1.Copy, so S1 must not be Nothing.
        ''' </summary>
        Public Sub Copy(ByRef S1 As SurfaceLine, ByRef S2 As SurfaceLine)
            S1.Copy(S2)
        End Sub
        ''' <summary>
        ''' Grows the per-stage arrays to nST + 1 entries and then fills the new last slot from
        ''' stage nST - 1. For example, nST = 3 gives arrays 0..3 with slot 3 copied from slot 2.
        ''' With nST = 0, the copy from index -1 fails and is skipped, so slot 0 keeps its default
        ''' values.
        ''' </summary>
        Public Sub AddStage(ByRef nST As Integer)
            ResetPropertyNamesIndexST(nST)
            CopyStageParameters(nST - 1, nST)

        End Sub
        ''' <summary>
        ''' Each removal is attempted on its own. Because of Resume Next, an error on one array does
        ''' not stop the others.
        ''' </summary>
        Public Sub RemoveStage(ByRef iST As Integer)
            On Error Resume Next
            Call Array_RemoveItem(Property1, iST)
            Call Array_RemoveItem(Property2, iST)
            Call Array_RemoveItem(Property3, iST)
            Call Array_RemoveItem(IndexST, iST)
        End Sub
        ''' <summary>
        ''' Under Resume Next an out-of-range index on one array skips only that assignment, so the
        ''' four arrays can end up partly copied.
        ''' </summary>
        Public Sub CopyStageParameters(ByRef iST1 As Integer, ByRef iST2 As Integer)
            On Error Resume Next
            Property1(iST2) = Property1(iST1)
            Property2(iST2) = Property2(iST1)
            Property3(iST2) = Property3(iST1)
            IndexST(iST2) = IndexST(iST1)
        End Sub


        ''' <summary>
        ''' Works on SL rather than Me. The array grows by one, entries from iIns onward shift up
        ''' one place, and the new point is written at iIns. Example: with three points (upper bound
        ''' 2) and iIns = 1, PT(3) takes PT(2), PT(2) takes PT(1), and PT(1) receives (Xtemp,
        ''' Ytemp).
        ''' </summary>
        Public Sub InsertPoint(ByRef SL As SurfaceLine, ByRef iIns As Integer, ByRef Xtemp As Double, ByRef Ytemp As Double)

            On Error Resume Next
            Dim i As Integer
            Dim K As Integer = SL.PT.GetUpperBound(0)
            K += 1
            ReDim Preserve SL.PT(K) ' add one more space in path array
            For i = K To iIns + 1 Step -1 'loop from end to the point to replace by the inserted line intersection
                SL.PT(i) = SL.PT(i - 1) 'set this equal to the previous point, moving all the points over my one
            Next i
            SL.PT(iIns).X = Xtemp
            SL.PT(iIns).Y = Ytemp

        End Sub
        ''' <summary>
        ''' Shifts the entries after iIns down by one and shrinks the array. Example: with four
        ''' points and iIns = 1, PT(1) takes PT(2), PT(2) takes PT(3), and the bound becomes 2. Any
        ''' error jumps to L0 and leaves the array as it stands at that moment.
        ''' </summary>
        Public Sub RemovePoint(ByRef SL As SurfaceLine, ByRef iIns As Integer)

            On Error GoTo L0
            Dim i As Integer
            Dim K As Integer = SL.PT.GetUpperBound(0)
            ' Only a single-point array with iIns = 0 becomes Nothing. With one point and any
            ' other iIns, the loop is empty and ReDim to bound -1 leaves a zero-length array
            ' instead.
            If K = 0 And iIns = 0 Then
                SL.PT = Nothing
            Else
                For i = iIns To K - 1
                    SL.PT(i) = SL.PT(i + 1) 'set this equal to the next point, moving all the points back by one
                Next i
                ReDim Preserve SL.PT(K - 1)
            End If
L0:
        End Sub

        Public Sub Draw(ByRef g As Graphics, ByVal MyXo As Integer, ByVal MyZo As Integer, ByRef MyI As ProjectInformation, ByRef MyD As DataSeriesSettings, ByRef MyG As GraphSetting, ByRef MyFont As Font)
            If PT Is Nothing Then Exit Sub
            Dim U As Integer = PT.GetUpperBound(0)
            Call DrawDataSeries(g, MyXo, MyZo, MyD, MyG, PT, U, MyFont)

        End Sub
        ''' <summary>
        ''' Screen X is Xo + (X - Xmin) * ScaleX, and screen Z is Zo + (Ymax - Y) * ScaleY, so
        ''' larger Y is drawn higher. Example: Xo = 50, Xmin = 0, ScaleX = 10 and X = 2.5 give 75.
        ''' The results are stored in Integers, so they are rounded to whole pixels.
        ''' </summary>
        Public Sub Draw(ByRef g As Graphics, ByVal Xo As Integer, ByVal Zo As Integer, ByRef MyG As GraphSetting, ByRef MyPen As Pen)
            On Error GoTo L0
            If PT Is Nothing Then Exit Sub
            Dim i, U, X1, Z1, x2, Z2 As Integer
            Dim MyGRP As Drawing2D.GraphicsPath
            MyGRP = New Drawing2D.GraphicsPath
            U = PT.GetUpperBound(0)

            X1 = Xo + (PT(0).X - MyG.Xmin) * MyG.ScaleX
            Z1 = Zo + (MyG.Ymax - (PT(0).Y)) * MyG.ScaleY

            For i = 1 To U
                x2 = Xo + (PT(i).X - MyG.Xmin) * MyG.ScaleX
                Z2 = Zo + (MyG.Ymax - (PT(i).Y)) * MyG.ScaleY
                ' When two consecutive points round to the same screen X, no line is added for
                ' that pair. The point still becomes the start of the next segment.
                If x2 = X1 Then
                Else
                    MyGRP.AddLine(X1, Z1, x2, Z2)
                End If
                X1 = x2
                Z1 = Z2
            Next i
            g.DrawPath(MyPen, MyGRP)
' Errors also land here, so the GraphicsPath is always disposed.
L0:
            If MyGRP IsNot Nothing Then MyGRP.Dispose()

        End Sub

        ''' <summary>
        ''' Builds a hit-test region and per-point detection paths, using the same screen mapping as
        ''' Draw. DP.Handle is placed at the first point, and DP.GRP becomes the outline of the
        ''' polyline stroked with a 2-pixel pen. PT must hold at least one point, because nothing
        ''' here guards against Nothing.
        ''' </summary>
        Public Sub GenerateDetectionPaths(ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyG As GraphSetting, ByRef DP As DetectionPath, ByRef MyD As DataSeriesSettings, ByRef nDES As Integer, ByRef g As Graphics)
            Dim ScaleX As Double = MyG.ScaleX
            Dim ScaleY As Double = MyG.ScaleY
            Dim U As Integer = PT.GetUpperBound(0)
            Dim PP(U) As Point
            Dim Xmin As Double = MyG.Xmin
            Dim Ymax As Double = MyG.Ymax
            Dim i As Integer
            For i = 0 To U
                PP(i).X = Xo + (PT(i).X - Xmin) * ScaleX
                PP(i).Y = Yo + (Ymax - PT(i).Y) * ScaleY
            Next i
            DP.Handle.X = PP(0).X
            DP.Handle.Y = PP(0).Y
            If DP.GRP Is Nothing Then DP.GRP = New Drawing2D.GraphicsPath
            Dim p1 As Pen
            p1 = New Pen(Color.Black, 2)

            ' Reset clears the earlier contents so repeated calls do not stack outlines on top of
            ' each other.
            DP.GRP.Reset()
            DP.GRP.AddLines(PP)
            ' Widen replaces the thin line with the area a 2-pixel stroke covers, which gives the
            ' path an interior that hit tests can fall inside.
            DP.GRP.Widen(p1)
            p1.Dispose()
            DP.GRP.CloseFigure()
            Try
                ' A point's DetectionPath is created on first use with the point index i. An
                ' exception on any point silently stops the points after it.
                For i = 0 To U
                    If PT(i).DetectPath Is Nothing Then PT(i).DetectPath = New DetectionPath(nDES, 0, i, 0)
                    PT(i).DetectPath.GenerateFromPoint(g, MyD, MyG, PT(i).X, PT(i).Y, Xo, Yo, PT(i).DetectPath)
                Next i
            Catch ex As Exception

            End Try
        End Sub


        ''' <summary>
        ''' Linearly interpolates Y at X along PT, and clamps to the end values outside the range.
        ''' PT is assumed to be sorted by ascending X (see Sort and ReverseIfRequired). Example:
        ''' with points (0,10) and (10,20), X = 4 gives m = 1 and Y = 14, while X = -5 gives 10.
        ''' </summary>
        Public Function Y_Surface(ByRef X As Double) As Double
            Dim i As Integer
            Dim U As Integer = PT.GetUpperBound(0)
            Dim m As Double
            If X <= PT(0).X Then
                Return PT(0).Y
            End If
            If X >= PT(U).X Then
                Return PT(U).Y
            End If
            Y_Surface = PT(0).Y
            For i = 0 To U - 1
                ' The strict lower bound skips segments of zero width, so duplicate X values never
                ' cause a division by zero. If no segment matches, for example when PT is
                ' unsorted, the result stays PT(0).Y.
                If X > PT(i).X And X <= PT(i + 1).X Then
                    m = (PT(i + 1).Y - PT(i).Y) / (PT(i + 1).X - PT(i).X)
                    Y_Surface = PT(i).Y + m * (X - PT(i).X)
                    Exit For
                End If
            Next i
        End Function

        ''' <summary>
        ''' Exchange sort by X, which takes quadratic time. Only X and Y are swapped, so other
        ''' per-point fields such as DetectPath stay at their old indices. Errors, including a
        ''' Nothing PT, are swallowed.
        ''' </summary>
        Public Sub Sort()
            Try
                Dim i, j As Integer
                Dim U As Integer = PT.GetUpperBound(0)
                For i = 0 To U - 1
                    For j = i + 1 To U
                        If PT(i).X > PT(j).X Then
                            SwapValues(PT(i).X, PT(j).X)
                            SwapValues(PT(i).Y, PT(j).Y)
                        End If
                    Next j
                Next i
            Catch ex As Exception

            End Try
        End Sub
        ''' <summary>
        ''' Only the two end points are compared. When the first X is larger than the last, the
        ''' whole array of point elements is reversed.
        ''' </summary>
        Public Sub ReverseIfRequired()
            Try
                Dim U As Integer = PT.GetUpperBound(0)
                If PT(0).X > PT(U).X Then
                    Array.Reverse(PT)
                End If
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' A negative nST clears all four per-stage arrays. Otherwise each array is resized to nST
        ''' + 1 entries, keeping existing values, and new slots get default values. Because of
        ''' Resume Next, each statement succeeds or fails on its own.
        ''' </summary>
        Public Sub ResetPropertyNamesIndexST(ByRef nST As Integer)
            On Error Resume Next
            If nST < 0 Then
                Me.Property1 = Nothing
                Me.Property2 = Nothing
                Me.Property3 = Nothing
                Me.IndexST = Nothing
            Else

                ReDim Preserve Me.IndexST(nST)
                ReDim Preserve Me.Property1(nST)
                ReDim Preserve Me.Property2(nST)
                ReDim Preserve Me.Property3(nST)
            End If

        End Sub

        ''' <summary>
        ''' Splits NN into X and Y arrays, lets Offset_Path fill Xnew and Ynew, and writes the
        ''' result into NVF, resized to the same point count as NN. Any exception is swallowed,
        ''' which can leave NVF unchanged or partly filled.
        ''' </summary>
        Public Sub Offset_PathXY(ByRef NN() As Dpoint, ByRef NVF() As Dpoint, ByRef OffSetXYplane As Double, ByVal OpenPathB As Boolean)
            Dim i As Object
            Dim N As Object
            Dim X() As Double
            Dim Y() As Double
            Dim Xnew() As Double
            Dim Ynew() As Double
            Try
                N = NN.GetUpperBound(0)
                ReDim X(N)
                ReDim Y(N)
                ReDim Xnew(N)
                ReDim Ynew(N)
                For i = 0 To N
                    X(i) = NN(i).X
                    Y(i) = NN(i).Y
                Next i
                Offset_Path(X, Y, Xnew, Ynew, OffSetXYplane, OpenPathB)

                ReDim Preserve NVF(N)

                For i = 0 To N
                    NVF(i).X = Xnew(i)
                    NVF(i).Y = Ynew(i)
                Next i

            Catch ex As Exception

            End Try
        End Sub
        ''' <summary>
        ''' NVF receives the original points, followed by the offset points in reverse order, giving
        ''' 2N + 2 entries that trace a band along the path. Example: with three points (N = 2),
        ''' NVF(0..2) are the originals and NVF(3), NVF(4) and NVF(5) are offset points 2, 1 and 0.
        ''' No closing point is added.
        ''' </summary>
        Public Sub Offset_PathXYandJoin(ByRef NN() As Dpoint, ByRef NVF() As Dpoint, ByRef OffSetXYplane As Double, ByVal OpenPathB As Boolean)
            Dim i As Object
            Dim IO As Integer
            Dim N As Object
            Dim X() As Double
            Dim Y() As Double
            Dim Xnew() As Double
            Dim Ynew() As Double
            Try
                N = NN.GetUpperBound(0)
                ReDim X(N)
                ReDim Y(N)
                ReDim Xnew(N)
                ReDim Ynew(N)
                For i = 0 To N
                    X(i) = NN(i).X
                    Y(i) = NN(i).Y
                Next i
                Offset_Path(X, Y, Xnew, Ynew, OffSetXYplane, OpenPathB)

                ReDim Preserve NVF(N * 2 + 1)

                For i = 0 To N
                    NVF(i).X = NN(i).X
                    NVF(i).Y = NN(i).Y
                Next i
                IO = N
                For i = N To 0 Step -1
                    IO += 1
                    NVF(IO).X = Xnew(i)
                    NVF(IO).Y = Ynew(i)
                Next i
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' Clips the path XP/YP against the cut path Xcut/Ycut in four passes. First it inserts
        ''' crossing points, then it removes duplicate points, then it inserts cut vertices that lie
        ''' under the path, and finally it lowers any path point lying above a cut segment onto that
        ''' segment. XP and YP are resized in place.
        ''' </summary>
        Public Sub RemoveFromPolygonCutLine(ByRef Xcut() As Double, ByRef Ycut() As Double, ByRef XP() As Double, ByRef YP() As Double)
            Dim Xint, Yint As Double
            Dim i As Integer
            Dim NN As Integer = Xcut.GetUpperBound(0)
            Dim j, jj, k, U As Integer
            Dim Xc1, Xc2, Yc1, Yc2, x1, y1, X2, Y2, V1 As Double
            Dim Intersects As Boolean

            'first add points to path where xp , yp crosses the X= each Xcut value and Y> Ycut so we land on each corner as would happen with a very crooked shear failure plane, i.e., skips all the multiple segments
            For i = 0 To NN - 1
                ' Each cut segment is put in order so that Xc1 <= Xc2, because later tests depend
                ' on that order.
                Xc1 = Xcut(i)
                Yc1 = Ycut(i)
                Xc2 = Xcut(i + 1)
                Yc2 = Ycut(i + 1)
                If Xc1 > Xc2 Then
                    Xc2 = Xc1
                    Yc2 = Yc1
                    Xc1 = Xcut(i + 1)
                    Yc1 = Ycut(i + 1)
                End If
                ' jj is the path index where scanning resumes after an insertion. Two straight
                ' segments meet at most once, so after inserting at j + 1 the scan resumes at j +
                ' 2 and does not find the same crossing again on the split-off piece.
                jj = 0
L0:
                ' The bound is read again because the arrays grow with each insertion.
                U = XP.GetUpperBound(0)
                If jj <= U - 1 Then
                    ' Vertical cut segments are skipped here; their end points are added by the
                    ' vertex pass below.
                    If Xc1 <> Xc2 Then
                        'This cuts out any points to the left for each segment coming off of the YS surface line out in the XP,YPpolygon
                        For j = jj To U - 1
                            x1 = XP(j)
                            y1 = YP(j)
                            X2 = XP(j + 1)
                            Y2 = YP(j + 1)

                            ' Collinear horizontal overlap has no single crossing point, so the
                            ' right end of the cut segment is inserted instead, but only when it
                            ' lies strictly inside the path segment's X range.
                            If Yc2 = Yc1 And y1 = Y2 And Yc2 = y1 Then  ' flat line, lines are both horizontal at same elevation
                                If Xc2 < X2 And Xc2 > x1 Then ' only insert in between the x's
                                    U += 1
                                    ReDim Preserve XP(U)
                                    ReDim Preserve YP(U)
                                    For k = U To j + 1 Step -1
                                        XP(k) = XP(k - 1)
                                        YP(k) = YP(k - 1)
                                    Next k
                                    XP(j + 1) = Xc2
                                    YP(j + 1) = Yc1
                                    jj = j + 2
                                    GoTo L0
                                End If
                            Else
                                Intersects = LineSegmentsIntesect(x1, y1, X2, Y2, Xc1, Yc1, Xc2, Yc2, Xint, Yint)
                                If Intersects = True Then
                                    ' Crossings whose X, rounded to 3 decimals, matches either end
                                    ' of the cut segment are not inserted here; the vertex pass
                                    ' handles those corners. For example, Xint = 5.0004 and Xc1 =
                                    ' 5.0 both round to 5.000.
                                    If Math.Round(Xint, 3) <> Math.Round(Xc1, 3) Then
                                        If Math.Round(Xint, 3) <> Math.Round(Xc2, 3) Then
                                            U += 1
                                            ReDim Preserve XP(U)
                                            ReDim Preserve YP(U)
                                            For k = U To j + 1 Step -1
                                                XP(k) = XP(k - 1)
                                                YP(k) = YP(k - 1)
                                            Next k
                                            XP(j + 1) = Xint
                                            YP(j + 1) = Yint
                                            jj = j + 2
                                            GoTo L0
                                        End If
                                    End If
                                End If
                            End If
                        Next j

                    End If
                End If
            Next i

            'Delete any duplicate points
L1:         'If the left top corner is at the same elevation that the shear failure surface collides the existing ground, then duplicate points are created
            'This jumps back to l1 after deleting the first duplicate point found, checks for next. Deletes this point to avoid division by zero on slope weight  etc
            For i = 0 To XP.GetUpperBound(0)
                ' Every pair of points is compared, not just neighbours, and the j-th point of the
                ' first matching pair is removed before the scan starts over. Because j starts at
                ' 1, index 0 is never the one removed. A closed path whose last point equals its
                ' first therefore loses its last point. Example: X (0,5,5,10) with Y (0,2,2,0)
                ' becomes (0,5,10).
                For j = 1 To XP.GetUpperBound(0)
                    If j <> i Then
                        If Math.Round(XP(i), 3) = Math.Round(XP(j), 3) And Math.Round(YP(i), 3) = Math.Round(YP(j), 3) Then
                            ' Removing the last element needs no shifting, only the resize below.
                            If j < XP.GetUpperBound(0) Then
                                For k = j To XP.GetUpperBound(0) - 1
                                    XP(k) = XP(k + 1)
                                    YP(k) = YP(k + 1)
                                Next k
                            End If
                            ReDim Preserve XP(XP.GetUpperBound(0) - 1)
                            ReDim Preserve YP(YP.GetUpperBound(0) - 1)
                            GoTo L1
                        End If
                    End If
                Next j
            Next i


            'Make sure all boundary path points are always inserted into the YSarray  Xcut(i),Ycut(i) Which hopfully later will be merged backtogether
            For i = 0 To NN
                ' Any cut vertex that falls strictly inside a path segment's X range, with the
                ' path value V1 from Find_VALinBetweenX above it, is inserted into the path. This
                ' makes the clipped path pass through that corner. After an insertion, the next
                ' segment starts exactly at Xc1, so the same vertex is not inserted twice.
                Xc1 = Xcut(i)
                Yc1 = Ycut(i)
                U = XP.GetUpperBound(0)

                For j = 0 To U - 1
                    x1 = XP(j)
                    y1 = YP(j)
                    X2 = XP(j + 1)
                    Y2 = YP(j + 1)
                    If Xc1 > x1 And Xc1 < X2 Then
                        V1 = Find_VALinBetweenX(Xc1, x1, y1, X2, Y2)
                        If V1 > Yc1 Then  ' use top as before,so shear failure surface goes thru the corners of the item we are inserting, avoids possible divide by zero from f.s.=0 no force to balance
                            U += 1
                            ReDim Preserve XP(U)
                            ReDim Preserve YP(U)
                            For jj = U To j + 1 Step -1
                                XP(jj) = XP(jj - 1)
                                YP(jj) = YP(jj - 1)
                            Next jj
                            XP(j + 1) = Xc1
                            YP(j + 1) = Yc1
                        End If
                    End If
                Next j
            Next i


            ' Final clamp: for each non-vertical cut segment, every path point whose X lies within
            ' that segment's range, ends included, and whose Y lies above the cut value there is
            ' lowered to that value. Within the cut path's X span, the result never lies above the
            ' cut path.
            For i = 0 To NN - 1
                Xc1 = Xcut(i)
                Yc1 = Ycut(i)
                Xc2 = Xcut(i + 1)
                Yc2 = Ycut(i + 1)
                If Xc1 > Xc2 Then
                    Xc2 = Xc1
                    Yc2 = Yc1
                    Xc1 = Xcut(i + 1)
                    Yc1 = Ycut(i + 1)
                End If
                If Xc1 = Xc2 Then
                Else
                    U = XP.GetUpperBound(0)
                    For j = 0 To U
                        x1 = XP(j)
                        y1 = YP(j)
                        If Xc1 <= x1 And x1 <= Xc2 Then ' avoid doing points inside vertical sections that got caught earlier
                            V1 = Find_VALinBetweenX(x1, Xc1, Yc1, Xc2, Yc2)
                            If y1 > V1 Then YP(j) = V1
                        End If
                    Next j
                End If
            Next i

        End Sub

        ''' <summary>
        ''' Splits SL.PT into parallel X and Y arrays of the same length. SL.PT must not be Nothing.
        ''' </summary>
        Public Sub PassToTwoPointArray(ByRef SL As SurfaceLine, ByRef XP() As Double, ByRef YP() As Double)
            Dim i, U As Integer
            U = SL.PT.GetUpperBound(0)
            ReDim XP(U)
            ReDim YP(U)
            For i = 0 To U
                XP(i) = SL.PT(i).X
                YP(i) = SL.PT(i).Y
            Next i
        End Sub

        Public Sub JointTwoLinesToPolygon(ByRef XP1() As Double, ByRef YP1() As Double, ByRef XP2() As Double, ByRef YP2() As Double, ByRef XP() As Double, ByRef YP() As Double)
            Dim i, j, N1, N2, N As Integer
            N1 = XP1.GetUpperBound(0)
            N2 = XP2.GetUpperBound(0)
            N = N1 + 1 + N2 + 1
            ReDim XP(N)
            ReDim YP(N)
            For i = 0 To N1
                XP(i) = XP1(i)
                YP(i) = YP1(i)
            Next i
            j = N1
            For i = N2 To 0 Step -1
                j += 1
                XP(j) = XP2(i)
                YP(j) = YP2(i)
            Next i
            XP(N) = XP(0)
            YP(N) = YP(0)
        End Sub
        ''' <summary>
        ''' Both boundary lines get vertices at each Xinsert value and are clipped against the cut
        ''' path Xs/Ys before they are joined. The top line is traced forward and the bottom line
        ''' backward, so both are expected to run in the same X direction.
        ''' </summary>
        Public Sub GenerateRegionPolygon(ByRef ToplIne As SurfaceLine, ByRef BotLine As SurfaceLine, ByRef Xs() As Double, ByRef Ys() As Double, ByRef XP() As Double, ByRef YP() As Double, ByRef Xinsert() As Double)
            Dim i As Integer
            Dim XT() As Double
            Dim YT() As Double
            Dim XB() As Double
            Dim YB() As Double
            Call PassToTwoPointArray(ToplIne, XT, YT)
            Call PassToTwoPointArray(BotLine, XB, YB)
            If Xinsert Is Nothing Then
            Else
                For i = 0 To Xinsert.GetUpperBound(0)
                    Call Path_Insert_Xintersect(XT, YT, Xinsert(i))
                    Call Path_Insert_Xintersect(XB, YB, Xinsert(i))
                Next i
            End If
            Call RemoveFromPolygonCutLine(Xs, Ys, XT, YT)
            Call RemoveFromPolygonCutLine(Xs, Ys, XB, YB)

            Call JointTwoLinesToPolygon(XT, YT, XB, YB, XP, YP)

        End Sub

        ''' <summary>
        ''' The bottom is a two-point horizontal line at BotEL, spanning from the first to the last
        ''' X of the top line after the insertions. It is clipped like the top line, so it can rise
        ''' under the cut path.
        ''' </summary>
        Public Sub GenerateRegionPolygonOneLineWithEL(ByRef ToplIne As SurfaceLine, ByRef BotEL As Double, ByRef Xs() As Double, ByRef Ys() As Double, ByRef XP() As Double, ByRef YP() As Double, ByRef Xinsert() As Double)
            Dim i, N As Integer
            Dim XT() As Double
            Dim YT() As Double
            Dim XB(1) As Double
            Dim YB(1) As Double
            Call PassToTwoPointArray(ToplIne, XT, YT)
            If Xinsert Is Nothing Then
            Else
                For i = 0 To Xinsert.GetUpperBound(0)
                    Call Path_Insert_Xintersect(XT, YT, Xinsert(i))
                Next i
            End If
            N = XT.GetUpperBound(0)
            XB(0) = XT(0)
            YB(0) = BotEL
            XB(1) = XT(N)
            YB(1) = BotEL
            Call RemoveFromPolygonCutLine(Xs, Ys, XT, YT)
            Call RemoveFromPolygonCutLine(Xs, Ys, XB, YB)
            Call JointTwoLinesToPolygon(XT, YT, XB, YB, XP, YP)
        End Sub
        ''' <summary>
        ''' Closes the surface Xs/Ys down to ELbot without clipping, giving nn + 4 points. Example:
        ''' Xs (0,10), Ys (5,3) and ELbot = -2 give (0,5), (10,3), (10,-2), (0,-2), (0,5).
        ''' </summary>
        Public Sub GeneratePolygonAndBottomEL(ByRef Xs() As Double, ByRef Ys() As Double, ByRef XP() As Double, ByRef YP() As Double, ByRef ELbot As Double)
            Dim i As Integer
            Dim nn As Integer = Xs.GetUpperBound(0)
            ReDim XP(nn + 3)
            ReDim YP(nn + 3)
            For i = 0 To nn
                XP(i) = Xs(i)
                YP(i) = Ys(i)
            Next i
            XP(nn + 1) = XP(nn)
            YP(nn + 1) = ELbot
            XP(nn + 2) = XP(0)
            YP(nn + 2) = ELbot
            XP(nn + 3) = XP(0)
            YP(nn + 3) = YP(0)
        End Sub

        ''' <summary>
        ''' Xs/Ys act both as the cut path and as the polygon's top. The bottom line is clipped
        ''' against it, so within the surface's X span the bottom never lies above the surface, and
        ''' the two are then joined with the bottom reversed.
        ''' </summary>
        Public Sub GeneratePolygonSurfaceAndBotSurfaceLine(ByRef Xs() As Double, ByRef Ys() As Double, ByRef BotLine As SurfaceLine, ByRef XP() As Double, ByRef YP() As Double, ByRef Xinsert() As Double)
            Dim XB() As Double
            Dim YB() As Double
            Call PassToTwoPointArray(BotLine, XB, YB)
            Dim i As Integer
            If Xinsert Is Nothing Then
            Else
                For i = 0 To Xinsert.GetUpperBound(0)
                    Call Path_Insert_Xintersect(XB, YB, Xinsert(i))
                Next i
            End If
            Call RemoveFromPolygonCutLine(Xs, Ys, XB, YB)
            Call JointTwoLinesToPolygon(Xs, Ys, XB, YB, XP, YP)
        End Sub

    End Class
End Module
End Namespace
