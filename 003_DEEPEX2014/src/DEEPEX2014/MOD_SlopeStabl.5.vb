' Draws, tabulates and resolves slice-level quantities for a slope-stability slip surface held in
' a SlopeSurface. The surface carries two groups of arrays, sized separately by
' Reset_SliceDimensions: point arrays such as xs, ys, ytL, Tn and Pn, and per-slice arrays such as
' Wn, Nr, Tr and an. Set_SliceRadii fills the base radii about a rotation centre, and the force
' helpers turn a force into normal, shear and moment terms about that centre. Draw_SlipSlices and
' Draw_SlopePointFS map these values from world to pixel coordinates through a GraphSetting and
' paint them. PrintSlopeSliceResults and GenerateSlopeSliceTable turn the same arrays into a
' string table with one column per slice.
Option Strict Off
Option Explicit On
Imports System.Math
Imports System.Windows.Forms
Imports System.Drawing


Imports ElegantCOM
Imports DeepEx2014.DGF
Imports DeepEx2014.MOD_SlopeStabl
Imports TopoMark2016.MDE
Imports dxfLib15
Imports sag 'this is the library for the linked list (see the linkedlist module
Imports DeepEx2014.MODsoiltypes
Imports DeepEx2014.MOD_Reports
Imports DeepEx2014.MOD_DrawSlopeProFile
Imports DeepEx2014.MOD_DesignSectionClass


Namespace DEEPEX2014

Partial Module MOD_SlopeStabl


    '============================================FUNCTIONS
    Public Sub Draw_SlipSlices(ByRef g As Graphics, ByRef S As SlopeSurface, ByRef MyG As MODgraphs.GraphSetting, Xo As Double, Yo As Double)

        ' For each slice between consecutive surface points, draws the slice's left boundary, then
        ' leaders for weight (red), normal force (red), base uplift (blue) and shear (black), each
        ' labelled with its value rounded to one decimal. Points map to pixels as Yo + (Ymax −
        ' y)·scY, so a higher world y is drawn higher on the page. Apart from creating and
        ' disposing the drawing objects, nothing is drawn unless MyG.ReverseY is True.
        Dim i As Integer
        Dim iupperbound As Integer
        Dim MyPEN As New Pen(Drawing.Color.Black)

        MyPEN.Width = 2

        iupperbound = S.xs.GetUpperBound(0)

        Dim X1 As Integer
        Dim X2 As Integer
        Dim Y1L As Integer
        Dim Y1 As Integer
        Dim Y1r As Integer
        Dim Y2 As Integer
        Dim Yom As Integer
        Dim Xm As Integer
        Dim Ytm As Integer
        Dim MyFont As New Font("Arial", 7, FontStyle.Regular)
        Dim MyBrush As New SolidBrush(Color.Black)
        Dim MyBrusht As New SolidBrush(Color.Black)
        Dim scX As Double = MyG.ScaleX
        Dim scY As Double = MyG.ScaleY
        Dim MySize As Double = 0.25
        Dim MyTxt As String
        Dim Fs As Integer
        Dim VectorLength As Integer
        Dim Anglerad As Double
        Dim VecX As Double
        Dim VecY As Double

        Dim DyTR As Integer = -1

        ' Picks one force-to-length factor so no shear arrow exceeds 0.75 of its base length and
        ' no weight arrow exceeds half its slice height. Example: Ln = 4 and Tr = 2 give 1.5,
        ' while a slice 6 high with Wn = 30 gives 0.1, so the factor is 0.1. That slice's weight
        ' arrow is then 0.1·30 = 3 world units, half its height. Slices with zero shear, zero or
        ' negative weight, or zero height are left out of the minimum.
        Dim FactorLabel As Double = 100 'this will be calculated based on the lenght of the vectors so that labels do not overlap
        For i = 0 To iupperbound - 1
            If S.Tr(i) <> 0 Then
                FactorLabel = Min(FactorLabel, Abs(0.75 * S.Ln(i) / S.Tr(i)))
            End If
            If S.Wn(i) > 0 Then
                If S.ytL(i) <> S.ys(i) Then
                    FactorLabel = Min(FactorLabel, Abs(0.5 * (S.ytL(i) - S.ys(i)) / S.Wn(i)))
                End If
            End If

        Next

        ' Converts the factor to pixels per force unit. Every arrow length below is MySize times
        ' the force, passed through CInt.
        MySize = FactorLabel * scY


        If MyG.ReverseY = True Then
            ' The sign comes only from the first two surface points and decides whether shear
            ' arrows are turned through π.
            If S.ys(1) < S.ys(0) Then
                DyTR = -1
            Else
                DyTR = 1
            End If

            For i = 0 To iupperbound - 1 'Set the Labels
                Y1L = CInt(Yo + (MyG.Ymax - S.ytL(i)) * scY)
                Y1 = CInt(Yo + (MyG.Ymax - S.ys(i)) * scY)
                Y1r = CInt(Yo + (MyG.Ymax - S.ytR(i)) * scY)
                Y2 = CInt(Yo + (MyG.Ymax - S.ys(i + 1)) * scY)
                Ytm = CInt(Yo + (MyG.Ymax - 0.5 * (S.ys(i) + S.ys(i + 1))) * scY)

                X1 = CInt(Xo + (S.xs(i) - MyG.Xmin) * scX)
                X2 = CInt(Xo + (S.xs(i + 1) - MyG.Xmin) * scX)

                ' Vertical line at the slice's left edge, from the slip surface up to the top
                ' profile.
                g.DrawLine(MyPEN, X1, Y1, X1, Y1L)

                Yom = CInt((Y1 + Y1L) / 2)

                Xm = CInt(0.5 * (X1 + X2))

                ' Vertical centre of the slice, taken as the mean of its four corner heights. For
                ' example, ytL = 10, ys(i) = 2, ys(i+1) = 4 and ytR = 8 give 6.
                Dim YTXTL As Integer = Yo + (MyG.Ymax - 0.25 * (S.ytL(i) + S.ys(i) + S.ys(i + 1) + S.ytR(i))) * scY
                ' Each leader sits in its own Try, so an exception while drawing one force does
                ' not stop the others or the remaining slices.
                Try
                    VectorLength = CInt(MySize * S.Wn(i))
                    MyTxt = Math.Round(S.Wn(i), 1)
                    DrawLeader(g, Xm, YTXTL, VectorLength, Math.PI / 2, 5, 0, MyTxt, Pens.Red, MyFontSmall)

                Catch ex As Exception

                End Try

                Try
                    VectorLength = CInt(MySize * S.Nr(i))
                    MyTxt = Math.Round(S.Nr(i), 1)
                    ' The normal force is drawn perpendicular to the slice base, whose slope angle
                    ' is an(i) in radians.
                    Anglerad = S.an(i) - Math.PI / 2
                    DrawLeader(g, Xm, Ytm, VectorLength, Anglerad, 5, 0, MyTxt, Pens.Red, MyFontSmall)
                    ' Keeps the normal arrow's pixel length, which is passed to the uplift leader
                    ' drawn along the same angle.
                    Fs = VectorLength
                Catch ex As Exception

                End Try

                Try
                    VectorLength = CInt(MySize * S.UbF(i))
                    ' A force that rounds to a zero-pixel arrow gets neither arrow nor label.
                    If VectorLength <> 0 Then
                        MyTxt = Math.Round(S.UbF(i), 1)
                        DrawLeader(g, Xm + 2, Ytm, VectorLength, Anglerad, 5, Fs, MyTxt, Pens.Blue, MyFontSmall)
                    End If


                Catch ex As Exception

                End Try

                Try
                    VectorLength = CInt(MySize * S.Tr(i))
                    If VectorLength <> 0 Then
                        Anglerad = S.an(i)
                        If DyTR = -1 Then
                            ' Turns the shear arrow to point the other way along the base when the
                            ' first surface segment drops.
                            Anglerad = Anglerad + Math.PI
                        End If
                        MyTxt = Math.Round(S.Tr(i), 1)
                        ' Moves the shear leader's start by half its length along its own
                        ' direction, plus 5 px in y, off the slice midpoint.
                        VecX = VectorLength * 0.5 * Math.Cos(Anglerad)
                        VecY = VectorLength * 0.5 * Math.Sin(Anglerad) + 5
                        DrawLeader(g, Xm + VecX, Ytm + VecY, VectorLength, Anglerad, 5, 0, MyTxt, Pens.Black, MyFontSmall)
                    End If

                Catch ex As Exception

                End Try

                Try

                Catch ex As Exception

                End Try

            Next
        End If


        ' The pens, brushes and fonts are created in this method, so it disposes them here.
        MyPEN.Dispose()
        MyFont.Dispose()
        MyBrush.Dispose()
        MyBrusht.Dispose()
    End Sub

    Public Sub Draw_SlopePointFS(ByRef g As Graphics, ByRef Pw As SlopePoint, ByRef MyG As MODgraphs.GraphSetting, MyI As MODprojectInfo.ProjectInformation, Xo As Integer, Yo As Integer)

        ' Marks a rotation point with an 8-pixel cross, red when a factor of safety has been
        ' computed for it and grey otherwise, and writes that factor next to it.
        Dim X As Integer
        Dim Y As Integer
        Dim MyTickX As Integer = 8
        Dim MyTickY As Integer = 20
        Dim MyDy As Integer = 8

        Dim MyPEN As New Pen(Drawing.Color.Black)
        Dim MyBrush As New SolidBrush(Color.Black)

        Dim scX As Double = MyG.ScaleX
        Dim scY As Double = MyG.ScaleY

        Dim Dirx As Integer 'this gives the direction of the x axis
        Dim Diry As Integer 'this gives the direction of the y axis
        Dim Xmin As Double
        Dim Ymin As Double
        Dim Xtext As Single
        Dim Ytext As Single
        Dim MyFont As New Font("Arial", 9, FontStyle.Bold)
        Dim Ndecim As Integer = 0

        ' With ReverseX, x is measured from Xmax with its direction negated. Example: Xmax = 50,
        ' Pw.X = 40 and scX = 2 give X = Xo + (40 − 50)(−1)(2) = Xo + 20.
        If MyG.ReverseX = False Then
            Dirx = 1
            Xmin = MyG.Xmin
        Else
            Dirx = -1
            Xmin = MyG.Xmax
        End If
        If MyG.ReverseY = False Then
            Diry = 1
            Ymin = MyG.Ymin
        Else
            Diry = -1
            Ymin = MyG.Ymax

        End If
        MyPEN.Width = 1


        X = CInt(Xo + (Pw.X - Xmin) * Dirx * scX)
        ' Y is always measured down from Ymax, whatever ReverseY is set to.
        Y = CInt(Yo + (MyG.Ymax - Pw.Y) * scY)

        If Pw.FSrotExists = True Then
            MyPEN.Color = Color.Red
        Else
            MyPEN.Color = Color.Gray
        End If
        g.DrawLine(MyPEN, X - 4, Y - 4, X + 4, Y + 4)
        g.DrawLine(MyPEN, X - 4, Y + 4, X + 4, Y - 4)
        If Pw.FSrotExists = True Then
            Xtext = X + 2
            Ytext = Y - 10
            ' The label sits 2 px right of and 10 px above the point, with FS rounded to three
            ' decimals.
            g.DrawString("FS= " & Math.Round(Pw.FSrot, 3), MyFont, MyBrush, Xtext, Ytext)
        Else
            MyPEN.Color = Color.Gray

        End If
        MyPEN.Dispose()
        MyBrush.Dispose()
        MyFont.Dispose()

    End Sub
    Public Function PrintSlopeSliceResults(ByRef SL As SlopeSurface, ByRef SLP As SlopePoint, MyN As Integer, ByRef nn1 As Integer, ByRef nn2 As Integer,
                               ByRef MyREP As PrintReport, MyXo As Integer, MyYo As Integer, ByRef ev As Drawing.Printing.PrintPageEventArgs, ByRef DS As DesignSection) As Integer
        ' Builds a string table for slices nn1..nn2 and prints it on the current page under a
        ' title. Quantity names and units are drawn as a row of 45-wide header boxes, and slice
        ' values are stacked in 15-high cells beneath each header. At most 51 slices are printed
        ' per call.
        Dim i As Integer
        Dim RowsTot As Integer = 15
        Dim row As Integer
        Dim Nclms As Integer
        Dim Origin As New PointF
        Origin = New PointF

        Dim FontSze As Integer = 14
        Dim Myy As Double = MyYo
        Dim MyX As Double = MyXo

        Dim MyFont As New Font("Arial", FontSze, FontStyle.Bold)
        Dim MyPen As New Pen(Color.Black)
        Dim Xt As Single
        Dim Yt As Single
        Dim wText As Single
        Dim HText As Single
        Dim wI As Single
        Dim hI As Single
        Dim Ycell As Single
        Dim yitem As Integer
        Dim xitem As Integer
        Dim TextLabel As String
        Dim MyBrush As New SolidBrush(Color.Black)

        ' Fifteen quantity rows, indexed 1..15; row 0 of the table is never filled.
        RowsTot = Min(RowsTot, 16)
        ' Column 0 holds the label, column 1 the unit, and columns 2 onward one slice each. This
        ' requires nn2 − nn1 to be no greater than the upper bound of Wn.
        Nclms = SL.Wn.GetUpperBound(0) + 2

        Dim j As Integer
        Dim l1, l2 As Integer
        Dim N As Integer
        Dim TableS(RowsTot, Nclms) As String
        Dim n1 As Integer
        Dim Wcolumn(RowsTot) As Integer


        TableS(1, 0) = "Node"
        TableS(2, 0) = "x1"
        TableS(3, 0) = "ys1"
        TableS(4, 0) = "yt1"
        TableS(5, 0) = "an"
        TableS(6, 0) = "Fr"
        TableS(7, 0) = "c"
        TableS(8, 0) = "Wn"
        TableS(9, 0) = "ubF"
        TableS(10, 0) = "utF"
        TableS(11, 0) = "tr"
        TableS(12, 0) = "TnL"
        TableS(13, 0) = "TnR"
        TableS(14, 0) = "PnL"
        TableS(15, 0) = "PnR"

        TableS(1, 1) = " # "
        TableS(5, 1) = "deg"
        TableS(6, 1) = "deg"

        ' Unit system 1 gives ft/ksf/k/ft and 2 gives m/kPA/kN/m. Any other value leaves the unit
        ' cells empty, so they later print as N/CC.
        Select Case DS.MyInfo.UnitSystem
            Case 1
                For N = 2 To 4
                    TableS(N, 1) = "ft"
                Next
                TableS(7, 1) = "ksf"
                For N = 8 To 15
                    TableS(N, 1) = "k/ft"
                Next
            Case 2
                For N = 2 To 4
                    TableS(N, 1) = "m"
                Next
                TableS(7, 1) = "kPA"
                For N = 8 To 15
                    TableS(N, 1) = "kN/m"
                Next
        End Select


        row = 2

        ' TnR and PnR read point n1 + 1, so Tn and Pn must reach index nn2 + 1.
        For n1 = nn1 To nn2
            j = j + 1

            TableS(1, row) = n1

            TableS(2, row) = System.Math.Round(SL.xs(n1), 1)
            TableS(3, row) = System.Math.Round(SL.ys(n1), 1)
            TableS(4, row) = System.Math.Round(SL.ytL(n1), 1)
            TableS(5, row) = System.Math.Round(SL.an(n1) * 180 / Math.PI, 1)
            TableS(6, row) = System.Math.Round(SL.fra(n1), 1)
            TableS(7, row) = System.Math.Round(SL.ca(n1), 2)
            TableS(8, row) = System.Math.Round(SL.Wn(n1), 1)
            TableS(9, row) = System.Math.Round(SL.UbF(n1), 1)
            TableS(10, row) = System.Math.Round(SL.UtF(n1), 1)
            TableS(11, row) = System.Math.Round(SL.Tr(n1), 1)
            TableS(12, row) = System.Math.Round(SL.Tn(n1), 1)
            TableS(13, row) = System.Math.Round(SL.Tn(n1 + 1), 1)
            TableS(14, row) = System.Math.Round(SL.Pn(n1), 1)
            TableS(15, row) = System.Math.Round(SL.Pn(n1 + 1), 1)
            row = row + 1
            ' After 51 slices, writes the last printed index back into nn2 so the caller can
            ' resume at nn2 + 1. Example: nn1 = 0 and nn2 = 80 stop at n1 = 50, leaving nn2 = 50.
            If j = 51 Then
                nn2 = n1
                Exit For
            End If
        Next


        Wcolumn(1) = 45
        'this will have the column width
        For row = 2 To RowsTot
            Wcolumn(row) = 45
        Next

        ' j slices fill columns 2..j+1, so this is the last filled column, capped at 52.
        Nclms = 1 + j
        Nclms = Min(Nclms, 52)

        MyFont.Dispose()
        MyFont = New Font("Times New Roman", 12, FontStyle.Underline)
        TextLabel = "Stage " & MyN & ": Slope Stability Critical Slice Results, Rotation Point x= " &
        Math.Round(SLP.X, 2) & " y= " & Math.Round(SLP.Y, 2) & " FS= " & Math.Round(SLP.FSrot, 2)

        ev.Graphics.DrawString(TextLabel, MyFont, MyBrush, MyX, Myy)

        ' The table starts 25 units below the title line.
        Myy = Myy + 25

        'need to make sure all empty cells are transformed to "N/CC"
        For row = 1 To RowsTot
            For N = 0 To Nclms
                ' In VB a string never assigned compares equal to "", so unfilled cells are caught
                ' here too. Every cell then has a Length for the centring arithmetic below.
                If TableS(row, N) = "" Then
                    TableS(row, N) = "N/CC"
                End If

            Next
        Next

        ' Each quantity is drawn as a page column, so a table "row" runs across the page and its
        ' slices run down it.
        Xt = MyX
        yitem = MyX
        Wcolumn(0) = 0

        For row = 1 To RowsTot
            wI = Wcolumn(row)
            hI = 40
            ' Wcolumn(0) = 0 keeps the first box at MyX; each later box is shifted right by the
            ' previous box's width.
            yitem = yitem + Wcolumn(row - 1)
            Xt = yitem
            Yt = Myy
            ev.Graphics.DrawRectangle(MyPen, Xt, Yt, wI, hI)
            MyFont.Dispose()
            MyFont = New Font("Times New Roman", 8, FontStyle.Italic)
            ' Centres text by guessing 2.5 units per character. Example: "Node" in a 45-wide box
            ' starts at Xt + 22.5 − 10 = Xt + 12.5.
            xitem = Xt + (wI / 2) - (TableS(row, 0).Length * 2.5)
            ev.Graphics.DrawString(TableS(row, 0), MyFont, MyBrush, xitem, Myy + 10)

            MyFont.Dispose()
            MyFont = New Font("Times New Roman", 8, FontStyle.Regular)
            xitem = Xt + (wI / 2) - (TableS(row, 1).Length * 2.5)
            ev.Graphics.DrawString(TableS(row, 1), MyFont, MyBrush, xitem, Myy + 25)

            MyFont.Dispose()
            MyFont = New Font("Times New Roman", 6, FontStyle.Regular)

            For N = 2 To Nclms
                'give height for the slices results
                Ycell = Yt + hI + (15 * (N - 2))
                ev.Graphics.DrawRectangle(MyPen, Xt, Ycell, wI, 15)
                xitem = Xt + (wI / 2) - (TableS(row, N).Length * 3)
                ev.Graphics.DrawString(TableS(row, N), MyFont, MyBrush, xitem, Ycell + 2)
            Next
        Next
        MyFont.Dispose()
        MyPen.Dispose()
        MyBrush.Dispose()
        ' Returns the height to advance by, 40 + 20·Nclms. Ten slices give Nclms = 11 and a return
        ' of 260, against 40 + 15·10 = 190 actually drawn.
        PrintSlopeSliceResults = hI + (20 * Nclms)


    End Function


    Public Function GenerateSlopeSliceTable(ByRef TableS(,) As String, ByRef SL As SlopeSurface, ByRef SLP As SlopePoint, MyN As Integer, ByRef nn1 As Integer, ByRef nn2 As Integer, ByRef DS As DesignSection) As Integer
        ' Fills TableS with the same layout as the print routine, plus an Nr row, giving 16
        ' quantity rows. It has no 51-slice cap and does no drawing. The function's return value
        ' is never assigned, so it returns 0.
        Dim RowsTot As Integer = 16 '15
        Dim row As Integer
        Dim Nclms As Integer

        RowsTot = Min(RowsTot, 16)

        Dim j As Integer
        Dim N As Integer

        Dim n1 As Integer

        ' Example: nn1 = 3 and nn2 = 7 give 5 slices, so Nclms = 6 and columns 2..6 are filled, as
        ' long as the upper bound of Wn is at least 4.
        Nclms = Min(SL.Wn.GetUpperBound(0), nn2 - nn1) + 2
        ' ReDim without Preserve discards whatever the caller passed in TableS.
        ReDim TableS(RowsTot, Nclms)

        TableS(1, 0) = "Node"
        TableS(2, 0) = "x1"
        TableS(3, 0) = "ys1"
        TableS(4, 0) = "yt1"
        TableS(5, 0) = "an"
        TableS(6, 0) = "Fr"
        TableS(7, 0) = "c"
        TableS(8, 0) = "Wn"
        TableS(9, 0) = "ubF"
        TableS(10, 0) = "utF"
        TableS(11, 0) = "tr"
        TableS(12, 0) = "Nr"
        TableS(13, 0) = "TnL"
        TableS(14, 0) = "TnR"
        TableS(15, 0) = "PnL"
        TableS(16, 0) = "PnR"
        TableS(1, 1) = " # "
        TableS(5, 1) = "deg"
        TableS(6, 1) = "deg"

        Select Case DS.MyInfo.UnitSystem
            Case 1
                For N = 2 To 4
                    TableS(N, 1) = "ft"
                Next
                TableS(7, 1) = "ksf"
                For N = 8 To 16
                    TableS(N, 1) = "k/ft"
                Next
            Case 2
                For N = 2 To 4
                    TableS(N, 1) = "m"
                Next
                TableS(7, 1) = "kPA"
                For N = 8 To 16
                    TableS(N, 1) = "kN/m"
                Next
        End Select


        row = 2

        ' As in the print routine, TnR and PnR read index n1 + 1 of the point arrays.
        For n1 = nn1 To nn2
            j = j + 1

            TableS(1, row) = n1

            TableS(2, row) = System.Math.Round(SL.xs(n1), 1)
            TableS(3, row) = System.Math.Round(SL.ys(n1), 1)
            TableS(4, row) = System.Math.Round(SL.ytL(n1), 1)
            TableS(5, row) = System.Math.Round(SL.an(n1) * 180 / Math.PI, 1)
            TableS(6, row) = System.Math.Round(SL.fra(n1), 1)
            TableS(7, row) = System.Math.Round(SL.ca(n1), 2)
            TableS(8, row) = System.Math.Round(SL.Wn(n1), 1)
            TableS(9, row) = System.Math.Round(SL.UbF(n1), 1)
            TableS(10, row) = System.Math.Round(SL.UtF(n1), 1)
            TableS(11, row) = System.Math.Round(SL.Tr(n1), 1)
            TableS(12, row) = System.Math.Round(SL.Nr(n1), 1)

            TableS(13, row) = System.Math.Round(SL.Tn(n1), 1)
            TableS(14, row) = System.Math.Round(SL.Tn(n1 + 1), 1)
            TableS(15, row) = System.Math.Round(SL.Pn(n1), 1)
            TableS(16, row) = System.Math.Round(SL.Pn(n1 + 1), 1)

            row = row + 1
        Next


        ' generate noCC text where no data is present
        For row = 1 To RowsTot
            ' Empty or unset cells become N/CC, including unit cells for an unknown unit system.
            For N = 0 To Nclms
                If TableS(row, N) = "" Then
                    TableS(row, N) = "N/CC"
                End If
            Next
        Next
    End Function

    Public Sub Reset_SliceDimensions(ByRef S As SlopeSurface, n1 As Integer, n As Integer)
        ' n1 is the upper bound for the point arrays and n for the per-slice arrays. Because ReDim
        ' is used without Preserve, every array is reset to zeros, so this must run before the
        ' arrays are filled.
        ReDim S.c(n1)
        ReDim S.fr(n1)
        ReDim S.xt(n1)
        ReDim S.ytL(n1)
        ReDim S.ytR(n1)
        ReDim S.r(n1)

        ReDim S.ub(n1)
        ReDim S.ut(n1)
        ReDim S.st(n1)
        ReDim S.sve(n1)
        ReDim S.Pn(n1)
        ReDim S.Tn(n1)
        ReDim S.ca(n)
        ReDim S.fra(n)
        ReDim S.rs(n)
        ReDim S.an(n)
        ReDim S.Tr(n)
        ReDim S.TrSupU(n)
        ReDim S.Nr(n)
        ReDim S.Ln(n)
        ReDim S.Wn(n)

        ReDim S.PySUP(n)
        ReDim S.PxSUP(n)
        ReDim S.UbF(n)
        ReDim S.UtF(n)
        ReDim S.UlF(n)
        ReDim S.UlR(n)
        ReDim S.DT(n)
        ReDim S.DP(n)
        ReDim S.Qy(n)
        ReDim S.Qx(n)


    End Sub
    Public Sub Set_SliceRadii(ByRef S As SlopeSurface, ByRef xc As Double, ByRef Yc As Double)
        Dim i As Integer
        ' For each slice, stores the distance from the midpoint of its base chord to the centre
        ' (xc, Yc). Example: points (0, 0) and (2, 0) with centre (1, 3) give a midpoint of (1, 0)
        ' and rs = 3.
        Dim imax As Integer = S.xs.GetUpperBound(0)
        Dim xM As Double
        Dim ym As Double

        For i = 0 To imax - 1 'this will calculate vlaues for the slice
            xM = (S.xs(i) + S.xs(i + 1)) / 2
            ym = (S.ys(i) + S.ys(i + 1)) / 2

            S.rs(i) = Math.Sqrt((xM - xc) ^ 2 + (ym - Yc) ^ 2)
        Next i

    End Sub
    Public Function Moment_ForceShearAtSlice(ByRef F As Double, ByRef THETA As Double, ByRef X As Double, ByRef Y As Double, ByRef Xc As Double, ByRef Yc As Double,
                                             ByRef angleSlice As Double, ByRef FR As Double)

        ' With no declared return type, the result is an Object holding a Double. It resolves F,
        ' at angle THETA, onto the normal of the slice base, turns that into frictional shear, and
        ' returns the moment of that shear acting along the base about (Xc, Yc).
        Dim MyShearF As Double = 0.0
        Dim MyNormalF As Double = 0
        Dim Alpha As Double
        Try

            ' Example: THETA = angleSlice − π/2 gives Alpha = 0, so the whole of F counts as
            ' normal force.
            Alpha = angleSlice - PI / 2 - THETA
            MyNormalF = F * Cos(Alpha)
            ' Tan takes radians, so FR must be in radians. F = 10 with FR = π/4 gives a shear of
            ' 10.
            MyShearF = MyNormalF * Math.Tan(FR)

            Moment_ForceShearAtSlice = Moment_ForceAboutPoint(MyShearF, angleSlice, X, Y, Xc, Yc)

        Catch ex As Exception
            ' Any exception makes the moment 0 instead of propagating.
            Moment_ForceShearAtSlice = 0.0

        End Try

    End Function

    Public Function ForceShearAtSlice_DueToF(ByRef F As Double, ByRef THETA As Double, ByRef X As Double, ByRef Y As Double, ByRef Xc As Double, ByRef Yc As Double, ByRef angleSlice As Double, ByRef FR As Double)

        ' Resolves F exactly as Moment_ForceShearAtSlice does but returns only the shear force. X,
        ' Y, Xc and Yc do not affect the result. Any exception gives 0.
        Dim MyShearF As Double = 0.0
        Dim MyNormalF As Double = 0
        Dim Alpha As Double
        Try

            Alpha = angleSlice - PI / 2 - THETA
            MyNormalF = F * Cos(Alpha)
            MyShearF = MyNormalF * Math.Tan(FR)
            ForceShearAtSlice_DueToF = MyShearF
        Catch ex As Exception
            ForceShearAtSlice_DueToF = 0.0

        End Try

    End Function

    Public Function Moment_ForceAboutPoint(ByRef F As Double, ByRef Fangle As Double, ByRef Xf As Double, ByRef Yf As Double, ByRef Xc As Double, ByRef Yc As Double) As Double
        Try
            Dim FX As Double
            Dim FY As Double
            ' Fangle is in radians, measured from the +x axis.
            FX = F * Cos(Fangle)
            FY = F * Sin(Fangle)

            Dim DX As Double
            Dim DY As Double
            ' The moment is FX × DY − FY × DX, with the offsets taken from the force point to the
            ' centre. For example, F = 10 at angle 0 acting at (0, 0) with centre (0, 5) gives 10
            ' × 5 = 50. A failure leaves the default of 0.
            DX = Xc - Xf
            DY = Yc - Yf
            'eccentricity of shear force
            Moment_ForceAboutPoint = FX * DY - FY * DX
        Catch ex As Exception

        End Try


    End Function


End Module
End Namespace
