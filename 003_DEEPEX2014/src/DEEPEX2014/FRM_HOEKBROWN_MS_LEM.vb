' Lets the user edit a pair of Double values through a modal dialog, either by typing them or by
' clicking one of many panels that each fill in a fixed preset pair. The constructor fills the two
' text boxes from the caller's variables, blocks in ShowDialog, and copies the edited text back
' only if GetVals was set. Only the OK handler sets GetVals, and only after both boxes pass
' IsNumeric; Cancel or closing the window leaves the caller's variables unchanged.
Namespace DEEPEX2014
Public Class FRM_HOEKBROWN_MS_LEM
    ''' <summary>
    ''' Both parameters are ByRef because the results go back through them rather than through a
    ''' property, so creating the form is itself the whole edit: New does not return until the
    ''' dialog is closed or hidden.
    ''' </summary>
    Friend Sub New(ByRef m As Double, ByRef s As Double)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.TXT_mm_HB.Text = m
        ' Assigning a Double to Text relies on implicit conversion using the current culture, so
        ' 2.4 may appear as "2,4"; CDbl below parses with the same culture, so the round trip
        ' stays consistent.
        TXT_s_HB.Text = s
        ' Hiding the form, as both buttons do, ends this modal call just as closing it would; the
        ' constructor does not dispose the form.
        Me.ShowDialog()
        ' False unless OK passed validation, so Cancel, the window's close box or any other exit
        ' keeps the original m and s.
        If Me.GetVals Then
            ' Cannot fail to parse here, because GetVals is only set after IsNumeric accepted both
            ' strings.
            m = CDbl(Me.TXT_mm_HB.Text)
            s = CDbl(TXT_s_HB.Text)
        End If

    End Sub
    ''' <summary>
    ''' Defaults to False and is never reset, so each form instance serves one edit.
    ''' </summary>
    Public GetVals As Boolean
    ''' <summary>
    ''' Each panel handler overwrites both boxes with a preset pair; clicking several panels keeps
    ''' only the last pair, and nothing is returned until OK is pressed.
    ''' </summary>
    Private Sub Panel2_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel2.Click
        Me.TXT_mm_HB.Text = 7
        TXT_s_HB.Text = 1
    End Sub

    Private Sub Panel3_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel3.Click
        Me.TXT_mm_HB.Text = 10
        TXT_s_HB.Text = 1
    End Sub

    Private Sub Panel4_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel4.Click
        Me.TXT_mm_HB.Text = 15
        TXT_s_HB.Text = 1
    End Sub

    Private Sub Panel5_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel5.Click
        Me.TXT_mm_HB.Text = 17
        TXT_s_HB.Text = 1
    End Sub

    Private Sub Panel6_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel6.Click
        Me.TXT_mm_HB.Text = 25
        TXT_s_HB.Text = 1
    End Sub

    ''' <summary>
    ''' Presets come in groups sharing one second value (1, 0.082, 0.00293, 0.00009, 0.000003,
    ''' 0.0000001), with the first value varying within each group.
    ''' </summary>
    Private Sub Panel11_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel11.Click
        Me.TXT_mm_HB.Text = 2.4
        TXT_s_HB.Text = 0.082
    End Sub

    Private Sub Panel10_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel10.Click
        Me.TXT_mm_HB.Text = 3.43
        TXT_s_HB.Text = 0.082
    End Sub

    Private Sub Panel9_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel9.Click
        Me.TXT_mm_HB.Text = 5.14
        TXT_s_HB.Text = 0.082
    End Sub

    Private Sub Panel8_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel8.Click
        Me.TXT_mm_HB.Text = 5.82
        TXT_s_HB.Text = 0.082
    End Sub

    Private Sub Panel7_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel7.Click
        Me.TXT_mm_HB.Text = 8.567
        TXT_s_HB.Text = 0.082
    End Sub

    ''' <summary>
    ''' The tiny second values, for example 0.00293, are written as Doubles and converted to text on
    ''' assignment; very small ones such as 0.0000001 may show in exponent form, which IsNumeric and
    ''' CDbl still accept.
    ''' </summary>
    Private Sub Panel12_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel12.Click
        Me.TXT_mm_HB.Text = 2.052
        TXT_s_HB.Text = 0.00293
    End Sub

    Private Sub Panel13_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel13.Click
        Me.TXT_mm_HB.Text = 1.395
        TXT_s_HB.Text = 0.00293
    End Sub

    Private Sub Panel14_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel14.Click
        Me.TXT_mm_HB.Text = 1.231
        TXT_s_HB.Text = 0.00293
    End Sub

    Private Sub Panel15_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel15.Click
        Me.TXT_mm_HB.Text = 0.831
        TXT_s_HB.Text = 0.00293
    End Sub

    Private Sub Panel16_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel16.Click
        Me.TXT_mm_HB.Text = 0.575
        TXT_s_HB.Text = 0.00293
    End Sub

    Private Sub Panel17_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel17.Click
        Me.TXT_mm_HB.Text = 0.458
        TXT_s_HB.Text = 0.00009
    End Sub

    Private Sub Panel18_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel18.Click
        Me.TXT_mm_HB.Text = 0.311
        TXT_s_HB.Text = 0.00009
    End Sub

    Private Sub Panel19_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel19.Click
        Me.TXT_mm_HB.Text = 0.275
        TXT_s_HB.Text = 0.00009
    End Sub

    Private Sub Panel20_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel20.Click
        Me.TXT_mm_HB.Text = 0.183
        TXT_s_HB.Text = 0.00009
    End Sub

    Private Sub Panel21_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel21.Click
        Me.TXT_mm_HB.Text = 0.128
        TXT_s_HB.Text = 0.00009
    End Sub

    Private Sub Panel22_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel22.Click
        Me.TXT_mm_HB.Text = 0.102
        TXT_s_HB.Text = 0.000003
    End Sub

    Private Sub Panel23_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel23.Click
        Me.TXT_mm_HB.Text = 0.069
        TXT_s_HB.Text = 0.000003
    End Sub

    Private Sub Panel24_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel24.Click
        Me.TXT_mm_HB.Text = 0.061
        TXT_s_HB.Text = 0.000003
    End Sub

    Private Sub Panel25_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel25.Click
        Me.TXT_mm_HB.Text = 0.041
        TXT_s_HB.Text = 0.000003
    End Sub

    Private Sub Panel26_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel26.Click
        Me.TXT_mm_HB.Text = 0.029
        TXT_s_HB.Text = 0.000003
    End Sub

    Private Sub Panel27_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel27.Click
        Me.TXT_mm_HB.Text = 0.025
        TXT_s_HB.Text = 0.0000001
    End Sub

    Private Sub Panel28_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel28.Click
        Me.TXT_mm_HB.Text = 0.017
        TXT_s_HB.Text = 0.0000001
    End Sub

    Private Sub Panel29_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel29.Click
        Me.TXT_mm_HB.Text = 0.015
        TXT_s_HB.Text = 0.0000001
    End Sub

    Private Sub Panel30_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel30.Click
        Me.TXT_mm_HB.Text = 0.01
        TXT_s_HB.Text = 0.0000001
    End Sub

    Private Sub Panel31_Click(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles Panel31.Click
        Me.TXT_mm_HB.Text = 0.007
        TXT_s_HB.Text = 0.0000001
    End Sub

    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        ' Invalid input simply leaves the dialog open with no message: for example, text "abc" in
        ' either box makes OK do nothing.
        If Not IsNumeric(Me.TXT_mm_HB.Text) OrElse Not IsNumeric(TXT_s_HB.Text) Then Return
        ' Must be set before Hide, because Hide returns control to ShowDialog in the constructor,
        ' which then reads this flag.
        GetVals = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Only hides the form, so GetVals keeps its default False and the constructor discards any
    ''' edits in the boxes.
    ''' </summary>
    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub
End Class
End Namespace
