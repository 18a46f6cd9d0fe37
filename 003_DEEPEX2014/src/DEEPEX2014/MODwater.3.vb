' Draws groundwater results onto a Graphics surface, and all three routines map model coordinates
' to pixels the same way. x is measured from Xmin, or from Xmax with its sign flipped when
' ReverseX is set, then multiplied by ScaleX. y is measured downward from Ymax and multiplied by
' ScaleY, and both are offset by the pixel origin passed in. Draw_GridShade cuts one polygon down
' to the part whose value lies in a band, using Find_InterValPoint for the crossing points, and
' fills it. The two grid routines mark the nodes of a 2-D GroundWaterPoint array whose
' Detect_RT_Wall_POS code equals a requested value; one scans the whole grid and the other
' examines a single node together with its eight neighbours.
Imports System.Drawing.Drawing2D
Imports System.Math

Namespace DEEPEX2014
Partial Module MODwater
#Region "Draw and Related Functions-------------------------->"

    ''' <summary>
    ''' Walks the closed polygon xp/yp, whose vertex values are in Val, one edge at a time. It
    ''' builds a new outline xc/yc around the region whose interpolated value lies between IV1 and
    ''' IV2, then fills that outline with MyColor. Each edge adds either nothing or exactly two
    ''' points: kept vertices, crossings where the value passes IV1 or IV2, or one of each. The
    ''' points are stored in the order they are met along the edge, which keeps the outline in
    ''' walking order.
    ''' </summary>
    Public Sub Draw_GridShade(ByRef g As Graphics, ByRef IV1 As Double, ByRef IV2 As Double, ByRef xp As Double(), ByRef yp As Double(), ByRef Val As Double(), ByVal Xo As Integer, ByVal yo As Integer, ByRef MyG As GraphSetting, ByRef MyColor As Color)

        Dim iu As Integer
        Dim ic As Integer
        Dim xcr1, ycr1, xcr2, ycr2 As Double 'coordinates for two points where the intepolation occurs
        Dim cntr1, cntr2 As Double
        Dim Is1, Is2 As Double
        Dim Exch As Double

        iu = xp.GetUpperBound(0)

        ' Each of the iu + 1 edges, counting the closing one, adds at most two points, so 2 * iu +
        ' 2 slots are enough. For example, four vertices (iu = 3) give at most eight points, at
        ' indices 0 to 7.
        Dim xc(iu * 2 + 1), yc(iu * 2 + 1), DR(iu * 2 + 1) As Double
        ic = 0

        ' Is1/Is2 hold the band limits in ascending order. Only the both-ends-inside test reads
        ' them; the crossing cases compare against IV1 and IV2 directly, so those cases expect IV1
        ' <= IV2.
        Is1 = Min(IV1, IV2)
        Is2 = Max(IV1, IV2)
        '----------------------------------------------------------------------
        Dim K1 As Integer
        Dim K2 As Integer
        ' co is the index of the last stored point. It starts at -1 so that the first contributing
        ' edge fills slots 0 and 1; after n contributing edges it equals 2n - 1.
        Dim co As Integer = -1
        cntr1 = Val(0)
        cntr2 = Val(1)
        ' Handles the edges K1 -> K1 + 1 for every vertex except the last; the closing edge iu ->
        ' 0 is handled after the loop with the same list of cases.
        For K1 = 0 To iu - 1
            K2 = K1 + 1
            cntr1 = Val(K1)
            cntr2 = Val(K2)
            ' An edge lying wholly below IV1 or wholly above IV2 adds nothing. With IV1 = 2 and
            ' IV2 = 5, values 1 and 1.5 are skipped, while values 1 and 3 reach the
            ' entering-from-below case.
            If cntr1 < IV1 And cntr2 < IV1 Then
                GoTo iexit
            End If
            If cntr1 > IV2 And cntr2 > IV2 Then
                GoTo iexit
            End If


            ' Both ends lie inside the band, so both vertices are kept as they are.
            If Is1 <= cntr1 And cntr1 <= Is2 And cntr2 >= Is1 And cntr2 <= Is2 Then
                xc(co + 1) = xp(K1) : yc(co + 1) = yp(K1)
                xc(co + 2) = xp(K2) : yc(co + 2) = yp(K2)

                co = co + 2
            ElseIf cntr1 <= IV1 And cntr2 >= IV1 And cntr2 <= IV2 Then
                xcr1 = Find_InterValPoint(IV1, xp(K1), yp(K1), Val(K1), xp(K2), yp(K2), Val(K2), xc(co + 1), yc(co + 1))
                xc(co + 2) = xp(K2) : yc(co + 2) = yp(K2)
                co = co + 2

            ElseIf cntr1 <= IV1 And cntr2 >= IV2 Then
                xcr1 = Find_InterValPoint(IV1, xp(K1), yp(K1), Val(K1), xp(K2), yp(K2), Val(K2), xc(co + 1), yc(co + 1))
                xcr2 = Find_InterValPoint(IV2, xp(K1), yp(K1), Val(K1), xp(K2), yp(K2), Val(K2), xc(co + 2), yc(co + 2))
                co = co + 2


            ElseIf cntr1 > IV2 And cntr2 <= IV1 Then
                xcr1 = Find_InterValPoint(IV2, xp(K1), yp(K1), Val(K1), xp(K2), yp(K2), Val(K2), xc(co + 1), yc(co + 1))
                xcr2 = Find_InterValPoint(IV1, xp(K1), yp(K1), Val(K1), xp(K2), yp(K2), Val(K2), xc(co + 2), yc(co + 2))
                co = co + 2


            ElseIf cntr1 >= IV1 And cntr1 <= IV2 And cntr2 < IV1 Then
                xc(co + 1) = xp(K1) : yc(co + 1) = yp(K1)
                xcr2 = Find_InterValPoint(IV1, xp(K1), yp(K1), Val(K1), xp(K2), yp(K2), Val(K2), xc(co + 2), yc(co + 2))
                co = co + 2
            ElseIf cntr1 >= IV1 And cntr1 <= IV2 And cntr2 > IV2 Then
                xc(co + 1) = xp(K1) : yc(co + 1) = yp(K1)
                xcr2 = Find_InterValPoint(IV2, xp(K1), yp(K1), Val(K1), xp(K2), yp(K2), Val(K2), xc(co + 2), yc(co + 2))


                co = co + 2
            ElseIf cntr1 > IV2 And cntr2 >= IV1 And cntr2 <= IV2 Then
                xcr1 = Find_InterValPoint(IV2, xp(K1), yp(K1), Val(K1), xp(K2), yp(K2), Val(K2), xc(co + 1), yc(co + 1))
                xc(co + 2) = xp(K2) : yc(co + 2) = yp(K2)

                co = co + 2
            End If
iexit:
        Next


        ' Closing edge from the last vertex back to vertex 0, tested with the same cases as the
        ' loop. Its skip tests use <= and >=, so an edge whose two ends both sit exactly on IV1 or
        ' both on IV2 adds nothing here, although it would add points inside the loop.
        K1 = iu
        K2 = 0

        cntr1 = Val(K1)
        cntr2 = Val(K2)
        If cntr1 <= IV1 And cntr2 <= IV1 Then
            GoTo iexit1
        End If
        If cntr1 >= IV2 And cntr2 >= IV2 Then
            GoTo iexit1
        End If


        If Is1 <= cntr1 And cntr1 <= Is2 And cntr2 >= Is1 And cntr2 <= Is2 Then
            xc(co + 1) = xp(K1) : yc(co + 1) = yp(K1)
            xc(co + 2) = xp(K2) : yc(co + 2) = yp(K2)

            co = co + 2
        ElseIf cntr1 <= IV1 And cntr2 >= IV1 And cntr2 <= IV2 Then
            xcr1 = Find_InterValPoint(IV1, xp(K1), yp(K1), Val(K1), xp(K2), yp(K2), Val(K2), xc(co + 1), yc(co + 1))
            xc(co + 2) = xp(K2) : yc(co + 2) = yp(K2)
            co = co + 2

        ElseIf cntr1 <= IV1 And cntr2 >= IV2 Then
            xcr1 = Find_InterValPoint(IV1, xp(K1), yp(K1), Val(K1), xp(K2), yp(K2), Val(K2), xc(co + 1), yc(co + 1))
            xcr2 = Find_InterValPoint(IV2, xp(K1), yp(K1), Val(K1), xp(K2), yp(K2), Val(K2), xc(co + 2), yc(co + 2))
            co = co + 2


        ElseIf cntr1 > IV2 And cntr2 <= IV1 Then
            xcr1 = Find_InterValPoint(IV2, xp(K1), yp(K1), Val(K1), xp(K2), yp(K2), Val(K2), xc(co + 1), yc(co + 1))
            xcr2 = Find_InterValPoint(IV1, xp(K1), yp(K1), Val(K1), xp(K2), yp(K2), Val(K2), xc(co + 2), yc(co + 2))
            co = co + 2


        ElseIf cntr1 >= IV1 And cntr1 <= IV2 And cntr2 < IV1 Then
            xc(co + 1) = xp(K1) : yc(co + 1) = yp(K1)
            xcr2 = Find_InterValPoint(IV1, xp(K1), yp(K1), Val(K1), xp(K2), yp(K2), Val(K2), xc(co + 2), yc(co + 2))
            co = co + 2
        ElseIf cntr1 >= IV1 And cntr1 <= IV2 And cntr2 > IV2 Then
            xc(co + 1) = xp(K1) : yc(co + 1) = yp(K1)
            xcr2 = Find_InterValPoint(IV2, xp(K1), yp(K1), Val(K1), xp(K2), yp(K2), Val(K2), xc(co + 2), yc(co + 2))
            co = co + 2
        ElseIf cntr1 > IV2 And cntr2 >= IV1 And cntr2 <= IV2 Then
            xcr1 = Find_InterValPoint(IV2, xp(K1), yp(K1), Val(K1), xp(K2), yp(K2), Val(K2), xc(co + 1), yc(co + 1))
            xc(co + 2) = xp(K2) : yc(co + 2) = yp(K2)

            co = co + 2
        End If
iexit1:


        ' co is -1 when no edge contributed and at least 1 otherwise, so this exits exactly when
        ' there is nothing to fill.
        If co <= 0 Then
            Exit Sub
        End If

        Dim MyBrush As SolidBrush = New SolidBrush(Color.Blue)
        Dim Mycolor1 = Color.Orange
        Dim myLine As Pen = New Pen(Mycolor1)
        myLine.Width = 1

        Dim yRatio As Double
        Dim xRatio As Double
        Dim x1, y1 As Double
        Dim d1, d2 As Integer
        yRatio = MyG.ScaleY
        xRatio = MyG.ScaleX
        ' With ReverseX, x is measured from Xmax and d1 = -1 flips the sign, so larger x values
        ' plot further left.
        If (MyG.ReverseX = False) Then
            d1 = 1 : x1 = MyG.Xmin
        Else
            d1 = -1 : x1 = MyG.Xmax
        End If
        If (MyG.ReverseY = False) Then
            d2 = 1 : y1 = MyG.Ymin
        Else
            d2 = -1 : y1 = MyG.Ymax
        End If
        Dim myGBC As New GraphicsPath
        MyBrush.Color = MyColor
        myLine.Color = Color.Pink

        If co < 1 Then Exit Sub

        ' Worked example of the mapping: with Xo = 50, Xmin = 0, ScaleX = 10 and x = 3, the pixel
        ' x is 80. With ReverseX and Xmax = 10 it is 50 + (3 - 10) * -1 * 10 = 120. For y, yo =
        ' 30, Ymax = 20, ScaleY = 5 and y = 12 give 30 + 8 * 5 = 70, so larger y plots higher.
        ' Assigning the Double result to Integer rounds it.
        Dim XA As Integer = Xo + (xc(0) - x1) * d1 * xRatio : Dim YA As Integer = yo + (MyG.Ymax - yc(0)) * yRatio
        Dim XB As Integer
        Dim YB As Integer
        Dim K As Integer

        '....................................
        For K = 1 To co
            ' Joins point 0 through point co in stored order. Each AddLine continues the same
            ' figure of the GraphicsPath, so the segments form one outline.
            XB = Xo + (xc(K) - x1) * d1 * xRatio : YB = yo + (MyG.Ymax - yc(K)) * yRatio
            myGBC.AddLine(XA, YA, XB, YB)
            XA = XB : YA = YB
        Next

        ' The last segment runs from point co back to point 0, which closes the outline before it
        ' is filled.
        XA = Xo + (xc(co) - x1) * d1 * xRatio : YA = yo + (MyG.Ymax - yc(co)) * yRatio
        XB = Xo + (xc(0) - x1) * d1 * xRatio : YB = yo + (MyG.Ymax - yc(0)) * yRatio
        myGBC.AddLine(XA, YA, XB, YB)

        ' Fills with MyColor, which replaced the brush's starting blue; only the fill is drawn,
        ' with no outline stroke.
        g.FillPath(MyBrush, myGBC)
        myGBC.Dispose()
        myLine.Dispose()
        MyBrush.Dispose()


    End Sub
    ''' <summary>
    ''' Scans every node of Pw and acts only on nodes whose Detect_RT_Wall_POS code equals MyVAL.
    ''' Each such node gets a small X, red if active and gray otherwise, plus a "row, column" label.
    ''' The node to its right in the same row also gets a mark.
    ''' </summary>
    Public Sub DrawGroundWaterGrid_RT_Wal_POS(ByRef g As Graphics, ByRef Pw(,) As GroundWaterPoint, ByRef R As RT_Wall, ByRef MyG As GraphSetting, MyI As ProjectInformation, ByVal Xo As Integer, ByVal Yo As Integer, ByVal MyVAL As Integer)

        Dim j As Integer
        Dim K As Integer
        Dim p1 As Integer
        Dim p2 As Integer
        Dim xt As Integer
        Dim yt As Integer
        Dim CWPC As Integer = 8
        Dim OBSC As Integer = 20
        Dim v As Integer

        Dim OBSCN As Integer = 8

        Dim myBesMonPen = New Pen(Color.OrangeRed)
        Dim Brush1 = New SolidBrush(Color.Red)

        Dim yRatio As Double
        Dim xRatio As Double
        yRatio = MyG.ScaleY
        xRatio = MyG.ScaleX

        Dim d1 As Integer
        Dim d2 As Integer

        Dim x1 As Double
        Dim y1 As Double

        Dim xq As Single
        Dim yq As Single

        Dim myFont As New Font("Arial", 6, FontStyle.Regular)
        Dim DC As Double
        v = 0
        If (MyG.ReverseX = False) Then
            d1 = 1 : x1 = MyG.Xmin
        Else
            d1 = -1 : x1 = MyG.Xmax
        End If
        If (MyG.ReverseY = False) Then
            d2 = 1 : y1 = MyG.Ymin
        Else
            d2 = -1 : y1 = MyG.Ymax
        End If
        myBesMonPen.Width = 1
        Dim Mval As Integer
        '....................................
        Dim str1 As String
        ' p1 and p2 are the last row and column indices, so the two loops below visit every node.
        p1 = Pw.GetUpperBound(0)
        p2 = Pw.GetUpperBound(1)

        Dim i As Integer
        For j = 0 To p1
            For K = 0 To p2
                ' The code comes from R and the node's model X, Y. Nodes with any code other than
                ' MyVAL are not drawn and get no label.
                Mval = Detect_RT_Wall_POS(R, Pw(j, K).X, Pw(j, K).Y)

                If Mval = MyVAL Then
                    xt = Xo + (Pw(j, K).X - x1) * d1 * xRatio : yt = Yo + (MyG.Ymax - Pw(j, K).Y) * yRatio 'find point location along screen
                    If Pw(j, K).IsActive = True Then
                        myBesMonPen.Color = Color.Red
                    Else
                        myBesMonPen.Color = Color.Gray
                    End If
                    ' Two diagonal strokes, each spanning 4 pixels, form an X centred on the
                    ' node's pixel position.
                    g.DrawLine(myBesMonPen, xt - 2, yt - 2, xt + 2, yt + 2)
                    g.DrawLine(myBesMonPen, xt - 2, yt + 2, xt + 2, yt - 2)
                    '._______________________________________________________________
                    i = Pw(j, K).n
                    DC = 0
                    If i > 0 Then
                        For v = 0 To i
                            DC = DC + (Pw(j, K).Fr(v))
                        Next
                        DC = Pw(j, K).Fr(1)

                    End If
                    ' The label reads as row and column, for example "3, 7", drawn in 6-point
                    ' Arial 2 pixels right of and below the node.
                    str1 = j & ", " & K
                    xq = xt + 2 : yq = yt + 2
                    g.DrawString(str1, myFont, Brush1, xq, yq)
                    '.......................................................................
                    Dim jj As Integer, kk As Integer
                    jj = j
                    ' This reads column K + 1, so it is skipped for a matching node in the last
                    ' column (K = p2).
                    kk = K + 1
                    If K < p2 Then
                    xt = Xo + (Pw(jj, kk).X - x1) * d1 * xRatio : yt = Yo + (MyG.Ymax - Pw(jj, kk).Y) * yRatio 'find point location along screen
                    ' The neighbour mark's colour follows the current node's IsActive flag, not
                    ' the neighbour's own flag.
                    If Pw(j, K).IsActive = True Then
                        myBesMonPen.Color = Color.LightYellow
                    Else
                        myBesMonPen.Color = Color.HotPink
                    End If
                    ' A narrow, tall X (2 by 6 pixels) keeps the neighbour mark distinct from the
                    ' 4 by 4 node mark.
                    g.DrawLine(myBesMonPen, xt - 1, yt - 3, xt + 1, yt + 3)
                    g.DrawLine(myBesMonPen, xt - 1, yt + 3, xt + 1, yt - 3)
                    End If


                End If
            Next
        Next

        myFont.Dispose()
        Brush1.Dispose()
        myBesMonPen.Dispose()

    End Sub
    ''' <summary>
    ''' Handles the single node (i, j). If its Detect_RT_Wall_POS code equals MyVAL, it draws and
    ''' labels the node the same way the whole-grid routine does, then marks all eight neighbours.
    ''' It returns one text line for each neighbour whose code is positive. Neighbour indices are
    ''' used without any bounds check, so for a matching node i must lie between 1 and the last row
    ''' minus 1, and j between 1 and the last column minus 1; otherwise the array access throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public Function DrawGroundWaterGrid_RT_Wal_NODE(ByRef g As Graphics, ByRef Pw(,) As GroundWaterPoint, ByRef R As RT_Wall, ByRef MyG As GraphSetting, MyI As ProjectInformation, ByVal Xo As Integer, ByVal Yo As Integer, ByVal MyVAL As Integer, ByVal i As Integer, ByVal j As Integer) As String

        Dim K As Integer
        Dim p1 As Integer
        Dim p2 As Integer
        Dim xt As Integer
        Dim yt As Integer
        Dim CWPC As Integer = 8
        Dim OBSC As Integer = 20
        Dim v As Integer

        Dim OBSCN As Integer = 8

        Dim myBesMonPen = New Pen(Color.OrangeRed)
        Dim Brush1 = New SolidBrush(Color.Red)

        Dim yRatio As Double
        Dim xRatio As Double
        yRatio = MyG.ScaleY
        xRatio = MyG.ScaleX

        Dim d1 As Integer
        Dim d2 As Integer

        Dim x1 As Double
        Dim y1 As Double

        Dim xq As Single
        Dim yq As Single

        Dim myFont As New Font("Arial", 6, FontStyle.Regular)
        v = 0
        Dim DC As Double


        Dim MYD As Integer

        ' If the node does not match, this single space is what gets returned. The first neighbour
        ' checked, (i-1, j), replaces the space when it is flagged, and later neighbours append,
        ' so the space stays in front whenever that first neighbour is not flagged.
        Dim rtn As String = " "
        ' K keeps the column index because j is reused further down to hold the node's n.
        K = j


        If (MyG.ReverseX = False) Then
            d1 = 1 : x1 = MyG.Xmin
        Else
            d1 = -1 : x1 = MyG.Xmax
        End If
        If (MyG.ReverseY = False) Then
            d2 = 1 : y1 = MyG.Ymin
        Else
            d2 = -1 : y1 = MyG.Ymax
        End If
        myBesMonPen.Width = 1
        '....................................
        Dim str1 As String
        p1 = Pw.GetUpperBound(0)
        p2 = Pw.GetUpperBound(1)

        '....................................
        MYD = Detect_RT_Wall_POS(R, Pw(i, K).X, Pw(i, K).Y)

        ' Nothing is drawn and " " is returned unless the node's code matches MyVAL.
        If MYD = MyVAL Then
            xt = Xo + (Pw(i, K).X - x1) * d1 * xRatio : yt = Yo + (MyG.Ymax - Pw(i, K).Y) * yRatio 'find point location along screen
            If Pw(i, K).IsActive = True Then
                myBesMonPen.Color = Color.Red
            Else
                myBesMonPen.Color = Color.Gray
            End If
            g.DrawLine(myBesMonPen, xt - 2, yt - 2, xt + 2, yt + 2)
            g.DrawLine(myBesMonPen, xt - 2, yt + 2, xt + 2, yt - 2)
            '._______________________________________________________________
            j = Pw(i, K).n
            DC = 0
            If j > 0 Then
                For v = 0 To j
                    DC = DC + (Pw(i, K).Fr(v))
                Next
                DC = Pw(i, K).Fr(1)

            End If
            str1 = i & ", " & K
            xq = xt + 2 : yq = yt + 2
            g.DrawString(str1, myFont, Brush1, xq, yq)
            '.......................................................................
            Dim jj As Integer, kk As Integer
            ' Neighbours are checked in this order: (i-1, j), (i, j+1), (i+1, j), (i, j-1), then
            ' (i-1, j-1), (i+1, j-1), (i-1, j+1) and (i+1, j+1). The returned lines follow the
            ' same order.
            jj = i - 1
            kk = K
            xt = Xo + (Pw(jj, kk).X - x1) * d1 * xRatio : yt = Yo + (MyG.Ymax - Pw(jj, kk).Y) * yRatio 'find point location along screen
            If Pw(i, K).IsActive = True Then
                ' The pen colour follows the centre node's IsActive flag, and a positive code on
                ' the neighbour overrides it with red.
                myBesMonPen.Color = Color.LightGreen
            Else
                myBesMonPen.Color = Color.HotPink
            End If
            v = Detect_RT_Wall_POS(R, Pw(jj, kk).X, Pw(jj, kk).Y)
            If (v > 0) Then
                ' Produces a line such as "i= 4, j= 6x,y) = 12.5, 3.25", with the neighbour's X
                ' and Y rounded to two decimals and ending in CR LF.
                rtn = "i= " & jj & ", j= " & kk & "x,y) = " & Round(Pw(jj, kk).X, 2) & ", " & Round(Pw(jj, kk).Y, 2) & vbCrLf
                myBesMonPen.Color = Color.Red
            End If
            ' Neighbours in the same row or the same column get a + sign 6 pixels across.
            g.DrawLine(myBesMonPen, xt - 3, yt, xt + 3, yt)
            g.DrawLine(myBesMonPen, xt, yt + 3, xt, yt - 3)
            '.......................................................................
            jj = i
            kk = K + 1
            xt = Xo + (Pw(jj, kk).X - x1) * d1 * xRatio : yt = Yo + (MyG.Ymax - Pw(jj, kk).Y) * yRatio 'find point location along screen
            If Pw(i, K).IsActive = True Then
                myBesMonPen.Color = Color.Yellow
            Else
                myBesMonPen.Color = Color.HotPink
            End If
            v = Detect_RT_Wall_POS(R, Pw(jj, kk).X, Pw(jj, kk).Y)
            If (v > 0) Then
                rtn = rtn & "i= " & jj & ", j= " & kk & "x,y) = " & Round(Pw(jj, kk).X, 2) & ", " & Round(Pw(jj, kk).Y, 2) & vbCrLf
                myBesMonPen.Color = Color.Red
            End If
            g.DrawLine(myBesMonPen, xt - 3, yt, xt + 3, yt)
            g.DrawLine(myBesMonPen, xt, yt + 3, xt, yt - 3)
            '.......................................................................
            jj = i + 1
            kk = K
            xt = Xo + (Pw(jj, kk).X - x1) * d1 * xRatio : yt = Yo + (MyG.Ymax - Pw(jj, kk).Y) * yRatio 'find point location along screen
            If Pw(i, K).IsActive = True Then
                myBesMonPen.Color = Color.Purple
            Else
                myBesMonPen.Color = Color.HotPink
            End If
            v = Detect_RT_Wall_POS(R, Pw(jj, kk).X, Pw(jj, kk).Y)
            If (v > 0) Then
                rtn = rtn & "i= " & jj & ", j= " & kk & "x,y) = " & Round(Pw(jj, kk).X, 2) & ", " & Round(Pw(jj, kk).Y, 2) & vbCrLf
                myBesMonPen.Color = Color.Red
            End If
            g.DrawLine(myBesMonPen, xt - 3, yt, xt + 3, yt)
            g.DrawLine(myBesMonPen, xt, yt + 3, xt, yt - 3)

            '-------------------------------------------------------------------------
            jj = i
            kk = K - 1
            xt = Xo + (Pw(jj, kk).X - x1) * d1 * xRatio : yt = Yo + (MyG.Ymax - Pw(jj, kk).Y) * yRatio 'find point location along screen
            If Pw(i, K).IsActive = True Then
                myBesMonPen.Color = Color.LightYellow
            Else
                myBesMonPen.Color = Color.HotPink
            End If
            v = Detect_RT_Wall_POS(R, Pw(jj, kk).X, Pw(jj, kk).Y)
            If (v > 0) Then
                rtn = rtn & "i= " & jj & ", j= " & kk & "x,y) = " & Round(Pw(jj, kk).X, 2) & ", " & Round(Pw(jj, kk).Y, 2) & vbCrLf
                myBesMonPen.Color = Color.Red
            End If
            g.DrawLine(myBesMonPen, xt - 3, yt, xt + 3, yt)
            g.DrawLine(myBesMonPen, xt, yt + 3, xt, yt - 3)
            '.....................................................................


            '-------------------------------------------------------------------------
            jj = i - 1
            kk = K - 1
            xt = Xo + (Pw(jj, kk).X - x1) * d1 * xRatio : yt = Yo + (MyG.Ymax - Pw(jj, kk).Y) * yRatio 'find point location along screen
            If Pw(i, K).IsActive = True Then
                myBesMonPen.Color = Color.LightYellow
            Else
                myBesMonPen.Color = Color.HotPink
            End If
            v = Detect_RT_Wall_POS(R, Pw(jj, kk).X, Pw(jj, kk).Y)
            If (v > 0) Then
                rtn = rtn & "i= " & jj & ", j= " & kk & "x,y) = " & Round(Pw(jj, kk).X, 2) & ", " & Round(Pw(jj, kk).Y, 2) & vbCrLf
                myBesMonPen.Color = Color.Red
            End If
            ' Diagonal neighbours get a flat X instead, 6 pixels wide and 2 pixels tall, so they
            ' stand apart from the + marks.
            g.DrawLine(myBesMonPen, xt - 3, yt - 1, xt + 3, yt + 1)
            g.DrawLine(myBesMonPen, xt - 3, yt + 1, xt + 3, yt - 1)
            '.....................................................................


            '-------------------------------------------------------------------------
            jj = i + 1
            kk = K - 1
            xt = Xo + (Pw(jj, kk).X - x1) * d1 * xRatio : yt = Yo + (MyG.Ymax - Pw(jj, kk).Y) * yRatio 'find point location along screen
            If Pw(i, K).IsActive = True Then
                myBesMonPen.Color = Color.LightYellow
            Else
                myBesMonPen.Color = Color.HotPink
            End If
            v = Detect_RT_Wall_POS(R, Pw(jj, kk).X, Pw(jj, kk).Y)
            If (v > 0) Then
                rtn = rtn & "i= " & jj & ", j= " & kk & "x,y) = " & Round(Pw(jj, kk).X, 2) & ", " & Round(Pw(jj, kk).Y, 2) & vbCrLf
                myBesMonPen.Color = Color.Red
            End If

            If v > 0 Then
                myBesMonPen.Color = Color.Red
            End If
            g.DrawLine(myBesMonPen, xt - 3, yt - 1, xt + 3, yt + 1)
            g.DrawLine(myBesMonPen, xt - 3, yt + 1, xt + 3, yt - 1)
            '.....................................................................

            '-------------------------------------------------------------------------
            jj = i - 1
            kk = K + 1
            xt = Xo + (Pw(jj, kk).X - x1) * d1 * xRatio : yt = Yo + (MyG.Ymax - Pw(jj, kk).Y) * yRatio 'find point location along screen
            If Pw(i, K).IsActive = True Then
                myBesMonPen.Color = Color.LightYellow
            Else
                myBesMonPen.Color = Color.HotPink
            End If
            v = Detect_RT_Wall_POS(R, Pw(jj, kk).X, Pw(jj, kk).Y)
            If (v > 0) Then
                rtn = rtn & "i= " & jj & ", j= " & kk & "x,y) = " & Round(Pw(jj, kk).X, 2) & ", " & Round(Pw(jj, kk).Y, 2) & vbCrLf
                myBesMonPen.Color = Color.Red
            End If
            g.DrawLine(myBesMonPen, xt - 3, yt - 1, xt + 3, yt + 1)
            g.DrawLine(myBesMonPen, xt - 3, yt + 1, xt + 3, yt - 1)
            '......................................................................

            '-------------------------------------------------------------------------
            jj = i + 1
            kk = K + 1
            xt = Xo + (Pw(jj, kk).X - x1) * d1 * xRatio : yt = Yo + (MyG.Ymax - Pw(jj, kk).Y) * yRatio 'find point location along screen
            If Pw(i, K).IsActive = True Then
                myBesMonPen.Color = Color.LightYellow
            Else
                myBesMonPen.Color = Color.HotPink
            End If
            v = Detect_RT_Wall_POS(R, Pw(jj, kk).X, Pw(jj, kk).Y)
            If (v > 0) Then
                rtn = rtn & "i= " & jj & ", j= " & kk & "x,y) = " & Round(Pw(jj, kk).X, 2) & ", " & Round(Pw(jj, kk).Y, 2) & vbCrLf
                myBesMonPen.Color = Color.Red
            End If
            g.DrawLine(myBesMonPen, xt - 3, yt - 1, xt + 3, yt + 1)
            g.DrawLine(myBesMonPen, xt - 3, yt + 1, xt + 3, yt - 1)
            '......................................................................

        End If


        myFont.Dispose()
        Brush1.Dispose()
        myBesMonPen.Dispose()
        ' The result is empty of neighbour lines, holding only " ", when the node did not match or
        ' no neighbour had a positive code.
        DrawGroundWaterGrid_RT_Wal_NODE = rtn


    End Function

#End Region

End Module
End Namespace
