' Handlers for events of FRM_linings that no code handled. They follow the sibling
' handlers: Validating checks the number, Validated stores it into the wall being edited.

Namespace DEEPEX2014
Partial Public Class FRM_linings

    ''' <summary>
    ''' A value that is not a positive number cancels the focus change and shows the error beside the box.
    ''' </summary>
    Private Sub SectionProps_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Afix.Validating, TXT_AlphaSheet.Validating, TXT_AsBot.Validating, TXT_AsTop.Validating, _
            TXT_Asheet.Validating, TXT_IxxSheet.Validating, TXT_Lb.Validating, TXT_LxUnbrace1.Validating, _
            TXT_LxUnbrace2.Validating, TXT_LxUnbrace3.Validating, TXT_SxxSP.Validating, TXT_SxxSheet.Validating, _
            TXT_SyySP.Validating, TXT_TfSheet.Validating, TXT_TwSP.Validating, TXT_TwSheet.Validating, TXT_bSheet.Validating, _
            TXT_hSheet.Validating, TXT_kSP.Validating, TXT_tfSP.Validating
        Try
            ValidatePositiveNumber(sender.text)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs after Validating passed: the value goes to the same member that the form shows it from.
    ''' </summary>
    Private Sub SectionProps_Validated(sender As Object, e As EventArgs) Handles TXT_Afix.Validated, TXT_AlphaSheet.Validated, TXT_AsBot.Validated, TXT_AsTop.Validated, TXT_Asheet.Validated, _
            TXT_IxxSheet.Validated, TXT_Lb.Validated, TXT_LxUnbrace1.Validated, TXT_LxUnbrace2.Validated, _
            TXT_LxUnbrace3.Validated, TXT_SxxSP.Validated, TXT_SxxSheet.Validated, TXT_SyySP.Validated, _
            TXT_TfSheet.Validated, TXT_TwSP.Validated, TXT_TwSheet.Validated, TXT_bSheet.Validated, TXT_hSheet.Validated, _
            TXT_tfSP.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Select Case sender.Name
                Case TXT_Afix.Name : MyW1(nLST).Diaphragm(0).A = sender.Text
                Case TXT_AlphaSheet.Name : MyW1(nLST).Sheet.Alpha = sender.Text
                Case TXT_AsBot.Name : MyW1(nLST).Diaphragm(0).RSbot(0).Ast = sender.Text
                Case TXT_AsTop.Name : MyW1(nLST).Diaphragm(0).RStop(0).Ast = sender.Text
                Case TXT_Asheet.Name : MyW1(nLST).Sheet.A = sender.Text
                Case TXT_IxxSheet.Name : MyW1(nLST).Sheet.Ixx = sender.Text
                Case TXT_Lb.Name : MyW1(nLST).Lb = sender.Text
                Case TXT_LxUnbrace1.Name : MyW1(nLST).LxUnbraced_Subgrade = sender.Text : TXT_LxUnbrace1.Text = sender.Text : TXT_LxUnbrace2.Text = sender.Text : TXT_LxUnbrace3.Text = sender.Text
                Case TXT_LxUnbrace2.Name : MyW1(nLST).LxUnbraced_Subgrade = sender.Text : TXT_LxUnbrace1.Text = sender.Text : TXT_LxUnbrace2.Text = sender.Text : TXT_LxUnbrace3.Text = sender.Text
                Case TXT_LxUnbrace3.Name : MyW1(nLST).LxUnbraced_Subgrade = sender.Text : TXT_LxUnbrace1.Text = sender.Text : TXT_LxUnbrace2.Text = sender.Text : TXT_LxUnbrace3.Text = sender.Text
                Case TXT_SxxSP.Name : MyW1(nLST).Beam.Sxx = sender.Text
                Case TXT_SxxSheet.Name : MyW1(nLST).Sheet.Sxx = sender.Text
                Case TXT_SyySP.Name : MyW1(nLST).Beam.Syy = sender.Text
                Case TXT_TfSheet.Name : MyW1(nLST).Sheet.Tf = sender.Text
                Case TXT_TwSP.Name : MyW1(nLST).Beam.tw = sender.Text
                Case TXT_TwSheet.Name : MyW1(nLST).Sheet.Tw = sender.Text
                Case TXT_bSheet.Name : MyW1(nLST).Sheet.b = sender.Text
                Case TXT_hSheet.Name : MyW1(nLST).Sheet.h = sender.Text
                Case TXT_tfSP.Name : MyW1(nLST).Beam.tf = sender.Text
            End Select
        Catch ex As Exception
        End Try
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' The designation combos may hold typed text: an empty one is refused.
    ''' </summary>
    Private Sub CBX_SheetPile_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles CBX_SheetPile1A.Validating, CBX_SheetPileA.Validating
        If Trim(sender.Text) = "" Then
            e.Cancel = True
            ErrorProvider1.SetError(sender, "This is a required field")
        End If
    End Sub
    ''' <summary>
    ''' A typed designation is looked up as the Enter key does, when it differs from the wall's sheet.
    ''' </summary>
    Private Sub CBX_SheetPile_Validated(sender As Object, e As EventArgs) Handles CBX_SheetPile1A.Validated, CBX_SheetPileA.Validated
        ErrorProvider1.SetError(sender, "")
        If InitVals Then Exit Sub
        Try
            nLST = LST.SelectedIndex
            If MyW1(nLST).Sheet.Designation = sender.Text Then Exit Sub
            Dim MyDES As String = sender.Text
            SectionGetSheet(MyDES, sender)
            CBX_SheetPileA.Text = MyDES
            CBX_SheetPile1A.Text = MyDES
        Catch ex As Exception
        End Try
        Me.Invalidate()
    End Sub

    ''' <summary>
    ''' Opens the timber materials (page 4) at the material of the wall's timber lagging section.
    ''' </summary>
    Private Sub BTN_TimberLag_Edit_Click(sender As Object, e As EventArgs) Handles BTN_TimberLag_Edit.Click
        Try
            Dim n As Integer = Project3D.TimberLaggingSections(MyW1(LST.SelectedIndex).LagIndex_Timber).TimberMat_Index
            Dim F1 As New FRM_StructuralMaterials(n, 4, False, True)
        Catch ex As Exception
        End Try
    End Sub

End Class
End Namespace
