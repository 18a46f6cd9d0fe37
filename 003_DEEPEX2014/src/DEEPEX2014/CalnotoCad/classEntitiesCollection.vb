' Holds one drawing's graphic entities, with one typed list per kind, a generic list, a list of
' interactive reactors and a name-keyed collection of layers, and paints them with GDI+. The add
' methods register the entity's layer before appending it, so later lookups by the entity's layer
' name find a layer. drawGDI paints the lists in a fixed back-to-front order, and most of its draw
' loops skip entities whose layer is off or frozen. Each entity's draw receives this object back,
' so it can ask for pens, brushes and fonts resolved from its own colour or its layer. moveAll and
' rotateAll forward one transform to every kind, getBoundBox merges their extents, and
' checkReactors hit-tests the pointer against reactors and raises the reactor events.
Imports Microsoft.SqlServer.Server
Imports System.Security

Namespace DEEPEX2014.CalnotoCad

''' <summary>
''' The lists are Friend fields, so callers can read or fill them directly; filling them that way
''' skips the addLayer step that every add method performs.
''' </summary>
Public Class classEntitiesCollection
    'ONLY GRAPHIC ENTITIES
    Friend isBlock As Boolean = False
    Friend blockLayer As String = "0" 'IF TRUE THIS WILL BE BLOCK LAYER OTHERWISE CURRENT LAYER. USED TO RESOLVE 0 CAD LAYER
    ''' <summary>
    ''' Generic entities are drawn after the typed kinds without the layer visibility check, and
    ''' they take part in moving, rotating and bounding.
    ''' </summary>
    Friend entities As New List(Of sEntityGeneric)
    ''' <summary>
    ''' Reactors are drawn only when f_drawReactors is set and hit-tested only when f_useReactors is
    ''' set; they are found and removed by Tag and are never moved or rotated here.
    ''' </summary>
    Friend reactors As New List(Of sReactor)
    Friend topoPoints As New List(Of sTopoPointType)
    Friend points As New List(Of sPointType)
    Friend lines As New List(Of slineType)
    Friend polylines As New List(Of sPolylineType)
    Friend hatches As New List(Of sHatchType)
    Friend labels As New List(Of sTextType)
    Friend arcs As New List(Of sArcType)
    Friend blockRefs As New List(Of sBlockReference)
    Friend circles As New List(Of sCircleType)
    Friend linearDimensions As New List(Of sLinearDimension)
    Friend angularDimensions As New List(Of sAngularDimension)
    Friend tables As New List(Of sTable)
    Friend simpleBlocks As New List(Of sSimpleBlock)

    ''' <summary>
    ''' A Microsoft.VisualBasic.Collection keyed by layer name; its Add throws on a duplicate key,
    ''' so every insert path here checks Contains first, and its key matching ignores case.
    ''' </summary>
    Friend layers As New Collection
    Friend Property settingDimensionTextInline = True
    Friend Property settingVertTextAutoRotate = True
    Friend Property settingVertTextAlwaysHorizontal = False
    Friend Property defaultFontFamily As String = "Arial"

    ''' <summary>
    ''' Loaded font files; usePrivateFonts turns True only after a file loads without error, and
    ''' getFont then uses the first family of the collection.
    ''' </summary>
    Friend privateFonts As New Drawing.Text.PrivateFontCollection
    Dim usePrivateFonts As Boolean = False

    Friend f_drawBoundBoxes As Boolean = False
    Friend f_drawReactors As Boolean = True
    Friend f_useReactors As Boolean = True
    ''' <summary>
    ''' Seeds layer "0" (colour index 8) so the default layer and blockLayer's default always
    ''' resolve; the two arrays are parallel and must stay the same length.
    ''' </summary>
    Public Sub New()
        Dim layerNames = {"0"}
        Dim layerAcadColors = {8} 'GRAY
        For I = 0 To layerNames.Length - 1
            Dim nLayer As New sLayerClass
            nLayer.name = layerNames(I)
            nLayer.acadColor = layerAcadColors(I)
            layers.Add(nLayer, nLayer.name)
        Next
    End Sub
    Friend Sub addPrivateFont(path As String)
        ' Any load failure is swallowed and leaves usePrivateFonts unchanged, so a bad path
        ' silently keeps defaultFontFamily in use.
        Try
            privateFonts.AddFontFile(path)
            usePrivateFonts = True
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' ht is untyped and goes straight to the Font constructor as its size; with private fonts
    ''' loaded it always uses the first family, however many files were added.
    ''' </summary>
    Friend Function getFont(ht) As Font
        If usePrivateFonts Then
            Return New Font(privateFonts.Families(0), ht, FontStyle.Regular)
        Else
            Return New Font(defaultFontFamily, ht, FontStyle.Regular)
        End If
    End Function

    ''' <summary>
    ''' Width rule: a lineWeight of -1 takes the layer's lineweight, values above 25 are used as
    ''' given, and anything else leaves width 0, which GDI+ draws one pixel wide. For example,
    ''' lineWeight 50 with baseScale 2 gives 50 / 15 / 2 ≈ 1.67. Colour "", "256" or "ByLayer" takes
    ''' the layer colour; any other value goes through getDXFcolor.
    ''' </summary>
    Public Function getPenFromAttributes(ByVal ent As sEntityGeneric, baseScale As Double) As Pen
        Dim col As String = ent.color
        Dim tempColor As Integer = Val(ent.color) 'SOME NUMERIC VALUE
        Dim palleggio As Single = 15
        Dim baseLineWeight As Single = 0 'THIS MUST BE IN CM UNITS
        If ent.lineWeight = -1 Then
            Dim lay As sLayerClass
            ' getLayer is called with add_if_missing True, so an unknown layer name is created
            ' with the defaults from addLayer(name) instead of failing.
            If Not isBlock Then lay = getLayer(ent.layer, True) Else lay = getLayer(blockLayer, True)
            baseLineWeight = lay.lineWeight / palleggio / baseScale
        ElseIf ent.lineWeight > 25 Then
            baseLineWeight = ent.lineWeight / palleggio / baseScale
        End If

        Dim ret As Pen
        If col = "" Or col = "256" Or col = "ByLayer" Then
            Dim lay As sLayerClass
            If Not isBlock Then lay = getLayer(ent.layer, True) Else lay = getLayer(blockLayer, True)
            ret = New Pen(lay.getColor, baseLineWeight)
        Else
            ret = New Pen(getDXFcolor(col), baseLineWeight)
        End If
        'DOING DASH HERE..??
        applyDashPattern(ret, ent)
        Return ret
    End Function

    ''' <summary>
    ''' Returns True only when a dash was applied. A "ByLayer" linetype is read from the entity's
    ''' own layer unless that layer flags its default linetype. Every linetype other than
    ''' "Continuous" gets the same 0.3 on / 0.2 off pattern.
    ''' </summary>
    Function applyDashPattern(drPen As Pen, ent As sEntityGeneric) As Boolean
        Dim lt As String
        If ent.lineType = "ByLayer" Then
            Dim ll = getLayer(ent.layer, True)
            If ll.flagDefaultLinetype Then Return False
            lt = getLayer(ent.layer, True).linetype
        Else
            lt = ent.lineType
        End If
        If lt = "Continuous" Then Return False
        drPen.DashPattern = {0.3, 0.2}
        drPen.DashStyle = Drawing2D.DashStyle.Custom
        Return True
    End Function
    ''' <summary>
    ''' Unlike the pen path, this uses layers.Item directly, so a ByLayer colour on a layer name not
    ''' in the collection raises instead of adding the layer. alpha replaces the alpha of the
    ''' resolved colour.
    ''' </summary>
    Public Function getBrushFromColor(col As String, lyr As String, Optional alpha As Integer = 255) As Brush
        Dim ret As Brush
        If col = "" Or col = "256" Or col = "ByLayer" Then
            Dim lay As sLayerClass
            If Not isBlock Then lay = layers.Item(lyr) Else lay = layers.Item(blockLayer)
            ret = New SolidBrush(Color.FromArgb(alpha, lay.getColor))
        Else
            ret = New SolidBrush(Color.FromArgb(alpha, getDXFcolor(col)))
        End If
        Return ret
    End Function
    ''' <summary>
    ''' The tile comes from getTextureFromName, drawn with a pen in the fill colour and fill alpha,
    ''' and is then scaled. With fixedScale the scale is divided by baseScale: textureScale 2 and
    ''' baseScale 4 give 0.5, so the tile repeats at half size.
    ''' </summary>
    Public Function getTextureBrushFromAttributes(ByVal ent As sHatchType, Optional baseScale As Double = 1.0) As TextureBrush
        Dim drawPen As Pen
        drawPen = New Pen(Color.FromArgb(ent.fillAlpha, getDXFcolor(ent.fillColor)))
        Dim drawBrushTemp As New TextureBrush(getTextureFromName(ent.pattern, drawPen))
        Dim scal As Double
        If ent.fixedScale Then
            scal = ent.textureScale / baseScale 'SCALE IS UNDERSTOOD AS DOING ALL SMALLER
        Else
            scal = ent.textureScale
        End If
        drawBrushTemp.ScaleTransform(scal, scal)
        Return drawBrushTemp
    End Function
    ''' <summary>
    ''' Draws one 20 × 20 tile for a pattern name; unrecognised names get a small X. The Graphics is
    ''' disposed here, and the returned bitmap belongs to the caller.
    ''' </summary>
    Public Function getTextureFromName(name As String, drPen As Pen) As Bitmap
        Dim bmp As New Bitmap(20, 20)
        Dim g As Graphics = Graphics.FromImage(bmp)
        Select Case name
            Case "ANSI31"
                g.DrawLine(drPen, 20, 20, 0, 0) 'REQUIRES PI/4 ROTATION
            Case "AR-CONC"
                g.DrawPolygon(drPen, {New Point(13, 3), New Point(16, 4), New Point(14, 6)})
                g.DrawLine(drPen, New Point(3, 13), New Point(4, 15))
            Case Else
                g.DrawLine(drPen, 5, 5, 15, 15)
                g.DrawLine(drPen, 15, 5, 5, 15)
        End Select
        g.Dispose()
        Return bmp
    End Function
    ''' <summary>
    ''' Only lines, polylines, hatches, topo points, circles, simple blocks and generic entities
    ''' contribute; labels, arcs, points, block references, dimensions and tables do not. For
    ''' example, a line box (0,0,10,5) and a circle box (8,-2,4,4) give minimums (0,-2) and maximums
    ''' (12,5), so the result is (0,-2,12,7).
    ''' </summary>
    Friend Function getBoundBox() As RectangleF
        Dim assigned As Boolean = False
        Dim minX, maxX, minY, maxY As New Double
        ' The ±10,000,000 starting values are overwritten by the first contributing box; assigned,
        ' not these values, decides whether anything was found.
        minX = 10000000
        minY = 10000000
        maxX = -10000000
        maxY = -10000000
        Dim tempbound As RectangleF
        For Each ln In lines
            tempbound = ln.getBoundBox
            recalcBound(minX, maxX, minY, maxY, tempbound)
            assigned = True
        Next
        For Each pl In polylines
            tempbound = pl.getBoundBox
            recalcBound(minX, maxX, minY, maxY, tempbound)
            assigned = True
        Next

        For Each hat In hatches
            tempbound = hat.getBoundBox
            recalcBound(minX, maxX, minY, maxY, tempbound)
            assigned = True
        Next
        For Each tpt In topoPoints
            tempbound = tpt.getBoundBox
            recalcBound(minX, maxX, minY, maxY, tempbound)
            assigned = True
        Next

        For Each circle In circles
            tempbound = circle.getBoundBox
            recalcBound(minX, maxX, minY, maxY, tempbound)
            assigned = True
        Next
        For Each simpleBlock In simpleBlocks
            tempbound = simpleBlock.getBoundBox
            recalcBound(minX, maxX, minY, maxY, tempbound)
            assigned = True
        Next
        For Each ent In entities
            tempbound = ent.getBoundBox
            recalcBound(minX, maxX, minY, maxY, tempbound)
            assigned = True
        Next
        If assigned Then
            Return New RectangleF(minX, minY, maxX - minX, maxY - minY)
        Else
            ' With no contributing entity, a fixed 1000 × 1000 area starting at (-50,-50) is
            ' returned so callers still get a usable extent.
            Return New RectangleF(-50, -50, 1000, 1000)
        End If
    End Function
    ''' <summary>
    ''' Widens the running extent in place through ByRef; a RectangleF's far edges are X + Width and
    ''' Y + Height.
    ''' </summary>
    Private Sub recalcBound(ByRef minX As Double, ByRef maxX As Double, ByRef minY As Double, ByRef maxY As Double, tempbound As RectangleF)
        minX = Math.Min(minX, tempbound.X)
        maxX = Math.Max(maxX, tempbound.X + tempbound.Width)
        minY = Math.Min(minY, tempbound.Y)
        maxY = Math.Max(maxY, tempbound.Y + tempbound.Height)
    End Sub

    ''' <summary>
    ''' Nothing is never drawn. A missing layer is created by getLayer, and the entity is drawn only
    ''' if that layer reports ON and not frozen.
    ''' </summary>
    Public Function shouldDraw(ByVal ent As sEntityGeneric) As Boolean
        Dim ret = False
        If Not IsNothing(ent) Then
            Dim tempLayer = getLayer(ent.layer, True)
            If tempLayer.isLayerON And Not tempLayer.isLayerFrozen Then ret = True
        End If
        Return ret
    End Function

    ''' <summary>
    ''' Each list is shifted by the same delta. Simple blocks get both move and moveAll, the first
    ''' for the block itself and the second for its contents. Reactors and layers are not touched.
    ''' </summary>
    Friend Sub moveAll(ByVal dx As Double, ByVal dy As Double, ByVal dz As Double)
        For Each ln In lines
            ln.move(dx, dy, dz)
        Next
        For Each pl In polylines
            pl.move(dx, dy, dz)
        Next
        For Each blockRef In blockRefs
            blockRef.move(dx, dy, dz)
        Next
        For Each label In labels
            label.move(dx, dy, dz)
        Next
        For Each pnt In points
            pnt.move(dx, dy, dz)
        Next
        For Each arc In arcs
            arc.move(dx, dy, dz)
        Next
        For Each circle In circles
            circle.move(dx, dy, dz)
        Next
        For Each tpt In topoPoints
            tpt.move(dx, dy, dz)
        Next
        For Each hat In hatches
            hat.move(dx, dy, dz)
        Next
        For Each simpleBlock In simpleBlocks
            simpleBlock.move(dx, dy, dz)
            simpleBlock.moveAll(dx, dy, dz)
        Next
        '3-4-2022 ADDITIONS for preview and animate
        For Each linDim In linearDimensions
            linDim.move(dx, dy, dz)
        Next
        For Each angDim In angularDimensions
            angDim.move(dx, dy, dz)
        Next
        For Each tbl In tables
            tbl.move(dx, dy, dz)
        Next
        'MOVING GENERICS
        For Each ent In entities
            ent.move(dx, dy, dz)
        Next
    End Sub
    ''' <summary>
    ''' Uses the vertex's components as the dx, dy, dz offset.
    ''' </summary>
    Friend Sub moveAll(ByRef deltaVertex As sVertexType)
        moveAll(deltaVertex.x, deltaVertex.y, deltaVertex.z)
    End Sub
    ''' <summary>
    ''' Angles are in degrees and are forwarded unchanged; simple blocks are rotated both as a whole
    ''' and through their contents, as in moveAll. Reactors are not rotated.
    ''' </summary>
    Friend Sub rotateAll(ByVal angleDeg As Double)
        For Each ln In lines
            ln.rotateDeg(angleDeg)
        Next
        For Each pl In polylines
            pl.rotateDeg(angleDeg)
        Next
        For Each blockRef In blockRefs
            blockRef.rotateDeg(angleDeg)
        Next
        For Each label In labels
            label.rotateDeg(angleDeg)
        Next
        For Each pnt In points
            pnt.rotateDeg(angleDeg)
        Next
        For Each arc In arcs
            arc.rotateDeg(angleDeg)
        Next
        For Each circle In circles
            circle.rotateDeg(angleDeg)
        Next
        For Each tpt In topoPoints
            tpt.rotateDeg(angleDeg)
        Next
        For Each hat In hatches
            hat.rotateDeg(angleDeg)
        Next
        For Each simpleBlock In simpleBlocks
            simpleBlock.rotateDeg(angleDeg)
            simpleBlock.rotateAll(angleDeg)
        Next
        '3-4-2022 ADDITIONS for preview and animate
        For Each linDim In linearDimensions
            linDim.rotateDeg(angleDeg)
        Next
        For Each angDim In angularDimensions
            angDim.rotateDeg(angleDeg)
        Next
        For Each tbl In tables
            tbl.rotateDeg(angleDeg)
        Next
        'ROTATING GENERICS
        For Each ent In entities
            ent.rotateDeg(angleDeg)
        Next

    End Sub
    ''' <summary>
    ''' Order is painter's order: hatches go first so outlines sit on top of them, and reactors go
    ''' last so they stay above everything. Topo points are drawn only when the state flag is set,
    ''' with codes off. Text is skipped while panning.
    ''' </summary>
    Public Sub drawGDI(ByRef surf As Graphics, ByRef state As classDisplayState)
        drawHatches(surf, state)
        drawPolylines(surf, state)
        If state.flagDrawTopoPoints Then drawTopoPoints(surf, state.textscale, True, state.flagDrawTopoPointsHT, False)
        drawLines(surf, state)
        drawArcs(surf, state)
        drawPoints(surf, state)
        drawCircles(surf, state)
        'DRAWING DIMENSIONS BEFORE BLOCKS.... TO MAKE STATION DIM BELOW BLOCKS
        drawLinearDimensions(surf, state)
        drawAngularDimensions(surf, state)
        drawTables(surf, state)
        drawSimpleBlocks(surf, state)
        If Not state.flag_onPan Then drawText(surf)
        drawEntities(surf, state)
        If f_drawReactors Then drawReactors(surf, state)
    End Sub
    ''' <summary>
    ''' No layer check here. Each draw runs in its own Try so one failing entity does not stop the
    ''' rest; the failure is only written to the console.
    ''' </summary>
    Public Sub drawEntities(ByRef surf As Graphics, ByRef state As classDisplayState)
        For Each ent In entities
            Try
                ent.draw(surf, Me, state.textscale)
            Catch ex As Exception
                Console.WriteLine("Entity failed to draw")
            End Try
        Next
    End Sub
    ''' <summary>
    ''' Same isolation as drawEntities: reactors are drawn whatever the state of their layer, and a
    ''' failure is only logged.
    ''' </summary>
    Public Sub drawReactors(ByRef surf As Graphics, ByRef state As classDisplayState)
        For Each rct In reactors
            Try
                rct.draw(surf, Me, state.textscale)
            Catch ex As Exception
                Console.WriteLine("Reactor failed to draw")
            End Try
        Next
    End Sub
    Public Sub drawPoints(ByRef surf As Graphics, ByRef state As classDisplayState)
        For Each pnt In points
            If Me.shouldDraw(pnt) Then pnt.draw(surf, Me, state.textscale)
        Next
    End Sub
    ''' <summary>
    ''' Font height is 9 / textscale, floored at 0.005. Under 3, each visible point gets labels and
    ''' a cross; for example, textscale 6 gives 1.5. At 3 or more, every point gets only a 5-unit
    ''' tick; for example, textscale 2 gives 4.5. Layer visibility is not checked here.
    ''' </summary>
    Public Sub drawTopoPoints(ByRef surf As Graphics, Optional textscale As Double = 1.0, Optional f_drawPtNum As Boolean = True, Optional f_drawPtHt As Boolean = True, Optional f_drawPtCode As Boolean = True)
        If f_drawPtNum Then
            Dim drawFontHeight As Single = Math.Max(0.005, 9 / textscale)
            If drawFontHeight < 3 Then
                Dim tpPen = New Pen(Color.Yellow, 0)
                Dim pntSize As Double = 0.1 'ACTUALLY IS HALF
                Dim drFont = New Font("Arial", drawFontHeight, FontStyle.Regular)
                For Each tpt In topoPoints
                    ' World Y is negated for the screen, matching the negated Y in the DrawString
                    ' calls; IsVisible culls points outside the clip so their text is never laid
                    ' out.
                    If surf.IsVisible(CSng(tpt.position.x), -CSng(tpt.position.y)) Then
                        ' Stations always show name and height in red; other points show the name,
                        ' and show height and code only when their flags are set. Rows sit 12 /
                        ' textscale apart.
                        If tpt.is_Station Then
                            surf.DrawString(tpt.name, drFont, Brushes.Red, tpt.position.x, -tpt.position.y - (12 / textscale))
                            surf.DrawString(tpt.position.z.ToString, drFont, Brushes.Red, tpt.position.x, -tpt.position.y)
                        Else

                            surf.DrawString(tpt.name, drFont, Brushes.GreenYellow, tpt.position.x, -tpt.position.y - (12 / textscale))
                            If f_drawPtHt Then surf.DrawString(tpt.position.z.ToString, drFont, Brushes.Orange, tpt.position.x, -tpt.position.y)
                            If f_drawPtCode Then surf.DrawString(tpt.pcode, drFont, Brushes.Blue, tpt.position.x, -tpt.position.y + (12 / textscale))
                        End If
                        ' The cross is drawn as two diagonals through offsets of ±pntSize, so each
                        ' arm spans 2 × pntSize.
                        surf.DrawLine(tpPen, tpt.position.convert2offsetScreenPointF(pntSize, pntSize), tpt.position.convert2offsetScreenPointF(-pntSize, -pntSize))
                        surf.DrawLine(tpPen, tpt.position.convert2offsetScreenPointF(pntSize, -pntSize), tpt.position.convert2offsetScreenPointF(-pntSize, pntSize))
                    End If
                Next
                tpPen.Dispose()
                drFont.Dispose()
            Else
                For I = 0 To topoPoints.Count - 1
                    ' The screen point is a structure, so tmpEndPoint is a copy, and shifting its
                    ' X leaves tmpPoint unchanged.
                    Dim tmpPoint = topoPoints(I).position.convert2screenPointF
                    Dim tmpEndPoint = tmpPoint
                    tmpEndPoint.X += 5
                    If topoPoints(I).is_Station Then
                        surf.DrawLine(Pens.Red, tmpPoint, tmpEndPoint)
                    Else
                        surf.DrawLine(Pens.GreenYellow, tmpPoint, tmpEndPoint)
                    End If
                Next
            End If
        End If
    End Sub
    Public Sub drawLines(ByRef surf As Graphics, ByRef state As classDisplayState)
        For Each ln In lines
            If Me.shouldDraw(ln) Then ln.draw(surf, Me, state.textscale)
        Next
    End Sub
    Public Sub drawLinearDimensions(ByRef surf As Graphics, ByRef state As classDisplayState)
        For Each sDim In linearDimensions
            If Me.shouldDraw(sDim) Then sDim.draw(surf, Me, state.textscale)
        Next
    End Sub
    Public Sub drawAngularDimensions(ByRef surf As Graphics, ByRef state As classDisplayState)
        For Each aDim In angularDimensions
            If Me.shouldDraw(aDim) Then aDim.draw(surf, Me, state.textscale)
        Next
    End Sub
    Public Sub drawTables(ByRef surf As Graphics, ByRef state As classDisplayState)
        For Each tbl In tables
            If Me.shouldDraw(tbl) Then tbl.draw(surf, Me, state.textscale)
        Next
    End Sub
    Public Sub drawSimpleBlocks(ByRef surf As Graphics, ByRef state As classDisplayState)
        For Each simpleBlock In simpleBlocks
            If Me.shouldDraw(simpleBlock) Then simpleBlock.draw(surf, Me, state.textscale)
        Next
    End Sub
    ''' <summary>
    ''' Besides the layer check, a polyline also draws its bounding box when f_drawBoundBoxes is
    ''' set, which helps to inspect the extents used by getBoundBox.
    ''' </summary>
    Public Sub drawPolylines(ByRef surf As Graphics, ByRef state As classDisplayState)
        For Each polyln In polylines
            If Me.shouldDraw(polyln) Then
                polyln.draw(surf, Me, state.textscale)
                If f_drawBoundBoxes Then polyln.drawBoundBox(surf, Me, state.textscale)
            End If
        Next
    End Sub
    Public Sub drawHatches(ByRef surf As Graphics, ByRef state As classDisplayState)
        For Each hat In hatches
            If Me.shouldDraw(hat) Then
                hat.draw(surf, Me, state.textscale)
            End If
        Next
    End Sub
    Public Sub drawArcs(ByRef surf As Graphics, ByRef state As classDisplayState)
        For Each ar In arcs
            If Me.shouldDraw(ar) Then ar.draw(surf, Me, state.textscale)
        Next
    End Sub
    Public Sub drawCircles(ByRef surf As Graphics, ByRef state As classDisplayState)

        For Each circ In circles
            If Me.shouldDraw(circ) Then circ.draw(surf, Me, state.textscale)
        Next
    End Sub
    Public Sub drawText(ByRef surf As Graphics)
        ' The text hint stays set on the surface afterwards, so drawEntities and drawReactors,
        ' which follow in drawGDI, inherit it.
        surf.TextRenderingHint = Drawing.Text.TextRenderingHint.ClearTypeGridFit
        For Each txt In labels
            ' Labels are always drawn with scale 1.0, whatever the textscale in the state.
            If Me.shouldDraw(txt) Then txt.draw(surf, Me, 1.0)
        Next
    End Sub
    ''' <summary>
    ''' Every add method follows this pattern: it registers the layer first so layer lookups by name
    ''' succeed, then appends the same instance and returns it.
    ''' </summary>
    Friend Function addEntity(ByRef ent As sEntityGeneric) As sEntityGeneric
        'ADD LAYER IF NEEDED
        addLayer(ent.layer)
        entities.Add(ent)
        Return ent
    End Function
    Friend Function addReactor(ByRef ent As sReactor) As sReactor
        'ADD LAYER IF NEEDED
        addLayer(ent.GetInternalHatch.layer)
        reactors.Add(ent)
        Return ent
    End Function
    Public Function addArc(ByRef ent As sArcType) As sArcType
        'ADD LAYER IF NEEDED
        addLayer(ent.layer)
        arcs.Add(ent)
        Return ent
    End Function
    Public Function addBlockRef(ByRef ent As sBlockReference) As sBlockReference
        addLayer(ent.layer)
        blockRefs.Add(ent)
        Return ent
    End Function
    Public Function addCircle(ByRef ent As sCircleType) As sCircleType
        'ADD LAYER IF NEEDED
        addLayer(ent.layer)
        circles.Add(ent)
        Return ent
    End Function
    Public Function addLine(ByRef ent As slineType) As slineType
        'ADD LAYER IF NEEDED
        addLayer(ent.layer)
        lines.Add(ent)
        Return ent
    End Function
    Public Function addPolyline(ByRef ent As sPolylineType) As sPolylineType
        'ADD LAYER IF NEEDED
        addLayer(ent.layer)
        polylines.Add(ent)
        Return ent
    End Function
    Public Function addLinearDimension(ByRef ent As sLinearDimension) As sLinearDimension
        'ADD LAYER IF NEEDED
        addLayer(ent.layer)
        linearDimensions.Add(ent)
        Return ent
    End Function
    Public Function addAngularDimension(ByRef ent As sAngularDimension) As sAngularDimension
        'ADD LAYER IF NEEDED
        addLayer(ent.layer)
        angularDimensions.Add(ent)
        Return ent
    End Function
    Public Function addTable(ByRef ent As sTable) As sTable
        'ADD LAYER IF NEEDED
        addLayer(ent.layer)
        tables.Add(ent)
        Return ent
    End Function
    Public Function addSimpleBlock(ByRef ent As sSimpleBlock) As sSimpleBlock
        'ADD LAYER IF NEEDED
        addLayer(ent.layer)
        simpleBlocks.Add(ent)
        Return ent
    End Function
    ''' <summary>
    ''' Nothing entries are skipped, and a Nothing list is accepted; the input list itself is
    ''' returned.
    ''' </summary>
    Public Function importSimpleblocksFromList(ByRef sbList As List(Of sSimpleBlock)) As List(Of sSimpleBlock)
        If sbList IsNot Nothing Then
            For Each sblock In sbList
                If sblock IsNot Nothing Then addSimpleBlock(sblock)
            Next
        End If
        Return sbList
    End Function
    Public Function addHatch(ByRef ent As sHatchType) As sHatchType
        'ADD LAYER IF NEEDED
        addLayer(ent.layer)
        hatches.Add(ent)
        Return ent
    End Function
    Public Function addLabel(ByRef ent As sTextType) As sTextType
        'ADD LAYER IF NEEDED
        addLayer(ent.layer)
        labels.Add(ent)
        Return ent
    End Function
    Public Function addTopoPoint(ByRef ent As sTopoPointType) As sTopoPointType
        'ADD LAYER IF NEEDED
        addLayer(ent.layer)
        topoPoints.Add(ent)
        Return ent
    End Function
    Public Function addPoint(ByRef ent As sPointType) As sPointType
        'ADD LAYER IF NEEDED
        addLayer(ent.layer)
        points.Add(ent)
        Return ent
    End Function

    ''' <summary>
    ''' Corners are added counter-clockwise from (x, y) and then closed; for example, x=1, y=2, w=3,
    ''' h=4 gives (1,2), (4,2), (4,6), (1,6).
    ''' </summary>
    Public Function addRectangle(x As Double, y As Double, width As Double, height As Double, Optional layerName As String = "0") As sPolylineType
        Dim polyln As sPolylineType = New sPolylineType(layerName, "ByLayer")
        polyln.addVertex(New sVertexType(x, y, 0))
        polyln.addVertex(New sVertexType(x + width, y, 0))
        polyln.addVertex(New sVertexType(x + width, y + height, 0))
        polyln.addVertex(New sVertexType(x, y + height, 0))
        polyln.closed = True
        addLayer(polyln.layer)
        polylines.Add(polyln)
        Return polyln
    End Function
    ''' <summary>
    ''' Same corner order as addRectangle, but stored as a hatch in the hatches list, so it is
    ''' filled when drawn.
    ''' </summary>
    Public Function addFilledRectangle(x As Double, y As Double, width As Double, height As Double, Optional layerName As String = "0") As sPolylineType
        Dim hat = New sHatchType(layerName, "ByLayer")
        hat.addVertex(New sVertexType(x, y, 0))
        hat.addVertex(New sVertexType(x + width, y, 0))
        hat.addVertex(New sVertexType(x + width, y + height, 0))
        hat.addVertex(New sVertexType(x, y + height, 0))
        hat.closed = True
        addLayer(hat.layer)
        hatches.Add(hat)
        Return hat
    End Function

    ''' <summary>
    ''' If the name already exists, the passed layer is ignored and the existing one is returned, so
    ''' callers must use the return value.
    ''' </summary>
    Public Function addLayer(ByRef lay As sLayerClass) As sLayerClass
        If Not layers.Contains(lay.name) Then layers.Add(lay, lay.name)
        Return layers.Item(lay.name)
    End Function
    Public Function addLayer(name As String) As sLayerClass
        ' New layers get colour index 7 and the "Continuous" linetype, so entities on them draw
        ' solid.
        If Not layers.Contains(name) Then layers.Add(New sLayerClass(name, 7, "Continuous"), name)
        Return layers.Item(name)
    End Function
    ''' <summary>
    ''' Returns the first reactor whose Tag matches, or Nothing when none does.
    ''' </summary>
    Friend Function findReactorByTag(tag As String) As sReactor
        For Each rct In reactors
            If rct.Tag = tag Then Return rct
        Next
        Return Nothing
    End Function
    ''' <summary>
    ''' Removes only the first match; other reactors with the same Tag stay in the list.
    ''' </summary>
    Friend Function removeReactorByTag(tag As String) As Boolean
        Dim temp = findReactorByTag(tag)
        If temp IsNot Nothing Then
            reactors.Remove(temp)
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Reads the collection it is given, not this object's layers. Each item is cast to
    ''' sLayerClass, so any other item type throws.
    ''' </summary>
    Friend Function getLayersList(ByRef layerCollection As Collection) As List(Of sLayerClass)
        Dim ret = New List(Of sLayerClass)
        Dim tempLayer As sLayerClass
        For Each tempLayer In layerCollection
            ret.Add(tempLayer)
        Next
        Return ret
    End Function

    Friend Function getLayer(name As String, add_if_missing As Boolean) As sLayerClass
        If layers.Contains(name) Then Return layers.Item(name) 'CONVERSION NOT NEEDED
        If add_if_missing Then
            Return Me.addLayer(name)
        Else
            Return Nothing
        End If
    End Function




    ''' <summary>
    ''' Each layer is cloned under the same key, so edits to the copy leave the live layers
    ''' unchanged.
    ''' </summary>
    Friend Function cloneLayerCollection() As Collection
        Dim ret As New Collection
        Dim tempLayer As sLayerClass
        For Each tempLayer In layers
            ret.Add(tempLayer.clone(), tempLayer.name)
        Next
        Return ret
    End Function

    ''' <summary>
    ''' Clones the list into a keyed collection before merging; duplicate names in the list make
    ''' Collection.Add throw before anything is merged.
    ''' </summary>
    Friend Function importLayersList(ByRef importLayers As List(Of sLayerClass), replaceAll As Boolean, updateExisting As Boolean) As Collection 'RETURNS ALL LAYERS
        Dim tempCollection As New Collection
        For Each lay In importLayers
            tempCollection.Add(lay.clone, lay.name)
        Next
        Return Me.importLayerCollection(tempCollection, replaceAll, updateExisting)
    End Function
    ''' <summary>
    ''' replaceAll clears first, so every imported layer is then added. Otherwise updateExisting
    ''' swaps an existing layer for a clone of the imported one, or keeps the existing layer.
    ''' Clearing can drop layer "0" or layers in use, which getLayer later recreates with defaults.
    ''' The live collection is returned, not a copy.
    ''' </summary>
    Friend Function importLayerCollection(ByRef importLayers As Collection, replaceAll As Boolean, updateExisting As Boolean) As Collection
        If replaceAll Then Me.layers.Clear()
        Dim currentLayer As sLayerClass
        For Each impLayer As sLayerClass In importLayers
            currentLayer = Me.getLayer(impLayer.name, False)
            If currentLayer IsNot Nothing Then
                If updateExisting Then
                    Me.layers.Remove(impLayer.name)
                    Me.addLayer(impLayer.clone)
                End If
            Else
                Me.addLayer(impLayer.clone)
            End If
        Next
        Return Me.layers
    End Function
    'NOTE: NOT USEFULL
    Friend Function importLayersFromFileToCollection(filename As String) As Collection
        Try
            Dim tempLayers = New Collection
            Using sr As New IO.StreamReader(filename)
            Dim line As String
            Dim layerdata() As String
            Dim utils(4) As String
            While Not sr.EndOfStream
                line = sr.ReadLine
                If Not Left(line, 1) = "#" Then
                    layerdata = line.Split(","c)
                    If layerdata.Length = 1 Then layerdata = line.Split(ControlChars.Tab)
                    Dim I As Integer
                    For I = 0 To layerdata.Length - 1
                        layerdata(I) = layerdata(I).Trim
                    Next
                    Dim nLayer As sLayerClass = New sLayerClass(layerdata(1), Val(layerdata(2)), layerdata(3))
                    nLayer.tag = layerdata(0)
                    ' Any on-flag value other than "ON", compared case-insensitively, turns the
                    ' layer off.
                    If Not layerdata(4).ToUpper = "ON" Then nLayer.isLayerON = False
                    Dim _lw As Integer = Val(layerdata(5))
                    ' A lineweight of 0 or less keeps the value set by the constructor; for
                    ' duplicate names, the first line wins.
                    If _lw > 0 Then nLayer.lineWeight = _lw
                    If Not tempLayers.Contains(nLayer.name) Then tempLayers.Add(nLayer, nLayer.name)
                End If
            End While
            sr.Close()
            End Using
            Return tempLayers
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    '-0B- SEEMS OK
    Friend Function renderLeaderLine(ByRef startPnt As sVertexType, ByRef endPnt As sVertexType, ByRef breakPnt As sVertexType, scale As Double, style As Integer, layerName As String) As sSimpleBlock
        Dim block = New sSimpleBlock(layerName, "ByLayer")
        Dim ln As slineType
        Dim pl As sPolylineType
        If breakPnt Is Nothing Then
            ln = New slineType(startPnt, endPnt, layerName, "ByLayer")
            block.addEntity(ln, False)
        Else
            pl = New sPolylineType(layerName, "ByLayer")
            pl.addVertex(startPnt)
            pl.addVertex(breakPnt)
            pl.addVertex(endPnt)
            block.addEntity(pl, False)
            ln = New slineType(breakPnt, endPnt, layerName, "ByLayer")
        End If

        block.addEntity(ln.getArrowHead(scale, 30, False), False)
        Return block
    End Function
    Public Event ReactorPointerEntered As EventHandler
    Public Event ReactorPointerExited As EventHandler
    Public Event ReactorPointerClicked As EventHandler
    Public Event ReactorPointerDoubleClicked As EventHandler

    'THIS PERFORMS SNAPPING TO POINTS
    Public Function snap_to_point(ByVal sX As Double, sY As Double,
                         ByVal min_distance As Double, snapMode As Integer) As sVertexType
        ' Only topo points are checked. min_distance shrinks with each closer hit, so the nearest
        ' point within the starting radius wins whatever the list order; with radius 1 and points
        ' at 0.8 and 0.3, 0.3 is returned. The test is strict, so a point exactly at the radius is
        ' not snapped. The result has z = 0, and Nothing means no point was near enough.
        Dim toCheck As New sVertexType(sX, sY, 0)
        Dim ret As New sVertexType(sX, sY, 0)
        Dim foundIt As Boolean = False
        Dim tempDistance As Double
        For Each tpt In Me.topoPoints
            tempDistance = toCheck.distanceToVertex(tpt.position)
            If tempDistance < min_distance Then
                ret.x = tpt.position.x
                ret.y = tpt.position.y
                min_distance = tempDistance
                foundIt = True
            End If
        Next
        If foundIt Then
            Return ret
        Else
            Return Nothing
        End If

    End Function
    ''' <summary>
    ''' Payload for the reactor events; message holds one of the constants below.
    ''' </summary>
    Public Class EventArgsReactor
        Inherits EventArgs
        Public Property ReactorTag As String
        Public Property ReactorType As String
        Public Property message As String
        Public Const MESSAGE_CLICKED = "CLICKED"
        Public Const MESSAGE_DOUBLE_CLICKED = "DOUBLE_CLICKED"
        Public Const MESSAGE_RIGHT_CLICKED = "RIGHT_CLICKED"
        Public Const MESSAGE_POINTER_ENTERED = "POINTER_ENTERED"
        Public Const MESSAGE_POINTER_EXITED = "POINTER_EXITED"
    End Class

    ''' <summary>
    ''' Clicking means button 0 or 2 is down. For each reactor, Item2 of ManageHighlight decides
    ''' whether an event is raised and the call returns True, and Item1 chooses between
    ''' clicked/entered and exited. Events can fire for several reactors in one call. With
    ''' f_useReactors off, it returns False and raises nothing.
    ''' </summary>
    Public Function checkReactors(ByRef pointer As sPointerType) As Boolean 'returns true if whe are on a reactor
        Dim possibleVertex = New sVertexType(pointer.X, pointer.Y, 0)
        Dim clicking As Boolean = pointer.mouseDown(0) Or pointer.mouseDown(2)
        Dim returnBoolean As Boolean = False

        If Me.f_useReactors Then
            For Each rct In Me.reactors
                Dim T = rct.ManageHighlight(possibleVertex, clicking) 'true if it's inside
                If T.Item2 Then
                    returnBoolean = True
                    If T.Item1 Then
                        If clicking Then
                            Dim args = New EventArgsReactor With {.ReactorTag = rct.Tag, .ReactorType = rct.ReactorType, .message = EventArgsReactor.MESSAGE_CLICKED}

                            ' Overrides are applied in order, so a right button (index 1) wins
                            ' over a double click, which wins over a plain click; the right-click
                            ' check is reached only while button 0 or 2 is also down.
                            If pointer.doubleClick Then args.message = EventArgsReactor.MESSAGE_DOUBLE_CLICKED

                            If pointer.mouseDown(1) Then args.message = EventArgsReactor.MESSAGE_RIGHT_CLICKED

                            RaiseEvent ReactorPointerClicked(Me, args)
                        Else
                            Dim args = New EventArgsReactor With {.ReactorTag = rct.Tag, .ReactorType = rct.ReactorType, .message = EventArgsReactor.MESSAGE_POINTER_ENTERED}
                            RaiseEvent ReactorPointerEntered(Me, args)
                        End If
                    Else
                        Dim args = New EventArgsReactor With {.ReactorTag = rct.Tag, .ReactorType = rct.ReactorType, .message = EventArgsReactor.MESSAGE_POINTER_EXITED}
                        RaiseEvent ReactorPointerExited(Me, args)
                    End If

                End If
            Next
        End If
        Return returnBoolean
    End Function
    '-0B- SEEMS OK
End Class

End Namespace
