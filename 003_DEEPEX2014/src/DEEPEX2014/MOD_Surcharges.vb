' Serialises, edits, applies and draws uniform surcharges acting over plan areas. The text writer
' and reader share one layout: a header line, a line holding the list's upper bound, each
' surcharge's own text, then an end marker line. The reader moves a character cursor along the
' text. The three load routines split each area into small cells and sum a point-load stress from
' every cell at each load point. The two drawing routines show the outline in plan, or the load
' where a section line cuts the outline, and each picks its load level through the same index
' clamped to the surcharge's IsActive array.
Imports DEEPEX2014
Namespace DEEPEX2014
Partial Public Module MOD_Surcharges
    ''' <summary>
    ''' Integer codes for the elasticity equation in use; 0 means none is set, and the Roman
    ''' numerals number the others.
    ''' </summary>
    Public Const ElasticityEquation_Default As Integer = 0                         'NO Elasticity defined
    Public Const ElasticityEquation_Boussinesq As Integer = 1         'I

    Public Const ElasticityEquation_Terzaghi As Integer = 2           'II

    Public Const ElasticityEquation_DB33T1008_2014 As Integer = 3     'III

    Public Const ElasticityEquation_AREMA As Integer = 4              'IV

    'UNIFORM SURCHARGES ON AREAS
    Function UniformAreaSurcharges_ToString(ByRef U As Generic.List(Of UniformAreaSurcharge), ByRef DIVS As String) As String

        Dim MyStr As String = ""
        Dim TMPstr As String
        Dim iU As Integer
        Dim myUB As Integer
        ' The value written is Count - 1, not the count, so an empty list writes -1; if the list
        ' is Nothing the Count call throws and -1 is written as well.
        Try
            myUB = U.Count - 1
        Catch ex As Exception
            myUB = -1
        End Try
        ' The header and end marker must match, character for character, the strings the reader
        ' searches for.
        MyStr = MyStr & "*** UNIFORM AREA SURCHARGES ***" & vbCrLf
        '00 TOTAL number of Surcharges
        MyStr = MyStr & myUB & vbCrLf
        If myUB >= 0 Then
            For iU = 0 To myUB
                '01-06 Uniform Loads
                TMPstr = U(iU).ToString(DIVS)
                MyStr = MyStr & TMPstr
            Next iU
        End If
        MyStr = MyStr & "*** END UNIFORM AREA SURCHARGES ***" & vbCrLf

        UniformAreaSurcharges_ToString = MyStr
    End Function
    ''' <summary>
    ''' Reads the layout written by UniformAreaSurcharges_ToString, starting at cursor n; on return
    ''' n points just past the end marker line. The list is cleared first, so any surcharges it held
    ''' are lost.
    ''' </summary>
    Sub UniformAreaSurcharges_FromString(ByRef e As String, ByRef n As Integer, ByRef U As Generic.List(Of UniformAreaSurcharge),
                                         ByRef DIVS As String, ByRef MyVER As Double)

        Dim k As Integer
        Dim kand As Integer
        Dim TOKENstr As String
        Dim VALSstr As String

        '*** UNIFORM SURCHARGES ON AREAS ***
        '00 TOTAL number of Uniform Loads
        k = e.IndexOf(vbCrLf, n)
        ' Skips the header line; the + 2 steps over the CR LF pair.
        TOKENstr = e.Substring(n, k - n)
        n = n + TOKENstr.Length + 2
        k = e.IndexOf(vbCrLf, n)
        TOKENstr = e.Substring(n, k - n)
        ' This is an upper bound, so "2" means three surcharges and "-1" means none.
        Dim MyUB As Integer = CInt(TOKENstr)
        n = n + TOKENstr.Length + 2

        Try
            U.Clear()
            If MyUB < 0 Then

            Else
                ' Placeholders are created first so that each one can fill itself from the text in
                ' turn; they are named by their index.
                Dim ZS(0) As Double
                ZS(0) = 0
                For kand = 0 To MyUB
                    U.Add(New UniformAreaSurcharge(0, 0, 0, 0, ZS, 0, 1, CStr(kand)))
                Next kand
            End If
        Catch ex As Exception
            MyUB = -1
        End Try
        If MyUB < 0 Then
            ':UNIFORM SURCHARGES ON Ribbons
        Else
            ' The cursor is saved so that, if a surcharge fails to parse, the search for the end
            ' marker starts from the beginning of the surcharge data.
            Dim nStart As Integer = n
            Try
                For kand = 0 To MyUB
                    '01-06 Uniform Loads
                    U(kand).FromString(n, e, MyVER, DIVS)
                Next kand
            Catch ex As Exception
                ' The surcharges read before the failing one are kept.
                U.RemoveRange(kand, U.Count - kand)
                ' If the end marker is found, the cursor moves onto it so the line read below
                ' consumes it; otherwise the cursor stays where parsing stopped.
                k = e.IndexOf("*** END UNIFORM AREA SURCHARGES ***", nStart)
                If k >= 0 Then n = k
            End Try
        End If

        ' Consumes the end marker line, leaving n at the start of whatever follows.
        k = e.IndexOf(vbCrLf, n)
        TOKENstr = e.Substring(n, k - n)
        n = n + TOKENstr.Length + 2
    End Sub
    ''' <summary>
    ''' Appends one surcharge. The first gets the given outline and level data; each later one is
    ''' added and then overwritten with the previous surcharge through CopyTo, so it starts as a
    ''' duplicate of the last one and only its name tells them apart. Any exception is swallowed,
    ''' leaving the list as it stood at that point.
    ''' </summary>
    Sub UniformAreaSurcharge_Add(ByRef U As Generic.List(Of UniformAreaSurcharge), ByRef MyN As Integer,
                                 ByRef Z1 As Double(), ByRef X1 As Double, ByRef Y1 As Double)

        Dim [iN] As Integer
        Dim iLL As Integer
        Try
            [iN] = U.Count - 1
        Catch ex As Exception
            [iN] = -1
        End Try
        Try
            ' iN becomes the index the new item will take, e.g. 2 when the list already holds two.
            [iN] = [iN] + 1
            iLL = Z1.GetUpperBound(0)
            If [iN] = 0 Then
                U.Add(New UniformAreaSurcharge(MyN, iLL, X1, Y1, Z1, 1, 1, ":Area Surcharge " & [iN]))
            Else
                U.Add(New UniformAreaSurcharge(MyN, iLL, X1, Y1, Z1, 1, 1, ":Area Surcharge" & [iN]))
                [iN] = U.Count - 1
                U([iN] - 1).CopyTo(U([iN]))
                U([iN]).Name = "Area surcharge " & [iN]
            End If
        Catch ex As Exception
        End Try
    End Sub
    Sub UniformAreaSurcharge_Delete(ByRef U As Generic.List(Of UniformAreaSurcharge), ByRef MyN As Integer)

        Dim [iN] As Integer
        Try
            [iN] = U.Count - 1
        Catch ex As Exception
            [iN] = -1
        End Try
        Try

            ' With exactly one item the list is cleared whatever MyN is; with none nothing
            ' happens; a MyN out of range raises an error that is swallowed.
            If [iN] = 0 Then
                U.Clear()
            ElseIf [iN] > 0 Then
                U.RemoveAt(MyN)
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Adds to qX the horizontal stress at each load point from one area surcharge. The area is cut
    ''' into DX by DY cells, and each cell acts as a point load of q·DX·DY at the surcharge level;
    ''' the sum goes through Point_Load_Boussinesq_Sx_3D after the outline and the load points are
    ''' both turned into a frame set by point 0 and THETArad.
    ''' </summary>
    Sub CALC_UniformAreaSurchargeQx(ByRef MyN1 As Integer, ByRef qX() As Double,
                                    ByRef X() As Double, ByRef Y() As Double, ByRef Z() As Double, ByRef v() As Double, ByRef U As UniformAreaSurcharge,
                                    ByRef DXmin As Double, ByRef nMin As Double, ByRef LF As Double,
                                    Optional ByVal THETArad As Double = Nothing)

        Dim Xmin As Double
        Dim Xmax As Double
        Dim Ymin As Double
        Dim Ymax As Double
        Dim NX As Double
        Dim NY As Double
        Dim DX As Double
        Dim DY As Double
        Dim AREA As Double
        Dim QQ As Double
        Dim ZLEV As Double
        Dim myN2 As Integer
        ' MyN1 is clamped to the last index of IsActive, so a larger value uses the last load
        ' level instead of failing.
        myN2 = Math.Min(MyN1, U.IsActive.GetUpperBound(0))

        Dim Xi As Double
        Dim Yi As Double
        Dim a() As Double   'MULTY INTERSECTIN POINTS ARRAY
        Dim myI As Integer
        Dim myI2 As Integer
        Dim MyQac As Double 'q*DX*DY
        Dim Itemp As Boolean  'TEMP BOOL
        Dim iPoint As Integer
        Dim IsInt As Boolean 'IS THERE INTERSECTION
        Dim XXX As Double '
        Dim YYY As Double '
        Dim QT As Double '
        Dim DQx As Double 'TEMP LOAD VALUE

        Dim iL As Integer 'TEMP INDEX
        Dim iH As Integer
        Dim DZx As Double

        ' A degenerate outline with zero area adds nothing.
        AREA = Math.Abs(Region_Area(U.X, U.Y, True))
        If AREA = 0 Then Exit Sub
        Dim Usurx() As Double
        Dim Usury() As Double
        Array_Copy(U.X, Usurx)
        Array_Copy(U.Y, Usury)
        'the shift to local coordinate
        TransformCoordinatesXref(Usurx, Usury, X(0), Y(0), THETArad * 180 / Math.PI)
        ' Copies, not Array_Copy (which shares the array), so the caller's load points stay put.
        Dim Xloc() As Double = X.Clone()
        Dim Yloc() As Double = Y.Clone()
        ' When THETArad is omitted it is 0, so only the shift about point 0 is applied.
        TransformCoordinatesXref(Xloc, Yloc, X(0), Y(0), THETArad * 180 / Math.PI)
        FindMaxMinOfArray(Usurx, Xmax, Xmin)
        FindMaxMinOfArray(Usury, Ymax, Ymin)

        ' Cell size is DXmin unless that gives fewer than nMin cells. Example: width 10, DXmin 0.5
        ' gives NX 20 and DX 0.5; with nMin 40 it becomes NX 40 and DX 0.25. NX is not rounded, so
        ' the cells always span the full width exactly.
        NX = (Xmax - Xmin) / DXmin
        DX = (Xmax - Xmin) / NX
        If NX < nMin Then NX = nMin : DX = (Xmax - Xmin) / NX
        NY = (Ymax - Ymin) / DXmin
        DY = (Ymax - Ymin) / NY
        If NY < nMin Then NY = nMin : DY = (Ymax - Ymin) / NY

        ' Every cell carries the same point load, e.g. 0.25 × 0.25 × 20 = 1.25 for q = 20.
        MyQac = DX * DY * U.qZ(myN2)
        '------------------------------------------------------------
        '                 LOAD CALCULATIONS
        '------------------------------------------------------------
        myI2 = X.GetUpperBound(0)
        ' Xi runs over the centres of the cell columns in the local frame.
        For Xi = Xmin + DX / 2 To Xmax - DX / 2 Step DX  'Xi is local
            Try
                Itemp = True
                ' Gets the Y values where the vertical line at Xi crosses the outline; a failed
                ' search counts as no crossing.
                IsInt = Inter_ClosedPath_MultiYatX(Usurx, Usury, a, Xi, True, Itemp)
            Catch ex As Exception
                IsInt = False
            End Try

            If IsInt = False Then
                'there is no intersection
            Else

                Try

                    myI = a.GetUpperBound(0)
                Catch ex As Exception
                    myI = -1
                End Try

                ' At least two crossings are needed to form one span inside the area.
                If myI < 1 Then
                    'THERE ARE NO INTERSECTION LINES
                Else

                    ' Crossings are taken in pairs, each pair being one span inside the area. The
                    ' Yi loop steps downward, so it runs only when the first value of a pair is
                    ' the larger; each cell centre lies half a cell inside the ends of the span.
                    For iPoint = 0 To myI Step 2
                        ':for all intersection ribbons
                        For Yi = a(iPoint) - DY / 2 To a(iPoint + 1) + DY / 2 Step -DY
                            iH = iH + 1
                            For iL = 0 To myI2 'load points
                                Try
                                    DQx = 0
                                    ' Load points are given the same shift and turn as the
                                    ' outline, about point 0.
                                    XXX = Xloc(iL)
                                    YYY = Yloc(iL)
                                    ' A load point whose stress calculation fails adds nothing,
                                    ' and the other points still get their share.
                                    DQx = Point_Load_Boussinesq_Sx_3D(MyQac, Xi, Yi, U.Z(myN2),
                                                                      XXX, YYY, Z(iL), v(iL))
                                Catch ex As Exception
                                    DQx = 0
                                End Try
                                ' qX is added to and never reset here, so results from several
                                ' surcharges build up; the caller must zero it before the first
                                ' call. LF scales each contribution.
                                qX(iL) += (DQx) * LF
                            Next
                        Next Yi
                    Next iPoint

                End If
            End If
        Next Xi

    End Sub
    ''' <summary>
    ''' Adds to qZ the vertical stress at each load point, using the same cells and point loads as
    ''' the horizontal case but in global coordinates with no rotation.
    ''' </summary>
    Sub CALC_UniformAreaSurchargeQz(ByRef MyN1 As Integer, ByRef qZ() As Double, ByRef X() As Double, ByRef Y() As Double, ByRef Z() As Double, ByRef v() As Double, ByRef U As UniformAreaSurcharge, ByRef DXmin As Double, ByRef nMin As Double, ByRef LF As Double)

        Dim Xmin As Double
        Dim Xmax As Double
        Dim Ymin As Double
        Dim Ymax As Double
        Dim NX As Double
        Dim NY As Double
        Dim DX As Double
        Dim DY As Double
        Dim AREA As Double
        Dim QQ As Double
        Dim ZLEV As Double
        Dim myN2 As Integer
        myN2 = Math.Min(MyN1, U.IsActive.GetUpperBound(0))

        Dim Xi As Double
        Dim Yi As Double
        Dim a() As Double    'MULTY INTERSECTIN POINTS ARRAY
        Dim myI As Integer
        Dim myI2 As Integer
        Dim MyQac As Double  'q*DX*DY


        Dim Itemp As Boolean 'TEMP BOOL
        Dim iPoint As Integer
        Dim IsInt As Boolean 'IS THERE INTERSECTION
        Dim XXX As Double
        Dim YYY As Double
        Dim QT As Double  'TEMP AVERAGE LOAD VALUE
        Dim DQz As Double   'TEMP LOAD VALUE

        Dim iL As Integer 'TEMP INDEX
        Dim iH As Integer
        Dim DZx As Double


        AREA = Math.Abs(Region_Area(U.X, U.Y, True))

        If AREA = 0 Then Exit Sub


        ' The bounds come straight from the global outline; no coordinate transform is applied in
        ' this routine.
        FindMaxMinOfArray(U.X, Xmax, Xmin)
        FindMaxMinOfArray(U.Y, Ymax, Ymin)

        NX = (Xmax - Xmin) / DXmin
        DX = (Xmax - Xmin) / NX
        If NX < nMin Then NX = nMin : DX = (Xmax - Xmin) / NX
        NY = (Ymax - Ymin) / DXmin
        DY = (Ymax - Ymin) / NY
        If NY < nMin Then NY = nMin : DY = (Ymax - Ymin) / NY

        MyQac = DX * DY * U.qZ(myN2)
        '------------------------------------------------------------
        '                 LOAD CALCULATIONS
        '------------------------------------------------------------
        myI2 = X.GetUpperBound(0)
        For Xi = Xmin + DX / 2 To Xmax - DX / 2 Step DX

            Try
                Itemp = True
                IsInt = Inter_ClosedPath_MultiYatX(U.X, U.Y, a, Xi, True, Itemp)
            Catch ex As Exception
                IsInt = False
            End Try

            If IsInt = False Then
                'there is no intersection
            Else

                Try

                    myI = a.GetUpperBound(0)
                Catch ex As Exception
                    myI = -1
                End Try

                If myI < 1 Then
                    'THERE ARE NO INTERSECTION LINES
                Else

                    For iPoint = 0 To myI Step 2

                        ':for all intersection ribbons

                        For Yi = a(iPoint) - DY / 2 To a(iPoint + 1) + DY / 2 Step -DY

                            iH = iH + 1
                            For iL = 0 To myI2 'load points
                                DQz = 0
                                ' A point at the surcharge level gets the full q from the cell it
                                ' sits in, instead of the point-load stress. An exact equality
                                ' test is used, so a level that differs only by rounding goes to
                                ' the Boussinesq branch.
                                If Z(iL) = U.Z(myN2) Then
                                    ' The Y range is open at the bottom, so a point lying on the
                                    ' edge between two cells in the same column is counted only
                                    ' once.
                                    If (Y(iL) <= Yi + DY / 2) And (Y(iL) > Yi - DY / 2) Then
                                        If (X(iL) >= Xi - DX / 2) And (X(iL) <= Xi + DX / 2) Then
                                            DQz = U.qZ(myN2)
                                        End If
                                    End If
                                Else
                                    Try
                                        DQz = Point_Load_Boussinesq_Sz_3D(MyQac, Xi, Yi, U.Z(myN2), X(iL), Y(iL), Z(iL), v(iL))
                                    Catch ex As Exception
                                        DQz = 0
                                    End Try
                                End If
                                ' As for qX, the totals are added to the caller's array and never
                                ' cleared here.
                                qZ(iL) += (DQz) * LF
                            Next

                        Next Yi
                    Next iPoint

                End If
            End If
        Next Xi


    End Sub
    ''' <summary>
    ''' Same as CALC_UniformAreaSurchargeQz, applied to every cell of two-dimensional grids of load
    ''' points; qZ, X, Y, Z and v must all share the same bounds.
    ''' </summary>
    Sub CALC_UniformAreaSurchargeQzArray(ByRef MyN1 As Integer, ByRef qZ(,) As Double, ByRef X(,) As Double, ByRef Y(,) As Double, ByRef Z(,) As Double, ByRef v(,) As Double, ByRef U As UniformAreaSurcharge, ByRef DXmin As Double, ByRef nMin As Double, ByRef LF As Double)

        Dim Xmin As Double
        Dim Xmax As Double
        Dim Ymin As Double
        Dim Ymax As Double
        Dim NX As Double
        Dim NY As Double
        Dim DX As Double
        Dim DY As Double
        Dim AREA As Double
        Dim QQ As Double
        Dim ZLEV As Double
        Dim myN2 As Integer
        myN2 = Math.Min(MyN1, U.IsActive.GetUpperBound(0))

        Dim Xi As Double
        Dim Yi As Double
        Dim a() As Double    'MULTY INTERSECTIN POINTS ARRAY
        Dim myI As Integer
        Dim myI2 As Integer
        Dim myI2B As Integer
        Dim MyQac As Double  'q*DX*DY


        Dim Itemp As Boolean 'TEMP BOOL
        Dim iPoint As Integer
        Dim IsInt As Boolean 'IS THERE INTERSECTION
        Dim XXX As Double
        Dim YYY As Double
        Dim QT As Double  'TEMP AVERAGE LOAD VALUE
        Dim DQz As Double   'TEMP LOAD VALUE

        Dim iL As Integer 'TEMP INDEX
        Dim iL2 As Integer 'TEMP INDEX
        Dim iH As Integer
        Dim DZx As Double


        AREA = Math.Abs(Region_Area(U.X, U.Y, True))

        If AREA = 0 Then Exit Sub


        FindMaxMinOfArray(U.X, Xmax, Xmin)
        FindMaxMinOfArray(U.Y, Ymax, Ymin)

        NX = (Xmax - Xmin) / DXmin
        DX = (Xmax - Xmin) / NX
        If NX < nMin Then NX = nMin : DX = (Xmax - Xmin) / NX
        NY = (Ymax - Ymin) / DXmin
        DY = (Ymax - Ymin) / NY
        If NY < nMin Then NY = nMin : DY = (Ymax - Ymin) / NY

        MyQac = DX * DY * U.qZ(myN2)
        '------------------------------------------------------------
        '                 LOAD CALCULATIONS
        '------------------------------------------------------------
        myI2 = X.GetUpperBound(0)
        ' The second dimension is looped inside the first for each cell, so the work grows with
        ' cells × rows × columns.
        myI2B = X.GetUpperBound(1)
        For Xi = Xmin + DX / 2 To Xmax - DX / 2 Step DX

            Try
                Itemp = True
                IsInt = Inter_ClosedPath_MultiYatX(U.X, U.Y, a, Xi, True, Itemp)
            Catch ex As Exception
                IsInt = False
            End Try

            If IsInt = False Then
                'there is no intersection
            Else

                Try

                    myI = a.GetUpperBound(0)
                Catch ex As Exception
                    myI = -1
                End Try

                If myI < 1 Then
                    'THERE ARE NO INTERSECTION LINES
                Else

                    For iPoint = 0 To myI Step 2

                        ':for all intersection ribbons

                        For Yi = a(iPoint) - DY / 2 To a(iPoint + 1) + DY / 2 Step -DY

                            iH = iH + 1
                            For iL = 0 To myI2 'load points
                                For iL2 = 0 To myI2B
                                    DQz = 0
                                    ' At the surcharge level the full q is applied inside the
                                    ' cell, with the same half-open Y test as the one-dimensional
                                    ' version.
                                    If Z(iL, iL2) = U.Z(myN2) Then
                                        If (Y(iL, iL2) <= Yi + DY / 2) And (Y(iL, iL2) > Yi - DY / 2) Then
                                            If (X(iL, iL2) >= Xi - DX / 2) And (X(iL, iL2) <= Xi + DX / 2) Then
                                                DQz = U.qZ(myN2)
                                            End If
                                        End If
                                    Else
                                        Try
                                            DQz = Point_Load_Boussinesq_Sz_3D(MyQac, Xi, Yi, U.Z(myN2), X(iL, iL2), Y(iL, iL2), Z(iL, iL2), v(iL, iL2))
                                        Catch ex As Exception
                                            DQz = 0
                                        End Try
                                    End If
                                    qZ(iL, iL2) += (DQz) * LF
                                Next
                            Next

                        Next Yi
                    Next iPoint

                End If
            End If
        Next Xi


    End Sub

    ''' <summary>
    ''' Draws the surcharge outline in plan as a hatched, closed shape labelled with its name and
    ''' load. It also stores the same path on the surcharge as DetectPathPlan.GRP, replacing and
    ''' disposing any earlier one.
    ''' </summary>
    Public Sub UniformSurcharge_DrawPlan(ByRef g As Drawing.Graphics, ByRef S As UniformAreaSurcharge, ByRef MyN As Integer, ByRef MyG As GraphSetting, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef Xc As Double, ByRef Yc As Double, ByRef THETArad As Double, ByRef MyI As ProjectInformation)

        Dim B As New Drawing.Drawing2D.HatchBrush(Drawing.Drawing2D.HatchStyle.DottedDiamond, S.MyColor, Drawing.Color.Empty)
        Dim MyP As New Drawing.Pen(Drawing.Color.Red)

        Dim i As Integer        'index counter
        Dim i2 As Integer       'second index counter
        Dim UB As Integer
        Dim xi As Integer
        Dim yi As Integer
        Dim Xprev As Integer
        Dim Yprev As Integer
        Dim xL As Integer      '
        Dim yL As Integer      '
        Dim Xp(S.X.GetUpperBound(0)) As Integer
        Dim Yp(S.X.GetUpperBound(0)) As Integer
        Dim SSP As String
        Dim MyF As New Drawing.Font("Verdana", 8, Drawing.FontStyle.Bold)
        Dim B2 As New Drawing.SolidBrush(Drawing.Color.Black)
        Dim iL As Integer
        ' Chooses the load level as the other routines do: MyN is clamped to the last IsActive
        ' index.
        iL = Math.Min(MyN, S.IsActive.GetUpperBound(0))
        'END of Initialize variables
        If S.IsActive(iL) = False Then
            ' An inactive surcharge is drawn in light grey. The label brush is set twice, and
            ' BlanchedAlmond is the colour that is kept.
            B.Dispose()
            B = New Drawing.Drawing2D.HatchBrush(Drawing.Drawing2D.HatchStyle.DottedDiamond, Drawing.Color.LightGray, Drawing.Color.Empty)
            B2.Color = Drawing.Color.Black
            MyP.Color = Drawing.Color.LightGray
            B2.Color = Drawing.Color.BlanchedAlmond

        End If
        'Create Points
        Dim DP As New Drawing.Drawing2D.GraphicsPath
        Dim xT As Integer
        For i = 0 To S.X.GetUpperBound(0)
            'get local loop
            Xp(i) = MyXo + (S.X(i) - MyG.Xmin) * MyG.ScaleX
            Yp(i) = MyYo + (MyG.Ymax - (S.Y(i))) * MyG.ScaleY
        Next i

        For i = 0 To S.X.GetUpperBound(0) - 1
            DP.AddLine(Xp(i), Yp(i), Xp(i + 1), Yp(i + 1))
        Next i
        ' The closing edge from the last vertex back to the first is added separately, so the
        ' outline is closed whether or not the last vertex repeats the first.
        DP.AddLine(Xp(S.X.GetUpperBound(0)), Yp(S.X.GetUpperBound(0)), Xp(0), Yp(0))

        g.FillPath(B, DP)
        g.DrawPath(MyP, DP)
        xT = 0.5 * (Xp(0) + Xp(1)) - 40
        SSP = S.Name & " q=" & Math.Round(S.qZ(iL), 2) & " " & MyI.UnitS
        ' The label is placed 20 px left of the first vertex, with q rounded to two decimals and
        ' followed by the project's load unit.
        g.DrawString(SSP, MyF, B2, Xp(0) - 20, Yp(0))

        ' The stored path is a copy made with AddPath, so disposing DP below leaves it intact.
        If S.DetectPathPlan Is Nothing Then S.DetectPathPlan = New DetectionPath
        If S.DetectPathPlan.GRP IsNot Nothing Then S.DetectPathPlan.GRP.Dispose()
        S.DetectPathPlan.GRP = New Drawing.Drawing2D.GraphicsPath
        S.DetectPathPlan.GRP.AddPath(DP, False)
        S.DetectPathPlan.GRP.CloseFigure()
        DP.Dispose()
        B.Dispose()
        B2.Dispose()
        MyP.Dispose()
        MyF.Dispose()

    End Sub

    ''' <summary>
    ''' Draws a uniform surcharge on a section view of the model.
    ''' </summary>
    ''' <param name="MyN1">Index of the load values to use</param>
    ''' <param name="g">Graphics in which the surcharge will be drawn</param>
    ''' <param name="MySU">The uniform surcharge class</param>
    ''' <param name="Yint">The Y coordinate of the section line</param>
    ''' <param name="Xo">The leftest pixel of the graphics window</param>
    ''' <param name="Yo">The top pixel of the graphics window</param>
    ''' <param name="MyG">The screen parameters of the graphics window</param>
    ''' <param name="SCLload">The load scale to be used</param>
    ''' <param name="MyFont">The font to be used when printing the load value</param>
    ''' <param name="THETArad">The rotation angle of the section line in radians</param>
    ''' <param name="Xint">The X coordinate of the section line</param>
    ''' <returns>False when the section line does not cut the surcharge</returns>
    Public Function UniformSurcharge_Draw(ByRef MyN1 As Integer, ByRef g As Drawing.Graphics, ByRef MySU As UniformAreaSurcharge, ByRef Yint As Double, ByVal Xo As Integer, ByVal Yo As Integer, ByRef MyG As GraphSetting, ByVal MyI As ProjectInformation, ByVal SCLload As Double, ByRef MyFont As Font, ByRef THETArad As Double, ByRef Xint As Double, Optional ByVal OptDrawText As Boolean = True) As Boolean


        'MySU 'CURRENT UNIFORM SURCHARGE
        'Uniform Surcharge local variables
        Dim i As Integer            'INDEX COUNTER
        Dim xi As Integer           'x coordinate counter
        Dim i2 As Integer           'SECOND INDEX COUNTER
        Dim UB As Integer           '
        Dim yi As Integer           '
        Dim yi2 As Integer          '
        Dim xL As Integer           '
        Dim yL As Integer           '
        Dim SCLup As Double = SCLload
        Dim lenL As Integer = 8
        Dim MyP As New Drawing.Pen(Drawing.Color.DimGray)
        Dim MyB As New Drawing.SolidBrush(Drawing.Color.Red)
        ' The Finally block disposes the pen and brush on every return path, including the early
        ' returns.
        Try
        Dim ZoomX As Double = MyG.ScaleX
        Dim Zoomy As Double = MyG.ScaleY
        Dim Ipoint As Boolean
        Dim a() As Double
        Dim A1() As Double
        Dim A2() As Double
        Dim ExitFlag As Boolean

        Dim iL As Integer
        Dim D1 As Double
        Dim d2 As Double
        Dim TX1 As Double
        Dim TY1 As Double
        Dim DX As Integer
        Dim STR As String

        iL = Math.Min(MyN1, MySU.IsActive.GetUpperBound(0))


        Try
            ' A1 and A2 hold the outline with the first vertex repeated at the end, so the closing
            ' edge is part of the path.
            UB = MySU.X.GetUpperBound(0)
            ReDim A1(0 To UB + 1)
            ReDim A2(0 To UB + 1)

            For i = 0 To UB
                A1(i) = MySU.X(i)
                A2(i) = MySU.Y(i)
            Next i
            A1(UB + 1) = MySU.X(0)
            A2(UB + 1) = MySU.Y(0)


            ' For a turned section, the crossings come from cutting the closed polyline with a
            ' straight line through (Xint, Yint). That line reaches 10000 units each way, so parts
            ' of the outline beyond that distance are missed.
            If THETArad <> 0 Then
                Dim L1 As New CalnotoCad.slineType(Xint - 10000 * Math.Cos(THETArad), Yint - 10000 * Math.Sin(THETArad), Xint + 10000 * Math.Cos(THETArad), Yint + 10000 * Math.Sin(THETArad), "0", "ByLayer")
                Dim slineList As New List(Of CalnotoCad.slineType)
                Dim polyline As New CalnotoCad.sPolylineType
                Dim Vertices As List(Of CalnotoCad.sVertexType)
                For i = 0 To UB
                    Dim V As New CalnotoCad.sVertexType(A1(i), A2(i))
                    polyline.addVertex(V)
                Next
                polyline.closed = True
                Vertices = polyline.calcIntersectPointsWithLine(L1)
                If Vertices Is Nothing Then Return False
                If Vertices.Count = 0 Then Return False
                ReDim a(0 To Vertices.Count - 1)
                For i = 0 To Vertices.Count - 1
                    ' Each crossing is turned about (Xint, Yint) by THETArad, and its x is taken
                    ' as its position along the section.
                    Vertices(i).move(-Xint, -Yint, 0)
                    Vertices(i).rotateRad(THETArad)
                    Vertices(i).move(Xint, Yint, 0)
                    a(i) = Vertices(i).x
                Next
                ' Only the first and last values are compared, and the list is reversed when they
                ' run from high to low.
                If a(0) > a(Vertices.Count - 1) Then Array_ReverseOrder(a)
                Ipoint = True
            Else
                ' X and Y are passed swapped, so the search returns the X values where the
                ' horizontal line y = Yint crosses the outline.
                Ipoint = Inter_ClosedPath_MultiYatX(A2, A1, a, Yint, True)
            End If
            If Ipoint = True Then

                ' When the line passes through a vertex, the same crossing can appear twice; one
                ' copy is dropped so the pairs stay aligned.
                If a(0) = a(1) Then
                    Array_RemoveItem(a, 0)
                End If
            End If
        Catch ex As Exception

        End Try


        ' An exception above leaves Ipoint False, so a failed intersection is reported as "not
        ' cut".
        If Ipoint = False Then
            Return False
        End If

        ' A single touching point counts as cut but draws nothing.
        If a.GetUpperBound(0) < 1 Then Return True
        ' The load level Z is plotted on the vertical axis, so a level outside [Ymin, Ymax) is not
        ' drawn.
        If MySU.Z(iL) >= MyG.Ymax Then ExitFlag = True
        If MySU.Z(iL) < MyG.Ymin Then ExitFlag = True
        UB = a.GetUpperBound(0)
        ' Only the first and last crossings are tested: drawing is skipped when both lie on the
        ' same side of the visible X range.
        If ((a(0) <= MyG.Xmin) And (a(UB) <= MyG.Xmin)) Then ExitFlag = True
        If ((a(0) >= MyG.Xmax) And (a(UB) >= MyG.Xmax)) Then ExitFlag = True
        If ExitFlag = True Then Return True
        '********************************************
        Dim Zx As Integer
        Dim Zy As Integer
        ' For a reversed axis, distances are measured from the opposite edge with the sign
        ' flipped.
        If MyG.ReverseX = False Then
            Zx = 1
            D1 = MyG.Xmin
        Else
            Zx = -1
            D1 = MyG.Xmax
        End If
        If MyG.ReverseY = False Then
            Zy = 1
            d2 = MyG.Ymin
        Else
            Zy = -1
            d2 = MyG.Ymax
        End If


        MyP.Width = 1
        ' Example: Xo 100, a(0) 3, D1 0, Zx 1, ZoomX 20 gives pixel 160.
        DX = Xo + (a(0) - D1) * Zx * ZoomX
        yi = Yo + (MySU.Z(iL) - d2) * Zy * Zoomy
        MyP.Color = MySU.MyColor
        ' An active surcharge is drawn solid, 2 px wide, in its own colour; an inactive one is
        ' drawn dashed, 1 px wide, in dim grey.
        If MySU.IsActive(iL) = True Then
            MyP.Color = MySU.MyColor
            MyP.Width = 2
            MyP.DashStyle = Drawing2D.DashStyle.Solid
            MyB.Color = Drawing.Color.DimGray
        Else
            MyP.Color = Drawing.Color.DimGray
            MyP.Width = 1
            MyP.DashStyle = Drawing2D.DashStyle.Dash
        End If
        TX1 = Math.Round(MySU.qZ(iL), 3)

        STR = CStr(TX1)
        'load Value

        'leader
        If OptDrawText = False Then STR = " "
        TY1 = Math.Round(MySU.qZ(iL), 3) * SCLup
        yL = yi - TY1
        ' Each pair of crossings is one span inside the surcharge, e.g. a = {2, 5, 8, 9} draws 2–5
        ' and 8–9.
        For i = 0 To a.GetUpperBound(0) - 1 Step 2
            xi = Xo + (a(i) - D1) * Zx * ZoomX
            xL = Xo + (a(i + 1) - D1) * Zx * ZoomX
            DrawLeader(g, xi, yi, TY1, Math.PI / 2, lenL, 0, STR, MyP, MyFont)
            DrawLeader(g, xL, yi, TY1, Math.PI / 2, lenL, 0, STR, MyP, MyFont)
            ' Spans wider than 50 px get extra leaders every 50 px, starting from the left end.
            If Math.Abs(xL - xi) > 50 Then
                For i2 = Math.Min(xi, xL) To Math.Max(xi, xL) Step 50
                    DrawLeader(g, i2, yi, TY1, Math.PI / 2, lenL, 0, STR, MyP, MyFont)
                Next i2
            End If
            ' The top line marks the load height and the lower line marks the surcharge level.
            g.DrawLine(MyP, xi, yL, xL, yL)
            g.DrawLine(MyP, xi, yi, xL, yi)
        Next i

        Return True
        Finally
            MyP.Dispose()
            MyB.Dispose()
        End Try

    End Function
End Module
End Namespace
