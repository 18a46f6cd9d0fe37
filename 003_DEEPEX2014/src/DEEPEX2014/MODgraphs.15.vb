' Draws a two-dimensional string array as a boxed table on a Graphics surface, and converts data
' series, pen and graph settings to and from tab- and CRLF-delimited text. The table routines
' first measure every cell to size each column. They then optionally paint a background and draw
' column by column, returning the vertical coordinate just below the last row drawn.
' DataSeriesSettingToString and GraphSettingsToString embed PenToString lines. Both readers walk a
' string from a start index passed by reference and leave it just past what they consumed, so
' records written one after another can be read back in the same order.
Imports System.Drawing
Imports System.Math
Imports DEEPEX2014.MODgraphs

Namespace DEEPEX2014
Partial Module MODgraphs

    ''' <summary>
    ''' TableS is indexed (column, row): the first dimension walks columns left to right and the
    ''' second walks rows top to bottom. MyXo and MyYo are the left and top of the table. When
    ''' PrintALL is False, only header rows 0 to HEADERrow are drawn, plus body rows from ROW1 (but
    ''' never above HEADERrow+1) to ROW2.
    ''' </summary>
    Function DrawTableGR(ByRef g As Graphics, ByVal PrintALL As Boolean, ByRef ROW1 As Integer, ByRef ROW2 As Integer, ByRef HEADERrow As Integer,
                       ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef TableS(,) As String, ByRef ShowTitle As Boolean,
                       ByRef Title As String, ByVal FontSize As Integer, ByRef MyPageWidth As Integer, ByVal MyFontTitle As Font, ByVal MyFontCells As Font,
                       ByRef UseFillColorB As Boolean, ByRef MyFillColor As Color) As Integer
        'deprecated whe using "Transitional Textbox"
        'if width of page is not known, do the calsulation on screen with g as the actual screen Graphics, returning also the position of the last line height


        Dim K As Integer
        Dim ca, cb As PointF
        ca = Nothing : cb = Nothing
        ' Starts at FontSize and grows to the tallest measured cell, so FontSize acts as a minimum
        ' text height per row.
        Dim FontHeight As Integer = FontSize
        ' Xo holds the vertical coordinate (taken from MyYo) and Yo the horizontal one (taken from
        ' MyXo); later lines rely on this, e.g. DrawString takes (Yo, Xo).
        Dim Xo As Double = MyYo
        Dim Yo As Double = MyXo
        Dim DRWpen As Pen
        Dim deltaX As Double
        Dim xx, Y, w, H, YY As Single
        Dim j As Integer
        Dim X, Ytop, Xtext As Integer
        Dim SLabel As String, S As String
        Dim Tsolid As New SolidBrush(Color.Black)
        Dim FillSolidBrush As New SolidBrush(MyFillColor)
        ' One width per column, all starting at zero and widened by the measuring loop.
        Dim ColumnWidth(TableS.GetUpperBound(0)) As Integer
        Dim rowSize As SizeF
        Dim maxEW, TotalTableWidth, textHeight As Integer
        Dim gapH As Integer = 1  '1 pixeltj


        Dim NumberColumn As Integer = TableS.GetUpperBound(1)
        DRWpen = New Pen(Color.Black)
        deltaX = CDbl(MyPageWidth) / CDbl(TableS.GetUpperBound(0) + 1)
        If ((TableS.GetUpperBound(0) + 1) * 40) < MyPageWidth Then
            deltaX = Max(deltaX, 40)
        End If

        'line () is horizontal, column is vertical

        For K = 0 To TableS.GetUpperBound(0)
            For j = 0 To TableS.GetUpperBound(1)
                Try
                    ' Each column is as wide as its widest cell plus 10 pixels. Example: cells
                    ' measuring 52.4 and 37.0 wide give maxEW 52 after conversion to Integer, so
                    ' the column becomes 62.
                    rowSize = g.MeasureString(TableS(K, j), MyFontCells)
                    maxEW = rowSize.Width
                    ColumnWidth(K) = Max(ColumnWidth(K), maxEW + 10)
                    ' The height is kept in an Integer, so a measured 14.6 becomes 15; with gapH
                    ' 1, rows are then 16 pixels apart.
                    FontHeight = Max(FontHeight, rowSize.Height)
                Catch ex As Exception
                    ' If measuring a cell throws, the column falls back to 30 pixels, replacing
                    ' the width found so far; later cells in the same column can still widen it
                    ' again.
                    ColumnWidth(K) = 30
                End Try
            Next
        Next
        ' The total width only feeds the background fill, so it stays zero when no fill is
        ' requested.
        If UseFillColorB Then
            'calculate wisth of the table
            For K = 0 To TableS.GetUpperBound(0)
                TotalTableWidth = TotalTableWidth + ColumnWidth(K)
            Next
        End If
        If ShowTitle Then
            SLabel = Title
            g.DrawString(SLabel, MyFontTitle, Tsolid, Yo, Xo)
            ' The title takes a fixed 25 pixels, whatever the title font size.
            Xo = Xo + 25
        End If
        ' Header rows use a bold copy of the title font, not the cell font.
        Dim MyFontCellsBold As New Font(MyFontTitle.FontFamily, MyFontTitle.Size, FontStyle.Bold)
        xx = Yo
        X = Yo
        Ytop = Xo
        H = (FontHeight + gapH)
        If UseFillColorB Then
            If PrintALL Then
                ' With every row drawn, the fill covers all rows (last row index NumberColumn plus
                ' one) at row pitch H.
                textHeight = H * (NumberColumn + 1)
                g.FillRectangle(FillSolidBrush, X, Ytop, TotalTableWidth, textHeight)
            Else
                ' Rows keep their absolute index position even when only a range is printed, so
                ' the fill reaches down to the larger of ROW2 and HEADERrow. Example: ROW2 4 and H
                ' 16 give 80 pixels.
                textHeight = (Max(ROW2, HEADERrow) + 1) * H
                g.FillRectangle(FillSolidBrush, X, Ytop, TotalTableWidth, textHeight)

            End If
        End If

        For K = 0 To TableS.GetUpperBound(0)
            w = ColumnWidth(K)
            H = (FontHeight + gapH)
            xx = X
            Y = Xo
            If PrintALL Then
                For j = 0 To NumberColumn
                    YY = Y + (FontHeight + gapH) * j
                    S = TableS(K, j)
                    ' Each cell of the column is drawn as its own box, at row pitch
                    ' FontHeight+gapH, in the regular cell font.
                    DrawStringRectangle(g, S, X, YY, H, w, 0, 0, True, MyFontCells, Tsolid, DRWpen)
                Next
            Else
                YY = Y
                ' One frame encloses all header rows of this column before the header cells are
                ' written.
                g.DrawRectangle(DRWpen, X, YY, w, H * (HEADERrow + 1))
                For j = 0 To HEADERrow
                    YY = Y + (FontHeight + gapH) * j
                    Xtext = xx + 5
                    S = TableS(K, j)
                    DrawStringRectangle(g, S, X, YY, H, w, 0, 0, False, MyFontCellsBold, Tsolid, DRWpen)

                Next
                ' Starting at HEADERrow+1 or later keeps a ROW1 inside the header from redrawing
                ' header rows. Each row is placed by its own index j, so rows between the header
                ' and ROW1 are left as empty space.
                For j = Max(ROW1, HEADERrow + 1) To ROW2
                    YY = Y + (FontHeight + gapH) * j
                    S = TableS(K, j)
                    DrawStringRectangle(g, S, X, YY, H, w, 0, 0, True, MyFontCells, Tsolid, DRWpen)
                Next

            End If


            ' Columns are laid out side by side from the measured widths.
            X = X + ColumnWidth(K)

        Next

        ' The pen, brushes and bold font are created in this function, so they are released here.
        MyFontCellsBold.Dispose() : DRWpen.Dispose() : Tsolid.Dispose() : FillSolidBrush.Dispose()
        ' Returns the bottom edge of the last row drawn in the last column, converted to Integer.
        ' With no columns the loop never runs, YY stays 0 and only H is returned.
        Return YY + H

    End Function
    ''' <summary>
    ''' Same layout as the overload above, but each cell is drawn with its row's brush from
    ''' MyFillBrush. RelativePosition moves the table relative to the given point: 0 at the point, 1
    ''' to its left, 2 to its left and above, 3 above.
    ''' </summary>
    Function DrawTableGR(ByRef g As Graphics, ByVal PrintALL As Boolean, ByRef ROW1 As Integer, ByRef ROW2 As Integer, ByRef HEADERrow As Integer, ByRef MyXo As Integer, ByRef MyYo As Integer, ByRef TableS(,) As String, ByRef ShowTitle As Boolean, ByRef Title As String, ByVal FontSize As Integer, ByRef MyPageWidth As Integer, ByVal MyFontTitle As Font, ByVal MyFontCells As Font, ByRef UseFillColorB As Boolean, ByRef MyFillBrush As System.Drawing.Brush(), ByRef MyFillColor As Color, ByRef RelativePosition As Integer) As Integer
        'if width of page is not known, do the calsulation on screen with g as the actual screen Graphics, returning also the position of the last line height


        Dim K As Integer
        Dim ca, cb As PointF
        ca = Nothing : cb = Nothing
        Dim FontHeight As Integer = FontSize
        Dim Xo As Double = MyYo
        Dim Yo As Double = MyXo
        Dim DRWpen As Pen
        Dim deltaX As Double
        Dim xx, Y, w, H, YY As Single
        Dim j As Integer
        Dim X, Ytop, Xtext As Integer
        Dim SLabel As String, S As String
        Dim Tsolid As New SolidBrush(Color.Black)
        Dim maxEW As Integer
        Dim ColumnWidth(TableS.GetUpperBound(0)) As Integer
        Dim rowSize As SizeF
        Dim TotalTableWidth, textHeight As Integer
        ' Extra vertical pixels added to the measured text height of every row.
        Const gap As Integer = 3

        Dim NumberColumn As Integer = TableS.GetUpperBound(1)
        DRWpen = New Pen(Color.Black)
        deltaX = CDbl(MyPageWidth) / CDbl(TableS.GetUpperBound(0) + 1)
        If ((TableS.GetUpperBound(0) + 1) * 40) < MyPageWidth Then
            deltaX = Max(deltaX, 40)
        End If

        'line () is horizontal, column is vertical

        For K = 0 To TableS.GetUpperBound(0)
            For j = 0 To TableS.GetUpperBound(1)
                Try
                    ' Unlike the first overload, measuring here only sets column widths; no row
                    ' height is accumulated.
                    rowSize = g.MeasureString(TableS(K, j), MyFontCells)
                    maxEW = rowSize.Width
                    ColumnWidth(K) = Max(ColumnWidth(K), maxEW + 10)
                Catch ex As Exception
                    ColumnWidth(K) = 30
                End Try
            Next
        Next
        If UseFillColorB Then
            'calculate wisth of the table
            For K = 0 To TableS.GetUpperBound(0)
                TotalTableWidth = TotalTableWidth + ColumnWidth(K)
            Next
        End If
        If ShowTitle Then
            SLabel = Title
            g.DrawString(SLabel, MyFontTitle, Tsolid, Yo, Xo)
            Xo = Xo + 25
        End If
        Dim MyFontCellsBold As New Font(MyFontTitle.FontFamily, MyFontTitle.Size, FontStyle.Bold)

        xx = Yo
        X = Yo
        Ytop = Xo
        ' Row height comes from rowSize as left by the last successful measurement, normally the
        ' last cell of the last column, not the tallest cell. A height of 13.8 gives 16.8 per row;
        ' if nothing was measured, rows are just the 3-pixel gap.
        Dim blankSpotTextHeight As Double = rowSize.Height + gap

        H = blankSpotTextHeight
        If UseFillColorB Then
            If PrintALL Then
                textHeight = H * (NumberColumn + 1)
            Else
                ' textHeight, like TotalTableWidth, is only computed when UseFillColorB is True,
                ' so the offsets in the Select below are zero otherwise.
                textHeight = CInt((Max(ROW2, HEADERrow) + 1) * H)
            End If

        End If
        ' The shift is applied after the title is drawn, so the title stays at the original point.
        ' Any value other than 1 to 3 leaves the table at the point.
        Select Case RelativePosition
            Case 0 'at point


            Case 1 'placed on the left of the given point
                X = X - TotalTableWidth

            Case 2 'placed on the left of and above the given point
                X = X - TotalTableWidth
                ' Xo is the vertical coordinate, so subtracting textHeight raises the table by its
                ' own height.
                Xo = Xo - textHeight
            Case 3 'placed above the given point
                Xo = Xo - textHeight

        End Select

        For K = 0 To TableS.GetUpperBound(0)    'colonne
            w = ColumnWidth(K)

            H = blankSpotTextHeight
            xx = X
            Y = Xo

            If PrintALL Then

                For j = 0 To NumberColumn 'esegue lascrittura di tutta la colonna

                    YY = Y + blankSpotTextHeight * j
                    S = TableS(K, j)
                    ' MyFillBrush is indexed by row, so it needs an element for every row drawn,
                    ' here up to NumberColumn.
                    DrawStringRectangle(g, S, X, YY, H, w, 0, 0, True, MyFontCells, Tsolid, DRWpen, True, MyFillBrush(j))

                Next
            Else
                YY = Y
                g.DrawRectangle(DRWpen, X, YY, w, H * (HEADERrow + 1))
                For j = 0 To HEADERrow
                    YY = Y + blankSpotTextHeight * j
                    Xtext = xx + 5
                    S = TableS(K, j)
                    DrawStringRectangle(g, S, X, YY, H, w, 0, 0, False, MyFontCellsBold, Tsolid, DRWpen, True, MyFillBrush(j))

                Next

                For j = Max(ROW1, HEADERrow + 1) To ROW2
                    YY = Y + blankSpotTextHeight * j
                    S = TableS(K, j)
                    DrawStringRectangle(g, S, X, YY, H, w, 0, 0, True, MyFontCells, Tsolid, DRWpen, True, MyFillBrush(j))
                Next

            End If
            X = X + ColumnWidth(K)

        Next

        MyFontCellsBold.Dispose() : DRWpen.Dispose() : Tsolid.Dispose()
        ' Bottom edge of the last row drawn, as in the first overload.
        Return YY + H

    End Function
    ''' <summary>
    ''' Writes each field of D on its own line, with ShowXvalues/ShowYvalues and
    ''' UseBackColor/UseLine as tab-separated pairs, then appends the PenToString line for MyPen.
    ''' StringToDataSeries reads the fields back in exactly this order, so the two must change
    ''' together.
    ''' </summary>
    Function DataSeriesSettingToString(ByRef D As DataSeriesSettings) As String
        Dim S As String
        S = D.AutoLine & vbCrLf
        ' Colors are stored as signed ARGB integers and restored with Color.FromArgb.
        S = S & D.BackColor.ToArgb & vbCrLf
        S = S & D.ForeColor.ToArgb & vbCrLf
        S = S & D.MarkSize & vbCrLf
        S = S & D.MarkStyle & vbCrLf
        S = S & D.nData & vbCrLf
        S = S & D.ShowXvalues & vbTab & D.ShowYvalues & vbCrLf
        ' The title is read back as everything up to the next CRLF, so it must not contain a line
        ' break.
        S = S & D.Title & vbCrLf
        S = S & D.UseBackColor & vbTab & D.UseLine & vbCrLf
        Dim S1 As String = PenToString(D.MyPen)
        S += S1

        DataSeriesSettingToString = S
    End Function

    ''' <summary>
    ''' Parses text written by DataSeriesSettingToString, starting at index n, and updates D field
    ''' by field. n advances past each delimiter (2 characters for CRLF, 1 for a tab) and ends just
    ''' past the pen line.
    ''' </summary>
    Sub StringToDataSeries(ByRef D As DataSeriesSettings, ByRef e As String, ByRef n As Integer)
        Dim p As Integer

        Dim s As String
        'reverse of converter
        p = e.IndexOf(vbCrLf, n)
        ' Example: with e starting "True" & vbCrLf and n = 0, p is 4, s is "True" and n becomes 6.
        ' If a delimiter is missing, IndexOf returns -1 and Substring throws, leaving D partly
        ' updated.
        s = e.Substring(n, p - n)
        D.AutoLine = CBool(s)
        n = p + 2

        p = e.IndexOf(vbCrLf, n)
        s = e.Substring(n, p - n)
        Dim T As Integer = CInt(s)
        D.BackColor = Color.FromArgb(T)

        n = p + 2

        p = e.IndexOf(vbCrLf, n)
        s = e.Substring(n, p - n)
        T = CInt(s)
        D.ForeColor = Color.FromArgb(T)

        n = p + 2

        p = e.IndexOf(vbCrLf, n)
        s = e.Substring(n, p - n)
        D.MarkSize = CInt(s)

        n = p + 2

        p = e.IndexOf(vbCrLf, n)
        s = e.Substring(n, p - n)
        D.MarkStyle = CInt(s)

        n = p + 2

        p = e.IndexOf(vbCrLf, n)
        s = e.Substring(n, p - n)
        D.nData = CInt(s)
        n = p + 2


        ' These two flags share a line, split by a tab.
        p = e.IndexOf(vbTab, n)
        s = e.Substring(n, p - n)
        D.ShowXvalues = CBool(s)
        n = p + 1

        p = e.IndexOf(vbCrLf, n)
        s = e.Substring(n, p - n)

        D.ShowYvalues = CBool(s)
        n = p + 2
        'it must be from newline to newline
        p = e.IndexOf(vbCrLf, n)
        s = e.Substring(n, p - n)
        D.Title = s

        n = p + 2

        p = e.IndexOf(vbTab, n)
        s = e.Substring(n, p - n)
        D.UseBackColor = CBool(s)
        n = p + 1

        p = e.IndexOf(vbCrLf, n)
        s = e.Substring(n, p - n)

        D.UseLine = CBool(s)
        n = p + 2


        Try
            ' A new black pen replaces MyPen, so the parsed values are applied to it rather than
            ' to the pen D held before.
            D.MyPen = New Pen(Color.Black)
        Catch ex As Exception
        End Try
        StringToPen(e, D.MyPen, n)


    End Sub

    ''' <summary>
    ''' Writes one line of 18 tab-separated pen properties ending in CRLF. A custom cap property
    ''' whose read throws is written as "noVAL", so the field count stays fixed for StringToPen.
    ''' </summary>
    Function PenToString(ByRef P As Pen) As String
        Dim s As String
        Const tab As String = vbTab
        ' Concatenating onto Nothing treats it as an empty string.
        s = Nothing
        s = s & P.Alignment & tab
        s = s & P.Color.ToArgb & tab
        Try
            s = s & P.CustomEndCap.BaseCap.ToString & tab
        Catch ex As Exception
            s = s & "noVAL" & tab
        End Try
        Try
            s = s & P.CustomEndCap.BaseInset.ToString & tab
        Catch ex As Exception
            s = s & "noVAL" & tab
        End Try
        Try
            s = s & P.CustomEndCap.StrokeJoin.ToString & tab
        Catch ex As Exception
            s = s & "noVAL" & tab
        End Try
        Try
            s = s & P.CustomEndCap.WidthScale.ToString & tab
        Catch ex As Exception
            s = s & "noVAL" & tab
        End Try
        Try
            s = s & P.CustomStartCap.BaseCap.ToString & tab
        Catch ex As Exception
            s = s & "noVAL" & tab
        End Try
        Try
            s = s & P.CustomStartCap.BaseInset.ToString & tab
        Catch ex As Exception
            s = s & "noVAL" & tab
        End Try
        Try
            s = s & P.CustomStartCap.StrokeJoin.ToString & tab
        Catch ex As Exception
            s = s & "noVAL" & tab
        End Try
        Try
            s = s & P.CustomStartCap.WidthScale.ToString & tab
        Catch ex As Exception
            s = s & "noVAL" & tab
        End Try

        ' Enum values joined with & are written as their numeric values, which StringToPen reads
        ' back with CInt.
        s = s & P.DashCap & tab
        ' Single values are converted to and from text using the current culture, so the text must
        ' be read back under the same number format it was written with.
        s = s & P.DashOffset & tab
        s = s & P.DashStyle & tab
        s = s & P.EndCap & tab
        s = s & P.LineJoin & tab
        s = s & P.MiterLimit & tab
        s = s & P.StartCap & tab
        ' Width closes the line with CRLF instead of a tab.
        s = s & P.Width & vbCrLf
        Return s
    End Function

    ''' <summary>
    ''' Reads the line written by PenToString into the existing pen P, field by field in the same
    ''' order, skipping "noVAL" placeholders. n ends just past the line's CRLF.
    ''' </summary>
    Sub StringToPen(ByRef e As String, ByRef P As Pen, ByRef n As Integer)
        'reverse of converter
        Dim s As String
        Dim pos As Integer = e.IndexOf(vbTab, n)
        s = e.Substring(n, pos - n)
        P.Alignment = CInt(s)

        n = pos + 1
        pos = e.IndexOf(vbTab, n)
        s = e.Substring(n, pos - n)

        Dim T As Integer = CInt(s)
        P.Color = Color.FromArgb(T)

        n = pos + 1
        pos = e.IndexOf(vbTab, n)
        s = e.Substring(n, pos - n)
        If s <> "noVAL" Then P.CustomEndCap.BaseCap = CInt(s)

        n = pos + 1
        pos = e.IndexOf(vbTab, n)
        s = e.Substring(n, pos - n)
        If s <> "noVAL" Then P.CustomEndCap.BaseInset = CSng(s)

        n = pos + 1
        pos = e.IndexOf(vbTab, n)
        s = e.Substring(n, pos - n)
        If s <> "noVAL" Then P.CustomEndCap.StrokeJoin = CInt(s)

        n = pos + 1
        pos = e.IndexOf(vbTab, n)
        s = e.Substring(n, pos - n)
        If s <> "noVAL" Then P.CustomEndCap.WidthScale = CSng(s)
        n = pos + 1
        pos = e.IndexOf(vbTab, n)
        s = e.Substring(n, pos - n)
        If s <> "noVAL" Then P.CustomStartCap.BaseCap = CInt(s)

        n = pos + 1
        pos = e.IndexOf(vbTab, n)
        s = e.Substring(n, pos - n)
        If s <> "noVAL" Then P.CustomStartCap.BaseInset = CSng(s)

        n = pos + 1
        pos = e.IndexOf(vbTab, n)
        s = e.Substring(n, pos - n)
        If s <> "noVAL" Then P.CustomStartCap.StrokeJoin = CInt(s)

        n = pos + 1
        pos = e.IndexOf(vbTab, n)
        s = e.Substring(n, pos - n)
        If s <> "noVAL" Then P.CustomStartCap.WidthScale = CSng(s)

        n = pos + 1
        pos = e.IndexOf(vbTab, n)
        s = e.Substring(n, pos - n)
        P.DashCap = CInt(s)

        n = pos + 1
        pos = e.IndexOf(vbTab, n)
        s = e.Substring(n, pos - n)
        P.DashOffset = CSng(s)

        n = pos + 1
        pos = e.IndexOf(vbTab, n)
        s = e.Substring(n, pos - n)
        P.DashStyle = CInt(s)


        n = pos + 1
        pos = e.IndexOf(vbTab, n)
        s = e.Substring(n, pos - n)
        P.EndCap = CInt(s)

        n = pos + 1
        pos = e.IndexOf(vbTab, n)
        s = e.Substring(n, pos - n)
        P.LineJoin = CInt(s)

        n = pos + 1
        pos = e.IndexOf(vbTab, n)
        s = e.Substring(n, pos - n)
        P.MiterLimit = CSng(s)

        n = pos + 1
        pos = e.IndexOf(vbTab, n)
        s = e.Substring(n, pos - n)
        P.StartCap = CInt(s)

        n = pos + 1
        pos = e.IndexOf(vbCrLf, n)
        s = e.Substring(n, pos - n)
        P.Width = CSng(s)
        ' The last field ends at CRLF rather than a tab, so the step here is 2.
        n = pos + 2


    End Sub

    ''' <summary>
    ''' Writes G as a fixed sequence of lines: axis crossings and legend position; the major grid
    ''' pens and flags; the minor grid pens and flags; reverse flags; scales and visibility; tick
    ''' sizes; eleven Use flags on one line; then the X axis pen with its range and title, and the Y
    ''' axis pen with its range and title. Each pen takes one PenToString line, so a reader must
    ''' consume the lines in this order.
    ''' </summary>
    Function GraphSettingsToString(ByRef G As GraphSetting) As String


        Dim s As String = ""
        s = s & G.CrossX_Y & vbTab & G.CrossY_X & vbTab & G.LegendLocate & vbCrLf
        Dim s1 As String
        s1 = PenToString(G.MajorGridPenX)  'pen of major grid x axis
        s = s & s1
        s1 = PenToString(G.MajorGridPenY)  'pen of major grid y axis
        s = s & s1
        s = s & G.MajorGridX & vbTab & G.MajorGridY & vbCrLf
        s1 = PenToString(G.MinorGridPenX)  'pen of minor grid x axis
        s = s & s1
        s1 = PenToString(G.MinorGridPenY)  'pen of minor grid y axis
        s = s & s1

        s = s & G.MinorGridX & vbTab & G.MinorGridY & vbCrLf
        s = s & G.ReverseX & vbTab & G.ReverseY & vbCrLf
        s = s & G.ScaleX & vbTab & G.ScaleY & vbTab & G.ShowLegend & vbTab & G.ShowX & vbTab & G.ShowY & vbCrLf
        s = s & G.TickSizeX & vbTab & G.TickSizeXmin & vbTab & G.TickSizeY & vbTab & G.TickSizeYmin & vbCrLf
        s = s & G.UseAutoScale & vbTab & G.UseAutoScaleX & vbTab & G.UseAutoScaleY & vbTab
        s = s & G.UseMajorGridX & vbTab & G.UseMajorGridY & vbTab & G.UseMajorTickX & vbTab & G.UseMajorTickY & vbTab
        s = s & G.UseMinorGridX & vbTab & G.UseMinorGridY & vbTab & G.UseMinorTickX & vbTab & G.UseMinorTickY & vbCrLf
        s1 = PenToString(G.XaxisPen)  'pen of Xaxis
        s = s & s1

        s = s & G.Xmax & vbTab & G.Xmin & vbTab & G.Xtitle & vbCrLf
        s1 = PenToString(G.YaxisPen)  'pen of Yaxis
        s = s & s1
        ' This line starts with a tab, so its first field is empty and Ymax is the second field.
        s = s & vbTab & G.Ymax & vbTab & G.Ymin & vbTab & G.Ytitle & vbCrLf
        Return s
    End Function

End Module
End Namespace
