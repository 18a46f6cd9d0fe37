' Shows a clickable palette of color indexes, each swatch colored by
' `CalnotoCad.sg_helper.getDXFcolor`. Load sizes the picture box and seeds `selectedColor` from
' `initialColor`. MouseMove maps the pointer through four horizontal bands to a hovered index and
' highlight corner, then forces a repaint. Paint draws every swatch, the hover frame and two
' preview squares. MouseClick commits the hovered index.
Namespace DEEPEX2014
Public Class sColorSelector
    Public Property selectedIndex As Integer

    Public Property itemWidth() As Integer = 14

    Public Property itemHeight() As Integer = 14

    Public Property itemPadding() As Integer = 1

    Public Property initialColor() As Integer = 7

    Private pX As Integer

    Private pY As Integer

    Private selX As Integer

    Private selY As Integer

    Private overColor As Integer

    Public Property selectedColor As Integer

    Private zone1start%, zone1end%

    Private zone2start%, zone2end%

    Private zone3start%, zone3end%

    Private zone4start%, zone4end%

    Private bigW%

    Private Sub colorSelector_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' 24 columns by 17 rows of item cells, so the default 14-pixel items give a 336 by 238
        ' box.
        PictureBoxMainPicker.Width = Me.itemWidth * 24

        PictureBoxMainPicker.Height = Me.itemHeight * 17

        Me.selectedColor = Me.initialColor

        calcZones()
    End Sub


    ''' <summary>
    ''' Band bounds in pixels; with `itemHeight` 14: band 1 is 0–70, band 2 is 77–147, band 3 is
    ''' 168–189, band 4 is 196–217, and `bigW` is 21.
    ''' </summary>
    Private Sub calcZones()
        zone1start = 0
        zone1end = zone1start + 5 * itemHeight

        zone2start = CInt(zone1start + 5.5 * itemHeight)
        zone2end = zone2start + 5 * itemHeight

        zone3start = 12 * itemHeight
        zone3end = CInt(zone3start + 1.5 * itemHeight)

        zone4start = 14 * itemHeight
        zone4end = CInt(zone4start + 1.5 * itemHeight)

        bigW = CInt(itemWidth * 1.5)

    End Sub

    Private Sub PictureBoxMainPicker_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxMainPicker.MouseClick
        ' `overColor` is -1 when the pointer was in no cell, so such a click keeps the current
        ' selection.
        If overColor > 0 Then
            Me.selectedColor = overColor
        End If
        selX = pX
        selY = pY
    End Sub

    Private Sub PictureBoxMainPicker_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBoxMainPicker.MouseMove
        ' Recomputed on each move so the bands follow any change to `itemHeight` or `itemWidth`.
        calcZones()

        ' Parks the hover frame off the canvas until a cell is found.
        pX = -40
        pY = -40
        overColor = -1

        Dim tmpX As Integer
        Dim tmpY As Integer

        ' The comparisons are strict, so a pixel exactly on a band edge hovers nothing.
        If e.Y > zone1start And e.Y < zone1end Then
            tmpX = e.X \ itemWidth
            tmpY = e.Y \ itemHeight

            pX = tmpX * itemWidth
            pY = tmpY * itemHeight

            ' Top band holds even indexes with the lowest at the bottom: column 0, top row (tmpY
            ' 0) gives 18, bottom row (tmpY 4) gives 10.
            overColor = (tmpX + 1) * 10 + 8 - tmpY * 2

        ElseIf e.Y > zone2start And e.Y < zone2end Then
            tmpX = e.X \ itemWidth
            tmpY = (e.Y - zone2start) \ itemHeight

            pX = tmpX * itemWidth
            pY = zone2start + tmpY * itemHeight

            ' Lower band holds odd indexes rising downward: column 2, row 1 gives 33.
            overColor = (tmpX + 1) * 10 + tmpY * 2 + 1

        ElseIf e.Y > zone3start And e.Y < zone3end Then
            Dim cellWidth As Integer = CInt(Me.itemWidth * 1.5)
            tmpX = e.X \ cellWidth

            ' Only the first nine wide cells hold swatches, for indexes 1–9.
            If tmpX < 9 Then
                pX = tmpX * cellWidth
                pY = zone3start

                overColor = tmpX + 1

            End If

        ElseIf e.Y > zone4start And e.Y < zone4end Then
            Dim cellWidth As Integer = CInt(Me.itemWidth * 1.5)
            tmpX = e.X \ cellWidth

            If tmpX < 6 Then
                pX = tmpX * cellWidth
                pY = zone4start

                ' Indexes 250–255.
                overColor = 250 + tmpX

            End If

        End If
        PictureBoxMainPicker.Refresh()

    End Sub

    Private Sub PictureBoxMainPicker_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles PictureBoxMainPicker.Paint
        Dim h As Integer = Me.itemHeight - Me.itemPadding
        Dim w As Integer = Me.itemWidth - Me.itemPadding

        ' h-single cols
        For tmpX As Integer = 1 To 24
            Dim posX As Integer = (tmpX - 1) * Me.itemWidth + Me.itemPadding
            Dim posY As Integer

            For tmpY As Integer = 0 To 4

                Dim colorIndex As Integer = 10 * tmpX + 2 * tmpY
                ' Rows are mirrored so loop row 0 lands at the bottom of the top band, matching
                ' the hover formula.
                posY = 4 * Me.itemHeight - tmpY * Me.itemHeight + Me.itemPadding
                Using b As New SolidBrush(CalnotoCad.sg_helper.getDXFcolor(colorIndex))
                    e.Graphics.FillRectangle(b, posX, posY, w, h)
                End Using

                colorIndex = 10 * tmpX + 2 * tmpY + 1
                posY = CInt(5.5 * Me.itemHeight + tmpY * Me.itemHeight + Me.itemPadding)
                Using b As New SolidBrush(CalnotoCad.sg_helper.getDXFcolor(colorIndex))
                    e.Graphics.FillRectangle(b, posX, posY, w, h)
                End Using
            Next

        Next

        ' grey paper
        Dim w2 As Integer = bigW - itemPadding

        For i As Integer = 1 To 9
            Using b As New SolidBrush(CalnotoCad.sg_helper.getDXFcolor(i))
                ' This equals (i - 1) * bigW, so index 1 sits at x = 0.
                e.Graphics.FillRectangle(b, 0 - bigW + i * bigW, 12 * Me.itemHeight, w2, w2)
            End Using
        Next
        ' rest

        For i As Integer = 0 To 5
            Using b As New SolidBrush(CalnotoCad.sg_helper.getDXFcolor(250 + i))
                e.Graphics.FillRectangle(b, i * bigW, 14 * Me.itemHeight, w2, w2)
            End Using
        Next

        Using p As New Pen(Brushes.Black, 2)
            ' Indexes below 10 or from 250 up come from the wide bottom cells, so the frame uses
            ' `bigW`.
            If overColor < 10 Or overColor >= 250 Then
                e.Graphics.DrawRectangle(p, pX, pY, bigW, bigW)
            Else
                e.Graphics.DrawRectangle(p, pX, pY, itemWidth, itemHeight)
            End If
        End Using

        ' The initial color preview sits at x = 13 * bigW. The selected preview is drawn next, one
        ' bigW to the left and one item height lower, so it overlaps it.
        Using b As New SolidBrush(CalnotoCad.sg_helper.getDXFcolor(initialColor))
            e.Graphics.FillRectangle(b, bigW * 13, zone3start, 2 * bigW, 2 * bigW)
        End Using
        Using b As New SolidBrush(CalnotoCad.sg_helper.getDXFcolor(selectedColor))
            e.Graphics.FillRectangle(b, bigW * 12, zone3start + Me.itemHeight, 2 * bigW, 2 * bigW)
        End Using

    End Sub
End Class
End Namespace
