' Modal dialog for editing a two-coordinate point, with the second coordinate shown as Z and each
' value range-checked. The value-taking constructors fill the text boxes and bounds, call
' ShowDialog themselves, and copy the edited point back through their ByRef arguments only when
' GetValues is True. Each text box's Validating handler cancels the focus change on non-numeric or
' out-of-range text and shows the reason through ErrorProvider1, and its Validated handler clears
' that message. OK can warn that existing results will be reset, and on confirmation marks the
' current stage and section as not calculated before redrawing.
Imports DEEPEX2014.MOD_3D_Project

Namespace DEEPEX2014
Public Class FRM_Coordinates
    Public GetValues As Boolean
    Private MyP1 As Dpoint
    Dim MyP As Dpoint
    Dim MyXmin As Double, MyXmax As Double
    Dim MyZmin As Double, MyZmax As Double
    Structure DDpoint
        Dim X As Double
        Dim Y As Double
    End Structure
    Dim nSectionCur  As Integer
    ''' <summary>
    ''' Builds the form only so its controls can be registered in the localization XML node; it
    ''' never shows the dialog.
    ''' </summary>
    Public Sub New(ByRef xDoc As System.Xml.XmlDocument, ByRef node As System.Xml.XmlElement)

        ' Chiamata richiesta dalla finestra di progettazione.
        InitializeComponent()
        InitFormLocale()
        MOD_Localization.AddControlFormToXml(Me, xDoc, node)
    End Sub

    Public Sub New(ByRef Xpp As Double, ByRef Ypp As Double, EnableX As Boolean, EnableZ As Boolean, Xmin As Double, Xmax As Double, Zmin As Double, Zmax As Double, nSectionCur1 As Integer)
        InitializeComponent()
        InitFormLocale()
        nSectionCur = nSectionCur1
        ' The passed index is replaced by the parent design section from GetMyDSparent, so the
        ' flag reset, redraw and link check all apply to that parent.
        nSectionCur = MOD_DesignSections.GetMyDSparent(Project3D.DesignSections, nSectionCur)
        MyXmin = Xmin
        MyXmax = Xmax
        MyZmin = Zmin
        MyZmax = Zmax
        ' Values are rounded to three decimals before display, so 1.23456 appears as 1.235 and is
        ' returned that way even if untouched.
        MyP.X = Math.Round(Xpp, 3)
        MyP.Y = Math.Round(Ypp, 3)

        'Init Coordinates
        Me.TXT_X.Text = MyP.X
        Me.TXT_Z.Text = MyP.Y
        MyP1 = MyP

        'Enable / Disable
        Me.TXT_X.Enabled = EnableX
        Me.TXT_Z.Enabled = EnableZ
        Label1.Text = Project3D.GeneralInfo.UnitL
        Label2.Text = Project3D.GeneralInfo.UnitL

        ' ShowDialog blocks until OK or Cancel hides the form, so the write-back below runs after
        ' the user is done.
        ShowDialog()

        If GetValues Then
            Xpp = MyP1.X
            Ypp = MyP1.Y
            ' Links are re-examined only when the edit was accepted.
            Call MOD_DesignSections.ExamineAllLinks(nSectionCur, Project3D.DesignSections)
        End If
    End Sub
    ''' <summary>
    ''' This variant uses bounds of ±1e9, keeps both boxes enabled regardless of EnableX, and does
    ''' not round the incoming values.
    ''' </summary>
    Friend Sub New(ByRef Xpp As Double, ByRef Ypp As Double, EnableX As Boolean)
        InitializeComponent()
        InitFormLocale()
        MyXmin = -1000000000.0
        MyXmax = 1000000000.0
        MyZmin = -1000000000.0
        MyZmax = 1000000000.0
        MyP.X = Xpp
        MyP.Y = Ypp

        'Init values
        Me.TXT_X.Text = MyP.X
        Me.TXT_Z.Text = MyP.Y
        MyP1 = MyP

        'Enable / Disable
        Me.TXT_X.Enabled = True
        Me.TXT_Z.Enabled = True
        Label1.Text = Project3D.GeneralInfo.UnitL
        Label2.Text = Project3D.GeneralInfo.UnitL

        ShowDialog()

        If GetValues Then
            Xpp = MyP1.X
            Ypp = MyP1.Y
        End If
    End Sub

    ''' <summary>
    ''' Empty text becomes "0" and passes. Non-numeric text throws, and the Validating handler that
    ''' calls this turns the exception into an error message.
    ''' </summary>
    Private Sub ValidateNumber(ByVal sender As Object)
        If sender.Text.Length = 0 Then
            sender.Text = "0"
        Else
            Dim textControlString As String = sender.Text

            'Input is a variable of string type
            Dim IsNumber As Boolean
            IsNumber = IsNumeric(textControlString)
            If IsNumber = False Then
                'Not numeric
                Throw New Exception("Enter a numeric value")
            End If
        End If
    End Sub

   
    Private Sub TXT_X_Validated(sender As Object, e As EventArgs) Handles TXT_X.Validated
        ErrorProvider1.SetError(sender, "")

    End Sub
    Private Sub TXT_X_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_X.Validating
        Try
            ValidateNumber(sender)

            Dim vv As Double = CDbl(sender.Text)
            ' Bounds apply only to an enabled box. With Xmin 0 and Xmax 10, entering 12 shows "X
            ' must be between 0 & 10".
            If Me.TXT_X.Enabled Then
                If vv < MyXmin Or vv > MyXmax Then
                    Throw New Exception("X must be between " & Math.Round(MyXmin, 2) & " & " & Math.Round(MyXmax, 2))
                End If
            End If

        Catch ex As Exception
            ' Cancelling keeps focus in the box until the text is valid.
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_Z_Validated(sender As Object, e As EventArgs) Handles TXT_Z.Validated
        ErrorProvider1.SetError(sender, "")
    End Sub
    Private Sub TXT_Z_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Z.Validating
        Try
            ValidateNumber(sender)

            Dim vv As Double = CDbl(sender.Text)
            If Me.TXT_Z.Enabled Then
                If vv < MyZmin Or vv > MyZmax Then
                    Throw New Exception("Zmust be between " & Math.Round(MyZmin, 2) & " & " & Math.Round(MyZmax, 2))
                End If
            End If

        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        Dim MsgResult As Integer
        Dim msg As String

        ' GetValues is set before the reset prompt; Cancel on that prompt clears it again and
        ' closes the dialog, so neither the values nor the calculated flags change.
        GetValues = True
        MyP1.X = CDbl(Me.TXT_X.Text)
        MyP1.Y = CDbl(Me.TXT_Z.Text)

        ' The reset warning appears only when results exist. It is in Italian when LangNumber is 1
        ' and in English otherwise.
        If ModMain.IsCalculated Then
            If ModMain.LangNumber = 1 Then
                msg = "Questa azione cancellerà i risultati dell' analisi precedente." & System.Environment.NewLine
                msg = msg & "Si desidera procedere?"
                MsgResult = MsgBox(msg, vbOKCancel, MyProgName & ":  Avviso")

            Else
                msg = "This action will reset project results." & System.Environment.NewLine
                msg = msg & "Do you want to proceed?"
                MsgResult = MsgBox(msg, vbOKCancel, MyProgName & ": WARNING")

            End If
            If MsgResult = vbOK Then

                MyP1.X = CDbl(Me.TXT_X.Text)
                MyP1.Y = CDbl(Me.TXT_Z.Text)
                ' The flag of the section's current stage is cleared, and then the section's own
                ' flag.
                Project3D.DesignSections(nSectionCur).Stages(Project3D.DesignSections(nSectionCur).StageCur).IsCalculated = False
                Project3D.DesignSections(nSectionCur).IsCalculated = False
            Else
                GetValues = False
                Me.Hide()
                Exit Sub
            End If
        End If

        GetValues = True
        ' Bitmaps are redrawn only on an accepted edit.
        UpdateBitmapsNow(Project3D.DesignSections, False, nSectionCur)
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Hiding ends ShowDialog without changing GetValues, so nothing is written back unless OK set
    ''' it.
    ''' </summary>
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub
    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)

    End Sub
    Public Sub Form_loading(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Voice output is turned off while this form is open and turned back on when it becomes
        ' hidden.
        MOD_DeepSpeech.VoiceOffForForm = True

    End Sub
    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        If Me.Visible = False Then
            MOD_DeepSpeech.VoiceOffForForm = False
        End If
    End Sub

End Class
End Namespace
