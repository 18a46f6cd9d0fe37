' Shows a dialog where the user picks how structural members get their own sections, either all at
' once or by level, and then runs that choice. The constructor that takes P3 opens the dialog
' modally. Only after OK sets GetVals does it ask for confirmation and call Calculator3D, and then
' it flags the 3D frame as not calculated. The XML constructor only records the form's controls
' into the document and never shows the form. VoiceOffForForm stays true from load until the form
' is hidden.
Imports System.Xml

Namespace DEEPEX2014
Public Class FRM_Explode3D
    ''' <summary>
    ''' Only the OK button sets this, so Cancel leaves it False and the explode step is skipped.
    ''' </summary>
    Public GetVals As Boolean

    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()

        AddControlFormToXml(Me, xDoc, node)

    End Sub
    Public Sub New(ByRef P3 As Object)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitFormLocale()

        ' ShowDialog blocks until either button hides the form, so the code below runs after the
        ' user's choice.
        Me.ShowDialog()

        If GetVals = True Then
            Dim msg As String
            Try
                msg = "This action will assign an individual section to each structural member. Would you like to proceed?"
                If MsgBox(msg, vbYesNo, MyProgName & ":  " & "Warning") = vbYes Then

                    Dim Calculator As New Calculator3D()
                    ' The two radio buttons are tested separately, so if neither is checked
                    ' nothing is exploded but the completion message still appears.
                    If Me.RB_ExplodeAll.Checked = True Then
                        Calculator.ExplodeItems(P3.WaleSegments, P3.Struts3D, P3)
                    End If
                    If Me.RB_ExplodeByLevel.Checked = True Then
                        Calculator.ExplodeItemsByLevel(P3.WaleSegments, P3.Struts3D, P3.D3_Levels, P3.Walesections)
                    End If

                    msg = "Finished exploding items"
                    MsgBox(msg, vbOKOnly, MyProgName & ":  " & "Operation completed")
                End If
            Catch ex As Exception
                MsgBox(ex.ToString, vbOKOnly, MyProgName & ":  " & "Error exloding items")
            End Try

            ' This runs whenever OK was pressed, even if the user answered No or an exception was
            ' caught.
            P3.Frame3DisCalculated = False
        End If
    End Sub
    ''' <summary>
    ''' Localization errors are swallowed so the form still opens with its designer text.
    ''' </summary>
    Private Sub InitFormLocale()
        Try
            MOD_Localization.InitFormLocale(Me)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub BTNOk_Click(sender As System.Object, e As System.EventArgs) Handles BTNOk.Click
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As System.Object, e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Public Sub Form_loading(sender As System.Object, e As System.EventArgs) Handles Me.Load
        VoiceOffForForm = True
    End Sub

    Public Sub Form_VisibleChanged(sender As System.Object, e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then
            VoiceOffForForm = False
        End If
    End Sub

End Class
End Namespace
