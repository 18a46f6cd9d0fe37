' Edits a positioned steel beam in a modal dialog. The constructor fills the controls from the
' beam, blocks on ShowDialog, and copies the controls back only if OK set GetVals. The section
' buttons edit or import straight into the beam's section object and refresh the description
' shown.
Namespace DEEPEX2014
Public Class FRM_PositionedSteelBeam
    Public GetVals As Boolean
    Private MyBM As PositionedSteelBeam
    Public Sub New(ByRef BM As Object)

        InitializeComponent()

        MyBM = BM

        LAB_DX1.Text = Project3D.GeneralInfo.UnitD
        LAB_DX2.Text = Project3D.GeneralInfo.UnitD

        UpdateFRM(MyBM)
        ' ShowDialog blocks until OK or Cancel hides the form, so GetVals is read only after the
        ' user has finished.
        Me.ShowDialog()
        If GetVals = True Then
            GetFRM(BM)
        End If
    End Sub

    Private Sub UpdateFRM(ByRef B As PositionedSteelBeam)
        On Error Resume Next
        TXT_HYDinn.Text = B.BM.DES
        TXT_Rotation.Text = B.BM.Rotation
        TXT_X.Text = B.x
        TXT_Y.Text = B.y
        CHK_IsInternal.Checked = B.IsInternal
    End Sub

    Private Sub GetFRM(ByRef B As PositionedSteelBeam)
        ' Errors are resumed, so a value that fails conversion leaves that property unchanged
        ' while the remaining fields are still written.
        On Error Resume Next
        B.x = TXT_X.Text
        B.y = TXT_Y.Text
        B.BM = MyBM.BM
        B.BM.Rotation = TXT_Rotation.Text
        B.IsInternal = CHK_IsInternal.Checked
    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTN_HYDinner_Click(sender As Object, e As EventArgs) Handles BTN_HYDinner.Click

        ' The description is refreshed only when the steel beam dialog reports accepted values.
        If (New FRM_SteelBeam(MyBM.BM, True, True, True, False)).GetValues = True Then
            TXT_HYDinn.Text = MyBM.BM.DES
        End If

    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Private Sub BTN_Import_Click(sender As Object, e As EventArgs) Handles BTN_Import.Click
        Dim FRMA As New FRM_AnchorDataBase
        If FRMA.PassValues = True Then
            FRMA.PassToBeam(MyBM.BM)
            TXT_HYDinn.Text = MyBM.BM.DES
            ' Importing marks the beam internal on both the object and the checkbox, so GetFRM
            ' keeps it internal unless the user unchecks it.
            MyBM.IsInternal = True
            CHK_IsInternal.Checked = True
        End If

    End Sub
End Class
End Namespace
