' Holds a drawing's entities, block definitions, overlays, viewports and draw flags, and paints
' them onto a GDI+ Graphics surface. draw paints the entities, then block references resolved by
' name in blockDefinitions, then overlays and viewport frames when drawOverlays is set. Viewports
' are keyed by name, and an "exportViewport" entry is created by both constructors and recreated
' on demand or on reset. getViewportBitmap renders the whole project offscreen, framed on one
' viewport with overlays switched off, and exportViewportAsBitmap saves that image in a format
' chosen by file extension.
Namespace DEEPEX2014.CalnotoCad
Public MustInherit Class baseClassProject
    ''' <summary>
    ''' Default name, replaced only by the named constructor.
    ''' </summary>
    Friend name As String = "project"
    Friend entities As New classEntitiesCollection
    ''' <summary>
    ''' Of these toggles, drawOverlays is the one this class reads and flips itself.
    ''' </summary>
    Friend Class _drawflags
        Friend drawDTM As Boolean = True
        Friend drawPoints As Boolean = True
        Friend drawPtNum As Boolean = True
        Friend drawPtHt As Boolean = True
        Friend drawStationHT As Boolean = True
        Friend drawPtCode As Boolean = True
        Friend exportPt3D As Boolean = False
        Friend drawIso As Boolean = True
        Friend drawLines As Boolean = True
        Friend drawPoly As Boolean = True
        Friend drawLabels As Boolean = True
        Friend drawBounds As Boolean = True
        Friend drawOverlays As Boolean = True
    End Class
    Friend viewports As New Dictionary(Of String, sViewport)
    ''' <summary>
    ''' drawBlocks looks blocks up with Item, so a block reference whose name has no entry here
    ''' throws KeyNotFoundException.
    ''' </summary>
    Friend blockDefinitions As New Dictionary(Of String, classEntitiesCollection) ' <name, array of entities>
    Friend overlays As New List(Of classEntitiesCollection)  ' in 3d painted above the entities (labels and symbols)
    Friend prState As New classDisplayState
    Friend flag As New _drawflags
    Public Sub New()
        addViewport(New sViewport("exportViewport"))
    End Sub
    Public Sub New(_name As String)
        name = _name
        addViewport(New sViewport("exportViewport"))
    End Sub
    ''' <summary>
    ''' The first definition under a name wins and later ones are ignored. The block's layers are
    ''' merged into the project before its layer collection is replaced by the project's, so
    ''' swapping these two steps would lose the block's own layers.
    ''' </summary>
    Friend Sub addBlockDefinition(name As String, ByRef ent As classEntitiesCollection)
        If Not blockDefinitions.ContainsKey(name) Then
            blockDefinitions.Add(name, ent)
            'add all layers in local project
            mergeLayersFromBlock(ent)
            ' set  global layers
            ent.layers = entities.layers
        End If
    End Sub
    Friend Sub updateBlockDefinition(name As String, ByRef ent As classEntitiesCollection)
        ' Removing first gets past addBlockDefinition's ContainsKey guard, so the new collection
        ' replaces the old one.
        If blockDefinitions.ContainsKey(name) Then blockDefinitions.Remove(name)
        addBlockDefinition(name, ent)
    End Sub
    Friend Sub mergeLayersFromBlock(blck As classEntitiesCollection)
        For Each Lay As sLayerClass In blck.layers
            entities.addLayer(Lay)
        Next
    End Sub
    Friend Sub addViewport(vPort As sViewport)
        Try
            ' Dictionary.Add throws on a duplicate or Nothing name; the empty catch keeps the
            ' viewport already stored and drops the new one.
            viewports.Add(vPort.name, vPort)
        Catch EX As Exception
        End Try
    End Sub
    Public Function getDrawingBoundBox() As RectangleF
        Return entities.getBoundBox
    End Function
    Public Sub drawBlocks(ByRef surf As System.Drawing.Graphics)
        For Each ent In entities.blockRefs
            If Not entities.shouldDraw(ent) Then Continue For
            ent.draw(surf, prState, blockDefinitions.Item(ent.blockName))
        Next
    End Sub
    ''' <summary>
    ''' Overlays are painted before viewport frames, and each frame is given the entities and the
    ''' current text scale.
    ''' </summary>
    Public Sub drawOverlays(ByRef surf As Graphics)
        If flag.drawOverlays Then
            For Each ovl In overlays
                ovl.drawGDI(surf, prState)
            Next
            ' paint viewports
            For Each vPort In viewports
                vPort.Value.draw(surf, entities, prState.textscale)
            Next
        End If
    End Sub
    Friend Function exportViewport() As sViewport
        Try
            ' A missing entry is recreated and registered, so callers always get a viewport back.
            exportViewport = viewports.Item("exportViewport")
        Catch ex As Exception
            Dim vPort As New sViewport("exportViewport")
            addViewport(vPort)
            exportViewport = vPort
        End Try
    End Function
    ''' <summary>
    ''' Afterwards only a fresh exportViewport remains.
    ''' </summary>
    Friend Sub resetViewports()
        viewports.Clear()
        Dim vPort As New sViewport("exportViewport")
        addViewport(vPort)
    End Sub
    Friend Function getViewportByName(viewportName As String) As sViewport
        Try
            getViewportByName = viewports.Item(viewportName)
        Catch ex As Exception
            ' Unknown names yield Nothing instead of throwing.
            getViewportByName = Nothing
        End Try
    End Function
    ''' <summary>
    ''' Maps the window corners to world coordinates. Origin x comes from the top-left corner and
    ''' origin y from the bottom-right, because world y grows upward. Example: scale 2, dx 0, dy
    ''' 400, window 400x400 gives P1 (0,200) and P2 (200,0), so the origin is (0,0) with size
    ''' 200x200.
    ''' </summary>
    Friend Function getCurrentViewport(drstate As classDrawingUI) As sViewport
        Dim vPort As New sViewport("currentViewport")
        Dim P1 As PointF = drstate.translateScreenCoord(0, 0)
        Dim P2 As PointF = drstate.translateScreenCoord(drstate.w_width, drstate.w_height)
        vPort.origin.x = P1.X
        vPort.width = Math.Abs(P2.X - P1.X)
        vPort.height = Math.Abs(P2.Y - P1.Y)
        vPort.origin.y = P2.Y
        Return vPort
    End Function
    ''' <summary>
    ''' The translation centres the viewport in the bitmap. Example: origin (100,50), size 200x100,
    ''' bitmap 400x400 and a getScale result of 2 give pX = -100 - 0 = -100 and pY = 50 + 200 - 50 =
    ''' 200.
    ''' </summary>
    Friend Function getViewportBitmap(vport As sViewport, pixelWidth As Integer, pixelHeight As Integer) As Bitmap
        Dim tmpBitmap As New Bitmap(pixelWidth, pixelHeight)
        Dim surf As Graphics = Graphics.FromImage(tmpBitmap)
        ' Overlays and viewport frames are kept out of the image, and the saved flag is restored
        ' even when drawing fails, because the catch swallows the error.
        Dim curOverlayState As Boolean = flag.drawOverlays ' store current state
        flag.drawOverlays = False
        ' With no viewport the bitmap comes back uncleared and undrawn.
        If Not IsNothing(vport) Then
            Try
                Dim scale As Double = vport.getScale(pixelWidth, pixelHeight)
                surf.ScaleTransform(scale, scale)
                Dim pX As Double = -vport.origin.x - (vport.width - pixelWidth / scale) / 2
                Dim pY As Double = vport.origin.y + pixelHeight / scale + (vport.height - pixelHeight / scale) / 2
                surf.TranslateTransform(pX, pY, Drawing2D.MatrixOrder.Prepend)
                surf.Clear(Color.White)
                draw(surf)
            Catch
            End Try
        End If
        flag.drawOverlays = curOverlayState
        surf.Dispose()
        Return tmpBitmap
    End Function
    Friend Function exportViewportAsBitmap(fname As String, vport As sViewport, pixelWidth As Integer, pixelHeight As Integer) As Boolean

        Dim tmpBitmap As Bitmap = getViewportBitmap(vport, pixelWidth, pixelHeight)
        ' The extension is matched case-insensitively on the last four characters. Any other
        ' ending saves nothing and still returns True.
        Select Case Microsoft.VisualBasic.Right(fname, 4).ToLower
            Case ".jpg"
                tmpBitmap.Save(fname, Imaging.ImageFormat.Jpeg)
            Case ".png"
                tmpBitmap.Save(fname, Imaging.ImageFormat.Png)
        End Select
        tmpBitmap.Dispose()
        Return True
    End Function
    ''' <summary>
    ''' Entities are painted first, block references over them, and overlays last so they sit on
    ''' top.
    ''' </summary>
    Public Overridable Sub draw(ByRef surf As System.Drawing.Graphics)
        entities.drawGDI(surf, prState)
        drawBlocks(surf)
        drawOverlays(surf)
    End Sub
    Friend Sub initLayersFromFile(ByVal pr As classEntitiesCollection, ByVal filename As String)
        Dim layerCol As Microsoft.VisualBasic.Collection = (pr.importLayersFromFileToCollection(filename))
        ' When the import returns Nothing, no layers are changed.
        If layerCol IsNot Nothing Then pr.importLayerCollection(layerCol, True, True)
    End Sub
End Class
End Namespace
