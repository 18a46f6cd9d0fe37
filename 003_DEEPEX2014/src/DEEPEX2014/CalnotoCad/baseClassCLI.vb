' Drives an interactive drawing command from mouse input. clickManager turns each click into a
' world vertex, either the snapped one or the one translated from the screen, and feeds it to the
' active accessory. When the accessory reports it is complete, nextstep runs, which by default
' commits and raises commandExited. The accessory keeps the temporary vertices and draws the
' rubber-band preview inside drawAuxObjects. activeCommand, activeAccessory and the two flags are
' the shared command state: initCommand sets it up, and exitCommand saves the command for
' repeatLastCommand and then clears that state unless it is repeating.
Imports System.Linq
Imports System.Windows.Forms
Imports System.Drawing

Namespace DEEPEX2014.CalnotoCad

''' <summary>
''' Base command handler. Subclasses override initCommand, nextstep, commit, getSnapPoint and the
''' click managers. activeCommand equal to 0 means no command is active.
''' </summary>
Friend Class baseClassCLI
    Friend command_stack As New List(Of String)
    Friend parentProject As baseClassProject
    Friend drState As calnotoCad.baseclassDrawingUI
    ''' <summary>
    ''' When True, a right click during a command calls commit; otherwise a right click abandons the
    ''' command through exitCommand.
    ''' </summary>
    Friend flag_RightClickCommits As Boolean = False
    ''' <summary>
    ''' Passed to accessory.addVertex. When False, vertices are stored without advancing cmdStep, so
    ''' isCompleted does not move toward completion.
    ''' </summary>
    Friend flag_AddVertexAdvances As Boolean = True

    Friend LastCommand As Integer = 0
    Friend activeCommand As Integer = 0

    Friend activeAccessory As accessory
    ''' <summary>
    ''' Used as the sender of commandExited in broadcastResult, so listeners see this object rather
    ''' than the command handler.
    ''' </summary>
    Friend eventReceiver As Object

    Public Sub New()
        'default constructor
    End Sub

    Public Sub New(ByVal _pr As classProject, ByVal _drUI As calnotoCad.baseclassDrawingUI)
        parentProject = _pr
        drState = _drUI
    End Sub

    Public Overridable Function getPointer() As calnotoCad.sPointerType
        'Get the pointer 
        Return drState.pointer
    End Function

    Friend Function getLastCommand() As Long
        Return LastCommand
    End Function

    Public Function tokenize(ByVal command_line As String) As String()
        'Delimiters are space and commma
        Dim parts = command_line.Split(New Char() {" "c, ","c}, StringSplitOptions.RemoveEmptyEntries)
        Return parts

    End Function

    ''' <summary>
    ''' Restarts whatever exitCommand saved last; it re-enters through the overridable initCommand.
    ''' </summary>
    Public Sub repeatLastCommand()
        initCommand(LastCommand)
    End Sub

    Public Sub exitCommand(Optional ByVal repeat As Boolean = False)
        'Support for command repetition
        LastCommand = activeCommand

        If Not IsNothing(activeAccessory) Then
            ' The temporary vertices and cmdStep are cleared even when repeating, so a repeated
            ' command starts its input over with the same accessory.
            activeAccessory.reset()

        End If

        ' With repeat, the command, its accessory, the flags and the pointer mode stay as they
        ' are, so the next click continues the same command.
        If repeat = False Then
            activeCommand = 0 ' no command
            activeAccessory = Nothing
            flag_RightClickCommits = False
            flag_AddVertexAdvances = True
            getPointer.pointerType = sPointerType.sPointerWidget.NORMAL
            getPointer.snapType = sPointerType.sSnapType.OFF

        End If

        ' Cleared in both branches so a stale snap is not reused by the next click.
        getPointer.snapped = False

    End Sub

    Public Function clickManager(ByVal sender As Object, ByVal e As MouseEventArgs, ByVal drstate As calnotoCad.baseclassDrawingUI, ByVal doubleClick As Boolean) As Boolean

        Dim result As Boolean = False

        ' Both positions are in world coordinates; a snapped pointer takes priority over the raw
        ' click position.
        Dim clickedPos As PointF = drstate.translateScreenCoord(e.X, e.Y)
        Dim clickedVertex As sVertexType

        'Check for snap
        If getPointer.snapped Then
            clickedVertex = New sVertexType(getPointer.snapX, getPointer.snapY, 0)
        Else
            clickedVertex = New sVertexType(clickedPos.X, clickedPos.Y, 0)
        End If

        If doubleClick Then
            ' A double click that doubleClickManager handles stops here; otherwise the same event
            ' is also processed as a normal click.
            If doubleClickManager(sender, e, drstate) Then
                Return True
            End If
        End If

        'Check for left click
        If e.Button = Windows.Forms.MouseButtons.Left Then

            ' activeAccessory must be set whenever activeCommand is nonzero, because addVertex is
            ' called on it without a null check.
            If inCommand() Then
                'behave like commiting point and move on
                If activeAccessory.addVertex(clickedVertex, flag_AddVertexAdvances) Then

                    nextstep(True)
                    result = True
                End If
            Else
                If noCommandClickManager(sender, e, drstate) Then Return True
            End If
        ElseIf e.Button = MouseButtons.Right Then
            'Check for right click
            If Not inCommand() Then
                ' Outside a command, the return value of rightClickManager does not change result,
                ' which stays False.
                If rightClickManager(sender, e, drstate) Then

                End If

            Else
                'Exit with current bitset
                If flag_RightClickCommits Then
                    commit()
                Else
                    exitCommand()
                End If

                result = True
            End If


        End If

        Return result

    End Function

    Friend Function inCommand() As Boolean
        'Return true if a command is currently active
        If activeCommand = 0 Then
            Return False
        Else
            Return True
        End If

    End Function

    Friend Sub contextMenuShow()


        drState.contextMenuShow()


    End Sub

    Public Overridable Sub drawAuxObjects(ByVal surf As Graphics)

        ' The snap point is computed before drawing so that the pointer shows the snap for this
        ' frame and the next click can use getPointer.snapped.
        getPointer.setSnapPoint(getSnapPoint(getPointer.snapType))

        If Not IsNothing(activeAccessory) Then
            activeAccessory.draw(surf, drState)
        End If

        ' The pointer is drawn last so it stays on top of the accessory preview.
        getPointer.draw(surf)

    End Sub

    Public Overridable Function dispatcher(ByVal command_line As String) As Boolean
        ' An empty line falls through and returns the default False; any other text returns True
        ' in the base class.
        If command_line = "" Then

        Else

            Return True

        End If
    End Function

    Public Overridable Function initCommand(ByVal com As Long) As Boolean
        'Create the state of the UI when designing a command
        activeCommand = com
        drState.updateView()

        Return True
    End Function

    Public Overridable Function doubleClickManager(ByVal sender As Object, ByVal e As MouseEventArgs, ByVal drstate As calnotoCad.baseclassDrawingUI) As Boolean
        Return False
    End Function

    Public Overridable Function rightClickManager(ByVal sender As Object, ByVal e As MouseEventArgs, ByVal drstate As calnotoCad.baseclassDrawingUI) As Boolean
        contextMenuShow()

        Return False
    End Function


    Public Overridable Function noCommandClickManager(ByVal sender As Object, ByVal e As MouseEventArgs, ByVal drstate As calnotoCad.baseclassDrawingUI) As Boolean
        Return False

    End Function

    Public Overridable Function nextstep(Optional ByVal repeat As Boolean = False) As Boolean
        ' By default each completed step commits straight away and forwards the repeat flag.
        Return commit(repeat)
    End Function

    Public Overridable Function commit(Optional ByVal repeat As Boolean = False) As Boolean
        ' The base commit only broadcasts; it neither calls exitCommand nor resets the accessory,
        ' so the command stays active.
        broadcastResult(activeCommand, "Callback test", True)
        Return True
    End Function

    Friend Overridable Function getSnapPoint(ByVal type As Long) As sVertexType
        ' The base class has no snapping and returns Nothing.
        Return Nothing
    End Function

    Public Event commandExited As EventHandler

    Private Sub OnReceive(ByVal e As EventArgs)
        RaiseEvent commandExited(Me, e)
    End Sub

    Public Overridable Function broadcastResult(ByVal commandID As Integer, ByVal msg As String, ByVal commandCompleted As Boolean) As Boolean
        ' Listeners can read the command id, a message and whether the command finished from these
        ' arguments.
        Dim eventArguments As New EventArgsCLI With {.commandID = commandID, .message = msg, .commandCompleted = commandCompleted}
        ' The sender is eventReceiver, not Me, unlike OnReceive above. The return value is always
        ' False.
        RaiseEvent commandExited(eventReceiver, eventArguments)
        Return False
    End Function


    Public Class EventArgsCLI
        Inherits System.EventArgs
        Public Property commandID As Integer
        Public Property message As String
        Public Property commandCompleted As Boolean
    End Class

End Class

''' <summary>
''' Temporary geometry for the command in progress. It gathers clicked vertices, decides when enough
''' have been collected, and draws a dashed preview up to the current pointer.
''' </summary>
Friend Class accessory
    Friend type As Long
    ''' <summary>
    ''' Vertices in world coordinates, with y pointing up.
    ''' </summary>
    Friend tempVertexList As New List(Of sVertexType)
    ''' <summary>
    ''' Used by the square preview as a fixed width and height.
    ''' </summary>
    Friend size As New sVertexType
    Friend offset As New sVertexType
    ''' <summary>
    ''' Counts completed input steps. It can be lower than the vertex count when vertices are added
    ''' without advancing.
    ''' </summary>
    Friend cmdStep As Integer = 0

    Friend name As String

    Public Sub New(ByVal _type As Long)
        type = _type
    End Sub

    Friend Function addVertex(ByVal vert As sVertexType, Optional ByVal advanceOnAdd As Boolean = True) As Boolean
        tempVertexList.Add(vert)

        If advanceOnAdd Then cmdStep += 1

        Return isCompleted()

    End Function

    Public Sub addVertex(ByVal pointF As PointF)
        addVertex(New sVertexType(pointF.X, pointF.Y, 0), True)

    End Sub

    Public Sub addVertex(ByVal _x As Double, ByVal _y As Double)
        addVertex(New sVertexType(_x, _y, 0), True)

    End Sub

    Friend Function getAccessoryType() As Long
        Return type

    End Function

    ''' <summary>
    ''' Negates y to match screen orientation, so world (3, 4) becomes (3, -4). An empty list gives
    ''' an empty array.
    ''' </summary>
    Public Function getVertexListAsPointF() As PointF()

        Dim pF(tempVertexList.Count - 1) As PointF
        For i As Integer = 0 To tempVertexList.Count - 1
            Dim v As New PointF(tempVertexList(i).x, -tempVertexList(i).y) ' convert to Screen (y is inverse)
            pF(i) = v
        Next

        Return pF
    End Function

    Friend Function getVertexList() As List(Of sVertexType)
        Return tempVertexList

    End Function

    ''' <summary>
    ''' pos -1 means the last vertex. Nothing is removed while cmdStep is 0, and an index out of
    ''' range is swallowed, leaving cmdStep unchanged.
    ''' </summary>
    Friend Function removeVertex(Optional ByVal pos As Long = -1) As Long
        'removes last vertex put in the stack and returns position in stack

        Dim p As Long

        If pos = -1 Then
            p = tempVertexList.Count - 1
        Else
            p = pos
        End If

        If cmdStep > 0 Then
            Try
                tempVertexList.RemoveAt(p)
                cmdStep -= 1

            Catch ex As Exception

            End Try
        End If

        Return cmdStep

    End Function

    Friend Function repeatWithLast() As Long
        'When repeating a command the last vertex is kept as starting point for the rest of the 

        Try
            ' Removes all but the last vertex, e.g. {A,B,C} becomes {C}; on an empty list the
            ' count is -1, the call throws, and cmdStep stays as it was.
            tempVertexList.RemoveRange(0, tempVertexList.Count - 1)
            cmdStep = 1
        Catch ex As Exception

        End Try
    End Function

    Friend Sub reset()
        tempVertexList.Clear()
        cmdStep = 0
    End Sub

    Friend Overridable Function isCompleted() As Boolean
        'Check if accessory is completed for renderring accessory
        Dim stat As Boolean = False

        ' Step counts needed to finish: two for segment, rectangle, circle, polyline and
        ' three-point arc; one for square, centre rectangle and arc sector. Any other type never
        ' completes.
        Select Case type
            Case Accessories.A_SEGMENT
                If cmdStep >= 2 Then stat = True
            Case Accessories.A_RECT
                If cmdStep >= 2 Then stat = True
            Case Accessories.A_SQUARE
                If cmdStep >= 1 Then stat = True
            Case Accessories.A_CENTER_RECT
                If cmdStep >= 1 Then stat = True
            Case Accessories.A_CIRCLE, Accessories.A_POLYLINE
                If cmdStep >= 2 Then stat = True
            Case Accessories.A_ARC3P
                If cmdStep >= 2 Then stat = True
            Case Accessories.A_ARCSEC
                If cmdStep >= 1 Then stat = True
        End Select

        Return stat

    End Function

    Friend Sub draw(ByVal surf As Graphics, ByVal state As calnotoCad.baseclassDrawingUI)
        'Request the pointer location in world coordinates
        Dim vertNow As New sVertexType(state.pointer.X, state.pointer.Y, 0)
        Using dashpen As New System.Drawing.Pen(Brushes.DarkCyan, 0)
        dashpen.DashStyle = System.Drawing.Drawing2D.DashStyle.Custom
        ' The dash lengths are divided by the drawing scale, e.g. a scale of 2 gives dashes of
        ' 2.5.
        dashpen.DashPattern = New Single() {5 / state.draw_transform.scale, 5 / state.draw_transform.scale}

        'select drawing according to accessory and command stage
        Select Case type
            Case Accessories.A_SEGMENT

                Try
                    ' Needs a first vertex; with an empty list the indexing throws and is
                    ' swallowed, so nothing is drawn.
                    surf.DrawLines(dashpen, {tempVertexList(0).convert2screenPointF(), vertNow.convert2screenPointF()})

                Catch ex As Exception

                End Try

            Case Accessories.A_RECT
                'Two points define a rectangle
                'first corner is always 0
                Select Case cmdStep
                    Case 1
                        ' For corners (1,2) and (4,6): xmin 1, ymin 2, w 3, h 4, giving
                        ' RectangleF(1, -6, 3, 4). The top is -ymax because y is negated for the
                        ' screen.
                        Dim xmin As Double = Math.Min(tempVertexList(0).x, vertNow.x)
                        Dim ymin As Double = Math.Min(tempVertexList(0).y, vertNow.y)
                        Dim w As Double = Math.Abs(vertNow.x - tempVertexList(0).x)
                        Dim h As Double = Math.Abs(tempVertexList(0).y - vertNow.y)

                        Try
                            surf.DrawRectangles(dashpen, {New RectangleF(xmin, -ymin - h, w, h)})

                        Catch ex As Exception

                        End Try

                End Select

            Case Accessories.A_SQUARE
                Dim xmin As Double = vertNow.x
                Dim ymin As Double = vertNow.y
                Dim w As Double = size.x
                Dim h As Double = size.y

                Try
                    ' The square hangs from the pointer, using the stored size rather than any
                    ' clicked vertex.
                    surf.DrawRectangles(dashpen, {New RectangleF(xmin, -ymin - h, w, h)})

                Catch ex As Exception

                End Try

            Case Accessories.A_CENTER_RECT
                'First point is the centre of the square, second point defines one corner

            Case Accessories.A_CIRCLE
                'First point is the centre of the circle, second point defines the radius
                Try
                    Dim radius As Double = tempVertexList(0).distanceToVertex(vertNow)
                    ' The bounding box is centred on the first vertex with y negated; its side is
                    ' twice the distance to the pointer.
                    surf.DrawEllipse(dashpen, New RectangleF(tempVertexList(0).x - radius, -tempVertexList(0).y - radius, 2 * radius, 2 * radius))

                Catch ex As Exception

                End Try

            Case Accessories.A_POLYLINE

                Dim pF() As PointF = getVertexListAsPointF()
                ' DrawLines needs at least two points, so a single vertex only gets the
                ' rubber-band line below.
                If pF.Length > 1 Then
                    surf.DrawLines(dashpen, pF)
                End If

                Try
                    surf.DrawLine(dashpen, tempVertexList(tempVertexList.Count - 1).convert2screenPointF(), vertNow.convert2screenPointF)

                Catch ex As Exception

                End Try

            Case Accessories.A_ARC3P
                Try
                    surf.DrawLines(dashpen, {tempVertexList(0).convert2screenPointF(), vertNow.convert2screenPointF()})
                    ' Draws a 5-unit marker circle centred on the pointer; the -2.5 offsets centre
                    ' the box.
                    surf.DrawEllipse(dashpen, New RectangleF(CType(vertNow.x - 2.5, Single), CType(-vertNow.y - 2.5, Single), CType(5, Single), CType(5, Single)))

                Catch ex As Exception

                End Try



        End Select
        End Using

    End Sub

End Class
End Namespace
