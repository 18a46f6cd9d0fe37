' Lays out and draws a text table, with an optional header, as a set of lines and text entities.
' render turns the rows collected by addRow into grid lines and cell texts, with column widths
' proportional to the longest text in each column. draw paints a background rectangle, then the
' lines and texts, rendering first when cacheDirty is set. renderToBlock renders at a chosen
' origin, copies the entities into a block collection, and marks the cache dirty so the next draw
' rebuilds at the insertion point.
Namespace DEEPEX2014.CalnotoCad
Public Class sTable
    Inherits sEntityGeneric

    Friend lines As New List(Of slineType)
    Friend texts As New List(Of sTextType)

    Friend insertionPt As New sVertexType
    Friend textHt As Double = 0.5
    Friend rowHt As Double
    Friend width As Double = 40
    Friend columnCount As Integer = 2
    Friend rowCount As Integer = 1
    Friend scale As Double = 1

    Friend headerText As String
    Friend clearBack As Boolean = True
    Friend backColor As Integer = 7
    Friend backAlpha As Integer = 50

    Friend alignCenter As Boolean = True
    Friend drawLines As Boolean = True

    Friend tableContents As New List(Of String())


    ''' <summary>
    ''' Row height is fixed here at 1.5 text heights, so 0.5 gives 0.75; changing textHt later does
    ''' not update rowHt. The base gets layer "0" and "ByLayer", which lay and col then overwrite.
    ''' </summary>
    Public Sub New(insertionPoint As sVertexType, textHeight As Double, totalWidth As Double, columns As Integer, Optional header As String = Nothing, Optional lay As String = "0", Optional col As String = "ByLayer")
        MyBase.New("0", "ByLayer")

        insertionPt = insertionPoint
        textHt = textHeight
        rowHt = textHt * 1.5
        width = totalWidth
        columnCount = columns
        If header IsNot Nothing Then headerText = header

        layer = lay
        color = col

    End Sub

    ''' <summary>
    ''' Each call adds one row with any number of cells. Rows are not checked against columnCount.
    ''' </summary>
    Friend Sub addRow(ByVal ParamArray stringArray As String())
        tableContents.Add(stringArray)
    End Sub

    ''' <summary>
    ''' Each row takes rowHt, and a header adds 1.2 rows. For example, three rows at rowHt 0.75 with
    ''' a header give 2.25 + 0.9 = 3.15.
    ''' </summary>
    Friend Function getHeight() As Double
        getHeight = tableContents.Count * rowHt
        If headerText IsNot Nothing Then
            getHeight += (rowHt * 1.2)
        End If
    End Function

    Friend Overrides Function draw(ByRef surf As Graphics, ByRef caller As classEntitiesCollection, ByRef scale As Double) As Boolean
        'draw with default origin

        Try 'Try To programatically draw the table
            If cacheDirty Then render()
            ' The background is filled before the lines and text so that they paint over it. The
            ' rectangle takes -insertionPt.y as its Y, width as its width and getHeight() as its
            ' height; backColor and backAlpha go to the caller's brush lookup.
            If clearBack Then
                Dim clearHeight As Double = getHeight()
                surf.FillRectangle(caller.getBrushFromColor(backColor, "0", backAlpha), New RectangleF(insertionPt.x, -insertionPt.y, width, clearHeight))
            End If
            If drawLines Then
                For Each l As slineType In lines
                    l.draw(surf, caller, scale)
                Next
            End If

            For Each t As sTextType In texts
                t.draw(surf, caller, scale)
            Next
        Catch ex As Exception
            ' A failed draw triggers a re-render, and any error from that render is ignored.
            Try
                render()
            Catch
            End Try
        End Try


    End Function

    ''' <summary>
    ''' customOrigin lets renderToBlock place the table away from insertionPt. draw always renders
    ''' at insertionPt.
    ''' </summary>
    Private Sub render(Optional customOrigin As sVertexType = Nothing)
        'renders table entities
        'if customOrigin is specified, uses it as origin for entities

        Dim originPt As sVertexType
        If customOrigin IsNot Nothing Then
            originPt = customOrigin
        Else
            originPt = insertionPt
        End If

        lines.Clear()
        texts.Clear()

        ' The left text margin in each cell equals one row height.
        Dim margin As Double = rowHt

        'calculate column widths
        'width is set automatically from the longest cell of each column
        Dim floatWidths() As Double = calculate_width_auto()


        Dim rowOrigin As New sVertexType(originPt.x, originPt.y, 0)

        'draw header
        If headerText IsNot Nothing Then
            ' With a header, a top border is drawn at the origin and the header text is centred
            ' over the full width at 1.2 times the text height. The first row then starts 1.2 row
            ' heights lower.
            lines.Add(New slineType(originPt.x, originPt.y, originPt.x + width, originPt.y, layer, color))

            rowOrigin = New sVertexType(originPt.x, originPt.y - (rowHt * 1.2), 0)
            Dim headerTextEnt As New sTextType(headerText, originPt.x + (width / 2), originPt.y - (textHt * 1.4), textHt * 1.2, 0, layer, color) With {.alignment = 10}
            texts.Add(headerTextEnt)
        End If

        'draw table entities

        Dim topLineOrigin As New sVertexType(rowOrigin.x, rowOrigin.y - (tableContents.Count * rowHt), 0)

        ' horzLine is the top of the first row. vertLine is the left border, running from the
        ' origin (header included) down to the bottom of the last row, topLineOrigin.
        Dim horzLine As New slineType(rowOrigin.x, rowOrigin.y, rowOrigin.x + width, rowOrigin.y, layer, color)
        Dim vertLine As New slineType(originPt, topLineOrigin, layer, color)

        lines.Add(horzLine)
        lines.Add(vertLine)

        'horizontal lines
        For c As Integer = 1 To tableContents.Count
            ' Each row adds its lower border as an offset copy of horzLine, rowHt times the row
            ' number away.
            lines.Add(horzLine.calcOffset(rowHt * c))
        Next

        'vertical lines
        For c As Integer = 1 To columnCount
            ' Column boundaries come from floatWidths. Each inner divider has its first point
            ' moved down to the top of the rows so it stops below the header. The last line, the
            ' right border, keeps the full height.
            Dim line As slineType = vertLine.calcOffset(-floatWidths(c))
            If c <> columnCount Then line.vertex(0).y = rowOrigin.y
            lines.Add(line)
        Next

        'ADD TEXT

        For r As Integer = 0 To tableContents.Count - 1
            Dim sarray() As String = tableContents(r)
            For c As Integer = 0 To tableContents(r).GetLength(0) - 1
                ' Cells start left-aligned one margin inside their column, 1.2 text heights below
                ' the row's top. With alignCenter they move to the column's middle and use
                ' alignment 10 (centred); for example, boundaries 0 and 15 put the centre at 7.5.
                Dim txt As New sTextType(sarray(c), rowOrigin.x + floatWidths(c) + margin, rowOrigin.y - (rowHt * r) - textHt * 1.2, textHt, 0, layer, color)
                Try
                    If alignCenter Then
                        txt.insertP.x = rowOrigin.x + floatWidths(c) + ((floatWidths(c + 1) - floatWidths(c)) / 2)
                        txt.alignment = 10
                    End If
                Catch ex As Exception

                End Try


                texts.Add(txt)
            Next
        Next

        cacheDirty = False

    End Sub

    ''' <summary>
    ''' Returns columnCount + 2 cumulative x positions measured from the left edge, with index 0 at
    ''' 0. With no rows, all positions are 0.
    ''' </summary>
    Private Function calculate_width_auto() As Double()

        'determine number of letters on the longest cell for each column
        'max chars per column
        If tableContents.Count = 0 Then
            'there' no content for column size calculations
            Return New Double(columnCount + 1) {}
        End If

        ' Each column starts at 1 character so that empty columns still get some width.
        Dim charsMaxInColumn As Integer() = New Integer(Math.Max(tableContents(0).Length, columnCount) - 1) {}
        For c As Integer = 0 To charsMaxInColumn.GetUpperBound(0)
            charsMaxInColumn(c) = 1
        Next

        'check existing table for longest columns

        For r As Integer = 0 To tableContents.Count - 1
            Dim rowArray() As String = tableContents(r)
            For c As Integer = 0 To rowArray.Length - 1
                Dim stringLength As Integer = rowArray(c).Length
                If stringLength > charsMaxInColumn(c) Then charsMaxInColumn(c) = stringLength
            Next
        Next

        'get total number of characters
        Dim totalCharLength As Double = 0
        For c = 0 To charsMaxInColumn.GetUpperBound(0)
            totalCharLength += charsMaxInColumn(c)
        Next

        Dim floatWidths(columnCount + 1) As Double

        Dim acumulated As Double = 0
        floatWidths(0) = 0
        ' Each boundary adds the column's share of width, weighted by its longest text. For width
        ' 40 with longest texts of 3 and 5 characters, the total is 8 and the boundaries are 0, 15
        ' and 40.
        For c As Integer = 1 To columnCount
            floatWidths(c) = acumulated + charsMaxInColumn(c - 1) / (totalCharLength) * width
            acumulated = floatWidths(c)
        Next
        Return floatWidths
    End Function

    ''' <summary>
    ''' Uses the same layout as render but with equal columns of width / columnCount each. For
    ''' example, 40 with two columns gives boundaries 0, 20 and 40.
    ''' </summary>
    Private Sub render_original(Optional customOrigin As sVertexType = Nothing)
        'renders table entities
        'if customOrigin is specified, uses it as origin for entities

        Dim originPt As sVertexType
        If customOrigin IsNot Nothing Then
            originPt = customOrigin
        Else
            originPt = insertionPt
        End If

        lines.Clear()
        texts.Clear()

        Dim margin As Double = rowHt

        Dim columnWidths(columnCount + 1) As Object
        Dim colWidth = width / columnCount

        'fill columnwidths
        For c As Integer = 0 To columnCount
            columnWidths(c) = colWidth * c
        Next


        Dim rowOrigin As New sVertexType(originPt.x, originPt.y, 0)

        'draw header
        If headerText IsNot Nothing Then
            lines.Add(New slineType(originPt.x, originPt.y, originPt.x + width, originPt.y, layer, color))

            rowOrigin = New sVertexType(originPt.x, originPt.y - (rowHt * 1.2), 0)
            Dim headerTextEnt As New sTextType(headerText, originPt.x + (width / 2), originPt.y - (textHt * 1.4), textHt * 1.2, 0, layer, color) With {.alignment = 10}
            texts.Add(headerTextEnt)
        End If

        'draw table entities

        Dim topLineOrigin As New sVertexType(rowOrigin.x, rowOrigin.y - (tableContents.Count * rowHt), 0)

        Dim horzLine As New slineType(rowOrigin.x, rowOrigin.y, rowOrigin.x + width, rowOrigin.y, layer, color)
        Dim vertLine As New slineType(originPt, topLineOrigin, layer, color)

        lines.Add(horzLine)
        lines.Add(vertLine)

        'horizontal lines
        For c As Integer = 1 To tableContents.Count
            lines.Add(horzLine.calcOffset(rowHt * c))
        Next

        'vertical lines
        For c As Integer = 1 To columnCount
            Dim line As slineType = vertLine.calcOffset(-columnWidths(c))
            If c <> columnCount Then line.vertex(0).y = rowOrigin.y
            lines.Add(line)
        Next

        'ADD TEXT

        For r As Integer = 0 To tableContents.Count - 1
            Dim sarray() As String = tableContents(r)
            For c As Integer = 0 To tableContents(r).GetLength(0) - 1
                Dim txt As New sTextType(sarray(c), rowOrigin.x + columnWidths(c) + margin, rowOrigin.y - (rowHt * r) - textHt * 1.2, textHt, 0, layer, color)
                Try
                    If alignCenter Then
                        txt.insertP.x = rowOrigin.x + columnWidths(c) + ((columnWidths(c + 1) - columnWidths(c)) / 2)
                        txt.alignment = 10
                    End If
                Catch ex As Exception

                End Try


                texts.Add(txt)
            Next
        Next

        cacheDirty = False

    End Sub

    Friend Function renderToBlock(ByRef block As classEntitiesCollection, origin As sVertexType) As classEntitiesCollection
        'renders entities to the specific blockdefinition
        'no need to call deleteEntity, use only once.

        'renders or rerenders table
        render(origin)
        ' lines and texts now hold geometry at origin, so the cache is marked dirty for draw to
        ' rebuild at insertionPt.
        cacheDirty = True

        'add lines and texts entities
        For Each ln As slineType In lines
            ' Entities go into the block through its addLine and addLabel, and the same block is
            ' returned.
            block.addLine(ln)
        Next

        For Each tx As sTextType In texts
            block.addLabel(tx)
        Next

        Return block
    End Function

    ''' <summary>
    ''' Only the insertion point moves; the grid is rebuilt from it on the next draw.
    ''' </summary>
    Friend Overrides Sub move(dx As Double, dy As Double, dz As Double)

        insertionPt.move(dx, dy, dz)
        cacheDirty = True

    End Sub

End Class
End Namespace
