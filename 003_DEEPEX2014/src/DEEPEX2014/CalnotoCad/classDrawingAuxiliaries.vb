' sReactor wraps a closed, filled hatch polygon as a pointer-sensitive region. Its colours follow
' its active state and whether the pointer is over it or pressing it. ManageHighlight is called
' with the pointer vertex and button state, tests containment, recolours through SetHighlight and
' records the last state so the caller learns whether to repaint. draw then paints the hatch.
' auxLayerPanel builds a scrolling panel with one checkbox per layer of a Collection keyed by
' layer name; ticking a box flips that layer's on and frozen flags and refreshes the panel's
' parent.
Imports System.Drawing
Namespace DEEPEX2014.CalnotoCad


    Public Class sReactor
        Public ColorActive As Integer = 252
        Public ColorInactive As Integer = 254
        Public ColorPointerOver As Integer = 5
        Public ColorPointerClicked As Integer = 3
        Public flagDraw As Boolean = True
        Public flagOnlyDrawOnMouseOver As Boolean = False
        Public isActive As Boolean = True
        Public Tag As String = " "
        Public ReactorType As String = "DEFAULT"

        ''' <summary>
        ''' The only drawable geometry of the region; every colour change below writes both its
        ''' outline and fill colour, so the two stay equal.
        ''' </summary>
        Private internalPoly As sHatchType

        ''' <summary>
        ''' Remembered from the previous ManageHighlight call so the next call can detect
        ''' transitions; draw also reads MouseOverOnLastCheck when flagOnlyDrawOnMouseOver is set.
        ''' </summary>
        Public MouseOverOnLastCheck As Boolean = False
        Public MouseDownOnLastCheck As Boolean = False

        Const HIGHLIGHT_OFF As Integer = 0
        Const HIGHLIGHT_OVER As Integer = 1
        Const HIGHLIGHT_CLICKED As Integer = 2

        Public Sub New()
            ' The hatch starts with no vertices; a redefine call supplies the outline, and the
            ' colour fields are set from the integer colour values converted to text.
            internalPoly = New sHatchType("0") With {.isSolid = True, .color = CStr(ColorActive), .fillColor = CStr(ColorActive), .fillAlpha = 132,
                .layer = "REACTOR", .drawBoundary = True, .closed = True}
        End Sub

        Public Sub New(ByVal tag As String)
            Me.New()
            Me.Tag = tag
        End Sub

        Public Sub New(ByVal tag As String, ByRef verList As List(Of sVertexType))
            Me.New()
            Me.Tag = tag
            redefine(verList)
        End Sub

        ''' <summary>
        ''' Deactivating also makes isPointerInside return False, so ManageHighlight stops reacting
        ''' until the region is activated again.
        ''' </summary>
        Public Sub SetActive(ByVal newState As Boolean)
            If newState Then
                isActive = True
                internalPoly.color = CStr(ColorActive)
                internalPoly.fillColor = CStr(ColorActive)
            Else
                isActive = False
                internalPoly.color = CStr(ColorInactive)
                internalPoly.fillColor = CStr(ColorInactive)
            End If
        End Sub

        ''' <summary>
        ''' Any value other than 1 or 2, including 0, restores ColorActive, whether or not SetActive
        ''' last made the region inactive.
        ''' </summary>
        Public Sub SetHighlight(ByVal newState As Integer)
            If newState = HIGHLIGHT_OVER Then
                internalPoly.color = CStr(ColorPointerOver)
                internalPoly.fillColor = CStr(ColorPointerOver)
            ElseIf newState = HIGHLIGHT_CLICKED Then
                internalPoly.color = CStr(ColorPointerClicked)
                internalPoly.fillColor = CStr(ColorPointerClicked)
            Else
                internalPoly.color = CStr(ColorActive)
                internalPoly.fillColor = CStr(ColorActive)
            End If
        End Sub

        Public Function GetInternalHatch() As sHatchType
            Return internalPoly
        End Function

        ''' <summary>
        ''' Replaces the outline instead of appending to it, and forces it closed after the new
        ''' vertices are added.
        ''' </summary>
        Public Sub redefine(ByRef vertexlist As List(Of sVertexType))
            internalPoly.vertex.Clear()
            internalPoly.addVertexArray(vertexlist)
            internalPoly.closed = True
        End Sub

        ''' <summary>
        ''' Same as the other overload, for polyline vertices.
        ''' </summary>
        Public Sub redefine(ByRef vertexlist As List(Of sPolylineVertexType))
            internalPoly.vertex.Clear()
            internalPoly.addVertexArray(vertexlist)
            internalPoly.closed = True
        End Sub

        Public Sub draw(ByRef surf As Graphics, ByRef caller As classEntitiesCollection, ByRef baseScale As Double)
            If flagDraw Then
                ' With flagOnlyDrawOnMouseOver set, the region appears only while the last
                ' ManageHighlight call found the pointer inside.
                If flagOnlyDrawOnMouseOver And Not MouseOverOnLastCheck Then Return
                internalPoly.draw(surf, caller, baseScale)
            End If
        End Sub

        Public Function isPointerInside(ByRef ver As sVertexType) As Boolean
            If isActive Then
                Return internalPoly.containsVertex(ver)
            Else
                Return False
            End If
        End Function


        ''' <summary>
        ''' Returns (pointer inside, repaint needed). A repaint is needed when either the over state
        ''' or the button state differs from the previous call. Example: after (over False, down
        ''' False), a call with the pointer inside and the button up gives (True, True); repeating
        ''' the same call gives (True, False).
        ''' </summary>
        Public Function ManageHighlight(ByRef ver As sVertexType, ByVal mouseDown As Boolean) As Tuple(Of Boolean, Boolean)
            If isActive Then
                Dim mouseOver As Boolean = isPointerInside(ver)
                Dim needRedraw As Boolean = mouseOver Xor MouseOverOnLastCheck
                needRedraw = needRedraw Or (mouseDown Xor MouseDownOnLastCheck)

                If mouseOver Then
                    If mouseDown Then
                        SetHighlight(HIGHLIGHT_CLICKED)
                    Else
                        SetHighlight(HIGHLIGHT_OVER)
                    End If
                Else
                    SetHighlight(HIGHLIGHT_OFF)
                End If
                MouseOverOnLastCheck = mouseOver
                MouseDownOnLastCheck = mouseDown
                Return New Tuple(Of Boolean, Boolean)(mouseOver, needRedraw)
            Else
                ' An inactive region clears its remembered state so a later reactivation starts
                ' from "not over, not down", and it never asks for a repaint.
                MouseOverOnLastCheck = False
                MouseDownOnLastCheck = False
                Return New Tuple(Of Boolean, Boolean)(False, False)
            End If


        End Function
    End Class

    'Floating layer panel with one checkbox per layer to toggle its visibility.
    Friend Class auxLayerPanel
        Implements IDisposable

        Private layersPanel As FlowLayoutPanel
        Private layersCol As Collection

        Sub New(ByVal parentObject As Object, ByVal layerCollection As Collection, Optional ByVal loc_X As Integer = 0, Optional ByVal loc_Y As Integer = 0,
                Optional ByVal width As Integer = 220, Optional ByVal height As Integer = 400)

            Dim w As Object = width
            If IsNothing(layersPanel) Then
                layersPanel = New FlowLayoutPanel
                layersCol = layerCollection
                With layersPanel
                    .BackColor = Color.DarkGray

                    .Location = New Point(loc_X, loc_Y)
                    .Height = height
                    .Width = w + 30
                    .FlowDirection = FlowDirection.TopDown
                    .Padding = New Padding(2, 0, 2, 0)
                    .AutoScroll = True
                    .WrapContents = False
                    .Dock = DockStyle.Left

                    ' Assigned late-bound, so parentObject must be a Control at run time.
                    .Parent = parentObject
                End With
                ' Every item must be an sLayerClass, and the Collection must be keyed by layer
                ' name, because layerToggle and getLayerVisibility look layers up by the checkbox
                ' text.
                For Each aLayer As sLayerClass In layerCollection
                    Dim cbox As New CheckBox
                    cbox.Padding = New Padding(2, 0, 2, 0)
                    cbox.Width = w
                    cbox.BackColor = aLayer.getColor
                    ' One minus the weighted luminance (0.299 R + 0.587 G + 0.114 B, over 255).
                    ' For pure blue: 1 - 0.114 = 0.886, above 0.5, so the text turns white; for
                    ' white: 1 - 1 = 0, so the default text colour stays.
                    Dim brightness As Double = 1 - (0.299 * cbox.BackColor.R + 0.587 * cbox.BackColor.G + 0.114 * cbox.BackColor.B) / 255

                    If brightness > 0.5 Then
                        cbox.ForeColor = Color.White
                    End If

                    cbox.Text = aLayer.name
                    ' The initial tick is set before the handler is attached; setting Checked
                    ' raises CheckedChanged, and a handler attached earlier would flip the layer.
                    cbox.Checked = getLayerVisibility(aLayer.name)
                    layersPanel.Controls.Add(cbox)
                    AddHandler cbox.CheckedChanged, AddressOf layerToggle
                    ' Hovering a checkbox moves focus to the panel itself.
                    AddHandler cbox.MouseEnter, AddressOf layerPanelFocus
                Next
                'placeholder
                layersPanel.Controls.Add(New CheckBox)
                layersPanel.Visible = True
            Else
                layersPanel.Dispose()
                layersPanel = Nothing
            End If

        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            layersPanel.Dispose()
            layersPanel = Nothing
        End Sub

        Public Sub layerPanelFocus(ByVal sender As Object, ByVal e As EventArgs)
            layersPanel.Focus()
        End Sub

        ''' <summary>
        ''' Ignores the box's new Checked value and flips the layer instead: visible (on and not
        ''' frozen) becomes off and frozen, and any other combination becomes on and unfrozen. This
        ''' matches the test getLayerVisibility used for the initial tick. The parent is refreshed
        ''' so the drawing repaints with the new layer state.
        ''' </summary>
        Public Sub layerToggle(ByVal sender As Object, ByVal e As EventArgs)
            Dim cbox As CheckBox = DirectCast(sender, CheckBox)
            ' Collection.Item raises an error if no layer has this name as its key.
            Dim aLayer As sLayerClass = layersCol.Item(cbox.Text)

            If aLayer.isLayerON And Not aLayer.isLayerFrozen Then
                aLayer.isLayerON = False
                aLayer.isLayerFrozen = True
            Else
                aLayer.isLayerON = True
                aLayer.isLayerFrozen = False
            End If
            layersPanel.Parent.Refresh()
        End Sub

        ''' <summary>
        ''' A layer counts as visible only when it is on and not frozen; an on but frozen layer
        ''' shows as unticked.
        ''' </summary>
        Private Function getLayerVisibility(ByVal name As String) As Boolean
            Dim aLayer As sLayerClass = layersCol.Item(name)
            Dim vis As Boolean = False
            If aLayer.isLayerON And Not aLayer.isLayerFrozen Then vis = True
            Return vis
        End Function

    End Class


End Namespace
