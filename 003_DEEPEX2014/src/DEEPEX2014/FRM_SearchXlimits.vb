' Modal dialog that edits a pair of length limits passed by reference: the Double constructor
' copies them into two text boxes, shows the form, and writes the text back only when OK or Enter
' set GetMyVals. Each box must pass ValidatePositiveNumber before focus leaves it, and
' VoiceOffForForm stays True from load until the form is hidden.
Option Explicit On
Imports System.ComponentModel
Imports System.Xml

Namespace DEEPEX2014
Public Class FRM_SearchXlimits
    ''' <summary>
    ''' Stays False unless OK or Enter closed the dialog; the constructor reads it after ShowDialog
    ''' returns.
    ''' </summary>
    Public GetMyVals As Boolean
    Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)
    End Sub
    Public Sub New(ByRef X1 As Double, ByRef X2 As Double)
        ' This call is required by designer
        InitializeComponent()


        InitFormLocale()
        TXT_X1.Text = X1
        TXT_X2.Text = X2

        LAB_L1.Text = Project3D.GeneralInfo.UnitL
        LAB_L2.Text = Project3D.GeneralInfo.UnitL

        ' ShowDialog blocks until a handler hides the form, so the code below runs after the user
        ' has finished.
        Me.ShowDialog()

        If GetMyVals Then
            ' The text converts implicitly to Double as it is assigned through the ByRef
            ' parameter.
            X1 = TXT_X1.Text
            X2 = TXT_X2.Text
        End If

    End Sub
    Private Sub InitFormLocale()
        Try
            ' Localization errors are swallowed so the form still opens with its designer text.
            MOD_Localization.InitFormLocale(Me)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        GetMyVals = True
        Me.Hide()
    End Sub

    Private Sub TXT_X_Validated(sender As Object, e As EventArgs) Handles TXT_X2.Validated, TXT_X1.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub
    Private Sub TXT_X_Validating(sender As Object, e As CancelEventArgs) Handles TXT_X2.Validating, TXT_X1.Validating
        Try
            ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            ' Cancelling keeps focus in the box until its value passes.
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Public Sub Form_loading(sender As Object, e As EventArgs) Handles Me.Load
        VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        If Me.Visible = False Then
            VoiceOffForForm = False
        End If
    End Sub
    Private Sub Form1_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Enter Then
            GetMyVals = True
            Me.Hide()
        End If
    End Sub
End Class
End Namespace
