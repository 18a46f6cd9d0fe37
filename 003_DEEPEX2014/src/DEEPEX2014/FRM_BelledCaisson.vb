' Edits the bell dimensions of a helical pile and previews them. Load copies the pile's bell
' height, base value and bell diameter into three text boxes, and fills the fourth with the
' diameter of the non-helical section used by the pile's last Li entry. Any change to the four
' boxes, and every repaint, redraws the preview. OK writes three of the values back to the pile;
' Cancel only hides the form and saves nothing.
Namespace DEEPEX2014
Public Class FRM_BelledCaisson

    Dim BelledGraphics As New GraphicsBelledCaisson
    Dim PileRef As New Helical_Pile
    Dim Dinitial As Single

    Friend Sub New(ByRef pile As Helical_Pile)

        ' This call is required by the designer.
        InitializeComponent()
        UpdateMyUnits(Project3D.GeneralInfo)
        ' Uses the last entry of pile.Li, so Li must hold at least one entry. The value is
        ' multiplied by ConvDX.
        Dinitial = Project3D.NonHelicalSections _
                 (pile.Li(pile.Li.Count - 1).NonHelicalIndex).getD * _
                  Project3D.GeneralInfo.ConvDX
        ' OK later writes its values into the object held here.
        PileRef = pile
        ' Add any initialization after the InitializeComponent() call.

    End Sub


    Sub GraphicsUpdate()

        If IsNumeric(TXT_Ho.Text) And IsNumeric(TXT_H.Text) And _
        IsNumeric(TXT_W.Text) And IsNumeric(TXT_Wo.Text) Then
            ' Text is compared with 0 through VB's implicit numeric conversion. It is only reached
            ' once all four boxes pass IsNumeric, so an entry such as "0" draws the empty preview.
            If TXT_Ho.Text > 0 And TXT_H.Text > 0 And TXT_W.Text > 0 And TXT_Wo.Text > 0 Then

                Call BelledGraphics.define(PictureBox1, PictureBox1.BackColor, False, 0)
                Call BelledGraphics.inputDrawdata(TXT_Ho.Text, TXT_H.Text, TXT_W.Text, TXT_Wo.Text, 0, 0, False, 0)
                ' CreateGraphics draws at once, outside the paint cycle. The Paint handler repeats
                ' the same checks so the preview survives repaints.
                Call BelledGraphics.rendering(PictureBox1.CreateGraphics)

            Else
                Call BelledGraphics.DrawEmpty(PictureBox1, PictureBox1.CreateGraphics)
            End If
        Else
            Call BelledGraphics.DrawEmpty(PictureBox1, PictureBox1.CreateGraphics)
        End If

    End Sub

    Private Sub PictureBox1_Paint(ByVal sender As Object, ByVal e As _
        System.Windows.Forms.PaintEventArgs) Handles PictureBox1.Paint
        If IsNumeric(TXT_Ho.Text) And IsNumeric(TXT_H.Text) And _
       IsNumeric(TXT_W.Text) And IsNumeric(TXT_Wo.Text) Then
            If TXT_Ho.Text > 0 And TXT_H.Text > 0 And TXT_W.Text > 0 And TXT_Wo.Text > 0 Then
                Call BelledGraphics.define(PictureBox1, PictureBox1.BackColor, False, 0)
                Call BelledGraphics.inputDrawdata(TXT_Ho.Text, TXT_H.Text, TXT_W.Text, TXT_Wo.Text, 0, 0, False, 0)
                Call BelledGraphics.rendering(e.Graphics)

            Else
                Call BelledGraphics.DrawEmpty(PictureBox1, e.Graphics)
            End If
        Else
            Call BelledGraphics.DrawEmpty(PictureBox1, e.Graphics)
        End If
    End Sub

    Private Sub TXT_H_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_H.TextChanged
        Call GraphicsUpdate()
    End Sub

    Private Sub TXT_Ho_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_Ho.TextChanged
        Call GraphicsUpdate()
    End Sub

    Private Sub TXT_W_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_W.TextChanged
        Call GraphicsUpdate()
    End Sub

    Private Sub TXT_Wo_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TXT_Wo.TextChanged
        Call GraphicsUpdate()
    End Sub

    Private Sub UpdateMyUnits(ByVal MyI As MODprojectInfo.ProjectInformation)

        LAB_L1.Text = MyI.UnitL
        LAB_L2.Text = MyI.UnitL
        LAB_L3.Text = MyI.UnitL
        LAB_L4.Text = MyI.UnitL

    End Sub

    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        ' TXT_Wo is shown but never saved back to the pile.
        PileRef.BelledHeight = TXT_H.Text
        PileRef.BelledTbase = TXT_Ho.Text
        PileRef.BelledDiam = TXT_W.Text
        Me.Dispose()
    End Sub

    Private Sub FRM_BelledCaisson_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TXT_H.Text = PileRef.BelledHeight
        TXT_Ho.Text = PileRef.BelledTbase
        TXT_W.Text = PileRef.BelledDiam
        ' Each assignment here raises TextChanged and redraws the preview.
        TXT_Wo.Text = Dinitial
    End Sub

    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        ' Hides the form without disposing it, and leaves PileRef unchanged.
        Me.Hide()
    End Sub
End Class
End Namespace
