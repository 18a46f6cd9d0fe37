' Pairs a command name with an on/off status and, optionally, a button object and a
' ToolStripButton whose visual state follows that status whenever SetStatus runs.
Namespace DEEPEX2014
Public Class DeepCommand
    Private name As String
    Private status As Boolean
    Private button As Object
    Private tool As System.Windows.Forms.ToolStripButton

    Sub New()

    End Sub

    Sub New(ByVal name As String, ByVal status As Boolean, Optional ByRef button As Object = Nothing, Optional ByRef tool As System.Windows.Forms.ToolStripButton = Nothing)
        Me.name = name
        Me.status = status
        Me.button = button
        Me.tool = tool
    End Sub

    Sub SetName(ByVal name As String)
        Me.name = name
    End Sub

    Function GetName() As String
        GetName = name
    End Function

    ''' <summary>
    ''' The status is stored first, then mirrored. An Elegant.Ui.Button gets Selected, and any other
    ''' button object gets Pressed by late binding, so that object must expose a writable Pressed
    ''' property. A missing button or tool is skipped.
    ''' </summary>
    Sub SetStatus(ByVal status As Boolean)
        Me.status = status
        If Not IsNothing(button) Then
            If TypeOf button Is Elegant.Ui.Button Then
                button.Selected = status
            Else
                button.Pressed = status
            End If
        End If

        If Not IsNothing(tool) Then
            Me.tool.Checked = status
        End If

    End Sub

    Function GetStatus() As Boolean
        GetStatus = status
    End Function

    Sub SetButton(ByRef button As Object)
        Me.button = button
    End Sub

    Sub SetTool(ByRef tool As System.Windows.Forms.ToolStripButton)
        Me.tool = tool
    End Sub

    ''' <summary>
    ''' Joins the name and status with a space, for example "PushDraw True".
    ''' </summary>
    Public Overloads Overrides Function ToString() As String
        ToString = name & " " & status.ToString
    End Function

End Class
End Namespace
