' Snap value dialog that either registers its controls into an XML document without being shown
' or, through the Double constructor, runs modally and writes the entered snap value back to the
' caller's variable. TXT_Snap is validated when it loses focus and must hold a non-negative
' number. OK sets GetVals and hides the form, which ends ShowDialog; the constructor then copies
' the value only when GetVals is set and disposes the form.
Imports System.ComponentModel
Namespace DEEPEX2014
Public Class FRM_Snap

    ''' <summary>
    ''' Stays False unless OK is clicked, so Cancel or closing the window leaves the caller's value
    ''' unchanged.
    ''' </summary>
    Dim GetVals As Boolean = False

    Public Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        InitFormLocale()
        Call AddControlFormToXml(Me, xDoc, node)

    End Sub
    Public Sub New(ByRef MySNAP As Double)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        InitFormLocale()
        ShowDialog()
        Dim NewSnap As Double = CDbl(TXT_Snap.Text)
        If GetVals Then MySNAP = NewSnap
        Dispose()

    End Sub
    ''' <summary>
    ''' Text is read late-bound from the sender. Zero passes because only values below zero are
    ''' rejected: "0" is accepted, "-2" raises the positive-value message and "abc" the numeric one.
    ''' The thrown message becomes the ErrorProvider text.
    ''' </summary>
    Private Sub ValidatePositiveNumber(sender As Object)
        If (sender.Text.Length = 0) Then
            Throw New Exception("This is a required field")
        Else
            Dim MyNText As String
            MyNText = sender.Text
            Dim IsNumber As Boolean = IsNumeric(MyNText)
            If IsNumber = False Then Throw New Exception("Enter a numeric value")
            If IsNumber Then
                Dim MyN As Double = sender.Text
                If MyN < 0 Then Throw New Exception("Enter a positive value")
            End If
        End If
    End Sub

    Private Sub TXT_Pr1_Validated(sender As Object, e As System.EventArgs) Handles TXT_Snap.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub

    Private Sub TXT_Pr1_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Snap.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            ' Cancelling keeps focus in the box until the text passes validation.
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub BTNok_Click(sender As Object, e As System.EventArgs) Handles BTNok.Click
        GetVals = True
        Me.Hide()

    End Sub

    Private Sub BTNcancel_Click(sender As Object, e As System.EventArgs) Handles BTNcancel.Click

        Me.Hide()

    End Sub

    Private Sub InitFormLocale()
        Call MOD_Localization.InitFormLocale(Me)


    End Sub
    Public Sub Form_loading(sender As Object, e As EventArgs) Handles Me.Load

        VoiceOffForForm = True

    End Sub
    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' Only hiding clears the flag; unlike the slope options form, becoming visible does not
        ' set it.
        If Not (Visible) Then VoiceOffForForm = False

    End Sub
End Class
End Namespace
