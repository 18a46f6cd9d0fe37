' A modal chooser: the Integer constructor shows the dialog, waits until a button hides it,
' returns the chosen code (1 report, 2 stage, 3 quick report, 4 all DS, -1 cancel) through its
' ByRef argument, then disposes the form. The XML constructor only adds the form's controls to the
' given node and does not show it.
Namespace DEEPEX2014
Public Class FRM_QuickPrint
    ''' <summary>
    ''' Starts at -1, so closing the dialog without pressing any button also returns -1.
    ''' </summary>
    Dim MyR As Integer = -1
    Public Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)
    End Sub
    Public Sub New(ByRef R As Integer)


        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        Me.ShowDialog()
        R = MyR
        Me.Dispose()
    End Sub

    Private Sub BTN_REPORT_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_REPORT.Click
        MyR = 1
        ' Hiding ends ShowDialog, so the constructor can read MyR before it disposes the form.
        Me.Hide()
    End Sub

    Private Sub BTN_STAGE_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_STAGE.Click
        MyR = 2
        Me.Hide()
    End Sub

    Private Sub BTN_CANCEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_CANCEL.Click
        MyR = -1
        Me.Hide()
    End Sub

    Private Sub BTN_QuickReport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_QuickReport.Click
        MyR = 3
        Me.Hide()
    End Sub

    Private Sub BTN_AllDS_Click(sender As Object, e As EventArgs) Handles BTN_AllDS.Click
        MyR = 4
        Me.Hide()
    End Sub

    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub
    Public Sub Form_loading(sender As Object, e As System.EventArgs) Handles Me.Load
        VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(sender As Object, e As System.EventArgs) Handles Me.VisibleChanged
        ' Clears the flag that the Load handler set.
        If Me.Visible = False Then
            VoiceOffForForm = False
        End If
    End Sub
End Class
End Namespace
