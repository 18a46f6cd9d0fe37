' Keeps the soil records in MySoils in step with the soil-property controls on this form, for the
' soil picked in SoilList1. Choosing a model in LST_Model stores the model index and then enables,
' disables, shows or hides the parameter group boxes that apply to it. Most text boxes use a
' Validating and Validated pair. Validating checks the text and, on any exception, cancels the
' focus change and shows the message through ErrorProvider1. Validated clears that error and
' writes the text into the matching field of the selected soil. For OCR, SPT, cone and N60 the
' field is handed to GetTextBox during Validating instead, and their Validated handlers store
' nothing.
Imports System.Math
Imports System.ComponentModel

Imports DeepEx


Namespace DEEPEX2014
Partial Public Class SoilData
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Stores the chosen model for the selected soil, then lays out the stiffness panels to suit
    ''' it. The Select sets per-model Enabled states, and the block after it overrides several of
    ''' them from the Use flags, so the final state comes from those flags.
    ''' </summary>
    Private Sub LST_Model_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles LST_Model.SelectedIndexChanged
        Dim s As String
        Dim i As Integer

        s = sender.text
        i = LST_Model.SelectedIndex

        ' MySoils is addressed one past the list position: the first list entry (index 0) maps to
        ' MySoils(1). With no soil selected, SelectedIndex is -1 and the handlers write to
        ' MySoils(0).
        Dim SoilNum As Integer = SoilList1.SelectedIndex + 1
        MySoils(SoilNum).Model = i
        ' SelectedIndex is -1 when the model list has no selection, so that case is stored as
        ' model 0 rather than a negative index.
        If MySoils(SoilNum).Model < 0 Then MySoils(SoilNum).Model = 0
        ' When EnableSoilSpringParameters is False, the model is still recorded but no control
        ' below is touched, so the panels keep their previous layout.
        If Not EnableSoilSpringParameters Then Exit Sub

        Dim EnableSimpleUndrained As Boolean
        If MySoils(SoilNum).SoilType = soilTypes.Clay Then EnableSimpleUndrained = True

        Dim WasUsingEloadReload, WasUsingSubGradeModulus As Boolean
        Dim UseEloadReload, UseSubgradeModulus As Boolean
        Dim UseHSSmall As Boolean

        ' The picture index is clamped to 0..2 while the Select below still uses the raw index:
        ' index 4 shows image 2 and -1 shows image 0.
        Dim modelIndex = Math.Min(Math.Max(i, 0), 2)
        PIC_SoilModel.Image = IMGL_SoilModels.Images.Item(modelIndex)
        ' An index that matches none of these SoilModels cases leaves every Use flag False, which
        ' hides the Eload, Ereload, HS small and subgrade modulus groups further down.
        Select Case i
            Case SoilModels.LinSpringCoef
                LAB_ELoad.Text = "Evc"
                TXT_Eload.Enabled = True
                GRB_Eload.Enabled = True
                GRB_Ereload.Enabled = True
                GRB_SubgradeModulus.Enabled = False
                TXT_AlphaH.Enabled = False
                TXT_AlphaV.Enabled = False
                TXT_m.Enabled = False
                TXT_Pref.Enabled = False
                UseEloadReload = True

            Case SoilModels.PhiSpringCoef, SoilModels.HSsoft
                LAB_ELoad.Text = "Eload"
                TXT_Eload.Enabled = True
                GRB_Eload.Enabled = True
                GRB_Ereload.Enabled = True
                GRB_SubgradeModulus.Enabled = False

                TXT_AlphaH.Enabled = True
                TXT_AlphaV.Enabled = True
                TXT_m.Enabled = True
                TXT_Pref.Enabled = True
                UseEloadReload = True
                ' HSsoft shares the PhiSpringCoef layout, and only this flag sets it apart: it is
                ' the only case that shows the HS small group.
                If i = SoilModels.HSsoft Then UseHSSmall = True

            ' This branch does not touch the alpha, m and Pref boxes, so they keep whatever
            ' Enabled state the previously chosen model left them in.
            Case SoilModels.AREAmA
                LAB_ELoad.Text = "Eload"
                TXT_Eload.Enabled = False
                GRB_Eload.Enabled = False
                GRB_Ereload.Enabled = False
                GRB_SubgradeModulus.Enabled = True
                UseSubgradeModulus = True

            Case SoilModels.User
                LAB_ELoad.Text = "E"
                TXT_Eload.Enabled = True
                GRB_Eload.Enabled = True
                GRB_Ereload.Enabled = False
                GRB_SubgradeModulus.Enabled = False
                TXT_AlphaH.Enabled = False
                TXT_AlphaV.Enabled = False
                TXT_m.Enabled = False
                TXT_Pref.Enabled = False
                ' The integer 1 is converted to the text "1", so rEur is reset each time the User
                ' model is picked. FEMmodel is also forced to 4 for this soil, replacing any
                ' earlier value.
                TXT_rEur.Text = 1
                UseEloadReload = True
                MySoils(SoilNum).FEMmodel = 4 'Change to non-linear model
        End Select

        'Set up enabled state
        GRB_Eload.Enabled = UseEloadReload
        ' These assignments overwrite the ones made in the Select. For the User model, the case
        ' sets GRB_Ereload.Enabled = False, but UseEloadReload is True, so it ends up enabled
        ' here.
        GRB_Ereload.Enabled = UseEloadReload
        ' The simple undrained group depends only on the soil type being Clay, whatever model was
        ' chosen.
        GRB_SimpleClay.Enabled = EnableSimpleUndrained

        GRB_SubgradeModulus.Enabled = UseSubgradeModulus

        'Control visibility
        GRB_HSsmall.Visible = UseHSSmall
        GRB_Eload.Visible = UseEloadReload
        GRB_Ereload.Visible = UseEloadReload

        If MySoils(SoilNum).SoilType = soilTypes.Clay Then
            GRB_SimpleClay.Visible = True
        Else
            GRB_SimpleClay.Visible = False
        End If

        GRB_SubgradeModulus.Visible = UseSubgradeModulus

        ' Unlike the HS small group, the model equation panel appears for PhiSpringCoef alone and
        ' stays hidden for HSsoft, which shares the same Select branch.
        If i = SoilModels.PhiSpringCoef Then
            PAN_EXP_SOIL_MODEL_EQ.Visible = True
        Else
            PAN_EXP_SOIL_MODEL_EQ.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Copies the Hoek-Brown and rock strength values of the given soil into their text boxes
    ''' through implicit conversion to text. It only reads MyS and assigns nothing to it.
    ''' </summary>
    Private Sub UpdateHoekBrownOpts(ByRef MyS As Soil)
        TXT_HB_sci.Text = MyS.sci
        TXT_HB_mi.Text = MyS.mi
        TXT_HB_GSI.Text = MyS.GSI
        TXT_HB_D.Text = MyS.Dhb
        ' A negative angle is shown as 0: a yAngle of -5 displays "0", while the stored value
        ' stays -5.
        TXT_HB_psi.Text = Math.Max(0, MyS.yAngle)

        TXT_mm_HB.Text = MyS.m_HB
        TXT_s_HB.Text = MyS.s_HB
        TXT_RockQu2.Text = MyS.RockQu
    End Sub


    ''' <summary>
    ''' Runs only after TXT_KaP_Validating finished without cancelling, so the text has already
    ''' passed ValidatePositiveNumber. The implicit conversion puts it into the field's type, and
    ''' the same pattern repeats for the handlers below.
    ''' </summary>
    Private Sub TXT_KaP_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_KaP.Validated
        ErrorProvider1.SetError(sender, "")
        Dim s As String
        s = sender.text
        Dim SoilNum As Integer = SoilList1.SelectedIndex + 1
        MySoils(SoilNum).KaP = sender.Text
    End Sub

    ''' <summary>
    ''' Any exception from ValidatePositiveNumber keeps focus in the box and shows that exception's
    ''' message next to it. The matching Validated handler then does not run, so MySoils is left
    ''' unchanged.
    ''' </summary>
    Private Sub TXT_KaP_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_KaP.Validating
        Try
            ValidatePositiveNumber(sender)

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_KpP_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_KpP.Validated
        ErrorProvider1.SetError(sender, "")
        Dim s As String
        s = sender.text
        Dim SoilNum As Integer = SoilList1.SelectedIndex + 1
        MySoils(SoilNum).KpP = sender.Text
    End Sub

    Private Sub TXT_KpP_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_KpP.Validating
        Try
            ValidatePositiveNumber(sender)

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub


    Private Sub TXT_KaCV_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_KaCV.Validated
        ErrorProvider1.SetError(sender, "")
        Dim s As String
        s = sender.text
        Dim SoilNum As Integer = SoilList1.SelectedIndex + 1
        MySoils(SoilNum).KaCV = sender.Text
    End Sub

    Private Sub TXT_KaCV_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_KaCV.Validating
        Try
            ValidatePositiveNumber(sender)

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_KpCV_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_KpCV.Validated
        ErrorProvider1.SetError(sender, "")
        Dim s As String
        s = sender.text
        Dim SoilNum As Integer = SoilList1.SelectedIndex + 1
        MySoils(SoilNum).KpCV = sender.Text
    End Sub

    Private Sub TXT_KpCV_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_KpCV.Validating
        Try
            ValidatePositiveNumber(sender)

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub


    Private Sub TXT_ah_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_AlphaH.Validated
        ErrorProvider1.SetError(sender, "")
        Dim s As String
        s = sender.text
        Dim SoilNum As Integer = SoilList1.SelectedIndex + 1
        MySoils(SoilNum).Coefh = sender.Text

    End Sub

    ''' <summary>
    ''' Assigning the text to a Double throws for text that is not a number, and that conversion
    ''' message is what gets shown. Zero passes, but -0.5 raises "0 or greater".
    ''' </summary>
    Private Sub TXT_ah_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_AlphaH.Validating
        Try
            Dim d As Double = sender.text
            If d < 0 Then Throw New Exception("0 or greater")

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_av_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_AlphaV.Validated
        ErrorProvider1.SetError(sender, "")
        Dim s As String
        s = sender.text
        Dim SoilNum As Integer = SoilList1.SelectedIndex + 1
        MySoils(SoilNum).Coefv = sender.Text
    End Sub

    Private Sub TXT_av_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_AlphaV.Validating
        Try
            ' Unlike the alpha H check, this one first calls ValidateNumber, so its exception
            ' message is shown in place of the conversion error when it throws.
            ValidateNumber(sender)
            Dim d As Double = sender.text
            If d < 0 Then Throw New Exception("0 or greater")

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_Kwu_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Kwu.Validated
        ErrorProvider1.SetError(sender, "")
        Dim s As String
        s = sender.text
        Dim SoilNum As Integer = SoilList1.SelectedIndex + 1
        MySoils(SoilNum).Kwu = sender.Text

        ' A Kwu of 0 leaves Eu as it was. Any other value, for example 2, zeroes Eu both in the
        ' soil record and in TXT_Eu, so the two inputs are not kept nonzero together.
        If MySoils(SoilNum).Kwu = 0 Then Return


        MySoils(SoilNum).Eu = 0
        TXT_Eu.Text = 0

    End Sub

    Private Sub TXT_Kwu_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Kwu.Validating

        Try
            ValidatePositiveNumber(sender)

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_KoNC_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_KoNC.Validated
        ErrorProvider1.SetError(sender, "")
        Dim s As String
        s = sender.text
        Dim SoilNum As Integer = SoilList1.SelectedIndex + 1
        MySoils(SoilNum).KoNC = sender.Text
    End Sub

    Private Sub TXT_KoNC_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_KoNC.Validating
        Try
            ValidatePositiveNumber(sender)

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_nOCR_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_nOCR.Validated
        ErrorProvider1.SetError(sender, "")
        Dim s As String
        s = sender.text
        Dim SoilNum As Integer = SoilList1.SelectedIndex + 1
        MySoils(SoilNum).nOCR = sender.Text

    End Sub

    Private Sub TXT_nOCR_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_nOCR.Validating
        Try
            ValidatePositiveNumber(sender)

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_MinSH_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_MinSh.Validated
        ErrorProvider1.SetError(sender, "")
        Dim s As String
        s = sender.text
        Dim SoilNum As Integer = SoilList1.SelectedIndex + 1
        MySoils(SoilNum).MinSh = sender.Text
    End Sub

    ''' <summary>
    ''' Uses the same non-negative rule as the alpha boxes and not ValidatePositiveNumber, so an
    ''' input of 0 is accepted.
    ''' </summary>
    Private Sub TXT_MinSH_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_MinSh.Validating
        Try
            Dim d As Double = sender.text
            If d < 0 Then Throw New Exception("0 or greater")

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' This pair is wired to TXT_minKa, and its value is stored in the MinK field.
    ''' </summary>
    Private Sub TXT_MinK_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_minKa.Validated
        ErrorProvider1.SetError(sender, "")
        Dim s As String
        s = sender.text
        Dim SoilNum As Integer = SoilList1.SelectedIndex + 1
        MySoils(SoilNum).MinK = sender.Text

    End Sub

    Private Sub TXT_MinK_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_minKa.Validating
        Try
            Dim d As Double = sender.text
            If d < 0 Then Throw New Exception("0 or greater")

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub


    Private Sub TXT_Bond_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_Bond.Validated
        ErrorProvider1.SetError(sender, "")
        Dim s As String
        s = sender.text
        Dim SoilNum As Integer = SoilList1.SelectedIndex + 1

        ' CDbl inside an empty Catch means unconvertible text leaves Bond at its previous value
        ' and reports nothing. Validating normally blocks such text before this runs.
        Try
            MySoils(SoilNum).Bond = CDbl(s)
        Catch ex As Exception
        Finally
        End Try
    End Sub

    Private Sub TXT_Bond_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Bond.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub


    Private Sub TXT_BondNails_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_BondNails.Validated
        ErrorProvider1.SetError(sender, "")
        Dim s As String
        s = sender.text
        Dim SoilNum As Integer = SoilList1.SelectedIndex + 1

        Try
            MySoils(SoilNum).BondNails = CDbl(s)
        Catch ex As Exception
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' Handles both TXT_BondNails and TXT_BondWalls, so both boxes share one rule. Each keeps its
    ''' own Validated handler, which writes to BondNails or BondConcreteWalls.
    ''' </summary>
    Private Sub TXT_BondNails_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_BondNails.Validating, TXT_BondWalls.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_BondWalls_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_BondWalls.Validated
        ErrorProvider1.SetError(sender, "")
        Dim s As String
        s = sender.text
        Dim SoilNum As Integer = SoilList1.SelectedIndex + 1

        Try
            MySoils(SoilNum).BondConcreteWalls = CDbl(s)
        Catch ex As Exception
        Finally
        End Try
    End Sub

    ''' <summary>
    ''' The check box's Checked state is copied straight into the soil. This handler runs when the
    ''' box loses focus after validation, not when the check changes.
    ''' </summary>
    Private Sub CHK_UseParatieResistance_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_UseParatieResistance.Validated
        ErrorProvider1.SetError(sender, "")
        Dim s As String
        s = sender.text
        Dim SoilNum As Integer = SoilList1.SelectedIndex + 1

        Try
            MySoils(SoilNum).UseParatieResistance = CHK_UseParatieResistance.Checked

        Catch ex As Exception
        Finally
        End Try

        Try

        Catch ex As Exception
        Finally
        End Try
    End Sub


    ''' <summary>
    ''' Only clears the error mark, because the OCR value is handed to GetTextBox during Validating.
    ''' </summary>
    Private Sub TXT_OCR_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_OCR.Validated
        ErrorProvider1.SetError(sender, "")

    End Sub

    Private Sub TXT_OCR_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_OCR.Validating
        Try
            Dim SoilNum As Integer = SoilList1.SelectedIndex + 1
            ' The OCR field of the selected soil is passed to GetTextBox with 1 and flags True,
            ' True. Whatever exception comes back, the user sees the fixed message below, not
            ' ex.Message.
            GetTextBox(sender, 1, True, MySoils(SoilNum).OCR, True)

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, "OCR must be 1 or greater")
        End Try
    End Sub

    Private Sub TXT_nSPT_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_SPTave.Validated
        ErrorProvider1.SetError(sender, "")

    End Sub

    Private Sub TXT_nSPT_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_SPTave.Validating
        Try
            Dim SoilNum As Integer = SoilList1.SelectedIndex + 1
            ' Compared with the OCR call, this passes 0 and False as the last flag. The caught
            ' exception is again replaced by a fixed message.
            GetTextBox(sender, 0, True, MySoils(SoilNum).nSPT, False)

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, "Average SPT must be 0 or greater")
        End Try
    End Sub

    Private Sub TXT_qC_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_ConeQtip.Validated
        ErrorProvider1.SetError(sender, "")

    End Sub

    Private Sub TXT_qC_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_ConeQtip.Validating
        Try
            Dim SoilNum As Integer = SoilList1.SelectedIndex + 1
            ' Follows the same call shape as the SPT box, applied to qC. Failures show a fixed
            ' Qtip message.
            GetTextBox(sender, 0, True, MySoils(SoilNum).qC, False)

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, "Qtip must be 0 or greater")
        End Try
    End Sub

    Private Sub TXT_qS_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_ConeQshaft.Validated
        ErrorProvider1.SetError(sender, "")

    End Sub

    Private Sub TXT_qS_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_ConeQshaft.Validating
        Try
            Dim SoilNum As Integer = SoilList1.SelectedIndex + 1
            ' Follows the same call shape, applied to the qS field of the selected soil.
            GetTextBox(sender, 0, True, MySoils(SoilNum).qS, False)

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, "Shaft cone Qs resistance must be 0 or greater")
        End Try
    End Sub

    Private Sub TXT_qNK_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_ConeN.Validated
        ErrorProvider1.SetError(sender, "")

    End Sub

    Private Sub TXT_qNK_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_ConeN.Validating
        Try
            Dim SoilNum As Integer = SoilList1.SelectedIndex + 1
            ' Follows the same call shape for qNK. The fixed message also gives the usual range of
            ' 10 to 20, which this handler itself does not check.
            GetTextBox(sender, 0, True, MySoils(SoilNum).qNK, False)

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, "Cone factor Nk must be 0 or greater, typical values between 10 and 20")
        End Try
    End Sub

    Private Sub TXT_n60_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_N60.Validated
        ErrorProvider1.SetError(sender, "")

    End Sub

    Private Sub TXT_n60_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_N60.Validating
        Try
            Dim SoilNum As Integer = SoilList1.SelectedIndex + 1
            ' Unlike the other GetTextBox handlers, this one shows the caught exception's own
            ' message and not a fixed text.
            GetTextBox(sender, 0, True, MySoils(SoilNum).N60, False)

        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Clears any error mark left on TXT_DR once it passes validation. It writes nothing to the
    ''' soil record.
    ''' </summary>
    Private Sub TXT_DR_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_DR.Validated
        ErrorProvider1.SetError(sender, "")

    End Sub


End Class


End Namespace
