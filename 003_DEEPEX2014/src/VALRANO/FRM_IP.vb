' Provides a dialog for editing a server name and port. The constructor stores the starting
' values, and the Load handler copies them into the text boxes. The ServerName and ServerPort
' properties read those text boxes directly, so after ShowDialog returns OK the caller gets the
' edited text. OK and Cancel set DialogResult before closing, which lets callers tell them apart.
Namespace DEEPEX2014
Public Class FRM_IP

    ''' <summary>
    ''' These are read only once, by Dialog1_Load, and are never updated from the user's edits.
    ''' </summary>
    Private _serverName As String
    Private _serverPort As String
    ''' <summary>
    ''' This returns the live text box value rather than _serverName, so it reflects what the user
    ''' typed.
    ''' </summary>
    Public ReadOnly Property ServerName() As String
        Get
            Return Me.textServerName.Text
        End Get
    End Property
    Public ReadOnly Property ServerPort() As String
        Get
            Return Me.textServerPort.Text
        End Get
    End Property
    Public Sub New(serverName As String, serverPort As String)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        _serverName = serverName
        _serverPort = serverPort

    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub Dialog1_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        textServerName.Text = _serverName
        textServerPort.Text = _serverPort
    End Sub

    Public Sub Form_loading(sender As System.Object, e As System.EventArgs) Handles Me.Load
        VoiceOffForForm = True
    End Sub

    ''' <summary>
    ''' Clears the flag that Form_loading set, once the dialog is closed or hidden.
    ''' </summary>
    Public Sub Form_VisibleChanged(sender As System.Object, e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then
            VoiceOffForForm = False
        End If
    End Sub

End Class
End Namespace
