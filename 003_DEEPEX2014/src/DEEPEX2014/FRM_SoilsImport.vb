Namespace DEEPEX2014
''' <summary>
''' Constructing this form blocks until the modal dialog is hidden or closed.
''' </summary>
Public Class FRM_SoilsImport
    ''' <summary>
    ''' Set only by OK.
    ''' </summary>
    Public GetVals As Boolean
    Friend Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.ShowDialog()

        If Me.GetVals = True Then

        End If

    End Sub
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        Me.GetVals = True
        Me.Hide()
    End Sub
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub
End Class
End Namespace
