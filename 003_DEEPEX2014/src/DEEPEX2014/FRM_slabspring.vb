' Edits a slab spring's stiffnesses Kx, Ky, Kz, its xc, yc position and its name through text
' boxes. The constructor fills the boxes from the passed spring and sets the unit labels. Button1
' writes the boxes back onto that spring, while Button2 closes without writing.
Namespace DEEPEX2014
Public Class FRM_slabspring
  Dim LAref As New slabSpring
  Sub New(ByRef LA As Object, ByRef MyN As Integer)

    ' This call is required by the Windows Form Designer.
    InitializeComponent()

    ' Add any initialization after the InitializeComponent() call.

    LAref = LA
    updatefrm(LAref)
    updateUnits()
  End Sub
  Sub updatefrm(ByVal spring As slabSpring)


    TXT_kx.Text = spring.Kx
    TXT_ky.Text = spring.Ky
    TXT_kz.Text = spring.Kz

    TXT_X1.Text = spring.xc
    TXT_Y1.Text = spring.yc

    TXT_Name.Text = spring.name

  End Sub

  Sub updateUnits()
    LBL_L1.Text = Project3D.GeneralInfo.UnitL
    LBL_L2.Text = Project3D.GeneralInfo.UnitL

    ' Stiffness is shown as force per length, e.g. "kN/m" when UnitF is "kN" and UnitL is "m".
    LAB_Kx.Text = Project3D.GeneralInfo.UnitF & "/" & Project3D.GeneralInfo.UnitL
    LAB_Ky.Text = Project3D.GeneralInfo.UnitF & "/" & Project3D.GeneralInfo.UnitL
    LAB_Kz.Text = Project3D.GeneralInfo.UnitF & "/" & Project3D.GeneralInfo.UnitL

  End Sub

  Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
    Me.Close()
  End Sub
  Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click


    ' Text converts implicitly to the spring's fields; the Validated handlers below reset bad
    ' entries to 0.
    LAref.Kx = TXT_kx.Text
    LAref.Ky = TXT_ky.Text
    LAref.Kz = TXT_kz.Text

    LAref.xc = TXT_X1.Text
    LAref.yc = TXT_Y1.Text

    LAref.name = TXT_Name.Text


    Me.Close()
  End Sub

  Private Sub TXT_k_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_kx.Validated, TXT_ky.Validated, TXT_kz.Validated
    If IsNumeric(sender.Text) Then
      ' For "-5" IsNumeric passes but this test fails, so the box becomes 0; "abc" fails IsNumeric
      ' and also becomes 0.
      If sender.text >= 0 Then
      Else
        MsgBox("add positive numeric value!!", MsgBoxStyle.Critical)
        sender.text = 0
      End If

    Else
      MsgBox("add positive numeric value!!", MsgBoxStyle.Critical)
      sender.text = 0
    End If
  End Sub

  Private Sub TXT_X1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TXT_X1.Validated, TXT_Y1.Validated
    ' Coordinates may be negative; only non-numeric text is reset to 0.
    If IsNumeric(sender.Text) Then
    Else
      MsgBox("add numeric value!!", MsgBoxStyle.Critical)
      sender.text = 0
    End If
  End Sub


End Class
End Namespace
