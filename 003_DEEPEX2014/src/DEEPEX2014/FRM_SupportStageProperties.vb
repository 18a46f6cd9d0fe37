' Modal dialog that edits a SupportStageProperties object in place. The constructor fills the
' controls from the object, blocks in ShowDialog, and then copies the boxes back only if OK set
' GetVals. Cancel leaves the object untouched.
Imports DEEPEX2014.MOD_Supports
Imports DEEPEX2014.MOD_3D_Project
Namespace DEEPEX2014
Public Class FRM_SupportStageProperties

    ''' <summary>
    ''' Stays False unless OK passes its numeric check, so Cancel or closing the window discards
    ''' every edit.
    ''' </summary>
    Public GetVals As Boolean

    Friend Sub New(ByRef o As SupportStageProperties)
        InitializeComponent()

        UpdateFRM(o)
        ShowDialog()
        If GetVals Then GetFRM(o)
    End Sub

    Private Sub UpdateFRM(ByRef o As SupportStageProperties)
        CHK_AdjustPrestress.Checked = o.IsPrestressed
        TXT_Prestress.Text = CStr(o.Prestress)
        TXT_PhAcc.Text = CStr(o.PaccidentH)
        TXT_PyAcc.Text = CStr(o.PaccidentY)
        TXT_Temperature.Text = CStr(o.Temperature)

        ' All three force labels show the project's force unit.
        LAB_F8.Text = Project3D.GeneralInfo.UnitF
        LAB_F25.Text = LAB_F8.Text
        LAB_F26.Text = LAB_F8.Text
        ' A UnitSystem above 1 switches the temperature label to "C"; otherwise the label keeps
        ' its designer text.
        If Project3D.GeneralInfo.UnitSystem > 1 Then LAB_TEMP.Text = "C"

    End Sub

    Private Sub GetFRM(ByRef o As SupportStageProperties)

        o.IsPrestressed = CHK_AdjustPrestress.Checked
        ' CDbl throws on blank or non-numeric text; BTNOk_Click checks every box before OK is accepted.
        o.Prestress = CDbl(TXT_Prestress.Text)

        o.PaccidentH = CDbl(TXT_PhAcc.Text)
        o.PaccidentY = CDbl(TXT_PyAcc.Text)

        o.Temperature = CDbl(TXT_Temperature.Text)

    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        If Not (IsNumeric(TXT_Prestress.Text) AndAlso IsNumeric(TXT_PhAcc.Text) AndAlso IsNumeric(TXT_PyAcc.Text) AndAlso IsNumeric(TXT_Temperature.Text)) Then
            MsgBox("Please enter a numeric value in every box.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If
        GetVals = True
        ' Hiding ends the modal ShowDialog, so the constructor resumes at its GetVals check.
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Private Sub CHK_AdjustPrestress_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_AdjustPrestress.CheckedChanged
        ' Hiding the panel does not skip TXT_Prestress: OK still validates it, and GetFRM still
        ' saves it.
        PAN_PRESTRESS.Visible = CHK_AdjustPrestress.Checked
    End Sub
End Class
End Namespace
