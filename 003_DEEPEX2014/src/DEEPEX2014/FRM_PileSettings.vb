' Edits one pile settings record in a modal form and writes the values back only when the user
' confirms. The index-based constructor copies the record into the controls with UpdatePileForm,
' shows the form, and on OK copies the controls back with GetPileSettings and then resets all
' design sections. The OK and Cancel buttons set GetVals and hide the form, which ends ShowDialog
' and lets the constructor continue. Validating handlers check each numeric box and keep focus in
' the box with an ErrorProvider message until the input passes; the matching Validated handlers
' clear the message. CheckedChanged and SelectedIndexChanged handlers show or hide the inputs that
' depend on an option.
Imports System.Xml

Namespace DEEPEX2014
Public Class FRM_PileSettings
    ''' <summary>
    ''' Builds the form and passes it to AddControlFormToXml with the given document and element; it
    ''' loads no pile values and does not show the form.
    ''' </summary>
    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Call InitFormLocale()

        Call AddControlFormToXml(Me, xDoc, node)

    End Sub
    ''' <summary>
    ''' Set True only by the OK button and read once ShowDialog returns; its False default means
    ''' that closing the window any other way leaves the settings unchanged.
    ''' </summary>
    Public GetVals As Boolean = False

    ''' <summary>
    ''' Runs the whole edit session inside the constructor, so the call that creates the form
    ''' returns only after the user has closed it; MyIndex selects the entry of PileSettings and is
    ''' not changed.
    ''' </summary>
    Public Sub New(ByRef MyIndex As Integer)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Call InitFormLocale()

        ' The controls are filled before the form is shown; setting Checked or SelectedIndex here
        ' raises the visibility handlers only when the value differs from the designer's state.
        Call UpdatePileForm(PileSettings(MyIndex))
        LAB_L1.Text = Project3D.GeneralInfo.UnitL
        Me.ShowDialog()
        ' Cancel skips both the write-back and the reset of design sections.
        If GetVals = True Then
            Call GetPileSettings(PileSettings(MyIndex))
            Project3D.ResetALLDesignSections()
        End If
        ' The form is already hidden by the button handlers at this point.
        Me.Hide()

    End Sub

    ''' <summary>
    ''' Numbers go into Text boxes by implicit conversion; if any assignment throws, the full
    ''' exception text is shown and the remaining controls keep their designer values.
    ''' </summary>
    Private Sub UpdatePileForm(ByVal MyT As PileSetting)
        Try
            TXT_FSall.Text = MyT.FSallow
            TXT_FSeq.Text = MyT.FSeq
            TXT_FSbear.Text = MyT.FSbear
            CHK_LimitSkin.Checked = MyT.LimitSkinFriction
            TXT_mLIM.Text = MyT.mSkin
            CHK_PlugPipes.Checked = MyT.PlugInPipes
            CHK_UseEndBearing.Checked = MyT.IncludeEndBearing
            CHK_UseHbeamHead.Checked = MyT.UseFullTip
            CHK_UseSoilBonds.Checked = MyT.UseBonds
            '----COHESIONAL OPTIONS----
            TXT_Ca1.Text = MyT.aC1
            TXT_Ca2.Text = MyT.aC2
            TXT_Cdens.Text = MyT.Cmult
            TXT_DFR_dens.Text = MyT.DFRmult
            TXT_Clim1.Text = MyT.Clim1
            TXT_Clim2.Text = MyT.Clim2
            ' A change of these Checked values raises the CheckedChanged handlers below, which
            ' show or hide the matching factor boxes.
            CHK_Cdens.Checked = MyT.UseC_mult
            CHK_FRdens.Checked = MyT.UseDFR_mult
            CHK_UseAdhesion.Checked = MyT.UseAdhesionFactors
            TXT_DFRPconc.Text = MyT.DFRPconc
            TXT_DFRPsteel.Text = MyT.DFRPsteel
            TXT_DFR_dens.Text = MyT.DFRmult
            TXT_Cdens.Text = MyT.Cmult
            'Ignore resistance on driving side
            CBX_IgnoreDriveResType.SelectedIndex = MyT.IgnoreResistanceAboveEXC_TYPE
            TXT_DepthIgnore.Text = MyT.DepthIgnoreRES
        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try
    End Sub

    ''' <summary>
    ''' Hiding a form shown with ShowDialog ends the dialog, so control returns to the constructor,
    ''' which reads GetVals.
    ''' </summary>
    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNok.Click
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNcancel.Click
        GetVals = False
        Me.Hide()
    End Sub


    ''' <summary>
    ''' Check that Value is a non-negative number
    ''' </summary>
    ''' <param name="sender">Sender Box</param>
    ''' <remarks>Throws Exception if Not number or size zero</remarks>
    Private Sub ValidatePositiveNumber(ByVal sender As Object)
        ' sender is late bound, so any control with a Text property works; "" gives the
        ' required-field error, "abc" the numeric error, "-0.5" the positive error, and "0"
        ' passes.
        If sender.Text.Length = 0 Then
            Throw New Exception("This is a required field")
        End If
        Dim s As String = sender.Text
        Dim test As Boolean = IsNumeric(s)
        If test = False Then
            Throw New Exception("Enter a numeric value")
        End If
        Dim MyVal As Double
        ' Execution reaches this point only when test is True, because a non-numeric text has
        ' already thrown.
        If test = True Then
            ' The text is converted to Double with the current culture's number format.
            MyVal = sender.Text
            If MyVal < 0 Then
                Throw New Exception("Enter a positive value")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Check that Value is numeric
    ''' </summary>
    ''' <param name="sender">Sender Box</param>
    ''' <remarks>If nothing then sets to zer0 If Not number Throws Exception</remarks>
    Private Sub ValidateNumber(ByVal sender As Object)
        ' An empty box is not an error here: the text is replaced with "0" and no exception is
        ' raised.
        If sender.Text.Length = 0 Then
            sender.Text = "0"
        Else
            ' Check whether sender.Text is number
            Dim s As String = sender.Text
            Dim test As Boolean = IsNumeric(s)
            If test = False Then
                Throw New Exception("Enter a numeric value")
            End If
        End If
    End Sub
    ''' <summary>
    ''' Validated is raised only when Validating was not cancelled, so this clears any earlier error
    ''' icon on the box.
    ''' </summary>
    Private Sub TXT_CA1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Ca1.Validated
        ErrorProvider1.SetError(CType(sender, Control), String.Empty)
    End Sub
    ''' <summary>
    ''' Accepts values from 0 to 1 inclusive: 1 passes, 1.2 is rejected, and errors from
    ''' ValidatePositiveNumber reach the same Catch and show their own message.
    ''' </summary>
    Private Sub TXT_CA1_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Ca1.Validating
        'Validate Adhesion 1
        Try
            ValidatePositiveNumber(sender)
            ' This conversion cannot fail, because ValidatePositiveNumber has already confirmed
            ' that the text is numeric.
            Dim C As Double = sender.Text
            If C > 1 Then
                Dim MyMsg As String = "Adhesion factor has to be smaller than 1"
                Throw New Exception(MyMsg)
            End If
        Catch ex As Exception
            ' Cancel the event.
            e.Cancel = True
            ' Set the ErrorProvider error with the text to display. 
            Dim MyMsg As String = ex.Message
            ' With e.Cancel set, focus stays in the box until the value passes, and the message
            ' appears as the ErrorProvider tooltip.
            ErrorProvider1.SetError(CType(sender, Control), MyMsg)
        End Try
    End Sub

    Private Sub TXT_CA2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Ca2.Validated
        ErrorProvider1.SetError(CType(sender, Control), String.Empty)
    End Sub
    ''' <summary>
    ''' Same 0 to 1 range as the first adhesion factor.
    ''' </summary>
    Private Sub TXT_CA2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Ca2.Validating
        'Validate Adhesion 2
        Try
            ValidatePositiveNumber(sender)
            Dim C As Double = sender.Text
            If C > 1 Then
                Dim MyMsg As String = "Adhesion factor has to be smaller than 1"
                Throw New Exception(MyMsg)
            End If
        Catch ex As Exception
            ' Cancel the event.
            e.Cancel = True
            ' Set the ErrorProvider error with the text to display. 
            Dim MyMsg As String = ex.Message
            ErrorProvider1.SetError(CType(sender, Control), MyMsg)
        End Try
    End Sub
    Private Sub TXT_DFRDENS_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_DFR_dens.Validated
        ErrorProvider1.SetError(CType(sender, Control), String.Empty)
    End Sub
    ''' <summary>
    ''' A value above 1.5 is only a warning: OK keeps it, and any other answer rejects it with the
    ''' prompt text as the error; exactly 1.5 passes without a prompt.
    ''' </summary>
    Private Sub TXT_DFRDENS_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_DFR_dens.Validating
        'Validate frictional densification factor
        Try
            ValidatePositiveNumber(sender)
            Dim C As Double = sender.Text
            If C > 1.5 Then
                Dim MyMsg As String = "Typical densification factors are less than 1.5" & vbNewLine
                MyMsg += "Do you want to keep " & C & "?"
                ' The MsgBoxResult is stored as an Integer and compared against MsgBoxResult.Ok.
                Dim MyAns As Integer = MsgBox(MyMsg, MsgBoxStyle.OkCancel, MyProgName & ": Unreasonable densification factor")
                If MyAns <> MsgBoxResult.Ok Then 'User hit cancel
                    Throw New Exception(MyMsg)
                End If
            End If
        Catch ex As Exception
            ' Cancel the event.
            e.Cancel = True
            ' Set the ErrorProvider error with the text to display. 
            Dim MyMsg As String = ex.Message
            ErrorProvider1.SetError(CType(sender, Control), MyMsg)
        End Try
    End Sub
    Private Sub TXT_CDENS_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Cdens.Validated
        ErrorProvider1.SetError(CType(sender, Control), String.Empty)
    End Sub
    ''' <summary>
    ''' Same 1.5 warning threshold and OK-to-keep rule as the frictional densification factor.
    ''' </summary>
    Private Sub TXT_CDENS_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Cdens.Validating
        'Validate cohesional densification factor
        Try
            ValidatePositiveNumber(sender)
            Dim C As Double = sender.Text
            If C > 1.5 Then
                Dim MyMsg As String = "Typical densification factors are less than 1.5" & vbNewLine
                MyMsg += "Do you want to keep " & C & "?"
                Dim MyAns As Integer = MsgBox(MyMsg, MsgBoxStyle.OkCancel, MyProgName & ": Unreasonable densification factor")
                If MyAns <> MsgBoxResult.Ok Then 'User hit cancel
                    Throw New Exception(MyMsg)
                End If
            End If
        Catch ex As Exception
            ' Cancel the event.
            e.Cancel = True
            ' Set the ErrorProvider error with the text to display. 
            Dim MyMsg As String = ex.Message
            ErrorProvider1.SetError(CType(sender, Control), MyMsg)
        End Try
    End Sub

    Private Sub TXT_Clim1_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Clim1.Validated
        ErrorProvider1.SetError(CType(sender, Control), String.Empty)
    End Sub
    Private Sub TXT_Clim1_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Clim1.Validating
        'Validate cohesion limit 1
        Try
            ' The other limit is read before this box is checked; if TXT_Clim2 is empty or not
            ' numeric, the conversion throws and that message is shown on this box.
            Dim Chigh As Double = TXT_Clim2.Text
            ValidatePositiveNumber(sender)
            Dim C As Double = sender.Text
            ' Equal limits pass; Clim1 = 50 with Clim2 = 40 is rejected.
            If C > Chigh Then
                Dim MyMsg As String = "Limite Clim1 must be smaller than " & Chigh
                Throw New Exception(MyMsg)
            End If
        Catch ex As Exception
            ' Cancel the event.
            e.Cancel = True
            ' Set the ErrorProvider error with the text to display. 
            Dim MyMsg As String = ex.Message
            ErrorProvider1.SetError(CType(sender, Control), MyMsg)
        End Try
    End Sub
    Private Sub TXT_Clim2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Clim2.Validated
        ErrorProvider1.SetError(CType(sender, Control), String.Empty)
    End Sub
    Private Sub TXT_Clim2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Clim2.Validating
        Try
            'Validate cohesion limit 2
            Dim Clow As Double = TXT_Clim1.Text
            ValidatePositiveNumber(sender)
            Dim C As Double = sender.Text
            If C < Clow Then
                Dim MyMsg As String = "Limit Clim2 must be greater than " & Clow
                Throw New Exception(MyMsg)
            End If
        Catch ex As Exception
            ' Cancel the event.
            e.Cancel = True
            ' Set the ErrorProvider error with the text to display. 
            Dim MyMsg As String = ex.Message
            ErrorProvider1.SetError(CType(sender, Control), MyMsg)
        End Try
    End Sub
    ''' <summary>
    ''' One Validated handler serves all three safety factor boxes.
    ''' </summary>
    Private Sub TXT_FSgeo_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_FSall.Validated, TXT_FSbear.Validated, TXT_FSeq.Validated
        ErrorProvider1.SetError(CType(sender, Control), String.Empty)
    End Sub
    ''' <summary>
    ''' Handles only the allowable and bearing factors; the earthquake factor has its own handler
    ''' with a lower threshold.
    ''' </summary>
    Private Sub TXT_FSgeo_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_FSall.Validating, TXT_FSbear.Validating
        Try
            ValidatePositiveNumber(sender)
            ' Check whether sender.Text is double
            Dim C As Double = sender.Text
            ' For example, 2.5 asks the user to confirm, while 3 or more passes silently.
            If C < 3 Then
                Dim MyMsg As String = "Typical safety factors for operating conditions are 3 or greater" & vbNewLine
                MyMsg += "Do you want to keep " & C & "?"
                Dim MyAns As Integer = MsgBox(MyMsg, MsgBoxStyle.OkCancel, MyProgName & ": Warning Allowable Pile Safety Factor")
                If MyAns <> MsgBoxResult.Ok Then 'User hit cancel
                    Throw New Exception(MyMsg)
                End If
            End If
        Catch ex As Exception
            ' Cancel the event.
            e.Cancel = True
            ' Set the ErrorProvider error with the text to display. 
            Dim MyMsg As String = ex.Message
            ErrorProvider1.SetError(CType(sender, Control), MyMsg)
        End Try

    End Sub
    Private Sub TXT_FSgeoEQ_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_FSeq.Validating
        Try
            ValidatePositiveNumber(sender)
            ' Check whether sender.Text is double
            Dim C As Double = sender.Text
            ' For example, 1.5 asks the user to confirm, while 2 or more passes without a prompt.
            If C < 2 Then
                Dim MyMsg As String = "Typical safety factors for EARTHQUAKE conditions are 2 or greater" & vbNewLine
                MyMsg += "Do you want to keep " & C & "?"
                Dim MyAns As Integer = MsgBox(MyMsg, MsgBoxStyle.OkCancel, MyProgName & ": Warning Earthquake Pile Safety Factor")
                If MyAns <> MsgBoxResult.Ok Then 'User hit cancel
                    Throw New Exception(MyMsg)
                End If
            End If
        Catch ex As Exception
            ' Cancel the event.
            e.Cancel = True
            ' Set the ErrorProvider error with the text to display. 
            Dim MyMsg As String = ex.Message
            ErrorProvider1.SetError(CType(sender, Control), MyMsg)
        End Try
    End Sub
    Private Sub TXT_mSkin_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_mLIM.Validated
        ErrorProvider1.SetError(CType(sender, Control), String.Empty)
    End Sub
    ''' <summary>
    ''' Values outside 10 to 20 ask for confirmation: 25 or 8 prompts, while 10 and 20 pass.
    ''' </summary>
    Private Sub TXT_mLIM_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_mLIM.Validating
        Try
            ValidatePositiveNumber(sender)
            ' Check whether sender.Text is double
            Dim C As Double = sender.Text
            If (C > 20) Or (C < 10) Then
                Dim MyMsg As String = "Typical safety factors for operating conditions are between 10 to 20 x pile diameters." & vbNewLine
                MyMsg += "Do you want to keep " & C & "?"
                Dim MyAns As Integer = MsgBox(MyMsg, MsgBoxStyle.OkCancel, MyProgName & ": Suggested theory values/limitations")
                If MyAns <> MsgBoxResult.Ok Then 'User hit cancel
                    Throw New Exception(MyMsg)
                End If
            End If
        Catch ex As Exception
            ' Cancel the event.
            e.Cancel = True
            ' Set the ErrorProvider error with the text to display. 
            Dim MyMsg As String = ex.Message
            ErrorProvider1.SetError(CType(sender, Control), MyMsg)
        End Try
    End Sub

    Private Sub TXT_TPR_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_TensionPR.Validated
        ErrorProvider1.SetError(CType(sender, Control), String.Empty)
    End Sub
    ''' <summary>
    ''' Three bands: up to 50 passes, above 50 up to 100 asks for confirmation, and above 100 is
    ''' always rejected.
    ''' </summary>
    Private Sub TXT_TPR_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_TensionPR.Validating
        Try
            ValidatePositiveNumber(sender)
            ' Check whether sender.Text is double
            Dim C As Double = sender.Text
            If C > 100 Then
                Dim MyMsg As String = "Typical pile resistance from shaft in tension must be 100% or smaller." & vbNewLine
                ' The answer is not used; the value is rejected whichever button is pressed.
                Dim MyAns As Integer = MsgBox(MyMsg, MsgBoxStyle.OkCancel, MyProgName & ": Warning")
                Throw New Exception(MyMsg)
            ElseIf C > 50 Then
                Dim MyMsg As String = "Typical pile resistance from shaft in tension is usually taken as 50% of compression." & vbNewLine
                MyMsg += "Do you want to keep " & C & "% ?"
                Dim MyAns As Integer = MsgBox(MyMsg, MsgBoxStyle.OkCancel, MyProgName & ": Warning")
                If MyAns <> MsgBoxResult.Ok Then 'User hit cancel
                    Throw New Exception(MyMsg)
                End If
            End If
        Catch ex As Exception
            ' Cancel the event.
            e.Cancel = True
            ' Set the ErrorProvider error with the text to display. 
            Dim MyMsg As String = ex.Message
            ErrorProvider1.SetError(CType(sender, Control), MyMsg)
        End Try
    End Sub
    ''' <summary>
    ''' CDbl throws on any unconvertible text, and there is no Try here, so the exception leaves the
    ''' constructor; boxes the user never entered were never validated, so their loaded text is what
    ''' gets converted.
    ''' </summary>
    Private Sub GetPileSettings(ByVal myT As PileSetting)
        myT.FSallow = CDbl(TXT_FSall.Text)
        myT.FSeq = CDbl(TXT_FSeq.Text)
        myT.FSbear = CDbl(TXT_FSbear.Text)
        myT.LimitSkinFriction = CHK_LimitSkin.Checked
        ' The box is read even when it is hidden because CHK_LimitSkin is unchecked.
        myT.mSkin = CDbl(TXT_mLIM.Text)
        myT.PlugInPipes = CHK_PlugPipes.Checked
        myT.IncludeEndBearing = CHK_UseEndBearing.Checked
        myT.UseFullTip = CHK_UseHbeamHead.Checked
        myT.UseBonds = CHK_UseSoilBonds.Checked

        '----COHESIONAL OPTIONS----
        myT.aC1 = CDbl(TXT_Ca1.Text)
        myT.aC2 = CDbl(TXT_Ca2.Text)
        myT.Cmult = CDbl(TXT_Cdens.Text)
        myT.DFRmult = CDbl(TXT_DFR_dens.Text)
        myT.Clim1 = CDbl(TXT_Clim1.Text)
        myT.Clim2 = CDbl(TXT_Clim2.Text)
        myT.UseC_mult = CHK_Cdens.Checked
        myT.UseDFR_mult = CHK_FRdens.Checked
        myT.UseAdhesionFactors = CHK_UseAdhesion.Checked
        myT.DFRmult = CDbl(TXT_DFR_dens.Text)
        myT.Cmult = CDbl(TXT_Cdens.Text)
        myT.DFRPconc = CDbl(TXT_DFRPconc.Text)
        myT.DFRPsteel = CDbl(TXT_DFRPsteel.Text)

        'Ignore resistance on driving side
        myT.IgnoreResistanceAboveEXC_TYPE = CBX_IgnoreDriveResType.SelectedIndex
        ' Read whatever the combo selection is, even when PAN_DepthIgnore is hidden.
        myT.DepthIgnoreRES = CDbl(TXT_DepthIgnore.Text)
    End Sub

    ''' <summary>
    ''' Module qualification is required, because the unqualified name inside this class would call
    ''' this method itself.
    ''' </summary>
    Private Sub InitFormLocale()
        Call MOD_Localization.InitFormLocale(Me)
    End Sub

    Private Sub CHK_LimitSkin_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_LimitSkin.CheckedChanged
        ' The box and its label are shown or hidden together with the checkbox.
        TXT_mLIM.Visible = CHK_LimitSkin.Checked
        Label1.Visible = CHK_LimitSkin.Checked
    End Sub
    Private Sub CHK_FRdens_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_FRdens.CheckedChanged
        TXT_DFR_dens.Visible = CHK_FRdens.Checked
    End Sub
    Private Sub CHK_Cdens_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_Cdens.CheckedChanged
        TXT_Cdens.Visible = CHK_Cdens.Checked
    End Sub
    Private Sub CHK_UseAdhesion_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_UseAdhesion.CheckedChanged
        ' The whole adhesion panel follows the checkbox.
        PAN_Adhesion.Visible = CHK_UseAdhesion.Checked
    End Sub

    Private Sub CBX_IgnoreDriveResType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_IgnoreDriveResType.SelectedIndexChanged
        ' Only item 3 shows the depth panel; every other index, including -1, hides it.
        If CBX_IgnoreDriveResType.SelectedIndex = 3 Then 'a depth below excavation is ignored
            PAN_DepthIgnore.Visible = True
        Else
            PAN_DepthIgnore.Visible = False
        End If
    End Sub
End Class
End Namespace
