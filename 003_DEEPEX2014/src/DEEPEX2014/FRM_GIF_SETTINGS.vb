Namespace DEEPEX2014
Public Class FRM_GIF_SETTINGS


    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.


        TXT_Height.Text = MOD_DrawDeepEX2D.DrawDeepEX2D.GIF_Image_Height
        TXT_Width.Text = MOD_DrawDeepEX2D.DrawDeepEX2D.GIF_Image_Width
        TXT_FontScale.Text = MOD_DrawDeepEX2D.DrawDeepEX2D.GIF_Image_FontFactor
        ' Shows modally inside the constructor, so New returns only after OK or Cancel hides the
        ' form.
        ShowDialog()

    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click

        ' Non-numeric text in any box keeps the dialog open and leaves every setting unchanged.
        If Not IsNumeric(TXT_Height.Text) OrElse Not IsNumeric(TXT_Width.Text) OrElse Not IsNumeric(TXT_FontScale.Text) Then MsgBox("Enter a numeric value", MsgBoxStyle.OkOnly, MyProgName & ": Invalid Value") : Exit Sub
        MOD_DrawDeepEX2D.DrawDeepEX2D.GIF_Image_Height = CInt(TXT_Height.Text)
        MOD_DrawDeepEX2D.DrawDeepEX2D.GIF_Image_Width = CInt(TXT_Width.Text)
        MOD_DrawDeepEX2D.DrawDeepEX2D.GIF_Image_FontFactor = CDbl(TXT_FontScale.Text)
        Me.Hide()

    End Sub
End Class
End Namespace
