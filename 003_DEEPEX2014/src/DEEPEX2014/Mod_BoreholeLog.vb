' Renders a paginated borehole log onto a GDI+ Graphics surface from a template of columns and
' header boxes. It also records most drawn elements, each with a GraphicsPath and its source
' object, in the Items list. Draw is the entry point: it settles the depth increment and derives
' the page number and page count. It then calls DrawColumns, which draws each column's header and
' border and hands the column to the depth, sample, geological unit, test, piezometer or graph
' painter for its type. Header boxes follow, then, for print, footnotes, an outer border and a
' side note. Depths become pixels through SCLY, measured down from the column top at yo + hStart.
' GenerateColumnPT must run for the same template first, because DrawColumns indexes ColPaths per
' column and merged header boxes read ColumnPT.
Imports System.Drawing.Drawing2D

Namespace DEEPEX2014
    Module MOD_BoreholeLog
        ''' <summary>
        ''' Holds per-column layout state and the list of registered items for one log view. Its
        ''' drawing methods take the template, origin and depth window as arguments rather than
        ''' storing them, so one instance can draw any page.
        ''' </summary>
        Public Class BoreholeLogView
            Public template As Integer 'index of template
            ''' <summary>
            ''' Left edge of each template column relative to the template origin, in template
            ''' order; filled by GenerateColumnPT and read by the merged-column branch of the header
            ''' box painters.
            ''' </summary>
            Public ColumnPT As List(Of PointF)
            ''' <summary>
            ''' One DetectionPath per template column, in the same order as t.Columns; DrawColumns
            ''' passes entry j to DrawColumnBorders, so the list must hold at least as many entries
            ''' as the template has columns.
            ''' </summary>
            Public ColPaths As List(Of DetectionPath)
            ''' <summary>
            ''' Registered drawn elements: sample texts and boxes, unit texts, test values,
            ''' piezometer parts, graph marks and footnotes, each pairing an outline path with the
            ''' object it came from. The list grows on every draw and is emptied only when a draw
            ''' call passes ResetDetectPaths.
            ''' </summary>
            Public Items As List(Of BoreholeViewItem)
            Public DepthMax As Double = 100
            ''' <summary>
            ''' Shared by every instance: DrawSampleBox hands these to the sample symbol painters,
            ''' which fill with FillBrush and outline with PenIn. Disposing one would affect drawing
            ''' in every view.
            ''' </summary>
            Public Shared FillBrush As Brush = New SolidBrush(Color.LightGray)
            Public Shared PenIn As Pen = New Pen(Color.Black, 1)
            Public Shared PenOut As Pen = New Pen(Color.Black, 2)
            ''' <summary>
            ''' Creates empty layout and item lists; ColumnPT and ColPaths stay empty until
            ''' GenerateColumnPT runs.
            ''' </summary>
            Public Sub New()
                ColumnPT = New List(Of PointF)
                ColPaths = New List(Of DetectionPath)
                Items = New List(Of BoreholeViewItem)
                ' When UnitSystem is above 1 the default of 100 is multiplied by 0.3048, the
                ' metres-per-foot factor, giving 30.48, which the next step rounds to 30.5.
                If GeneralInfo().UnitSystem > 1 Then
                    DepthMax *= 0.3048
                    DepthMax = Math.Round(DepthMax, 1)
                End If
            End Sub
            ''' <summary>
            ''' Rebuilds ColumnPT and ColPaths from the template so both match the current column
            ''' list. The x offset starts at 0 and grows by each column's width, so three columns of
            ''' widths 50, 120 and 80 get left edges 0, 50 and 170, all at height y1.
            ''' </summary>
            Public Sub GenerateColumnPT(ByRef t As BoreholeLogTemplate, ByRef y1 As Integer)
                ColPaths.Clear()
                ColumnPT.Clear()
                Dim x As Integer
                For Each c As BoreholeColumn In t.Columns
                    ColumnPT.Add(New PointF(x, y1))
                    x += c.Width
                    ' A fresh DetectionPath per column keeps ColPaths index-aligned with ColumnPT
                    ' and t.Columns.
                    ColPaths.Add(New DetectionPath)
                Next
            End Sub
            ''' <summary>
            ''' Pixels per depth unit: the template's column body height divided by the depth shown
            ''' per page. A body from y 100 to y 800 with DepthInc 30 gives 700 / 30, about 23.33
            ''' pixels per unit. DepthInc must be non-zero; Draw replaces values at or below zero
            ''' before this is needed.
            ''' </summary>
            Public Function SCLY(ByRef t As BoreholeLogTemplate) As Double
                Return (t.ColumnEndY - t.ColumnStartY) / t.DepthInc
            End Function
            Public Sub SetScale(ByRef MyI As ProjectInformation, ByRef t As BoreholeLogTemplate)

            End Sub
            ''' <summary>
            ''' Emits a single empty BoreholeLogView element, with no attributes or children.
            ''' </summary>
            Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String)
                w.WriteStartElement("BoreholeLogView")
                w.WriteEndElement()
            End Sub
            ''' <summary>
            ''' Draws one page of the log. It resets Items on request, makes sure the template has a
            ''' positive DepthInc, then draws the columns. Header boxes come next and, for print
            ''' only, footnotes, a 4-pixel outer border and the file-name side note. Inside this
            ''' method SCLY and SCLX name the optional parameters, which scale only the footnotes;
            ''' the column painters call the SCLY function on the template instead.
            ''' </summary>
            Public Sub Draw(ByRef g As Graphics, ByRef t As BoreholeLogTemplate, ByRef xo As Integer, ByRef yo As Integer, ByRef hStart As Integer, ByRef StartDepth As Double, ByRef EndDepth As Double, ByRef b As Boring, ByRef BoringIndex As Integer, ByRef gb As GeoBaseProject, ByRef MyI As ProjectInformation, ResetDetectPaths As Boolean, ByVal IsPrintView As Boolean, Optional ByVal SCLY As Double = 1, Optional ByVal SCLX As Double = 1, Optional ByVal RescaleText As Boolean = False) 'IsPrintView used to decide whether to draw the side note (name on printout) or not
                ' Emptying Items here pairs with DrawColumnBorders, which recreates each column's
                ' detection path under the same flag, so both collections start over together.
                If ResetDetectPaths Then
                    Items.Clear()
                End If
                ' A DepthInc at or below zero is written back into the template: 30 when
                ' UnitSystem is 1, otherwise 10. This keeps the page arithmetic and SCLY from
                ' dividing by zero.
                If t.DepthInc <= 0 Then
                    If GeneralInfo().UnitSystem = 1 Then
                        t.DepthInc = 30
                    Else
                        t.DepthInc = 10
                    End If

                End If
                ' The page is inferred from the start depth. With DepthInc 30, a start depth of 0
                ' gives page 1 and 30 gives page 2.
                Dim CurrentPageNumber As Integer = ReturnPageNumber(StartDepth, t.DepthInc)
                ' Counts pages over the boring's full depth; this needs a boring, because
                ' ReturnNumberOfPages reads its total depth.
                Dim nPages As Integer = ReturnNumberOfPages(b, MyI, t)
                'Now let's draw the columns
                DrawColumns(g, t, xo, yo, hStart, StartDepth, EndDepth, t.DepthStep, b, BoringIndex, gb, CurrentPageNumber, ResetDetectPaths)
                Dim FirstPage As Boolean = True
                If CurrentPageNumber > 1 Then FirstPage = False
                ' Header boxes are drawn after the columns so that merged-column boxes, which fill
                ' white, cover the column headers beneath them.
                DrawHeaderBoxes(g, xo, yo, t.Headers, t, FirstPage, Pens.Black, gb, b, CurrentPageNumber, nPages, IsPrintView)
                ' Footnotes, the border and the side note appear only in print view.
                If IsPrintView Then
                    If b IsNot Nothing Then DrawFootNotes(g, xo, yo, CurrentPageNumber, b.LogNotes, SCLX, SCLY, RescaleText)
                    Dim MyPen As New Pen(Color.Black, 4)
                    DrawOutsideBorder(g, xo, yo, t, MyPen)
                    ' A negative FileInfoType suppresses the file-name side note.
                    If t.FileInfoType >= 0 Then
                        DrawSideNote(g, xo, yo, t)
                    End If
                End If
            End Sub
            ''' <summary>
            ''' Draws the header area of a single-test sheet without any columns. The page is fixed
            ''' at 1 of 1, so header boxes placed only on continuation pages are skipped. Footnotes
            ''' use the template's own ScaleX and ScaleY, with text rescaling switched on.
            ''' </summary>
            Public Sub DrawWithoutColumnsGeotest(ByRef g As Graphics, ByRef t As BoreholeLogTemplate, ByRef xo As Integer, ByRef yo As Integer, ByRef b As Boring, ByRef BoringIndex As Integer, ByRef gb As GeoBaseProject, ByRef MyI As ProjectInformation, ByVal ResetDetectPaths As Boolean, ByVal IsPrintView As Boolean, ByRef gt As GeotechTest)
                If ResetDetectPaths Then
                    Items.Clear()
                End If
                ' With the page fixed at 1, FirstPage below stays True.
                Dim CurrentPageNumber As Integer = 1
                Dim nPages As Integer = 1
                Dim FirstPage As Boolean = True
                If CurrentPageNumber > 1 Then FirstPage = False
                DrawHeaderBoxesGeotest(g, xo, yo, t.Headers, t, FirstPage, Pens.Black, gb, b, CurrentPageNumber, nPages, IsPrintView, gt)
                If IsPrintView Then
                    ' Rescaling is forced on here, so footnote fonts shrink or grow by the smaller
                    ' of the template scales whenever ScaleY is not 1.
                    If b IsNot Nothing Then DrawFootNotes(g, xo, yo, CurrentPageNumber, b.LogNotes, t.ScaleX, t.ScaleY, True)
                    Dim MyPen As New Pen(Color.Black, 4)
                    DrawOutsideBorder(g, xo, yo, t, MyPen)
                    If t.FileInfoType >= 0 Then
                        DrawSideNote(g, xo, yo, t)
                    End If
                End If
            End Sub
            ''' <summary>
            ''' Number of pages needed to show the boring's whole depth at DepthInc per page, with a
            ''' minimum of one.
            ''' </summary>
            Public Function ReturnNumberOfPages(ByRef b As Boring, ByRef MyI As ProjectInformation, ByRef t As BoreholeLogTemplate) As Integer
                Dim TotalDepth As Double = b.ReturnTotalDepth(MyI)
                ' Worked values with DepthInc 30: a total of 75 gives Int(2.5) = 2, and 60 < 75
                ' adds a page, so 3. A total of 60 gives 2 with nothing added. A total of 20 gives
                ' Int(0.67) = 0, raised to 1.
                Dim nPages As Integer = Math.Max(Int(TotalDepth / t.DepthInc), 1)
                If nPages * t.DepthInc < TotalDepth Then
                    nPages += 1
                End If
                Return nPages
            End Function
            Public Function ReturnPageNumber(ByRef startDepth As Integer, ByRef depthInc As Integer) As Integer
                'depthinc is for instance 50, 20 or 10 
                Dim PageNumber As Integer = Math.Max(Int(startDepth / depthInc), 1)
                ' The floor of start / increment, at least 1, is raised by one when the start
                ' reaches that page's lower bound. With increment 30: start 0 gives 1, start 30
                ' gives Int(1) = 1 then 2, start 45 gives 2, start 60 gives 3.
                If startDepth >= PageNumber * depthInc Then
                    PageNumber += 1
                End If
                Return PageNumber
            End Function
            ''' <summary>
            ''' Outlines the full template area at the given origin with the caller's pen; Draw
            ''' passes a 4-pixel pen.
            ''' </summary>
            Public Sub DrawOutsideBorder(ByRef g As Graphics, ByRef xo As Integer, ByRef Yo As Integer, ByRef t As BoreholeLogTemplate, ByRef MyPen As Pen)
                Dim rect As Rectangle
                rect.X = xo
                rect.Y = Yo
                rect.Width = t.Width
                rect.Height = t.Height
                g.DrawRectangle(MyPen, rect)
            End Sub
            ''' <summary>
            ''' Draws one column header in the band directly above yC, the top of the column body.
            ''' The last column is stretched to the template's right edge, and continuation pages
            ''' use HeaderHeight2ndPage instead of HeaderHeight. Vertical headers are rotated text;
            ''' horizontal headers are laid out in a rectangle using the column's alignments.
            ''' </summary>
            Public Sub DrawColumnHeader(ByRef g As Graphics, ByRef c As BoreholeColumn, ByRef xC As Integer, ByRef yC As Integer, ByRef MyFont As Font, ByRef IsFirstPage As Boolean, ByRef IsLastCol As Boolean, ByRef Xo As Integer, ByRef t As BoreholeLogTemplate)
                Dim myHeight As Integer = c.HeaderHeight
                Dim myWidth As Integer = c.Width
                ' The stretch makes the last column end exactly at the template edge: template
                ' width 600, origin 20 and column start 500 give a width of 120, whatever c.Width
                ' is.
                If IsLastCol Then myWidth = t.Width + Xo - xC
                If Not IsFirstPage Then myHeight = c.HeaderHeight2ndPage
                If c.HeaderIsVertical Then
                    Dim myTxt As String = c.HeaderDescription
                    If c.Units <> "" Then myTxt &= " " & c.Units
                    ' For a 270-degree rotation the text's measured height becomes its horizontal
                    ' extent, so half of it is subtracted to centre the rotated text in the
                    ' column.
                    Dim LenStr As Double = g.MeasureString(myTxt, MyFont).Height
                    RotateString(g, myTxt, 270, CInt(xC + myWidth / 2 - LenStr / 2), yC - 2, MyFont)
                Else
                    ' The text rectangle sits inside the header band with 2 pixels trimmed at top
                    ' and bottom, so text does not touch the outline drawn below.
                    Dim HdrRect As New RectangleF
                    HdrRect.Width = myWidth
                    HdrRect.X = xC
                    HdrRect.Y = yC + 2 - myHeight
                    HdrRect.Height = myHeight - 4
                    Dim SF As New StringFormat
                    SF.Alignment = c.HorizontalAlignment
                    SF.LineAlignment = c.VerticalAlignment
                    Dim myTxt As String = c.HeaderDescription
                    ' Units go on a second line for horizontal headers, but follow a space on the
                    ' same line for vertical ones.
                    If c.Units <> "" Then myTxt &= vbCrLf & c.Units
                    g.DrawString(myTxt, MyFont, Brushes.Black, HdrRect, SF)

                End If
                ' The outline covers the header band from yC - myHeight down to yC, and uses the
                ' stretched width for the last column.
                Dim MyCHrect As New Rectangle
                MyCHrect.X = xC
                MyCHrect.Width = myWidth
                MyCHrect.Height = myHeight
                MyCHrect.Y = yC - myHeight
                g.DrawRectangle(Pens.Black, MyCHrect)
            End Sub
            ''' <summary>
            ''' Walks the template columns left to right. For each it draws the header, draws the
            ''' border and registers its detection rectangle, then fills the body according to
            ''' c.Type, and finally adds water marks if the column asks for them. PageNo selects
            ''' first-page or continuation header heights. j counts columns, so ColPaths must
            ''' already match the template.
            ''' </summary>
            Public Sub DrawColumns(ByRef g As Graphics, ByRef t As BoreholeLogTemplate, ByRef xo As Integer, ByRef yo As Integer, ByRef hStart As Integer, ByRef StartDepth As Double, ByRef EndDepth As Double, ByRef dstep As Double, ByRef b As Boring, ByRef BoringIndex As Integer, ByRef gb As GeoBaseProject, ByRef PageNo As Integer, ByRef ResetDetectPaths As Boolean)
                ' The top of every column body, from which all depth-to-pixel conversions in this
                ' pass are measured.
                Dim y As Integer = yo + hStart
                Dim xC As Integer = xo
                Dim TotalDepth As Double = EndDepth - StartDepth
                Dim j As Integer = -1
                Dim IsFirstPage As Boolean = True
                If PageNo > 1 Then IsFirstPage = False
                Dim IsLastCol As Boolean = False
                Dim lastIndex As Integer
                lastIndex = t.Columns.Count - 1
                For Each c As BoreholeColumn In t.Columns
                    j += 1
                    ' Only the final column is stretched by the header, border, material and graph
                    ' painters.
                    If j = lastIndex Then IsLastCol = True
                    DrawColumnHeader(g, c, xC, y, c.HeaderFont, IsFirstPage, IsLastCol, xo, t)
                    DrawColumnBorders(g, c, xC, y, StartDepth, EndDepth, SCLY(t), ColPaths(j), t, IsLastCol, xo, ResetDetectPaths)
                    ' Column types 1, 5, 6 and 7 get only a header and a border here; the other
                    ' types call a content painter.
                    Select Case c.Type
                        Case 0
                            ' The page's depth span (EndDepth - StartDepth) is passed as the depth
                            ' column's depthInc argument, so ticks cover exactly the visible
                            ' window.
                            DrawDepthColumn(g, c, xC, y, StartDepth, TotalDepth, dstep, SCLY(t), c.MyFont, t.DepthColAlignment)
                        Case 1
                        Case 2
                            DrawSampleValues(g, b.Samples, c, xC, yo, hStart, StartDepth, EndDepth, t)
                        Case 3
                            DrawGeoDescriptions(g, b.GeoUnits, c, xC, yo, hStart, StartDepth, EndDepth, t, xo, IsLastCol, b)
                        Case 4
                            DrawTestValuesOnBoring(g, gb, c, xC, yo, hStart, StartDepth, EndDepth, b, BoringIndex, t)
                        Case 5
                        Case 6
                        Case 7
                        Case 8
                            DrawPiezometerInstall(g, b.Piezometer, c, xC, yo, hStart, StartDepth, EndDepth, t)
                        Case 9
                            DrawGraphColumn(b, g, c, xC, yo, hStart, StartDepth, EndDepth, t, BoringIndex, gb, IsLastCol, xo, dstep, PageNo)
                    End Select
                    ' Water marks are drawn last, on top of the column's content.
                    If c.ShowWaterTable Then
                        DrawWaterMarkOnColumns(g, c, xC, yo, hStart, StartDepth, EndDepth, b, SCLY(t), c.MyFont, c.WaterTablePos)
                    End If
                    ' Columns advance by their own width, so the stretched last column does not
                    ' shift anything.
                    xC += c.Width
                Next
            End Sub
            ''' <summary>
            ''' Draws depth ticks and labels every dstep below the page top, in one of three layouts
            ''' chosen by myDepthColAlignment. Labels sit at their tick, centred vertically by their
            ''' measured height. An alignment value other than 0, 1 or 2 draws nothing.
            ''' </summary>
            Public Sub DrawDepthColumn(ByRef g As Graphics, ByRef c As BoreholeColumn, ByRef xDraw As Integer, ByRef yStart As Integer, ByRef depthStart As Double, ByRef depthInc As Double, ByRef dstep As Double, ByRef SCLY As Double, ByRef myFont As Font, ByRef myDepthColAlignment As Integer)
                Dim MaxDepth As Double
                Dim DepthLabelMargin As Integer = 10
                MaxDepth = depthStart + depthInc
                Dim Yval As Integer
                Dim DepthPen As Pen = New Pen(Color.Black, 1)
                ' The counter starts at the page top, and each loop adds dstep before drawing, so
                ' the top edge is never labelled.
                MaxDepth = depthStart
                Dim drawstr As String
                Dim myStrRec As New RectangleF
                ' Layout 0: tick on the left edge with the label to its right. Layout 1: short
                ' ticks on both edges with a centred label. Layout 2: tick on the right edge with
                ' a right-aligned label.
                Select Case myDepthColAlignment
                    Case 0
                        myStrRec.Width = c.Width - DepthLabelMargin - 1
                        myStrRec.X = xDraw + DepthLabelMargin + 1
                        ' The loop stops before reaching the bottom edge. For example, start 30,
                        ' span 30 and step 5 label 35, 40, 45, 50 and 55, then 60 exits. dstep
                        ' must be positive for the loop to end.
                        While MaxDepth <= depthStart + depthInc
                            MaxDepth += dstep
                            If MaxDepth >= depthStart + depthInc Then Exit While
                            Yval = yStart + (MaxDepth - depthStart) * SCLY
                            g.DrawLine(DepthPen, xDraw, Yval, xDraw + DepthLabelMargin, Yval)
                            ' Labels are whole numbers. Math.Round rounds halves to even, so a
                            ' step of 2.5 produces labels 2, 5, 8 (7.5 rounds up), 10.
                            drawstr = Math.Round(MaxDepth, 0)
                            ' Moving the label up by half its measured height centres the text on
                            ' the tick line.
                            myStrRec.Y = Yval - g.MeasureString(drawstr, myFont).Height / 2

                            g.DrawString(drawstr, myFont, Brushes.Black, myStrRec)
                        End While
                    ' Margin 5 on both sides; the label rectangle loses both margins plus 2
                    ' pixels, so a 60-pixel column leaves a 48-pixel label box.
                    Case 1
                        DepthLabelMargin = 5
                        Dim sf As New StringFormat
                        sf.Alignment = StringAlignment.Center
                        Dim CntrX0 As Integer = xDraw + DepthLabelMargin
                        Dim CntrX1 As Integer = xDraw + c.Width - DepthLabelMargin
                        Dim CntrX2 As Integer = xDraw + c.Width
                        Dim StrXo As Integer = xDraw + DepthLabelMargin + 1
                        myStrRec.Width = c.Width - DepthLabelMargin * 2 - 2
                        myStrRec.X = StrXo

                        While MaxDepth <= depthStart + depthInc
                            MaxDepth += dstep
                            If MaxDepth >= depthStart + depthInc Then Exit While
                            Yval = yStart + (MaxDepth - depthStart) * SCLY
                            g.DrawLine(DepthPen, xDraw, Yval, CntrX0, Yval)
                            g.DrawLine(DepthPen, CntrX1, Yval, CntrX2, Yval)
                            drawstr = Math.Round(MaxDepth, 0)
                            myStrRec.Y = Yval - g.MeasureString(drawstr, myFont).Height / 2
                            g.DrawString(drawstr, myFont, Brushes.Black, myStrRec, sf)
                        End While
                    ' Only the right-hand tick is drawn; the label box runs from 1 pixel inside
                    ' the left edge to the tick.
                    Case 2
                        DepthLabelMargin = 10
                        Dim sf As New StringFormat
                        sf.Alignment = StringAlignment.Far
                        Dim CntrX0 As Integer = xDraw + DepthLabelMargin
                        Dim CntrX1 As Integer = xDraw + c.Width - DepthLabelMargin
                        Dim CntrX2 As Integer = xDraw + c.Width
                        Dim StrXo As Integer = xDraw + 1
                        myStrRec.Width = c.Width - DepthLabelMargin - 2
                        myStrRec.X = StrXo
                        While MaxDepth <= depthStart + depthInc
                            MaxDepth += dstep
                            If MaxDepth >= depthStart + depthInc Then Exit While
                            Yval = yStart + (MaxDepth - depthStart) * SCLY
                            g.DrawLine(DepthPen, CntrX1, Yval, CntrX2, Yval)
                            drawstr = Math.Round(MaxDepth, 0)
                            myStrRec.Y = Yval - g.MeasureString(drawstr, myFont).Height / 2
                            g.DrawString(drawstr, myFont, Brushes.Black, myStrRec, sf)
                        End While


                End Select

            End Sub
            ''' <summary>
            ''' Draws up to two water-table symbols through MODwater.DrawWaterMark: a dashed grey
            ''' one at DepthStartWaterTable and a solid light-blue one at DepthWaterTable. Each
            ''' appears only when its depth is set and lies within the page window, both ends
            ''' inclusive. The yStart argument receives the caller's hStart, so positions follow the
            ''' same yo + hStart origin as the other painters.
            ''' </summary>
            Public Sub DrawWaterMarkOnColumns(ByRef g As Graphics, ByRef c As BoreholeColumn, ByRef xDraw As Integer, ByRef yo As Integer, ByRef yStart As Integer, ByRef depthStart As Double, ByRef endDepth As Double, ByRef b As Boring, ByRef SCLY As Double, ByRef myFont As Font, ByRef WaterPosition As Integer)
                ' Symbol width is a third of the column, capped at 20: a 45-pixel column gives 15,
                ' and a 90-pixel column gives 20.
                Dim WtSymWsize As Integer = Math.Min(20, c.Width / 3)
                Dim Yval As Integer
                Dim myStrRec As New RectangleF
                Dim xT As Integer = xDraw
                ' WaterPosition 0 puts the symbol half its width in from the left edge, 1 at the
                ' column centre, 2 half its width in from the right edge. Other values leave it at
                ' the left edge.
                Select Case WaterPosition
                    Case 0
                        xT += WtSymWsize / 2
                    Case 1
                        xT = xDraw + c.Width / 2
                    Case 2
                        xT = xDraw + c.Width - WtSymWsize / 2
                End Select


                If b.DepthStartWaterTable IsNot Nothing Then
                    If (depthStart <= b.DepthStartWaterTable) And (b.DepthStartWaterTable <= endDepth) Then
                        ' Pixel row of the marked depth, using the same origin and scale as the
                        ' column body.
                        Yval = yo + yStart + (b.DepthStartWaterTable - depthStart) * SCLY
                        Dim DepthPen As New Pen(Color.Black, 1)
                        DepthPen.DashStyle = DashStyle.Dash
                        Dim MySolidBrush As New SolidBrush(Color.LightGray)
                        MODwater.DrawWaterMark(g, xT, Yval, True, 100, DepthPen, MySolidBrush, WtSymWsize)

                    End If
                End If
                If b.DepthWaterTable IsNot Nothing Then
                    If (depthStart <= b.DepthWaterTable) And (b.DepthWaterTable <= endDepth) Then
                        Yval = yo + yStart + (b.DepthWaterTable - depthStart) * SCLY
                        Dim DepthPen As New Pen(Color.Black, 1)
                        Dim MySolidBrush As New SolidBrush(Color.LightBlue)
                        MODwater.DrawWaterMark(g, xT, Yval, True, 100, DepthPen, MySolidBrush, WtSymWsize)

                    End If
                End If

            End Sub
            ''' <summary>
            ''' Outlines a column body from depthStart to depthEnd and records that rectangle in the
            ''' column's detection path, together with the position used for it. The last column is
            ''' widened to the template's right edge, matching its header.
            ''' </summary>
            Public Sub DrawColumnBorders(ByRef g As Graphics, ByRef c As BoreholeColumn, ByRef xDraw As Integer, ByRef yStart As Integer, ByRef depthStart As Double, ByRef depthEnd As Double, ByRef SCLY As Double, ByRef det As DetectionPath, ByRef t As BoreholeLogTemplate, ByRef isLast As Boolean, ByRef xo As Integer, ByRef ResetDetectPaths As Boolean)
                Dim rect2 As New Rectangle
                Dim w As Integer = c.Width
                If isLast Then w = xo + t.Width - xDraw

                rect2.X = xDraw
                rect2.Y = yStart
                rect2.Width = w
                ' Height is the window's depth span times pixels per unit: a span of 30 at 23.33
                ' pixels per unit gives about 700 pixels.
                rect2.Height = SCLY * (depthEnd - depthStart)
                g.DrawRectangle(Pens.Black, rect2)
                ' With the flag off, rectangles from successive draws accumulate in the same path
                ' instead of replacing it.
                If ResetDetectPaths Then
                    det.GRP = New GraphicsPath()
                End If
                det.GRP.AddRectangle(rect2)
                det.ActualX = xDraw
                det.ActualY = yStart

            End Sub
            ''' <summary>
            ''' Draws every sample of the boring in one column. Each sample filters itself by depth
            ''' in DrawSampleValue.
            ''' </summary>
            Public Sub DrawSampleValues(ByRef g As Graphics, ByRef sl As List(Of MOD_BoreholeSample.BoreHoleSample), ByRef c As BoreholeColumn, ByRef xC As Integer, ByRef yo As Integer, ByRef hStart As Integer, ByRef StartDepth As Double, ByRef EndDepth As Double, ByRef t As BoreholeLogTemplate)
                For Each sp As MOD_BoreholeSample.BoreHoleSample In sl
                    DrawSampleValue(g, sp, c, xC, yo, hStart, StartDepth, EndDepth, t)
                Next
            End Sub
            ''' <summary>
            ''' Shows one sample in a column according to the column's first sub-type: a name with a
            ''' sampler description, a sampler symbol box, blow counts, or a single numeric reading.
            ''' Text is placed at the sample's start depth and registered in Items. A sample is
            ''' skipped when it lies entirely outside the window, or when the chosen reading carries
            ''' its missing-value marker.
            ''' </summary>
            Public Sub DrawSampleValue(ByRef g As Graphics, ByRef s As MOD_BoreholeSample.BoreHoleSample, ByRef c As BoreholeColumn, ByRef xC As Integer, ByRef yo As Integer, ByRef hStart As Integer, ByRef StartDepth As Double, ByRef EndDepth As Double, ByRef t As BoreholeLogTemplate)
                ' The overlap test is inclusive: a sample ending exactly at the page top, or
                ' starting exactly at the page bottom, is still drawn.
                If s.EndDepth < StartDepth Then Exit Sub
                If s.StartDepth > EndDepth Then Exit Sub
                Dim TotalDepth As Double = EndDepth - StartDepth
                Dim DrawString As String
                ' Works on a copy of the column font, so replacing the font for blow counts does
                ' not alter the column.
                Dim MyFont As Font = c.MyFont.Clone
                Select Case c.SubItemType(0)
                    Case 0
                        DrawString = MOD_BoreholeSample.BoreHoleSample.ReturnSamplerQuickDescribe(s.Type)
                        If s.Name <> "" Then DrawString = s.Name & vbCrLf & DrawString
                    Case 1
                        ' The symbol box registers its own item, so this path leaves before the
                        ' text placement below.
                        DrawSampleBox(g, s, c, xC, yo, hStart, StartDepth, EndDepth, t)
                        Exit Sub
                    Case 2
                        DrawString = s.ReturnN1N2N3
                        ' The blow-count font follows the vertical scale: 0.5 times SCLY, or 0.15
                        ' when UnitSystem is above 1, rounded to 2 places, then times 0.75. At
                        ' 23.33 pixels per unit this gives 11.67 × 0.75 ≈ 8.75 points; at 70
                        ' pixels per unit with factor 0.15 it gives 10.5 × 0.75 ≈ 7.88.
                        Dim FontScale As Double = 0.5
                        If GeneralInfo().UnitSystem > 1 Then
                            FontScale = 0.15
                        End If
                        Dim s0 As Single = Math.Round(FontScale * SCLY(t), 2) * 0.75
                        MyFont = New Font(MyFont.FontFamily, s0)
                    Case 3
                        ' The counts use -1 to mean no value, while RQD and SCR further down treat
                        ' any negative value as missing.
                        If s.NSPT = -1 Then Exit Sub
                        DrawString = s.NSPT
                    Case 4
                        If s.N1 = -1 Then Exit Sub
                        DrawString = s.N1
                    Case 5
                        If s.N2 = -1 Then Exit Sub
                        DrawString = s.N2
                    Case 6
                        If s.N3 = -1 Then Exit Sub
                        DrawString = s.N3
                    Case 10
                        If s.FI = -1 Then Exit Sub
                        DrawString = s.FI
                    Case 9
                        If s.RQD < 0 Then Exit Sub
                        DrawString = s.RQD
                    Case 8
                        If s.SCR < 0 Then Exit Sub
                        DrawString = s.SCR
                    ' TCR is shown without a missing-value check.
                    Case 7
                        DrawString = s.TCR
                End Select
                ' In Visual Basic, Nothing compares equal to an empty string, so this also stops
                ' sub-types that set no text.
                If DrawString = "" Then Exit Sub
                ' Text starts at the sample's top depth, converted with the shared yo + hStart
                ' origin and template scale.
                Dim MyY As Double = yo + hStart + (s.StartDepth - StartDepth) * SCLY(t)
                Dim myStrRec As New RectangleF
                myStrRec.X = xC + 2
                myStrRec.Width = c.Width - 4
                myStrRec.Y = MyY
                myStrRec.Height = g.MeasureString(DrawString, MyFont).Height
                g.DrawString(DrawString, MyFont, Brushes.Black, myStrRec)
                ' The text rectangle and the sample are stored together, so the drawn label can be
                ' matched back to its sample.
                AddViewItemFromRect(c, myStrRec, s)
            End Sub
            ''' <summary>
            ''' Converts a depth to a pixel row: with origin 100, page top 30 and 20 pixels per
            ''' unit, depth 35 maps to 100 + 5 × 20 = 200.
            ''' </summary>
            Private Function GetYpixelFromDepth(ByRef yo As Integer, ByRef hStart As Integer, ByRef depthval As Double, ByRef StartDepth As Double, ByRef t As BoreholeLogTemplate) As Integer
                Return yo + hStart + (depthval - StartDepth) * SCLY(t)
            End Function
            ''' <summary>
            ''' Registers a drawn rectangle as an item carrying the column's type, a copy of its
            ''' sub-type list, a fresh outline path and the source object.
            ''' </summary>
            Private Sub AddViewItemFromRect(ByRef c As BoreholeColumn, ByRef rectF As RectangleF, ByRef s As Object)
                Dim newVIt As New BoreholeViewItem
                newVIt.ItemType = c.Type
                newVIt.SubItem.AddRange(c.SubItemType)
                newVIt.MyDetectPath.GRP = New GraphicsPath
                ' The floating rectangle is converted to whole pixels for the path.
                newVIt.MyDetectPath.GRP.AddRectangle(New Rectangle With {.X = rectF.X, .Y = rectF.Y, .Width = rectF.Width, .Height = rectF.Height})
                newVIt.Value = s
                Items.Add(newVIt)
            End Sub
            ''' <summary>
            ''' Same registration as above, for rectangles already in whole pixels.
            ''' </summary>
            Private Sub AddViewItemFromRect(ByRef c As BoreholeColumn, ByRef rect As Rectangle, ByRef s As Object)
                Dim newVIt As New BoreholeViewItem
                newVIt.ItemType = c.Type
                newVIt.SubItem.AddRange(c.SubItemType)
                newVIt.MyDetectPath.GRP = New GraphicsPath
                newVIt.MyDetectPath.GRP.AddRectangle(rect)
                newVIt.Value = s
                Items.Add(newVIt)
            End Sub
            ''' <summary>
            ''' Draws a sampler symbol over the sample's depth span inside a 2-pixel outline, then
            ''' registers the outline rectangle. The symbol stops short of the bottom by
            ''' EndDistanceNoData, while the outline always covers the full sample length.
            ''' </summary>
            Public Sub DrawSampleBox(ByRef g As Graphics, ByRef s As MOD_BoreholeSample.BoreHoleSample, ByRef c As BoreholeColumn, ByRef xC As Integer, ByRef yo As Integer, ByRef hStart As Integer, ByRef StartDepth As Double, ByRef EndDepth As Double, ByRef t As BoreholeLogTemplate)
                Dim s1 As Double = yo + hStart + (s.StartDepth - StartDepth) * SCLY(t)
                Dim s2 As Double = yo + hStart + (s.EndDepth - StartDepth) * SCLY(t)
                Dim Smid As Double = s2
                ' Example with origin 100, page top 0 and 20 pixels per unit: a sample from 10 to
                ' 11.5 with 0.5 of no data gives s1 = 300, s2 = 330 and Smid = 320, so a 20-pixel
                ' symbol sits inside a 30-pixel outline.
                If s.EndDistanceNoData > 0 Then Smid = yo + hStart + (s.EndDepth - s.EndDistanceNoData - StartDepth) * SCLY(t)
                Dim DistBotomDepth As Double = Smid - s1

                ' Sample types 4, 7, 5/10/11, 1/8/9, 2 and 0 each have a symbol; any other type
                ' gets only the outline.
                Select Case s.Type
                    Case 4
                        DrawSampleBoxSPT(g, xC, s1, DistBotomDepth, c.Width, FillBrush, PenOut, PenIn)
                    Case 7
                        DrawSampleSpragueHenwood(g, xC, s1, DistBotomDepth, c.Width, FillBrush, PenOut, PenIn)
                    Case 5, 10, 11
                        DrawSampleBoxThinWall(g, xC, s1, DistBotomDepth, c.Width, FillBrush, PenOut, PenIn)
                    Case 1, 8, 9
                        DrawSampleBoxCoreSample(g, xC, s1, DistBotomDepth, c.Width, FillBrush, PenOut, PenIn)
                    Case 2
                        DrawSampleBoxHandAuger(g, xC, s1, DistBotomDepth, c.Width, FillBrush, PenOut, PenIn)
                    Case 0
                        DrawSampleBoxDriveBarrel(g, xC, s1, DistBotomDepth, c.Width, FillBrush, PenOut, PenIn)
                End Select
                Dim rect As New Rectangle
                rect.X = xC
                rect.Width = c.Width
                rect.Y = s1
                rect.Height = s2 - s1
                Dim MyPen As New Pen(Color.Black, 2)
                g.DrawRectangle(MyPen, rect)
                AddViewItemFromRect(c, rect, s)
            End Sub

            ''' <summary>
            ''' Fills and outlines a right triangle whose corners are the top right, bottom right
            ''' and bottom left of the box.
            ''' </summary>
            Public Sub DrawSampleBoxSPT(ByRef g As Graphics, ByRef x1 As Integer, ByRef y1 As Integer, ByRef H As Integer, ByRef W As Integer, ByRef MyB As Brush, ByRef PenOut As Pen, ByRef PenIn As Pen)
                Dim sample As New GraphicsPath
                Dim PTA(2) As Point
                PTA(0).X = x1 + W
                PTA(0).Y = y1
                PTA(1).X = PTA(0).X
                PTA(1).Y = y1 + H
                PTA(2).X = x1
                PTA(2).Y = PTA(1).Y
                sample.AddLines(PTA)
                sample.CloseFigure()
                g.FillPath(MyB, sample)

                g.DrawPath(PenIn, sample)
            End Sub
            ''' <summary>
            ''' Fills and outlines the whole box.
            ''' </summary>
            Public Sub DrawSampleSpragueHenwood(ByRef g As Graphics, ByRef x1 As Integer, ByRef y1 As Integer, ByRef H As Integer, ByRef W As Integer, ByRef MyB As Brush, ByRef PenOut As Pen, ByRef PenIn As Pen)
                Dim sample As New GraphicsPath
                Dim PTA(3) As Point
                PTA(0).X = x1
                PTA(0).Y = y1
                PTA(1).X = PTA(0).X + W
                PTA(1).Y = y1
                PTA(2).X = PTA(1).X
                PTA(2).Y = PTA(1).Y + H
                PTA(3).X = x1
                PTA(3).Y = PTA(2).Y
                sample.AddLines(PTA)
                sample.CloseFigure()
                g.FillPath(MyB, sample)
                g.DrawPath(PenIn, sample)
            End Sub
            ''' <summary>
            ''' Fills and outlines the right half of the box, starting at the horizontal midpoint,
            ''' and redraws its bottom edge.
            ''' </summary>
            Public Sub DrawSampleBoxThinWall(ByRef g As Graphics, ByRef x1 As Integer, ByRef y1 As Integer, ByRef H As Integer, ByRef W As Integer, ByRef MyB As Brush, ByRef PenOut As Pen, ByRef PenIn As Pen)
                Dim sample As New GraphicsPath
                Dim PTA(3) As Point
                PTA(0).X = x1 + W / 2
                PTA(0).Y = y1
                PTA(1).X = x1 + W
                PTA(1).Y = y1
                PTA(2).X = PTA(1).X
                PTA(2).Y = PTA(1).Y + H
                PTA(3).X = x1 + W / 2
                PTA(3).Y = PTA(2).Y
                sample.AddLines(PTA)
                sample.CloseFigure()
                g.FillPath(MyB, sample)
                g.DrawPath(PenIn, sample)
                g.DrawLine(PenIn, PTA(2), PTA(3))
            End Sub
            ''' <summary>
            ''' Outlines the right half of the box without filling it, and redraws its bottom edge.
            ''' </summary>
            Public Sub DrawSampleBoxCoreSample(ByRef g As Graphics, ByRef x1 As Integer, ByRef y1 As Integer, ByRef H As Integer, ByRef W As Integer, ByRef MyB As Brush, ByRef PenOut As Pen, ByRef PenIn As Pen)
                Dim sample As New GraphicsPath
                Dim PTA(3) As Point
                PTA(0).X = x1 + W / 2
                PTA(0).Y = y1
                PTA(1).X = x1 + W
                PTA(1).Y = y1
                PTA(2).X = PTA(1).X
                PTA(2).Y = PTA(1).Y + H
                PTA(3).X = x1 + W / 2
                PTA(3).Y = PTA(2).Y
                sample.AddLines(PTA)
                sample.CloseFigure()
                g.DrawPath(PenIn, sample)
                g.DrawLine(PenIn, PTA(2), PTA(3))
            End Sub
            ''' <summary>
            ''' Outlines the box and adds a diagonal from the top-left to the bottom-right corner.
            ''' </summary>
            Public Sub DrawSampleBoxHandAuger(ByRef g As Graphics, ByRef x1 As Integer, ByRef y1 As Integer, ByRef H As Integer, ByRef W As Integer, ByRef MyB As Brush, ByRef PenOut As Pen, ByRef PenIn As Pen)
                Dim sample As New GraphicsPath
                Dim PTA(3) As Point
                PTA(0).X = x1
                PTA(0).Y = y1
                PTA(1).X = PTA(0).X + W
                PTA(1).Y = y1
                PTA(2).X = x1 + W
                PTA(2).Y = PTA(1).Y + H
                PTA(3).X = x1
                PTA(3).Y = PTA(2).Y
                sample.AddLines(PTA)
                ' Closing all figures joins the last point back to the first, completing the
                ' rectangle.
                sample.CloseAllFigures()
                g.DrawPath(PenIn, sample)
                g.DrawLine(PenIn, PTA(0), PTA(2))
            End Sub
            ''' <summary>
            ''' Outlines the box, then reuses the point array to draw two vertical lines at one
            ''' third and two thirds of the width.
            ''' </summary>
            Public Sub DrawSampleBoxDriveBarrel(ByRef g As Graphics, ByRef x1 As Integer, ByRef y1 As Integer, ByRef H As Integer, ByRef W As Integer, ByRef MyB As Brush, ByRef PenOut As Pen, ByRef PenIn As Pen)
                Dim sample As New GraphicsPath
                Dim PTA(3) As Point
                PTA(0).X = x1
                PTA(0).Y = y1
                PTA(1).X = PTA(0).X + W
                PTA(1).Y = y1
                PTA(2).X = PTA(1).X
                PTA(2).Y = PTA(1).Y + H
                PTA(3).X = x1
                PTA(3).Y = PTA(2).Y
                sample.AddLines(PTA)
                sample.CloseFigure()
                g.DrawPath(PenIn, sample)
                ' Only the X values change, so the lines keep the box's top and bottom rows.
                PTA(0).X = x1 + W / 3
                PTA(1).X = x1 + 2 * W / 3
                PTA(3).X = PTA(0).X
                PTA(2).X = PTA(1).X
                g.DrawLine(PenIn, PTA(0), PTA(3))
                g.DrawLine(PenIn, PTA(1), PTA(2))

            End Sub
            ''' <summary>
            ''' Picks the geological unit painter from the column's first sub-type: 12 for headers
            ''' with descriptions, 11 for lithology, 24 for material fills. Other sub-types draw
            ''' nothing.
            ''' </summary>
            Public Sub DrawGeoDescriptions(ByRef g As Graphics, ByRef s As List(Of GeologicalUnit), ByRef c As BoreholeColumn, ByRef xC As Integer, ByRef yo As Integer, ByRef hStart As Integer, ByRef StartDepth As Double, ByRef EndDepth As Double, ByRef t As BoreholeLogTemplate, ByRef xo As Integer, ByRef IsLastCol As Boolean, ByRef b As Boring)
                Select Case c.SubItemType(0)
                    Case 12
                        DrawGeoUnitDescriptions(g, s, c, xC, yo, hStart, StartDepth, EndDepth, t)
                    Case 11
                        DrawGeoUnitLithology(g, s, c, xC, yo, hStart, StartDepth, EndDepth, t)
                    Case 24
                        DrawMaterialGraphic(g, s, c, xC, xo, yo, hStart, StartDepth, EndDepth, t, IsLastCol, b)
                End Select
            End Sub
            ''' <summary>
            ''' Writes each unit's header and description down the column as a flowing stack of
            ''' text, with a separator line at each unit boundary on the page. TheNext is the text
            ''' cursor: each DrawTextRect returns the bottom of what it drew, and yNext keeps a
            ''' 10-pixel gap below that. When a boundary falls above text still being written, the
            ''' separator jogs down beneath the text so the two do not overlap.
            ''' </summary>
            Public Sub DrawGeoUnitDescriptions(ByRef g As Graphics, ByRef s As List(Of GeologicalUnit), ByRef c As BoreholeColumn, ByRef xC As Integer, ByRef yo As Integer, ByRef hStart As Integer, ByRef StartDepth As Double, ByRef EndDepth As Double, ByRef t As BoreholeLogTemplate)
                Dim SortedItems As New List(Of Integer)
                ' Units are visited in the order of the indexes returned here, not list order; the
                ' header and description rules below compare each unit with the next in this
                ' order.
                SortedItems = GeologicalUnit.ReturnSortedItemIndexes(s)
                Dim Yunit As Integer
                Dim LastUnitDepth As Double = -1

                Dim LastIndex As Integer = SortedItems.Count - 1
                ' Six points across the column: the edges, 5 pixels in from each edge, and 15
                ' pixels in from each edge. Points 2 and 3 are the ones moved down to form the
                ' jog.
                Dim MyPoints(5) As Point
                'Draw vertical lines
                Dim IniTick As Integer = 5
                Dim UnitTick As Integer = 15
                MyPoints(0).X = xC
                MyPoints(1).X = xC + IniTick
                MyPoints(2).X = xC + UnitTick
                MyPoints(3).X = xC + c.Width - UnitTick
                MyPoints(4).X = xC + c.Width - IniTick
                MyPoints(5).X = xC + c.Width

                'Draw Descriptions and lines from left to right marking the unit start
                Dim yRec As Integer
                ' The fixed gap kept below text, and a 2-pixel pad placed under a boundary or jog.
                Dim DescRecFontHeight As Integer = 10
                Dim ymin As Integer = 2
                ' Text starts 2 pixels below the column top.
                Dim TheNext As Integer = yo + hStart + ymin
                Dim yNext As Integer = TheNext + DescRecFontHeight
                ' Text runs between the 15-pixel insets, clear of the separator's end ticks.
                Dim xDr As Integer = xC + UnitTick
                Dim wDr As Integer = c.Width - UnitTick * 2
                For i = 0 To LastIndex
                    Dim unt As GeologicalUnit = s(SortedItems(i))
                    'is this the last unit? is it within the range of depth
                    If unt.StartDepth < EndDepth Then
                        'within the range of depth?
                        Dim DrawUnitMark As Boolean
                        ' A separator is drawn only when the unit starts strictly inside the page;
                        ' a unit starting exactly at the page top shares the column border
                        ' instead.
                        If i < LastIndex Then
                            If unt.StartDepth > StartDepth And unt.StartDepth < EndDepth Then
                                yRec = GetYpixelFromDepth(yo, hStart, unt.StartDepth, StartDepth, t)
                                DrawUnitMark = True
                            End If
                        Else
                            If unt.StartDepth > StartDepth And unt.StartDepth < EndDepth Then
                                yRec = GetYpixelFromDepth(yo, hStart, unt.StartDepth, StartDepth, t)
                                DrawUnitMark = True

                            End If
                        End If

                        If DrawUnitMark Then
                            SetPtPointY(MyPoints, yRec)
                            ' If earlier text reaches below the boundary, the middle of the
                            ' separator drops to yNext and the cursor moves just under it. For
                            ' example, a boundary at 300 with text ending at 305 puts the middle
                            ' at 315 and the cursor at 317.
                            If yNext > yRec Then
                                MyPoints(2).Y = yNext
                                MyPoints(3).Y = yNext
                                TheNext = yNext + ymin
                            End If
                            g.DrawLines(Pens.Black, MyPoints)
                            ' If the cursor is still above the boundary, it jumps to 2 pixels
                            ' below it, so the new unit's text starts at its own boundary.
                            If TheNext < yRec Then TheNext = yRec + ymin
                        End If

                        ' Header rules for units that have a successor: a unit carried over from
                        ' above the page gets its header only while the next unit starts below the
                        ' page top. A unit starting on the page gets its header at the cursor.
                        If i < LastIndex Then
                            'Find ymax depth.
                            Dim unt2 As GeologicalUnit = s(SortedItems(i + 1))
                            'Only if the unit is fully into view
                            If unt.StartDepth < StartDepth And unt2.StartDepth > StartDepth Then
                                ' The carried-over header is limited to the unit's visible span
                                ' plus 10 pixels. A unit from 25 whose successor starts at 33, on
                                ' a page starting at 30 with 20 pixels per unit, is limited to 3 ×
                                ' 20 + 10 = 70 pixels.
                                Dim LimitDepth2ndPart As Double = unt2.StartDepth - StartDepth
                                Dim LimitRectHeight2ndpart As Integer = CInt(LimitDepth2ndPart * SCLY(t) + DescRecFontHeight)
                                ' The header is skipped altogether when its measured height would
                                ' not fit in that limit.
                                If g.MeasureString(unt.Header, c.HeaderFont).Height <= LimitRectHeight2ndpart Then
                                    TheNext = DrawTextRect(g, unt.Header, xDr, wDr, TheNext, c.HeaderFont, Brushes.Black, c, unt, LimitRectHeight2ndpart)
                                    yNext = TheNext + DescRecFontHeight
                                End If

                            Else
                                If unt.StartDepth >= StartDepth And unt.StartDepth < EndDepth Then
                                    TheNext = DrawTextRect(g, unt.Header, xDr, wDr, TheNext, c.HeaderFont, Brushes.Black, c, unt)
                                    yNext = TheNext + DescRecFontHeight
                                End If

                            End If
                        Else
                            ' The deepest unit's header is drawn in both branches, even when the
                            ' unit began above this page.
                            If unt.StartDepth < StartDepth Then
                                TheNext = DrawTextRect(g, unt.Header, xDr, wDr, TheNext, c.HeaderFont, Brushes.Black, c, unt)
                                yNext = TheNext + DescRecFontHeight
                            Else
                                TheNext = DrawTextRect(g, unt.Header, xDr, wDr, TheNext, c.HeaderFont, Brushes.Black, c, unt)
                                yNext = TheNext + DescRecFontHeight
                            End If
                        End If

                        ' The description is shown for units starting on the page, for the deepest
                        ' unit, or while the next unit starts below the page top. OrElse stops
                        ' evaluation before the successor lookup when i is the last index, which
                        ' would otherwise be past the end.
                        If unt.Description <> "" AndAlso (unt.StartDepth >= StartDepth OrElse i = LastIndex OrElse s(SortedItems(i + 1)).StartDepth > StartDepth) Then
                            TheNext = DrawTextRect(g, unt.Description, xDr, wDr, TheNext, c.MyFont, Brushes.Black, c, unt)
                            yNext = TheNext + DescRecFontHeight
                        End If
                    End If
                Next
            End Sub
            ''' <summary>
            ''' Marks each unit that starts on the page with a full-width line at its top and writes
            ''' its lithology text 2 pixels below that line. Unlike the description painter, the
            ''' text does not flow: each unit's text starts at its own boundary.
            ''' </summary>
            Public Sub DrawGeoUnitLithology(ByRef g As Graphics, ByRef s As List(Of GeologicalUnit), ByRef c As BoreholeColumn, ByRef xC As Integer, ByRef yo As Integer, ByRef hStart As Integer, ByRef StartDepth As Double, ByRef EndDepth As Double, ByRef t As BoreholeLogTemplate)
                Dim SortedItems As New List(Of Integer)
                SortedItems = GeologicalUnit.ReturnSortedItemIndexes(s)
                Dim Yunit As Integer
                Dim LastUnitDepth As Double = -1

                Dim LastIndex As Integer = SortedItems.Count - 1
                ' Two points spanning the full column width form a plain horizontal line.
                Dim MyPoints(1) As Point
                'Draw vertical lines
                MyPoints(0).X = xC
                MyPoints(1).X = xC + c.Width

                'Draw Descriptions and lines from left to right marking the unit start
                Dim yRec As Integer
                Dim DescRecFontHeight As Integer = 10
                Dim ymin As Integer = 2
                Dim TheNext As Integer = yo + hStart + ymin
                Dim yNext As Integer = TheNext + DescRecFontHeight
                ' Text is inset 2 pixels on each side.
                Dim xDr As Integer = xC + 2
                Dim wDr As Integer = c.Width - 2 * 2
                For i = 0 To LastIndex
                    Dim unt As GeologicalUnit = s(SortedItems(i))
                    'is this the last unit? is it within the range of depth
                    If unt.StartDepth < EndDepth Then
                        'within the range of depth?
                        Dim DrawUnitMark As Boolean
                        ' Here a unit starting exactly at the page top does get a line and text,
                        ' because the lower bound is inclusive.
                        If i < LastIndex Then
                            If unt.StartDepth >= StartDepth And unt.StartDepth < EndDepth Then
                                yRec = GetYpixelFromDepth(yo, hStart, unt.StartDepth, StartDepth, t)
                                DrawUnitMark = True
                            End If
                        Else
                            If unt.StartDepth >= StartDepth And unt.StartDepth < EndDepth Then
                                yRec = GetYpixelFromDepth(yo, hStart, unt.StartDepth, StartDepth, t)
                                DrawUnitMark = True

                            End If
                        End If
                        If DrawUnitMark Then
                            SetPtPointY(MyPoints, yRec)
                            g.DrawLines(Pens.Black, MyPoints)
                            TheNext = yRec + ymin
                            ' The returned bottom is not used, so long text may run past the next
                            ' unit's line.
                            DrawTextRect(g, unt.Lithology, xDr, wDr, TheNext, c.MyFont, Brushes.Black, c, unt)
                        End If
                    End If
                Next
            End Sub
            ''' <summary>
            ''' Draws wrapped text starting at (x, y) and registers its rectangle. It returns the
            ''' bottom edge so callers can stack the next block under it. Nothing draws nothing and
            ''' returns y unchanged.
            ''' </summary>
            Public Function DrawTextRect(ByRef g As Graphics, ByRef val As String, ByRef x As Integer, ByRef width As Integer, ByRef y As Integer, ByRef MyFont As Font, ByRef MyBrush As Brush, ByRef c As BoreholeColumn, ByRef s As Object) As Integer
                Dim rect As New RectangleF
                rect.X = x
                rect.Y = y
                rect.Width = width

                If val Is Nothing Then Return rect.Y
                Dim NumCHars As Integer = val.Length
                Dim StringWidth As Integer = g.MeasureString(val, MyFont).Width
                Dim OneLineHeight As Integer = g.MeasureString("A", MyFont).Height
                Dim StringHeight As Integer = g.MeasureString(val, MyFont).Height

                ' The line count is estimated from the single-line width. Text 250 pixels wide in
                ' a 100-pixel box gives 2.5, rounded up to 3 lines; with a 13-pixel line that is
                ' 39 pixels.
                Dim NumberOfLines As Double = StringWidth / width
                Dim NumberOfLinesInt As Integer = Int(StringWidth / width)
                If NumberOfLines <> NumberOfLinesInt Then
                    NumberOfLinesInt += 1
                End If
                ' Taking the larger of that estimate and the measured height keeps explicit line
                ' breaks from being cut off when the width estimate is too small.
                rect.Height = Math.Max(NumberOfLinesInt * OneLineHeight, StringHeight)
                g.DrawString(val, MyFont, MyBrush, rect)
                AddViewItemFromRect(c, rect, s)
                ' The bottom edge becomes the caller's next cursor position.
                Return rect.Y + rect.Height
            End Function
            ''' <summary>
            ''' Same as the overload above, but the rectangle height is capped at LimitHeight, so
            ''' text beyond the cap is cut off and the returned bottom never exceeds y +
            ''' LimitHeight.
            ''' </summary>
            Public Function DrawTextRect(ByRef g As Graphics, ByRef val As String, ByRef x As Integer, ByRef width As Integer, ByRef y As Integer, ByRef MyFont As Font, ByRef MyBrush As Brush, ByRef c As BoreholeColumn, ByRef s As Object, ByRef LimitHeight As Integer) As Integer
                Dim rect As New RectangleF
                rect.X = x
                rect.Y = y
                rect.Width = width

                If val Is Nothing Then Return rect.Y
                Dim NumCHars As Integer = val.Length
                Dim StringWidth As Integer = g.MeasureString(val, MyFont).Width
                Dim OneLineHeight As Integer = g.MeasureString("A", MyFont).Height
                'the limitheight limits the size of the rectangle within which the string printed.
                Dim NumberOfLines As Double = StringWidth / width
                Dim NumberOfLinesInt As Integer = Int(StringWidth / width)
                If NumberOfLines <> NumberOfLinesInt Then
                    NumberOfLinesInt += 1
                End If
                ' Only the width-based estimate is used here, then capped: 3 lines of 13 pixels
                ' with a 30-pixel limit give 30.
                rect.Height = Math.Min(NumberOfLinesInt * OneLineHeight, LimitHeight)
                g.DrawString(val, MyFont, MyBrush, rect)
                AddViewItemFromRect(c, rect, s)
                Return rect.Y + rect.Height
            End Function

            ''' <summary>
            ''' Sets every point in the array to the same row, so the polyline becomes a flat line
            ''' at yVal before any jog is applied.
            ''' </summary>
            Private Sub SetPtPointY(ByRef p() As Point, ByRef yVal As Integer)
                Dim Zmax As Integer = p.GetUpperBound(0)
                For i = 0 To Zmax
                    p(i).Y = yVal
                Next
            End Sub
            ''' <summary>
            ''' Fills each geological unit's depth span with its material pattern or colour. For
            ''' each unit in sorted order it works out a fallback end depth and passes it to
            ''' DrawMaterialGraphicSingleUnit, which uses it only when the unit has no end depth of
            ''' its own.
            ''' </summary>
            Public Sub DrawMaterialGraphic(ByRef g As Graphics, ByRef s As List(Of GeologicalUnit), ByRef c As BoreholeColumn, ByRef xC As Integer, ByRef Xo As Integer, ByRef yo As Integer, ByRef hStart As Integer, ByRef StartDepth As Double, ByRef EndDepth As Double, ByRef t As BoreholeLogTemplate, ByRef IsLastCol As Boolean, ByRef b As Boring)
                Dim SortedItems As New List(Of Integer)
                SortedItems = GeologicalUnit.ReturnSortedItemIndexes(s)
                ' An empty unit list draws nothing.
                If SortedItems.Count = 0 Then Exit Sub
                Dim Yunit As Integer
                Dim LastUnitDepth As Double


                Dim LastIndex As Integer = SortedItems.Count - 1
                For i = 0 To SortedItems.Count - 1
                    ' Fallback for the deepest unit: the boring's total depth when it is set and
                    ' positive, otherwise the page bottom.
                    If b.TotalDepth IsNot Nothing Then
                        If b.TotalDepth > 0 Then
                            LastUnitDepth = b.TotalDepth
                        Else
                            LastUnitDepth = EndDepth
                        End If
                    Else
                        LastUnitDepth = EndDepth
                    End If
                    ' Any other unit falls back to the start of the next unit in sorted order.
                    If i < LastIndex Then
                        Dim NextIndx As Integer = SortedItems(i + 1)
                        LastUnitDepth = s(NextIndx).StartDepth
                    End If

                    DrawMaterialGraphicSingleUnit(g, s(SortedItems(i)), c, xC, yo, hStart, StartDepth, EndDepth, t, IsLastCol, Xo, LastUnitDepth)
                Next


            End Sub
            ''' <summary>
            ''' Fills one unit's rectangle for the part of it visible on the page, widening it to
            ''' the template edge in the last column. It uses a texture brush built from the unit's
            ''' hatch tag and colours when a tag is set, otherwise a solid fill in its back colour,
            ''' then outlines the rectangle. Both brushes are disposed after use.
            ''' </summary>
            Public Sub DrawMaterialGraphicSingleUnit(ByRef g As Graphics, ByRef s As GeologicalUnit, ByRef c As BoreholeColumn, ByRef xC As Integer, ByRef yo As Integer, ByRef hStart As Integer, ByRef StartDepth As Double, ByRef EndDepth As Double, ByRef t As BoreholeLogTemplate, ByRef IsLastColumn As Boolean, ByRef Xo As Integer, ByRef NextUnitDepth As Double)
                Dim WithinDepthRange As Boolean
                Dim EndUnitDepth As Double = s.EndDepth
                ' A zero or negative end depth means none is recorded, so the caller's fallback is
                ' used.
                If EndUnitDepth <= 0 Then EndUnitDepth = NextUnitDepth
                ' Two visible cases: the unit starts inside the page (both ends inclusive) and is
                ' drawn from its start, or it starts above the page and ends below the page top
                ' and is drawn from the page top. Either way it is cut at the page bottom. A unit
                ' entirely above or below the page draws nothing.
                Dim DrawStartDepth, DrawEndDepth As Double
                'Does it start within depth range?
                If ValIsWithin(s.StartDepth, StartDepth, EndDepth) Then
                    WithinDepthRange = True
                    DrawStartDepth = s.StartDepth
                    DrawEndDepth = Math.Min(EndUnitDepth, EndDepth)
                ElseIf s.StartDepth < StartDepth And EndUnitDepth > StartDepth Then
                    WithinDepthRange = True
                    DrawStartDepth = StartDepth
                    DrawEndDepth = Math.Min(EndUnitDepth, EndDepth)
                End If

                If WithinDepthRange Then
                    Dim rect As New Rectangle
                    Dim cwidth As Integer = c.Width
                    If IsLastColumn Then cwidth = t.Width + Xo - xC
                    Dim UnitStart, UnitEnd As Double
                    ' For a unit from 25 to 40 on a page from 30 to 60, with origin 100 and 20
                    ' pixels per unit, the fill runs from y 100 to y 300.
                    UnitStart = yo + hStart + (DrawStartDepth - StartDepth) * SCLY(t)
                    UnitEnd = yo + hStart + (DrawEndDepth - StartDepth) * SCLY(t)

                    rect.X = xC
                    rect.Y = UnitStart
                    rect.Width = cwidth
                    rect.Height = UnitEnd - UnitStart
                    If s.MaterialHatchTag <> "" Then
                        Dim myTextureBrush As TextureBrush = MOD_GeologicalUnit.HatchPatternStorage.GetTextureBrushFromPattern(s.MaterialHatchTag, s.ForeColor, s.BackColor, 1)
                        g.FillRectangle(myTextureBrush, rect)
                        g.DrawRectangle(Pens.Black, rect)
                        myTextureBrush.Dispose()
                    Else
                        Dim MyB = New SolidBrush(s.BackColor)
                        g.FillRectangle(MyB, rect)
                        g.DrawRectangle(Pens.Black, rect)
                        MyB.Dispose()
                    End If
                End If

            End Sub
            ''' <summary>
            ''' Inclusive range test: values equal to either bound count as inside.
            ''' </summary>
            Public Function ValIsWithin(ByRef val As Double, ByRef startDepth As Double, ByRef endDepth As Double) As Boolean
                If val >= startDepth And val <= endDepth Then
                    Return True
                Else
                    Return False
                End If
            End Function
            ''' <summary>
            ''' Collects the tests from the project that belong to boring index Bindex, choosing the
            ''' test collections from the column's first sub-type. Sub-types 15 to 18 take Atterberg
            ''' limits; 13 and 14 take field vane, pocket penetrometer, triaxial, UU and direct
            ''' shear; 19 and 20 take density; 21 takes sieve tests. Results keep collection order,
            ''' then list order within each collection, and other sub-types return an empty list.
            ''' </summary>
            Public Function ReturnTestListOnBoring(ByRef b As Boring, ByRef gb As GeoBaseProject, ByVal Bindex As Integer, ByRef c As BoreholeColumn) As List(Of GeotechTest)
                Dim ReturnList As New List(Of GeotechTest)
                Dim IsAtt As Boolean = False
                Dim hasVSH As Boolean = False
                Dim HasSH As Boolean = False
                Dim hasFvane As Boolean = False
                Dim HasPocket As Boolean = False
                Dim HasOCR As Boolean = False
                Dim hasUU As Boolean = False
                Dim hasTriax As Boolean = False
                Dim hasDShear As Boolean = False
                Dim hasDens As Boolean = False
                Select Case c.SubItemType(0)
                    Case 15, 16, 17, 18
                        IsAtt = True
                    Case 13, 14
                        hasFvane = True
                        HasPocket = True
                        hasUU = True
                        hasTriax = True
                        hasDShear = True
                    Case 19
                        hasDens = True
                    Case 20
                        hasDens = True
                    Case 21
                        HasSH = True
                End Select

                ' Tests are matched to the boring only by index, not by the Boring object passed
                ' in.
                If IsAtt Then
                    For Each testaux As GeotechTest In gb.AtterbergLimits
                        If testaux.BoringIndex = Bindex Then
                            ReturnList.Add(testaux)
                        End If
                    Next
                End If
                If hasFvane Then
                    For Each testaux As GeotechTest In gb.FieldVaneTests
                        If testaux.BoringIndex = Bindex Then
                            ReturnList.Add(testaux)
                        End If
                    Next
                End If
                If HasOCR Then
                    For Each testaux As GeotechTest In gb.OCRprofiles
                        If testaux.BoringIndex = Bindex Then
                            ReturnList.Add(testaux)
                        End If
                    Next
                End If
                If HasPocket Then
                    For Each testaux As GeotechTest In gb.PocketPenetrometer
                        If testaux.BoringIndex = Bindex Then
                            ReturnList.Add(testaux)
                        End If
                    Next
                End If
                If hasTriax Then
                    For Each testaux As GeotechTest In gb.TriaxialTests
                        If testaux.BoringIndex = Bindex Then
                            ReturnList.Add(testaux)
                        End If
                    Next
                End If
                If hasUU Then
                    For Each testaux As GeotechTest In gb.UU_Tests
                        If testaux.BoringIndex = Bindex Then
                            ReturnList.Add(testaux)
                        End If
                    Next
                End If
                If hasDShear Then
                    For Each testaux As GeotechTest In gb.DirectShear
                        If testaux.BoringIndex = Bindex Then
                            ReturnList.Add(testaux)
                        End If
                    Next
                End If
                If HasSH Then
                    For Each testaux As GeotechTest In gb.SieveTests
                        If testaux.BoringIndex = Bindex Then
                            ReturnList.Add(testaux)
                        End If
                    Next
                End If
                If hasDens Then
                    For Each testaux As GeotechTest In gb.DensityTests
                        If testaux.BoringIndex = Bindex Then
                            ReturnList.Add(testaux)
                        End If
                    Next
                End If
                Return ReturnList
            End Function
            ''' <summary>
            ''' Draws the test values for one boring in a test column, stopping early when no
            ''' matching tests exist.
            ''' </summary>
            Public Sub DrawTestValuesOnBoring(ByRef g As Graphics, ByRef gt As GeoBaseProject, ByRef c As BoreholeColumn, ByRef xC As Integer, ByRef yo As Integer, ByRef hStart As Integer, ByRef StartDepth As Double, ByRef EndDepth As Double, ByRef b As Boring, ByRef bindex As Integer, ByRef t As BoreholeLogTemplate)
                Dim WetDesity As New List(Of GeotechTest)
                WetDesity = ReturnTestListOnBoring(b, gt, bindex, c)
                If WetDesity.Count = 0 Then Exit Sub
                DrawTestValues(g, WetDesity, c, xC, yo, hStart, StartDepth, EndDepth, t)
            End Sub
            Public Sub DrawTestValues(ByRef g As Graphics, ByRef sl As List(Of GeotechTest), ByRef c As BoreholeColumn, ByRef xC As Integer, ByRef yo As Integer, ByRef hStart As Integer, ByRef StartDepth As Double, ByRef EndDepth As Double, ByRef t As BoreholeLogTemplate)
                For Each ts As GeotechTest In sl
                    DrawTestValue(g, ts, c, xC, yo, hStart, StartDepth, EndDepth, t)
                Next
            End Sub
            ''' <summary>
            ''' Writes one test's value at its depth in the column and registers it in Items. The
            ''' column's first sub-type picks either the combined Atterberg string, the test's quick
            ''' designation, or one numeric value fetched by type code. A test outside the page
            ''' (both ends inclusive), a negative value, or a test type that does not apply produces
            ''' nothing.
            ''' </summary>
            Public Sub DrawTestValue(ByRef g As Graphics, ByRef s As GeotechTest, ByRef c As BoreholeColumn, ByRef xC As Integer, ByRef yo As Integer, ByRef hStart As Integer, ByRef StartDepth As Double, ByRef EndDepth As Double, ByRef t As BoreholeLogTemplate)
                If s.Position.Depth < StartDepth Then Exit Sub
                If s.Position.Depth > EndDepth Then Exit Sub
                Dim TotalDepth As Double = EndDepth - StartDepth
                Dim DrawString As String
                Dim MyFont As Font = c.MyFont.Clone
                Select Case c.SubItemType(0)
                    Case 18
                        ' The combined string is built only for test types 6, 0 and 1.
                        If s.TestType = 6 Or s.TestType = 0 Or s.TestType = 1 Then
                            DrawString = SynthesizeAtterbergTableVal(s)
                        Else
                            Exit Sub
                        End If
                    Case 16
                        Dim wetVal As Double = s.GetValByType(8)
                        If wetVal < 0 Then Exit Sub
                        ' The negative check above has already returned, so the Math.Max guard
                        ' never changes the value; it is then rounded to one decimal.
                        DrawString = Math.Round(Math.Max(wetVal, 0), 1)
                    Case 17
                        Dim DensDry As Double = s.GetValByType(13)
                        If DensDry < 0 Then Exit Sub
                        DrawString = Math.Round(Math.Max(DensDry, 0), 1)
                    Case 15
                        Dim WCont As Double = s.GetValByType(7)
                        If WCont < 0 Then Exit Sub
                        DrawString = Math.Round(Math.Max(WCont, 0), 1)
                    Case 13
                        Dim OCRval As Double = s.GetValByType(16)
                        If OCRval < 0 Then Exit Sub
                        ' Values for sub-types 13 and 20 use the project-wide RoundF digits; the
                        ' other numeric values use one decimal.
                        DrawString = Math.Round(OCRval, GeneralInfo().RoundF)
                    Case 14 'show test type
                        ' Sub-type 14 shows the short designation of strength test types only.
                        Dim TypesStrength As List(Of Integer) = GeotechTest.ReturnListOfStrengthTestTypes()
                        If TypesStrength.Contains(s.TestType) Then
                            DrawString = GeotechTest.ReturnQuickDesignation(s.TestType)
                        Else
                            Exit Sub
                        End If
                    Case 20
                        Dim ValTestD As Double = s.GetValByType(22)
                        If ValTestD < 0 Then Exit Sub
                        DrawString = Math.Round(Math.Max(ValTestD, 0), GeneralInfo().RoundF)
                    Case 19
                        Dim SandContent As Double = s.GetValByType(25)
                        If SandContent < 0 Then Exit Sub
                        DrawString = Math.Round(Math.Max(SandContent, 0), 1)
                    Case 21
                        Dim SandContent As Double = s.GetValByType(29)
                        If SandContent < 0 Then Exit Sub
                        DrawString = Math.Round(Math.Max(SandContent, 0), 1)
                End Select
                ' Nothing compares equal to an empty string, so a sub-type not listed above also
                ' ends here.
                If DrawString = "" Then Exit Sub
                Dim MyY As Double = yo + hStart + (s.Position.Depth - StartDepth) * SCLY(t)
                Dim myStrRec As New RectangleF
                myStrRec.X = xC + 2
                myStrRec.Width = c.Width - 4
                myStrRec.Y = MyY
                myStrRec.Height = g.MeasureString(DrawString, MyFont).Height
                g.DrawString(DrawString, MyFont, Brushes.Black, myStrRec)
                AddViewItemFromRect(c, myStrRec, s)
            End Sub
            ''' <summary>
            ''' Joins three values, in the order of type codes 8, 13 and 7, each rounded to one
            ''' decimal. Missing first or second values become " /" and a missing last value is left
            ''' out. For example 12.3, 45 and 22.1 give "12.3/45/22.1"; without the second value the
            ''' result is "12.3/ /22.1".
            ''' </summary>
            Public Function SynthesizeAtterbergTableVal(ByRef s As GeotechTest) As String
                Dim Val1, Val2, Val3 As Double
                Dim RetStr As String
                Val3 = s.GetValByType(13)
                Val2 = s.GetValByType(7)
                Val1 = s.GetValByType(8)
                Val3 = Math.Round(Val3, 1)
                Val2 = Math.Round(Val2, 1)
                Val1 = Math.Round(Val1, 1)
                If Val1 >= 0 Then
                    RetStr &= Val1 & "/"
                Else
                    RetStr &= " /"

                End If
                If Val3 >= 0 Then
                    RetStr &= Val3 & "/"
                Else
                    RetStr &= " /"
                End If
                If Val2 >= 0 Then
                    RetStr &= Val2
                Else
                    RetStr &= ""

                End If
                Return RetStr
            End Function
            ''' <summary>
            ''' Returns the text for one cell of a boring at a depth interval, chosen by column type
            ''' and sub-type. Type 5 gives the boring name, 0 the depth of gt, 2 the name of the
            ''' first sample overlapping the interval, 3 a unit header or a note inside the
            ''' interval, and 4 a test value or designation. Cases that find nothing return Nothing.
            ''' </summary>
            Public Shared Function ReturnBoringDataAtDepth(ByRef B As Boring, ByRef iB As Integer, ByRef depth1 As Double, ByRef depth2 As Double, ByRef colType As Integer, ByVal colSubTyp As Integer, ByRef gb As GeoBaseProject, Optional ByRef gt As GeotechTest = Nothing) As String
                Dim drawstring As String
                Dim samp As MOD_BoreholeSample.BoreHoleSample
                Dim geoun As GeologicalUnit
                Dim ind As Integer = -1
                Select Case colType
                    ' Only sub-type 22 returns the name; other sub-types fall through and return
                    ' Nothing.
                    Case 5 'name
                        If B Is Nothing Then Return drawstring
                        Select Case colSubTyp
                            Case 22
                                Return B.Name
                        End Select

                    ' The depth comes from the supplied test and stays Nothing without one.
                    Case 0 'depth
                        If gt IsNot Nothing Then
                            drawstring = gt.Position.Depth
                        End If
                    Case 2 'sample
                        For Each sp As MOD_BoreholeSample.BoreHoleSample In B.Samples
                            ' A sample matches when it contains depth1, contains depth2, or lies
                            ' entirely inside the interval. The first match in list order wins.
                            If (depth1 <= sp.EndDepth And depth1 >= sp.StartDepth) Then samp = sp : Exit For
                            If (depth2 <= sp.EndDepth And depth2 >= sp.StartDepth) Then samp = sp : Exit For
                            If (depth1 < sp.StartDepth And depth2 > sp.EndDepth) Then samp = sp : Exit For
                        Next
                        ' Exit Function returns the current value of drawstring, which is still
                        ' Nothing here.
                        If samp Is Nothing Then Exit Function
                        Select Case colSubTyp
                            Case 0
                                drawstring = samp.Name
                        End Select
                    ' Finds the deepest unit, in sorted order, that starts at or above depth1. Its
                    ' header is returned unless one of its GeoNotes falls inside [depth1, depth2],
                    ' in which case the first such note replaces it.
                    Case 3 'geounit Header
                        If B.GeoUnits.Count = 0 Then Return drawstring
                        Dim TestIndexes As New List(Of Integer)
                        TestIndexes = GeologicalUnit.ReturnSortedItemIndexes(B.GeoUnits)
                        Dim indLast As Integer = TestIndexes.Count - 1
                        ind = indLast
                        ' Searching from the last sorted index downward makes the first hit the
                        ' deepest unit still starting at or above depth1; if depth1 lies above
                        ' every unit, nothing is found.
                        While ind >= 0
                            If depth1 >= B.GeoUnits(TestIndexes(ind)).StartDepth Then geoun = B.GeoUnits(TestIndexes(ind)) : Exit While
                            ind -= 1
                        End While
                        If geoun IsNot Nothing Then
                            drawstring = geoun.Header
                            For Each gn As GeoNote In geoun.GeoNotes
                                If (gn.Depth <= depth2 And gn.Depth >= depth1) Then
                                    drawstring = gn.Note
                                    Exit For
                                End If
                            Next

                        End If
                    Case 4  'geotests
                        Dim TestTypes As New List(Of Integer)
                        Dim IsString As Boolean = False
                        ' Maps the column sub-type to the value type code requested from the
                        ' project. Sub-types 13 and 14 both request code 16, and 14 instead
                        ' returns the designation of gt's test type.
                        Select Case colSubTyp
                            Case 16
                                TestTypes.Add(8)
                            Case 15
                                TestTypes.Add(7)
                            Case 19
                                TestTypes.Add(25)
                            Case 21
                                TestTypes.Add(29)
                            Case 17
                                TestTypes.Add(13)
                            Case 20
                                TestTypes.Add(22)
                            Case 13
                                TestTypes.Add(16)
                            Case 23
                                TestTypes.Add(19)
                            Case 14
                                TestTypes.Add(16)
                                IsString = True

                        End Select
                        Dim TestList As New List(Of GeotechTest)
                        ' Only the first returned test is read; its value is rounded to the digits
                        ' SoilStatPoint gives for that code and left blank when negative.
                        TestList = gb.ReturnTestListAtBoringAndDepth(iB, depth1, depth2, TestTypes)
                        If TestList IsNot Nothing Then
                            If TestList.Count > 0 Then
                                ' The designation comes from gt, not from the tests found; without
                                ' gt the function returns Nothing.
                                If IsString Then
                                    If gt Is Nothing Then Exit Function
                                    Return GeotechTest.ReturnQuickDesignation(gt.TestType)
                                Else
                                    Dim val As Double = TestList(0).GetValByType(TestTypes(0))
                                    Dim roundndig As Integer = SoilStatPoint.ReturnRoundDigits(TestTypes(0))
                                    If val >= 0 Then
                                        drawstring = Math.Round(val, roundndig)
                                    End If
                                End If
                            End If
                        End If
                End Select
                Return drawstring
            End Function
            ''' <summary>
            ''' Returns the sub-type choices for a column type: 25 column sub-type descriptions for
            ''' types 2 and 5, 46 input descriptions for type 4, and Nothing for type 0 or any other
            ''' type.
            ''' </summary>
            Public Shared Function ReturnColSubTypeList(ByRef colType As Integer) As List(Of String)
                Select Case colType
                    Case 2, 5
                        Dim ReturnList As New List(Of String)
                        For i = 0 To 24
                            ReturnList.Add(BoreholeColumn.ReturnSubTypeDescription(i))
                        Next
                        Return ReturnList
                    Case 0

                    Case 4
                        Dim ReturnList As New List(Of String)
                        For i = 0 To 45
                            ReturnList.Add(SoilStatPoint.GetInputDescription(i, False))
                        Next
                        Return ReturnList
                    Case Else
                        Return Nothing

                End Select
                Return Nothing
            End Function
            ''' <summary>
            ''' Draws every header box of the template in list order.
            ''' </summary>
            Public Sub DrawHeaderBoxes(ByRef g As Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef ht As List(Of HeaderBox), ByRef t As BoreholeLogTemplate, ByRef IsFirstPage As Boolean, ByRef MyPen As Pen, ByRef gb As GeoBaseProject, ByRef b As Boring, ByRef PageNo As Integer, ByRef Npages As Integer, IsPrintView As Boolean)
                For Each tx As HeaderBox In ht
                    DrawHeaderBox(g, Xo, Yo, tx, t, IsFirstPage, MyPen, gb, b, PageNo, Npages, IsPrintView)
                Next
            End Sub
            ''' <summary>
            ''' Draws one header box and its texts at the template origin, unless its placement or
            ''' print-only setting excludes it. A box that merges columns ignores its own X, Y and
            ''' width and spans columns C1 through C2, sitting on top of their header band. It is
            ''' filled white to hide the column headers drawn there earlier.
            ''' </summary>
            Public Sub DrawHeaderBox(ByRef g As Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef ht As HeaderBox, ByRef t As BoreholeLogTemplate, ByRef IsFirstPage As Boolean, ByRef MyPen As Pen, ByRef gb As GeoBaseProject, ByRef b As Boring, ByRef PageNo As Integer, ByRef Npages As Integer, IsPrintView As Boolean)
                ' Placement 1 shows only on the first page, 2 only on continuation pages, and any
                ' other value on every page.
                Select Case ht.Placement
                    Case 1
                        If IsFirstPage = False Then Exit Sub
                    Case 2
                        If IsFirstPage = True Then Exit Sub
                End Select
                If ht.OnPrintVersionOnly Then
                    If Not IsPrintView Then Exit Sub
                End If
                'Draw rect around
                Dim y0 As Integer = Yo + ht.Rect.Y
                Dim x0 As Integer = Xo + ht.Rect.X
                Dim width0 As Integer = ht.Rect.Width
                Dim height0 As Integer = ht.Rect.Height
                Dim rect As New Rectangle
                ' Span example: C1 starting at 0, C2 starting at 200 with width 80, and origin 20
                ' give x from 20 to 300, so the box is 280 wide. ColumnPT must already have
                ' entries for C1 and C2.
                If ht.IsMergingColumns Then
                    y0 = Yo + t.ColumnStartY
                    Dim x1 As Integer = Xo + ColumnPT(ht.C1).X
                    Dim x2 As Integer = Xo + ColumnPT(ht.C2).X + t.Columns(ht.C2).Width
                    ' The top follows the first merged column's header height for the current
                    ' page, while the box height still comes from ht.Rect.
                    If IsFirstPage Then
                        y0 -= t.Columns(ht.C1).HeaderHeight
                    Else
                        y0 -= t.Columns(ht.C1).HeaderHeight2ndPage
                    End If

                    width0 = x2 - x1
                    x0 = x1
                End If
                rect.X = x0
                rect.Y = y0
                rect.Width = width0
                rect.Height = height0
                If ht.IsMergingColumns Then
                    g.FillRectangle(Brushes.White, rect)
                End If
                g.DrawRectangle(MyPen, rect)

                ' Each text positions itself relative to the box's top-left corner; the boring,
                ' project and page numbers are passed so texts can show their values.
                For Each tx As AdjustableText In ht.Texts
                    tx.Draw(g, x0, y0, Brushes.Black, gb, b, PageNo, Npages, Nothing, Nothing)
                Next
            End Sub
            ''' <summary>
            ''' Header boxes for the single-test sheet; identical to DrawHeaderBoxes except that the
            ''' test is passed to each box.
            ''' </summary>
            Public Sub DrawHeaderBoxesGeotest(ByRef g As Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef ht As List(Of HeaderBox), ByRef t As BoreholeLogTemplate, ByRef IsFirstPage As Boolean, ByRef MyPen As Pen, ByRef gb As GeoBaseProject, ByRef b As Boring, ByRef PageNo As Integer, ByRef Npages As Integer, IsPrintView As Boolean, ByRef gt As GeotechTest)
                For Each tx As HeaderBox In ht
                    DrawHeaderBoxGeoTest(g, Xo, Yo, tx, t, IsFirstPage, MyPen, gb, b, PageNo, Npages, IsPrintView, gt)
                Next
            End Sub
            ''' <summary>
            ''' Same layout rules as DrawHeaderBox; the only difference is that the test gt is
            ''' passed to each text's Draw.
            ''' </summary>
            Public Sub DrawHeaderBoxGeoTest(ByRef g As Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef ht As HeaderBox, ByRef t As BoreholeLogTemplate, ByRef IsFirstPage As Boolean, ByRef MyPen As Pen, ByRef gb As GeoBaseProject, ByRef b As Boring, ByRef PageNo As Integer, ByRef Npages As Integer, IsPrintView As Boolean, ByRef gt As GeotechTest)
                Select Case ht.Placement
                    Case 1
                        If IsFirstPage = False Then Exit Sub
                    Case 2
                        If IsFirstPage = True Then Exit Sub
                End Select
                If ht.OnPrintVersionOnly Then
                    If Not IsPrintView Then Exit Sub
                End If
                'Draw rect around
                Dim y0 As Integer = Yo + ht.Rect.Y
                Dim x0 As Integer = Xo + ht.Rect.X
                Dim width0 As Integer = ht.Rect.Width
                Dim height0 As Integer = ht.Rect.Height
                Dim rect As New Rectangle
                If ht.IsMergingColumns Then
                    y0 = Yo + t.ColumnStartY
                    Dim x1 As Integer = Xo + ColumnPT(ht.C1).X
                    Dim x2 As Integer = Xo + ColumnPT(ht.C2).X + t.Columns(ht.C2).Width
                    If IsFirstPage Then
                        y0 -= t.Columns(ht.C1).HeaderHeight
                    Else
                        y0 -= t.Columns(ht.C1).HeaderHeight2ndPage
                    End If

                    width0 = x2 - x1
                    x0 = x1
                End If
                rect.X = x0
                rect.Y = y0
                rect.Width = width0
                rect.Height = height0
                If ht.IsMergingColumns Then
                    g.FillRectangle(Brushes.White, rect)
                End If
                g.DrawRectangle(MyPen, rect)
                For Each tx As AdjustableText In ht.Texts
                    tx.Draw(g, x0, y0, Brushes.Black, gb, b, PageNo, Npages, gt, Nothing)
                Next
            End Sub
            ''' <summary>
            ''' Draws the piezometer installation in three passes, so later groups paint over
            ''' earlier ones, then adds each segment's note with its leader. Segments are drawn in
            ''' list order within each pass, and types not named in any pass get only their note. A
            ''' missing installation or an empty segment list draws nothing.
            ''' </summary>
            Public Sub DrawPiezometerInstall(ByRef g As Graphics, ByRef p As PiezometerInstall, ByRef c As BoreholeColumn, ByRef xC As Integer, ByRef yo As Integer, ByRef hStart As Integer, ByRef StartDepth As Double, ByRef EndDepth As Double, ByRef t As BoreholeLogTemplate)
                If p Is Nothing Then Exit Sub
                If p.Segs.Count = 0 Then Exit Sub

                'First draw riser pipe, channel and well
                For Each p1 As PiezometerSeg In p.Segs
                    ' First pass, the lowest layer: types 4, 10 and 5.
                    Dim Draw As Boolean = False
                    Select Case p1.TYPE
                        Case 4
                            Draw = True
                        Case 10
                            Draw = True 'Channel
                        Case 5
                            Draw = True 'Well
                    End Select
                    If Draw Then DrawPiezometerSegment(g, p1, c, xC, yo, hStart, StartDepth, EndDepth, t)
                Next
                'Second draw grout, concrete pad and piezometer tip
                For Each p1 As PiezometerSeg In p.Segs
                    ' Second pass, over the first: types 0, 1 and 8.
                    Dim Draw As Boolean = False
                    Select Case p1.TYPE
                        Case 0
                            Draw = True 'Grout
                        Case 1
                            Draw = True 'Concrete
                        Case 8
                            Draw = True 'Piezometer tip
                    End Select
                    If Draw Then DrawPiezometerSegment(g, p1, c, xC, yo, hStart, StartDepth, EndDepth, t)
                Next
                'Third draw Backhoe, Pneumatic Cell, Inclin
                For Each p1 As PiezometerSeg In p.Segs
                    ' Third pass, on top: types 2, 3, 9, 6 and 7.
                    Dim Draw As Boolean = False
                    Select Case p1.TYPE
                        Case 2
                            Draw = True 'Backhoe
                        Case 3
                            Draw = True 'Pneumatic cell
                        Case 9
                            Draw = True
                        Case 6
                            Draw = True 'Inclin Top
                        Case 7
                            Draw = True 'Inclin cap
                    End Select
                    If Draw Then DrawPiezometerSegment(g, p1, c, xC, yo, hStart, StartDepth, EndDepth, t)
                Next
                'Segments have been drawn. Now the notes with arrows
                Dim ArrLNlong As Integer = 60 'underlying legnth of leader
                ' Passed as the note painter's wDraw, so note text starts 60 + 15 = 75 pixels
                ' right of the column's left edge.
                Dim ArrowLength As Integer = 60
                Dim DrawArrowX As Integer
                For Each p2 As PiezometerSeg In p.Segs
                    ' The leader starts at the segment's right-hand edge, computed from the same
                    ' widths used to draw the segments.
                    DrawArrowX = PiezometerSegmentArrowX(g, p2, c, xC, yo, hStart, StartDepth, EndDepth)
                    ' The page number lets notes above the page top still show on the first page.
                    DrawPiezometerNoteWithArrow(g, p2, c, xC, yo, hStart, StartDepth, EndDepth, ReturnPageNumber(CInt(StartDepth), t.DepthInc), ArrowLength, DrawArrowX, t)
                Next
            End Sub
            ''' <summary>
            ''' Draws one segment, clipped to the page, as a rectangle or small outline whose width,
            ''' fill and pen depend on its type, and registers it through DrawRectanglePiezSeg or
            ''' DrawPathPiezSeg. Narrow types are centred 30 pixels from the column's left edge,
            ''' shifted by Offset. Types 2, 4, 5 and 10 fill a 60-pixel strip from the left edge
            ''' instead.
            ''' </summary>
            Public Sub DrawPiezometerSegment(ByRef g As Graphics, ByRef s As PiezometerSeg, ByRef c As BoreholeColumn, ByRef xC As Integer, ByRef yo As Integer, ByRef hStart As Integer, ByRef StartDepth As Double, ByRef EndDepth As Double, ByRef t As BoreholeLogTemplate)
                ' Segments that merely touch the page top or bottom are skipped, because both
                ' comparisons are exclusive.
                If s.EndDepth <= StartDepth Then Exit Sub
                If s.StartDepth >= EndDepth Then Exit Sub
                Dim Wdraw As Integer = 60
                Dim ArrLNlong As Integer = 60 'underlying legnth of leader
                ' The top is clamped to the page top and the bottom to the page bottom, so a
                ' segment from 25 to 45 on a page from 30 to 60 is drawn from 30 to 45.
                Dim s1 As Double = yo + hStart + Math.Max(s.StartDepth - StartDepth, 0) * SCLY(t)
                Dim s2 As Double = yo + hStart + (Math.Min(s.EndDepth, EndDepth) - StartDepth) * SCLY(t)
                Dim Smid As Double = s2
                Dim DistBotomDepth As Double = Smid - s1
                Dim Offst As Integer = 0
                ' A missing Offset counts as 0.
                If s.Offset IsNot Nothing Then Offst = s.Offset
                Dim rect As New Rectangle
                Select Case s.TYPE
                    Case 0 'grout
                        Dim myPenSegment As New Pen(Color.Black, 2)
                        Dim Fillrect3 As New SolidBrush(Color.White)
                        Wdraw = 16
                        ' Centring example: grout 16 wide with no offset gives x = xC + 30 - 8 =
                        ' xC + 22, so it spans xC + 22 to xC + 38.
                        rect.X = xC + ArrLNlong / 2 - Wdraw / 2 + Offst
                        rect.Y = s1
                        rect.Width = Wdraw
                        rect.Height = DistBotomDepth
                        DrawRectanglePiezSeg(g, rect, myPenSegment, Fillrect3, s)
                    Case 1 'concrete pad
                        Dim myPenSegment As New Pen(Color.Black, 2)
                        Dim Fillrect3 As New HatchBrush(HatchStyle.Horizontal, Color.Black, Color.White)
                        Wdraw = 16
                        rect.X = xC + ArrLNlong / 2 - Wdraw / 2 + Offst
                        rect.Y = s1
                        rect.Width = Wdraw
                        rect.Height = DistBotomDepth
                        DrawRectanglePiezSeg(g, rect, myPenSegment, Fillrect3, s)
                    Case 2 'backhoe
                        Dim myPenSegment As New Pen(Color.Black, 1)
                        Dim Fillrect2 As New SolidBrush(Color.Black)
                        ' Full-strip types ignore Offset and use the default 60-pixel width.
                        rect.X = xC
                        rect.Y = s1
                        rect.Width = Wdraw
                        rect.Height = DistBotomDepth
                        DrawRectanglePiezSeg(g, rect, myPenSegment, Fillrect2, s)

                    Case 3 'pneumatic cell
                        Dim myPenSegment As New Pen(Color.Black, 2)
                        Dim Fillrect3 As New SolidBrush(Color.White)
                        Wdraw = 22
                        rect.X = xC + ArrLNlong / 2 - Wdraw / 2 + Offst
                        rect.Y = s1
                        rect.Width = Wdraw
                        rect.Height = DistBotomDepth
                        DrawRectanglePiezSeg(g, rect, myPenSegment, Fillrect3, s)
                    Case 4 'riker pipe
                        Dim myPenSegment As New Pen(Color.Black, 1)
                        Dim Fillrect3 As New SolidBrush(Color.LightGray)
                        rect.X = xC
                        rect.Y = s1
                        rect.Width = Wdraw
                        rect.Height = DistBotomDepth
                        DrawRectanglePiezSeg(g, rect, myPenSegment, Fillrect3, s)
                    Case 5 'well
                        Dim myPenSegment As New Pen(Color.Black, 1)
                        Dim Fillrect3 As New SolidBrush(Color.Blue)
                        rect.X = xC
                        rect.Y = s1
                        rect.Width = Wdraw
                        rect.Height = DistBotomDepth

                        DrawRectanglePiezSeg(g, rect, myPenSegment, Fillrect3, s)

                    Case 6 'inclin bar top
                        Dim myPenSegment As New Pen(Color.Black, 2)
                        Dim Fillrect3 As New SolidBrush(Color.Black)
                        Wdraw = 5
                        ' This 5-pixel bar starts 30 - 5 - 8 = 17 pixels from the left edge plus
                        ' Offset, so it sits left of the centre line.
                        rect.X = xC + ArrLNlong / 2 - Wdraw + Offst - 8
                        rect.Y = s1
                        rect.Width = Wdraw
                        rect.Height = DistBotomDepth
                        DrawRectanglePiezSeg(g, rect, myPenSegment, Fillrect3, s)

                    Case 7 'inclin cap
                        ' A fixed five-point outline, 20 wide, drawn from the segment's top. Its
                        ' right side drops 10, a slanted edge goes to the left side 20 down, then
                        ' the outline rises 10. The segment's depth span does not affect its size.
                        Dim PTs(4) As Point
                        Wdraw = 20
                        PTs(0).X = xC + ArrLNlong / 2 - Wdraw / 2 + Offst
                        PTs(0).Y = s1
                        PTs(1).X = PTs(0).X + Wdraw
                        PTs(1).Y = PTs(0).Y
                        PTs(2).X = PTs(1).X
                        PTs(2).Y = PTs(1).Y + 10
                        PTs(3).X = xC + ArrLNlong / 2 - Wdraw / 2 + Offst
                        PTs(3).Y = s1 + Wdraw
                        PTs(4).X = PTs(0).X
                        PTs(4).Y = PTs(2).Y
                        Dim myPenSegment As New Pen(Color.Black, 1)
                        Dim Fillrect3 As New SolidBrush(Color.White)
                        Dim MyPath As New GraphicsPath
                        MyPath.AddLines(PTs)
                        MyPath.CloseFigure()
                        DrawPathPiezSeg(g, MyPath, myPenSegment, Fillrect3, s)
                    Case 8 'piezometer tip
                        Dim myPenSegment As New Pen(Color.Black, 2)
                        Dim Fillrect3 As New SolidBrush(Color.White)
                        Wdraw = 4

                        rect.X = xC + ArrLNlong / 2 - Wdraw / 2 + Offst
                        rect.Y = s1
                        rect.Width = Wdraw
                        rect.Height = DistBotomDepth
                        DrawRectanglePiezSeg(g, rect, myPenSegment, Fillrect3, s)
                    Case 9
                        ' A fixed black right triangle, 16 on each leg, with its corner at the top
                        ' left; like type 7 it does not follow the depth span.
                        Dim PTs(2) As Point
                        Wdraw = 16

                        PTs(0).X = xC + ArrLNlong / 2 - Wdraw / 2 + Offst
                        PTs(0).Y = s1
                        PTs(1).X = PTs(0).X + Wdraw
                        PTs(1).Y = PTs(0).Y
                        PTs(2).X = xC + ArrLNlong / 2 - Wdraw / 2 + Offst
                        PTs(2).Y = s1 + Wdraw
                        Dim myPenSegment As New Pen(Color.Black, 1)
                        Dim Fillrect3 As New SolidBrush(Color.Black)

                        Dim MyPath As New GraphicsPath
                        MyPath.AddLines(PTs)
                        MyPath.CloseFigure()
                        DrawPathPiezSeg(g, MyPath, myPenSegment, Fillrect3, s)

                    Case 10 'channel
                        Dim myPenSegment As New Pen(Color.Black, 1)
                        Dim Fillrect3 As New HatchBrush(HatchStyle.Percent30, Color.Orange, Color.White)
                        rect.X = xC
                        rect.Y = s1
                        rect.Width = Wdraw
                        rect.Height = DistBotomDepth
                        DrawRectanglePiezSeg(g, rect, myPenSegment, Fillrect3, s)

                End Select
            End Sub
            ''' <summary>
            ''' Returns the x offset, measured from the column's left edge, where a segment's note
            ''' leader begins. Centred types return 30 plus half their width plus Offset; full-strip
            ''' and unlisted types return 60. Grout, for example, gives 30 + 8 = 38.
            ''' </summary>
            Public Function PiezometerSegmentArrowX(ByRef g As Graphics, ByRef s As PiezometerSeg, ByRef c As BoreholeColumn, ByRef xC As Integer, ByRef yo As Integer, ByRef hStart As Integer, ByRef StartDepth As Double, ByRef EndDepth As Double) As Integer
                Dim Wdraw As Integer = 60
                Dim ArrLNlong As Integer = 60 'underlying legnth of leader
                Dim Offst As Integer = 0
                If s.Offset IsNot Nothing Then Offst = s.Offset
                ' The default of 60 covers the full-strip types and any type not listed.
                Dim ReturnX As Integer = Wdraw
                Select Case s.TYPE
                    Case 0 'grout
                        Wdraw = 16
                        ReturnX = ArrLNlong / 2 + Wdraw / 2 + Offst
                    Case 1 'concrete pad
                        Wdraw = 16
                        ReturnX = ArrLNlong / 2 + Wdraw / 2 + Offst
                    Case 2 'backhoe
                        ReturnX = Wdraw
                    Case 3 'pneumatic cell
                        Dim myPenSegment As New Pen(Color.Black, 2)
                        Dim Fillrect3 As New SolidBrush(Color.White)
                        Wdraw = 22
                        ReturnX = ArrLNlong / 2 + Wdraw / 2 + Offst
                    Case 4 'riker pipe
                        ReturnX = Wdraw
                    Case 5 'well
                        ReturnX = Wdraw

                    Case 6 'inclin bar top
                        Wdraw = 5
                        ReturnX = ArrLNlong / 2 + Wdraw / 2 + Offst
                    Case 7 'inclin cap
                        Wdraw = 20
                        ReturnX = ArrLNlong / 2 + Wdraw / 2 + Offst

                    Case 8 'piezometer tip
                        Wdraw = 4
                        ReturnX = ArrLNlong / 2 + Wdraw / 2 + Offst

                    Case 9
                        Wdraw = 16
                        ReturnX = ArrLNlong / 2 + Wdraw / 2 + Offst

                    Case 10 'channel
                        ReturnX = Wdraw
                End Select
                Return ReturnX
            End Function
            ''' <summary>
            ''' Fills and outlines a segment rectangle when a brush or pen is given, then registers
            ''' it with item type 8, the segment type as its sub-item, and the segment as its value.
            ''' </summary>
            Public Sub DrawRectanglePiezSeg(ByRef g As Graphics, ByRef rectF As Rectangle, ByRef MyPen As Pen, ByRef MyB As Brush, ByRef o As PiezometerSeg)
                If MyB IsNot Nothing Then
                    g.FillRectangle(MyB, rectF)
                End If
                If MyPen IsNot Nothing Then
                    g.DrawRectangle(MyPen, rectF)
                End If
                Dim newVIt As New BoreholeViewItem
                newVIt.ItemType = 8 'its a piezometer
                newVIt.SubItem.Add(o.TYPE) 'piezometer type within Piezometer
                newVIt.MyDetectPath.GRP = New GraphicsPath
                newVIt.MyDetectPath.GRP.AddRectangle(New Rectangle With {.X = rectF.X, .Y = rectF.Y, .Width = rectF.Width, .Height = rectF.Height})
                newVIt.Value = o
                Items.Add(newVIt)
            End Sub
            ''' <summary>
            ''' Path counterpart of DrawRectanglePiezSeg: a copy of the outline is added to the
            ''' item's detection path with its figures connected.
            ''' </summary>
            Public Sub DrawPathPiezSeg(ByRef g As Graphics, ByRef grp As GraphicsPath, ByRef MyPen As Pen, ByRef MyB As Brush, ByRef o As PiezometerSeg)
                If MyB IsNot Nothing Then
                    g.FillPath(MyB, grp)
                End If
                If MyPen IsNot Nothing Then
                    g.DrawPath(MyPen, grp)
                End If
                Dim newVIt As New BoreholeViewItem
                newVIt.ItemType = 8 'its a piezometer
                newVIt.SubItem.Add(o.TYPE) 'piezometer type within Piezometer
                newVIt.MyDetectPath.GRP = New GraphicsPath
                newVIt.MyDetectPath.GRP.AddPath(grp, True)
                newVIt.Value = o
                Items.Add(newVIt)
            End Sub
            ''' <summary>
            ''' Writes a segment's note beside the installation and, when an arrow depth is set,
            ''' draws a leader at that depth plus a line from the leader area to the note. Notes
            ''' below the page are dropped. Notes above the page are dropped only after the first
            ''' page, where they are clamped to the top instead.
            ''' </summary>
            Public Sub DrawPiezometerNoteWithArrow(ByRef g As Graphics, ByRef s As PiezometerSeg, ByRef c As BoreholeColumn, ByRef xC As Integer, ByRef yo As Integer, ByRef hStart As Integer, ByRef StartDepth As Double, ByRef EndDepth As Double, ByRef PageNo As Integer, ByRef wDraw As Integer, ByRef xArrow As Integer, ByRef t As BoreholeLogTemplate)
                'draw arrow or just end.
                'First draw the text
                If s.Note Is Nothing Then Exit Sub
                ' Both the note text and its display depth are required.
                If s.DepthShowNote Is Nothing Then Exit Sub
                ' On the first page a note above the window is kept and placed at the page top by
                ' the Math.Max clamp below.
                If PageNo > 1 Then
                    If s.DepthShowNote < StartDepth Then Exit Sub
                End If
                If s.DepthShowNote >= EndDepth Then Exit Sub
                Dim yNoteY As Integer = yo + hStart + Math.Max(s.DepthShowNote - StartDepth, 0) * SCLY(t)
                ' With wDraw 60, the note box starts at xC + 75 and takes the rest of the column
                ' width.
                Dim xNoteX As Integer = xC + wDraw + 15
                Dim wNote As Integer = c.Width - wDraw - 15
                DrawTextRect(g, s.Note, xNoteX, wNote, yNoteY, c.MyFont, Brushes.Black, c, s)


                ' The leader is optional; it needs an arrow depth no deeper than the page bottom.
                If s.DepthToPointArrow Is Nothing Then Exit Sub
                If s.DepthToPointArrow > EndDepth Then Exit Sub
                If PageNo > 1 Then
                    If s.DepthToPointArrow < StartDepth Then Exit Sub
                End If
                Dim ya As Integer = yo + hStart + Math.Max(s.DepthToPointArrow - StartDepth, 0) * SCLY(t)
                Dim AxStart As Integer = xC + wDraw + 10
                Dim xA As Integer = xC + xArrow
                ' Leader length runs from the segment edge to 5 pixels short of the note: for
                ' grout, 75 - 38 - 5 = 32 pixels.
                Dim LenLeader As Integer = xNoteX - xA - 5
                DrawLeaderTo(g, xA, ya, LenLeader, 0, 5, 0, "", Pens.Black, c.MyFont, Nothing)
                ' Connects a point 70 pixels into the column at the arrow depth to the top-left
                ' corner of the note.
                g.DrawLine(Pens.Black, AxStart, ya, xNoteX, yNoteY)
            End Sub
            ''' <summary>
            ''' Draws a graph column with one x-axis per configured axis, stacked in the header
            ''' band. Grid lines come from the first axis only; sample values are then plotted as
            ''' marks, and Atterberg results are drawn for geotest axes with sub-type 18. Axis
            ''' limits come from the data when sample points are found, otherwise from the axis
            ''' settings. The column must have at least one axis, since the header height is divided
            ''' by the axis count.
            ''' </summary>
            Public Sub DrawGraphColumn(ByRef b As Boring, ByRef g As Graphics, ByRef c As BoreholeColumn, ByRef xC As Integer, ByRef yo As Integer, ByRef hStart As Integer, ByRef StartDepth As Double, ByRef EndDepth As Double, ByRef t As BoreholeLogTemplate, ByRef Bindex As Integer, ByRef gb As GeoBaseProject, isLastCol As Boolean, ByRef Xo As Integer, ByRef dSTEP As Double, ByRef PageNo As Integer)

                Dim yAxUp As Integer = -40
                Dim yAxDown As Integer = 40
                Dim CheightHeader As Integer = c.HeaderHeight
                ' Continuation pages use the shorter header band.
                If PageNo > 1 Then
                    CheightHeader = c.HeaderHeight2ndPage
                End If
                Dim nGraphs As Integer = c.Axes.Count
                ' The band is split evenly: a 90-pixel header with 3 axes gives 30 pixels per
                ' axis. Axes then sit 0, 30 and 60 pixels above the column top, because the offset
                ' starts at -30 and grows before each axis.
                Dim yAxInc As Integer = CheightHeader / nGraphs
                yAxDown = yAxInc
                yAxUp = -yAxInc
                ' Passed to DrawGraphXaxesOnHeader as its iRound argument. It starts at 1, becomes
                ' 0 at the first sample or geograph axis, and is not reset for later axes.
                Dim TickLabelIsOut As Integer = 1
                Dim DashPenGrid As New Pen(Color.Gray, 1)
                DashPenGrid.DashStyle = DashStyle.Dash
                Dim c1 As Integer = c.Width
                ' The last column is widened to the template edge, and the wider value is used for
                ' axis scale, grids and points.
                If isLastCol Then c1 = t.Width + Xo - xC
                Dim indexAxis As Integer = -1
                For Each ax As BoreholeColumnAxisSetting In c.Axes
                    indexAxis += 1
                    yAxUp += yAxInc
                    Dim MySamplePoints As New List(Of Object)
                    Select Case ax.Type
                        Case 2 'samples
                            TickLabelIsOut = 0
                        Case 6 'geograph
                            TickLabelIsOut = 0
                        Case 4 'geotest
                    End Select
                    Dim xVal As New List(Of Double)
                    Dim Depth As New List(Of Double)
                    Dim MyValLimits As Integer = 1
                    ' Only sample axes (type 2) collect points here; geograph and geotest axes
                    ' keep empty lists.
                    Select Case ax.Type
                        Case 2
                            GraphAssembleSamplePts(ax.SubType, b, StartDepth, EndDepth, Depth, xVal, MySamplePoints)
                        Case 6 'geograph

                        Case 4 'geotest

                    End Select
                    Dim MyUniqueValMax As Double
                    Dim MyUniqueValMin As Double


                    ' With points, the limits come from GraphValuesReturnLimits; without points,
                    ' the axis is drawn with its configured range, which the grid then uses too.
                    If xVal.Count > 0 Then
                        GraphValuesReturnLimits(ax.Type, ax.SubType, xVal, MyUniqueValMax, MyUniqueValMin, MyValLimits)
                        DrawGraphXaxesOnHeader(ax, g, c, xC, yo, hStart, MyUniqueValMax, MyUniqueValMin, yAxUp, TickLabelIsOut, c1)
                    Else
                        DrawGraphXaxesOnHeader(ax, g, c, xC, yo, hStart, ax.ValMax, ax.ValMin, yAxUp, TickLabelIsOut, c1)
                        MyUniqueValMax = ax.ValMax
                        MyUniqueValMin = ax.ValMin
                    End If
                    ' Grid lines come only from the first axis, so stacked axes do not draw
                    ' several grids.
                    If indexAxis = 0 Then
                        DrawGraphColumnGrids(g, ax, xC, yo, hStart, MyUniqueValMax, MyUniqueValMin, c1, StartDepth, EndDepth, DashPenGrid, dSTEP, t)
                    End If

                    If xVal.Count > 0 Then
                        DrawGraphPoints(g, c, xC, yo, hStart, StartDepth, EndDepth, t, ax, xVal, Depth, MyUniqueValMax, MyUniqueValMin, MyValLimits, c1, MySamplePoints, ax.Type, ax.SubType)
                    End If

                    Select Case ax.Type
                        Case 2 'samples
                        Case 6 'geograph
                        Case 4 'geotest
                            Select Case ax.SubType
                                ' Geotest axes of sub-type 18 fetch the boring's tests on the page
                                ' for value codes 8, 7 and 25 and draw each one's Atterberg marks
                                ' against this axis.
                                Case 18
                                    Dim AttVals As New List(Of Integer)
                                    AttVals.Add(8)
                                    AttVals.Add(7)
                                    AttVals.Add(25)
                                    Dim Lat As List(Of GeotechTest) = gb.ReturnTestListAtBoringAndDepth(Bindex, StartDepth, EndDepth, AttVals)
                                    For Each lt As GeotechTest In Lat
                                        DrawAtterbergGraphTestOnColumn(g, lt, c, xC, yo, hStart, StartDepth, EndDepth, t, ax, c1)
                                    Next
                            End Select
                    End Select
                Next
            End Sub
            ''' <summary>
            ''' Sets the axis range from the values (the list must not be empty), then overrides it
            ''' for sample axes. Type 2 forces the minimum to 0 and the rounding to 0 digits, and
            ''' fixes the maximum at 100 for sub-types 3 to 9 and 21, or 5 for sub-type 10. For
            ''' example, NSPT values 12, 35 and 48 plot on 0 to 100, while an unlisted sample
            ''' sub-type would plot on 0 to 48.
            ''' </summary>
            Public Sub GraphValuesReturnLimits(ByRef Type As Integer, ByRef valSubType As Integer, ByRef v As List(Of Double), ByRef valMax As Double, ByRef valMin As Double, ByRef iRound As Integer)
                'assume not empty

                valMax = Mod_Math.List_FindMAX(v)
                valMin = Mod_Math.List_FindMIN(v)

                Select Case Type
                    Case 2
                        valMin = 0
                        iRound = 0
                        Select Case valSubType
                            Case 3
                                valMax = 100
                            Case 4
                                valMax = 100
                            Case 5
                                valMax = 100
                            Case 6
                                valMax = 100
                            Case 10
                                valMax = 5
                            Case 9
                                valMax = 100
                            Case 8
                                valMax = 100
                            Case 7
                                valMax = 100
                            Case 21
                                valMax = 100

                        End Select

                End Select
            End Sub
            ''' <summary>
            ''' Collects sample readings for a graph: for each sample whose mid-depth lies on the
            ''' page (inclusive), the chosen reading is appended with that depth and the sample. The
            ''' three lists stay index-aligned for DrawGraphPoints. Missing readings and sub-types
            ''' not listed here add nothing.
            ''' </summary>
            Public Sub GraphAssembleSamplePts(ByRef valSubType As Integer, ByRef b As Boring, ByRef startDepth As Double, ByRef endDepth As Double, ByRef z As List(Of Double), ByRef val As List(Of Double), ByRef itms As List(Of Object))
                Dim ArrayPoints As Integer = 0
                For Each s As MOD_BoreholeSample.BoreHoleSample In b.Samples
                    ' Points sit at the sample's mid-depth: a sample from 10 to 11.5 plots at
                    ' 10.75.
                    Dim depth As Double = 0.5 * (s.StartDepth + s.EndDepth)
                    If (depth >= startDepth And depth <= endDepth) Then

                        Dim v As Double = -1
                        Select Case valSubType
                            Case 3
                                If s.NSPT = -1 Then Continue For
                                v = s.NSPT
                            Case 4
                                If s.N1 = -1 Then Continue For
                                v = s.N1
                            Case 5
                                If s.N2 = -1 Then Continue For
                                v = s.N2
                            Case 6
                                If s.N3 = -1 Then Continue For
                                v = s.N3
                            Case 10
                                If s.FI = -1 Then Continue For
                                v = s.FI
                            Case 9
                                If s.RQD < 0 Then Continue For
                                v = s.RQD
                            Case 8
                                If s.SCR < 0 Then Continue For
                                v = s.SCR
                            Case 7
                                If s.TCR < 0 Then Continue For
                                v = s.TCR
                        End Select
                        If (v >= 0) Then
                            z.Add(depth)
                            val.Add(v)
                            itms.Add(s)
                        End If
                    End If
                Next
            End Sub
            ''' <summary>
            ''' Plots each collected value as a marker at its depth, registers the marker outline in
            ''' Items with the caller's item type and sub-type, and optionally writes the rounded
            ''' value beside it. z, v and itms are read by the same index, so they must be the same
            ''' length.
            ''' </summary>
            Public Sub DrawGraphPoints(ByRef g As Graphics, ByRef c As BoreholeColumn, ByRef xC As Integer, ByRef yo As Integer, ByRef hStart As Integer, ByRef StartDepth As Double, ByRef EndDepth As Double, ByRef t As BoreholeLogTemplate, ByRef ax As BoreholeColumnAxisSetting, ByRef v As List(Of Double), ByRef z As List(Of Double), ByRef valMax As Double, ByRef valMin As Double, ByRef iRound As Integer, ByRef ColWidth As Integer, ByRef itms As List(Of Object), ItmType As Integer, subTyp As Integer)
                Dim yrad As Integer
                Dim xRad As Integer
                ' Pixels per value unit across the column: 200 pixels over 0 to 100 gives 2.
                ' valMax must differ from valMin.
                Dim PixValunit As Double = ColWidth / (valMax - valMin)
                Dim ct As Integer = -1
                For Each deptht As Double In z
                    ct += 1
                    yrad = yo + hStart + (deptht - StartDepth) * SCLY(t)
                    Dim m As Double = v(ct)
                    ' Values are clamped to the axis range, so a reading of 140 on a 0 to 100 axis
                    ' is drawn at the right edge, while its label still shows 140.
                    m = Math.Max(m, valMin)
                    m = Math.Min(m, valMax)
                    ' x is the value times the pixel scale, measured from the column's left edge;
                    ' sample axes, the only source of points here, start at 0. At 2 pixels per
                    ' unit an NSPT of 35 lands at xC + 70.
                    xRad = xC + m * PixValunit
                    Dim grp As New GraphicsPath
                    DrawSimpleMarkGR(g, xRad, yrad, ax.MarkerStyle, ax.UseBackColor, ax.MarkerSize, ax.BackColor, ax.FrontColor, grp)
                    Dim MyBVI As New BoreholeViewItem
                    MyBVI.ItemType = ItmType
                    MyBVI.SubItem.Add(subTyp)
                    MyBVI.MyDetectPath.GRP.AddPath(grp, False)
                    MyBVI.Value = itms(ct)
                    Items.Add(MyBVI)
                    ' The label box sits 10 pixels above the mark, is at least half the column
                    ' wide, and is pulled left so it does not run past the column's right edge.
                    If ax.ShowValue Then
                        Dim myrect As New RectangleF
                        myrect.Y = yrad - 10
                        myrect.X = Math.Min(xRad - 15, xC)
                        myrect.Height = 12
                        myrect.Width = Math.Max(xC + c.Width - xRad, 0.5 * c.Width)
                        myrect.X = Math.Min(myrect.X, xC + c.Width - myrect.Width)
                        g.DrawString(Math.Round(v(ct), iRound), ax.ValueFont, Brushes.Black, myrect)
                    End If
                Next

            End Sub
            ''' <summary>
            ''' Draws one Atterberg test on a graph axis at its depth, for test types 6, 0 and 1
            ''' only. Values with type codes 8 and 13 get fixed black markers of style 10 joined by
            ''' a line. A value with code 25 uses the axis's own marker style. Each mark is
            ''' registered as item type 4 with its code as the sub-item, and negative values are
            ''' left out.
            ''' </summary>
            Public Sub DrawAtterbergGraphTestOnColumn(ByRef g As Graphics, ByRef s As GeotechTest, ByRef c As BoreholeColumn, ByRef xC As Integer, ByRef yo As Integer, ByRef hStart As Integer, ByRef StartDepth As Double, ByRef EndDepth As Double, ByRef t As BoreholeLogTemplate, ByRef ax As BoreholeColumnAxisSetting, ByRef ColWidth As Integer)

                If s.Position.Depth < StartDepth Then Exit Sub
                If s.Position.Depth > EndDepth Then Exit Sub
                Dim TotalDepth As Double = EndDepth - StartDepth
                Dim MyFont As Font = c.MyFont.Clone
                ' The axis's configured range sets the scale, and x is measured from ValMin: on a
                ' 0 to 100 axis 200 pixels wide, values 20 and 45 land at xC + 40 and xC + 90.
                Dim PixValunit As Double = ColWidth / (ax.ValMax - ax.ValMin)
                Dim yrad As Integer
                If s.TestType = 6 Or s.TestType = 0 Or s.TestType = 1 Then
                    yrad = yo + hStart + (s.Position.Depth - StartDepth) * SCLY(t)
                    Dim LL As Double = s.GetValByType(13)
                    Dim PL As Double = s.GetValByType(7)
                    Dim SL As Double = s.GetValByType(8)
                    Dim PI As Double = s.GetValByType(25)
                    LL = Math.Round(LL, 1)
                    PL = Math.Round(PL, 1)
                    SL = Math.Round(SL, 1)
                    Dim firstLeftX As Integer = -1
                    Dim LastRightX As Integer = -1
                    Dim FoundFirst As Boolean = False
                    Dim Found2nd As Boolean = False
                    If SL >= 0 Then
                        Dim grp As New GraphicsPath
                        Dim m As Double = SL
                        m = Math.Max(m, ax.ValMin)
                        m = Math.Min(m, ax.ValMax)
                        Dim xRad As Integer = xC + (m - ax.ValMin) * PixValunit
                        DrawSimpleMarkGR(g, xRad, yrad, 10, False, 10, Color.Black, Color.Black, grp)
                        Dim MyBVI As New BoreholeViewItem
                        MyBVI.ItemType = 4
                        MyBVI.SubItem.Add(8)
                        MyBVI.MyDetectPath.GRP.AddPath(grp, False)
                        MyBVI.Value = s
                        Items.Add(MyBVI)
                        firstLeftX = xRad
                        FoundFirst = True
                    End If
                    If LL >= 0 Then
                        Dim grp As New GraphicsPath
                        Dim m As Double = LL
                        m = Math.Max(m, ax.ValMin)
                        m = Math.Min(m, ax.ValMax)
                        Dim xRad As Integer = xC + (m - ax.ValMin) * PixValunit
                        DrawSimpleMarkGR(g, xRad, yrad, 10, False, 10, Color.Black, Color.Black, grp)
                        LastRightX = xRad
                        Found2nd = True
                        Dim MyBVI As New BoreholeViewItem
                        MyBVI.ItemType = 4
                        MyBVI.SubItem.Add(13)
                        MyBVI.MyDetectPath.GRP.AddPath(grp, False)
                        MyBVI.Value = s
                        Items.Add(MyBVI)
                    End If
                    ' The joining line is drawn only when both marks exist.
                    If Found2nd And FoundFirst Then
                        g.DrawLine(Pens.Black, LastRightX, yrad, firstLeftX, yrad)
                    End If
                    If PI >= 0 Then
                        Dim grp As New GraphicsPath
                        Dim m As Double = PI
                        m = Math.Max(m, ax.ValMin)
                        m = Math.Min(m, ax.ValMax)
                        Dim xRad As Integer = xC + (m - ax.ValMin) * PixValunit
                        DrawSimpleMarkGR(g, xRad, yrad, ax.MarkerStyle, ax.UseBackColor, ax.MarkerSize, ax.BackColor, ax.FrontColor, grp)
                        Dim MyBVI As New BoreholeViewItem
                        MyBVI.ItemType = 4
                        MyBVI.SubItem.Add(25)
                        MyBVI.MyDetectPath.GRP.AddPath(grp, False)
                        MyBVI.Value = s
                        Items.Add(MyBVI)
                    End If
                Else
                    Exit Sub
                End If

            End Sub
            ''' <summary>
            ''' Draws one x-axis in the column header, offsetFromColumnHeaderBase pixels above the
            ''' column top, scaled so valMin to valMax fills ColWidth. A sample marker is placed 10
            ''' pixels right of the column edge and 20 pixels above the axis line as a key.
            ''' </summary>
            Public Sub DrawGraphXaxesOnHeader(ByRef ax As BoreholeColumnAxisSetting, ByRef g As Graphics, ByRef c As BoreholeColumn, ByRef xC As Integer, ByRef yo As Integer, ByRef hStart As Integer, ByRef valMax As Double, ByRef valMin As Double, ByVal offsetFromColumnHeaderBase As Integer, ByRef iRound As Integer, ByRef ColWidth As Integer)
                Dim MyGraphSet As New GraphSetting
                Dim PixValUnit As Double = ColWidth / (valMax - valMin)
                MyGraphSet.ScaleX = PixValUnit
                MyGraphSet.XaxisPen = Pens.Black
                MyGraphSet.Xmax = valMax
                MyGraphSet.Xmin = valMin
                MyGraphSet.MajorGridX = ax.MajorStep
                MyGraphSet.MinorGridX = ax.MinorStep
                MyGraphSet.UseMajorGridX = True
                MyGraphSet.UseMajorTickX = True
                MyGraphSet.TickSizeX = 5
                MyGraphSet.Xtitle = ax.HeaderTitle
                ' The axis line sits above the column top by the stacking offset computed in
                ' DrawGraphColumn.
                Dim yVal As Double = yo + hStart - offsetFromColumnHeaderBase
                DrawXAxis(g, xC, yVal, MyGraphSet, ax.HeaderFont, ax.ValueFont, iRound, True)
                MOD_ValuePick.DrawSimpleMarkGR(g, xC + 10, yVal - 20, ax.MarkerStyle, ax.UseBackColor, ax.MarkerSize, ax.BackColor, ax.FrontColor)
            End Sub
            ''' <summary>
            ''' Draws dashed horizontal lines every STEPZ below the page top, then vertical lines at
            ''' value steps across the column. The value step starts at the axis major step and
            ''' doubles, at most three times, until the wider of the min and max labels fits between
            ''' lines. STEPZ must be positive for the first loop to end.
            ''' </summary>
            Public Sub DrawGraphColumnGrids(ByRef g As Graphics, ByRef ax As BoreholeColumnAxisSetting, ByRef xC As Integer, ByRef yo As Integer, ByRef hStart As Integer, ByRef valMax As Double, ByRef valMin As Double, ByRef colWidth As Integer, ByRef StartDepth As Integer, ByRef EndDepth As Integer, ByRef myPen As Pen, ByRef STEPZ As Double, ByRef t As BoreholeLogTemplate)
                Dim sclyVal As Double = SCLY(t)
                Dim xval, y1, y2 As Integer
                xval = xC + 1
                y1 = yo + hStart
                ' Despite its name, y2 holds the right end x of the horizontal lines until it is
                ' reused further down for the bottom row.
                y2 = xC + colWidth
                Dim LastDepth As Double = StartDepth + STEPZ
                ' Lines start one step below the page top and stop before the bottom, so neither
                ' edge is redrawn.
                While LastDepth < EndDepth
                    y1 = yo + hStart + (LastDepth - StartDepth) * sclyVal
                    g.DrawLine(myPen, xval, y1, y2, y1)
                    LastDepth += STEPZ
                End While
                Dim TextWidthMin As Integer = g.MeasureString(valMin.ToString, ax.ValueFont).Width
                Dim TextWidthMax As Integer = g.MeasureString(valMax.ToString, ax.ValueFont).Width
                Dim ValStringMaxWidth As Double = Math.Max(TextWidthMin, TextWidthMax)
                Dim PixValUnit As Double = colWidth / (valMax - valMin)
                Dim PixZincrem As Integer = Math.Abs(ax.MajorStep * PixValUnit)
                Dim ValIncrem As Double = ax.MajorStep
                Dim ct As Integer = 0
                ' Example: a major step of 10 at 2 pixels per unit gives 20-pixel spacing. With a
                ' 45-pixel label this doubles to 40, then 80, so lines fall every 40 value units.
                ' The three-doubling cap also ends the loop when the step is 0.
                While ValStringMaxWidth > PixZincrem
                    PixZincrem *= 2
                    ValIncrem *= 2
                    ct += 1
                    If ct >= 3 Then Exit While
                End While
                ' A zero major step is still zero after doubling, and would never advance the loop
                ' below, so it stops here.
                If ValIncrem = 0 Then Exit Sub
                Dim LastVal As Double = valMin + ValIncrem
                y2 = yo + hStart + (EndDepth - StartDepth) * sclyVal
                ' Lines start one step above valMin and stop before valMax, leaving the column
                ' edges to the border.
                While LastVal < valMax
                    xval = xC + (LastVal - valMin) * PixValUnit
                    g.DrawLine(myPen, xval, yo + hStart, xval, y2)
                    LastVal += ValIncrem
                End While
            End Sub
            ''' <summary>
            ''' Draws a marker of size S centred on (Xo, Yo) in the given style and adds its outline
            ''' to grp, so callers can register the mark. Styles: 0 nothing, 1 plus, 2 x, 3 square,
            ''' 4 circle, 5 triangle, 6 circle with cross and filled quarters, 7 circle with cross,
            ''' 8 circle with x, 9 circle with x and filled quarters, 10 vertical tick. The fill
            ''' colour is used only where usebackcolor is set, except in styles 6 and 9, which fill
            ''' quarters with both colours.
            ''' </summary>
            Public Sub DrawSimpleMarkGR(ByRef g As Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MarkType As Integer, ByRef usebackcolor As Boolean, ByRef S As Integer, ByRef BackCol As Color, ByRef FrColor As Color, ByRef grp As GraphicsPath)

                Dim MyPen As New Pen(FrColor)
                Dim MyB As New SolidBrush(Color.Empty)
                MyB.Color = BackCol
                MyPen.Width = 1
                MyPen.DashStyle = DashStyle.Solid
                Dim x1, xm1, xm2, y1, ym1, ym2 As Integer
                Select Case MarkType
                    Case 0
                    ' Arms reach half the size from the centre in each direction; the fill square
                    ' appears only when usebackcolor is set.
                    Case 1
                        x1 = Xo - S / 2
                        y1 = Yo - S / 2
                        If usebackcolor Then
                            g.FillRectangle(MyB, x1, y1, S, S)
                        End If
                        xm2 = Xo + S / 2
                        ym2 = Yo + S / 2
                        g.DrawLine(MyPen, Xo, y1, Xo, ym2)
                        g.DrawLine(MyPen, x1, Yo, xm2, Yo)
                        grp.AddLine(Xo, y1, Xo, ym2)
                        grp.AddLine(x1, Yo, xm2, Yo)
                    Case 2
                        x1 = Xo - S / 2
                        y1 = Yo - S / 2
                        xm2 = Xo + S / 2
                        ym2 = Yo + S / 2
                        If usebackcolor Then
                            g.FillRectangle(MyB, x1, y1, S, S)
                        End If
                        g.DrawLine(MyPen, x1, y1, xm2, ym2)
                        g.DrawLine(MyPen, x1, ym2, xm2, y1)
                        grp.AddLine(x1, y1, xm2, ym2)
                        grp.AddLine(x1, ym2, xm2, y1)
                    Case 3
                        x1 = Xo - S / 2
                        y1 = Yo - S / 2
                        If usebackcolor Then
                            g.FillRectangle(MyB, x1, y1, S, S)

                        End If
                        g.DrawRectangle(MyPen, x1, y1, S, S)
                        Dim RectF As New Rectangle
                        RectF.X = x1
                        RectF.Y = y1
                        RectF.Width = S
                        RectF.Height = S
                        grp.AddRectangle(RectF)
                    Case 4
                        x1 = Xo - S / 2
                        y1 = Yo - S / 2
                        If usebackcolor Then
                            g.FillEllipse(MyB, x1, y1, S, S)
                        End If
                        g.DrawEllipse(MyPen, x1, y1, S, S)
                        grp.AddEllipse(x1, y1, S, S)
                    ' Triangle pointing up: apex half the size above the centre, base half the
                    ' size below. Any exception while building or drawing the path is swallowed,
                    ' and the mark is then skipped.
                    Case 5
                        Dim myGr As New GraphicsPath
                        x1 = Xo
                        y1 = Yo - S / 2
                        xm1 = Xo - S / 2
                        ym1 = Yo + S / 2
                        Try
                            myGr.AddLine(x1, y1, xm1, ym1)
                            xm2 = Xo + S / 2
                            ym2 = Yo + S / 2
                            myGr.AddLine(x1, y1, xm2, ym2)
                            myGr.AddLine(xm1, ym1, xm2, ym2)
                            If usebackcolor Then
                                g.FillPath(MyB, myGr)
                            End If
                            g.DrawPath(MyPen, myGr)
                            grp.AddPath(myGr, False)
                        Catch ex As Exception
                        End Try
                    ' Quarters alternate between the front and back colours. GDI+ angles run
                    ' clockwise from the positive x-axis, so the front colour covers the
                    ' lower-right and upper-left quarters.
                    Case 6
                        x1 = Xo
                        y1 = Yo
                        Dim Rad As Integer = S / 2
                        Dim RadOutter As Integer = Rad
                        Dim OutFillBrush As New SolidBrush(FrColor)
                        Dim InFillBrush As New SolidBrush(BackCol)
                        ' Cross arms run a little past the circle: S = 10 gives radius 5 and arm
                        ' length Max(6.25, 6), stored as 6.
                        Dim RadLine As Integer = Math.Max(Rad * 1.25, Rad + 1)
                        Rad *= 2
                        g.FillPie(OutFillBrush, x1 - RadOutter, y1 - RadOutter, Rad, Rad, 0, 90)
                        g.FillPie(InFillBrush, x1 - RadOutter, y1 - RadOutter, Rad, Rad, 90, 90)
                        g.FillPie(OutFillBrush, x1 - RadOutter, y1 - RadOutter, Rad, Rad, 180, 90)
                        g.FillPie(InFillBrush, x1 - RadOutter, y1 - RadOutter, Rad, Rad, 270, 90)
                        OutFillBrush.Dispose()
                        InFillBrush.Dispose()

                        g.DrawLine(MyPen, x1 - RadLine, y1, x1 + RadLine, y1)
                        g.DrawLine(MyPen, x1, y1 - RadLine, x1, y1 + RadLine)
                        g.DrawEllipse(MyPen, x1 - RadOutter, y1 - RadOutter, Rad, Rad)

                        grp.AddEllipse(x1 - RadOutter, y1 - RadOutter, S, S)

                    Case 7
                        x1 = Xo
                        y1 = Yo
                        Dim Rad As Integer = S / 2
                        Dim RadOutter As Integer = Rad
                        Dim RadLine As Integer = Math.Max(Rad * 1.25, Rad + 1)
                        g.DrawLine(MyPen, x1 - RadLine, y1, x1 + RadLine, y1)
                        g.DrawLine(MyPen, x1, y1 - RadLine, x1, y1 + RadLine)
                        g.DrawEllipse(MyPen, x1 - RadOutter, y1 - RadOutter, S, S)
                        grp.AddEllipse(x1 - RadOutter, y1 - RadOutter, S, S)
                    ' The x arms use 0.707, about the cosine of 45 degrees, so diagonal arms of
                    ' length RadLine reach roughly the same radius as the straight arms of style
                    ' 7: 6 × 0.707 is stored as 4.
                    Case 8
                        x1 = Xo
                        y1 = Yo
                        Dim RadOutter As Integer = S / 2
                        Dim Rad As Integer = RadOutter
                        Dim RadLine As Integer = Math.Max(RadOutter * 1.25, RadOutter + 1)
                        RadLine *= 0.707
                        Rad *= 2

                        g.DrawLine(MyPen, x1 - RadLine, y1 - RadLine, x1 + RadLine, y1 + RadLine)
                        g.DrawLine(MyPen, x1 + RadLine, y1 - RadLine, x1 - RadLine, y1 + RadLine)
                        g.DrawEllipse(MyPen, x1 - RadOutter, y1 - RadOutter, Rad, Rad)

                        grp.AddEllipse(x1 - RadOutter, y1 - RadOutter, S, S)
                    ' Same quarter filling as style 6, turned by 45 degrees to sit between the x
                    ' arms.
                    Case 9
                        x1 = Xo
                        y1 = Yo
                        Dim OutFillBrush As New SolidBrush(FrColor)
                        Dim InFillBrush As New SolidBrush(BackCol)

                        Dim RadOutter As Integer = S / 2
                        Dim Rad As Integer = RadOutter
                        Dim RadLine As Integer = Math.Max(RadOutter * 1.25, RadOutter + 1)
                        RadLine *= 0.707
                        Rad *= 2

                        g.FillPie(OutFillBrush, x1 - RadOutter, y1 - RadOutter, Rad, Rad, 45, 90)
                        g.FillPie(InFillBrush, x1 - RadOutter, y1 - RadOutter, Rad, Rad, 135, 90)
                        g.FillPie(OutFillBrush, x1 - RadOutter, y1 - RadOutter, Rad, Rad, 225, 90)
                        g.FillPie(InFillBrush, x1 - RadOutter, y1 - RadOutter, Rad, Rad, 315, 90)
                        OutFillBrush.Dispose()
                        InFillBrush.Dispose()

                        g.DrawLine(MyPen, x1 - RadLine, y1 - RadLine, x1 + RadLine, y1 + RadLine)
                        g.DrawLine(MyPen, x1 + RadLine, y1 - RadLine, x1 - RadLine, y1 + RadLine)
                        g.DrawEllipse(MyPen, x1 - RadOutter, y1 - RadOutter, Rad, Rad)

                        grp.AddEllipse(x1 - RadOutter, y1 - RadOutter, S, S)
                    ' The visible mark is a single vertical line, but a 3-pixel-wide rectangle is
                    ' registered so the thin mark still has an area.
                    Case 10
                        x1 = Xo
                        y1 = Yo - S / 2
                        xm2 = Xo
                        ym2 = Yo + S / 2
                        g.DrawLine(MyPen, Xo, y1, Xo, ym2)
                        Dim EmptyRect As Rectangle
                        EmptyRect.X = Xo - 1
                        EmptyRect.Width = 3
                        EmptyRect.Y = y1
                        EmptyRect.Height = S
                        grp.AddRectangle(EmptyRect)
                End Select
                ' The figure is closed for every style before the temporary pen and brush are
                ' disposed.
                grp.CloseFigure()
                MyPen.Dispose()
                MyB.Dispose()
            End Sub
            ''' <summary>
            ''' Display names for marker styles; each list index is the style number used by
            ''' DrawSimpleMarkGR, covering styles 0 to 9.
            ''' </summary>
            Public Shared Function SimpleMarkListDescriptions() As List(Of String)
                Dim Strings As New List(Of String)
                Strings.Add("No mark")
                Strings.Add("+ mark")
                Strings.Add("x mark")
                Strings.Add("Rectangle")
                Strings.Add("Circle")
                Strings.Add("Triangle")
                Strings.Add("Circle with cross fill")
                Strings.Add("Circle with cross, no fill")
                Strings.Add("Circle with x, no fill")
                Strings.Add("Circle with x and fill")
                Return Strings
            End Function
            ''' <summary>
            ''' Writes the project file name beside the template in print view: rotated 270 degrees
            ''' along the left border for location 0, or level under the bottom border for location
            ''' 1. Long names keep their first 10 characters, then "...", then the tail, to a total
            ''' of 35 characters (25 below the border). An empty name draws nothing.
            ''' </summary>
            Public Sub DrawSideNote(ByRef g As Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef t As BoreholeLogTemplate)
                Dim MyName As String = MyProjectFilename
                If MyName = "" Then Exit Sub
                Dim CharsUsed As Integer = 35
                Dim MyFont As New Font("Arial", 8)
                Dim XNew As Integer
                Dim YNew As Integer
                Dim myAngle As Integer
                ' A location other than 0 or 1 leaves position and angle at 0.
                Select Case t.FileInfoLocation
                    Case 0 'rotated to side
                        XNew = Xo - 2 - g.MeasureString(MyName, MyFont).Height
                        YNew = Yo + t.Height
                        myAngle = 270
                    Case 1 'non ratoated bottom
                        XNew = Xo
                        YNew = Yo + t.Height + 2
                        CharsUsed = 25
                End Select
                Dim OutStr As String = MyName
                ' Truncation example: a 50-character name with a 35-character limit gives 15 extra
                ' characters. The tail starts at 10 + 3 + 15 = 28 and is 22 long, so 10 + 3 + 22 =
                ' 35.
                If MyName.Length > CharsUsed Then
                    Dim OverCount As Integer = MyName.Length - CharsUsed
                    Dim StartIndex As Integer = 10
                    Dim SecondIndex As Integer = OverCount + 3 + StartIndex
                    Dim SecondLength As Integer = MyName.Length - SecondIndex
                    OutStr = MyName.Substring(0, StartIndex) & "..." & MyName.Substring(SecondIndex, SecondLength)
                End If
                RotateString(g, OutStr, myAngle, XNew, YNew, MyFont)
            End Sub
            ''' <summary>
            ''' Draws every log note of the boring as a footnote, without the optional outline
            ''' rectangle.
            ''' </summary>
            Public Sub DrawFootNotes(ByRef g As Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef PageNo As Integer, ByRef txl As List(Of AdaptableNote), ByRef SCLX As Double, ByRef SCLY As Double, RescaleText As Boolean)
                For Each tx As AdaptableNote In txl
                    DrawFootNote(g, Xo, Yo, PageNo, tx, False, Pens.Black, SCLX, SCLY, RescaleText)
                Next
            End Sub
            ''' <summary>
            ''' Renders a rich-text note into the page. Its bounds are the note control's position
            ''' and size scaled by SCLX and SCLY from the origin, registered as item type 10. A
            ''' temporary RichTextBox copy, with the font optionally rescaled, is drawn into a
            ''' bitmap of that size, and the bitmap is painted at the rectangle's corner. The source
            ''' control's border is cleared and its text colour set to black as side effects.
            ''' </summary>
            Public Sub DrawFootNote(ByRef g As Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef PageNo As Integer, ByRef tx As AdaptableNote, ByVal OptShowRect As Boolean, ByVal MyPen As Pen, ByRef SCLX As Double, ByRef SCLY As Double, ByRef RescaleText As Boolean)
                Dim myrect As New Rectangle
                tx.text.BorderStyle = BorderStyle.None
                ' Scaling example: Left 50 with SCLX 2 puts the note 100 pixels right of the
                ' origin, and a width of 120 becomes 240.
                myrect.X = Xo + tx.text.Left * SCLX
                myrect.Y = Yo + tx.text.Top * SCLY
                myrect.Width = tx.text.Width * SCLX
                myrect.Height = tx.text.Height * SCLY
                Dim newVIt As New BoreholeViewItem
                newVIt.ItemType = 10
                newVIt.MyDetectPath.GRP.AddRectangle(myrect)
                newVIt.Value = tx
                Items.Add(newVIt)
                tx.text.BorderStyle = BorderStyle.None
                tx.text.Update()

                ' The scaled width and height must each be at least 1 pixel, since Bitmap rejects
                ' a zero size.
                Dim CopyBitmap As New Bitmap(myrect.Width, myrect.Height)
                tx.text.ForeColor = Color.Black
                Dim DestRect As New Rectangle
                Dim DumRichTxt As New RichTextBox
                DumRichTxt.Rtf = tx.text.Rtf
                DumRichTxt.Width = tx.text.Width * SCLX
                DumRichTxt.Height = tx.text.Height * SCLY
                ' Fonts are resized only when rescaling is requested and SCLY differs from 1,
                ' using the smaller scale: a 10-point font with scales 2 and 1.5 becomes 15
                ' points.
                If RescaleText And SCLY <> 1 Then
                    Dim SCL As Double
                    SCL = Math.Min(SCLX, SCLY)
                    Dim s1 As Single = tx.text.Font.Size * SCL
                    DumRichTxt.Font = New Font(tx.text.Font.FontFamily, s1, tx.text.Font.Style)
                Else
                    DumRichTxt.Font = tx.text.Font
                End If
                DumRichTxt.ForeColor = tx.text.ForeColor
                DumRichTxt.Text = tx.text.Text
                Dim MyG = Graphics.FromImage(CopyBitmap)
                DestRect.Width = myrect.Width
                DestRect.Height = myrect.Height
                DestRect.X = 0
                DestRect.Y = 0
                DumRichTxt.Visible = True
                DumRichTxt.Enabled = True
                DumRichTxt.BorderStyle = BorderStyle.None
                DumRichTxt.Update()
                ' The copy is drawn into the whole bitmap, whose size matches the scaled note
                ' rectangle.
                DumRichTxt.DrawToBitmap(CopyBitmap, DestRect)
                Dim ptx As New PointF
                ptx.X = myrect.Left
                ptx.Y = myrect.Top
                g.DrawImage(CopyBitmap, ptx)
                MyG.Dispose()
                DumRichTxt.Dispose()
                CopyBitmap.Dispose()
                ' Without the option the rectangle is stroked in white.
                If OptShowRect Then
                    g.DrawRectangle(MyPen, myrect)
                Else
                    g.DrawRectangle(Pens.White, myrect)
                End If
            End Sub
            ''' <summary>
            ''' Native GDI block copy between two device contexts.
            ''' </summary>
            Private Declare Function BitBlt Lib "gdi32.dll" (ByVal hdc As IntPtr, ByVal nXDest As Int32, ByVal nYDest As Int32, ByVal nWidth As Int32, ByVal nHeight As Int32, ByVal hdcSrc As IntPtr, ByVal nXSrc As Int32, ByVal nYSrc As Int32, ByVal dwRop As System.UInt32) As System.Boolean
            ''' <summary>
            ''' Copies the text box's on-screen pixels into the bitmap with BitBlt, from its
            ''' top-left corner and at its own size. The raster-operation code is passed as a
            ''' literal. Both device-context handles are released before their Graphics objects are
            ''' disposed, as GDI+ requires after GetHdc.
            ''' </summary>
            Private Sub RichTextBoxDrawToBitmap(ByVal richTextBox As System.Windows.Forms.RichTextBox, ByVal image As System.Drawing.Bitmap, ByVal targetRectangle As System.Drawing.Rectangle)
                Dim gr1 As Graphics = richTextBox.CreateGraphics() ' get graphics from textbox
                Dim g2 As Graphics = Graphics.FromImage(image) ' get graphics from bitmap
                Dim dc1 As IntPtr = gr1.GetHdc() ' get handle to device context
                Dim dc2 As IntPtr = g2.GetHdc() ' get handle to device context
                BitBlt(dc2, 0, 0, richTextBox.Width, richTextBox.Height, dc1, 0, 0, 13369376) 'draw to bitmap
                gr1.ReleaseHdc() ' release memory associated with device context
                g2.ReleaseHdc() ' release memory associated with device context
                gr1.Dispose()
                g2.Dispose()
            End Sub
        End Class
        ''' <summary>
        ''' One registered drawn element: ItemType holds the column type, axis type or fixed code (4
        ''' for Atterberg marks, 8 for piezometer parts, 10 for footnotes), SubItem holds sub-types,
        ''' MyDetectPath holds the outline, and Value holds the object drawn.
        ''' </summary>
        Public Class BoreholeViewItem
            Public ItemType As Integer
            Public SubItem As List(Of Integer)
            Public ColumnIndex As Integer
            Public MyDetectPath As DetectionPath
            Public Value As Object
            ''' <summary>
            ''' Creating both members up front lets callers add to SubItem and the detection path
            ''' straight away.
            ''' </summary>
            Public Sub New()
                SubItem = New List(Of Integer)
                MyDetectPath = New DetectionPath
            End Sub
            Public Sub Generate()
            End Sub
            Public Sub Draw()
            End Sub

        End Class

    End Module
End Namespace
