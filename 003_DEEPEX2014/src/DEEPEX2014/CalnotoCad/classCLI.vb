Namespace DEEPEX2014.CalnotoCad
Friend Class classCLI
    Inherits baseClassCLI
    Sub New(_pr As classProject, _drUI As classDrawingUI)
        parentProject = _pr
        drState = _drUI
    End Sub

    Function getDrState() As classDrawingUI
        Return CType(drState, classDrawingUI)
    End Function
    Function getProject() As classProject
        Return CType(parentProject, classProject)
    End Function
    Public Overrides Function initCommand(com As Long) As Boolean
        ' special multi-step commands
        Select Case com
            ' The four special codes are stored as 1000 to 1003, the values commit dispatches on.
            ' The accessory argument is the number of steps the command collects.
            Case &H3E8&
                activeCommand = 1000
                activeAccessory = New accessory(3)  ' set a new accessory with maxsteps
            Case &H3E9&
                activeCommand = 1001
                activeAccessory = New accessory(6)  ' set a new accessory with maxsteps
            Case &H3EA&
                activeCommand = 1002
                activeAccessory = New accessory(6)  ' set a new accessory with maxsteps
            Case &H3EB&
                activeCommand = 1003
                activeAccessory = New accessory(6)  ' set a new accessory with maxsteps
            Case Else
                activeCommand = com
        End Select
        drState.updateView()
        Return True
    End Function
    ''' <summary>
    ''' Only a middle double click acts, zooming to the drawing with padding 10. The function
    ''' returns False, so it repaints itself.
    ''' </summary>
    Public Overrides Function doubleClickManager(sender As Object, e As MouseEventArgs, drstate As baseclassDrawingUI) As Boolean
        If e.Button = MouseButtons.Middle Then
            drstate.zoomToExtend(getProject.getDrawingBoundBox(), 10)
            drstate.updateView()
        End If
    End Function
    Public Overrides Function rightClickManager(sender As Object, e As MouseEventArgs, drstate As baseclassDrawingUI) As Boolean
        Me.contextMenuShow()
        Return False

    End Function
    Public Overrides Function commit(Optional ByVal repeat As Boolean = False) As Boolean
        ' The base commit runs before the command-specific step.
        MyBase.commit(repeat) ' if repeat  nam then it see if last command can be repeated (for example you create a line as a parallel to a selection) 
        Select Case activeCommand
            Case 1000
                ' VIEWPORT DEFINITION

                If activeAccessory.getVertexList.Count > 1 Then
                    Dim iniPt = activeAccessory.getVertexList.Item(0)
                    Dim endPt = activeAccessory.getVertexList.Item(1)
                    parentProject.exportViewport.setViewportByPoints(iniPt, endPt)
                    parentProject.exportViewport.color = 20
                    parentProject.exportViewport.displayFilled = True
                End If
                exitCommand(False)
            Case 1001
                ' VIEWPORT DEFINITION BY POINT AND SIZE
                parentProject.exportViewport.setViewportByPointAndSize(activeAccessory.getVertexList.Item(0), activeAccessory.size.x, activeAccessory.size.y)
                parentProject.exportViewport.color = 20
                parentProject.exportViewport.displayFilled = True
                exitCommand(False)
            Case 1002
                ' add new viewport with random color suing a defined name (be carefull, a viewport with same name will get overriden)
                ' their color will be different from default viewport
                Dim tmpview As New sViewport(activeAccessory.name)
                tmpview.setViewportByPointAndSize(activeAccessory.getVertexList.Item(0), activeAccessory.size.x, activeAccessory.size.y)
                ' Rnd returns a value in [0,1), so the colour is 1 to 9 and never the 20 used for
                ' the export viewport.
                tmpview.color = Int(Rnd() * 9) + 1
                tmpview.displayFilled = True
                tmpview.exportableAsLayout = True
                ' Assigning through the indexer replaces any viewport already under this name,
                ' "exportViewport" included.
                parentProject.viewports(tmpview.name) = tmpview
                exitCommand(False)
            Case 1003
                exitCommand(False)
        End Select
        Return True
    End Function
End Class
End Namespace
