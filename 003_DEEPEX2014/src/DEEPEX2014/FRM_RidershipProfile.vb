' Edits a ridership response profile in a modal dialog. The constructor copies the profile into
' the controls, shows the form, and copies the controls back into the same profile only after OK.
' Conversion rates are stored as fractions but shown as percents.
Namespace DEEPEX2014
Public Class FRM_RidershipProfile

    Public GetVals As Boolean

    Friend Sub New(ByRef o As MOD_SubwayOperationalCost.RidershipResponseProfile)

        ' This call is required by the designer.
        InitializeComponent()
        Call UpdateFRM(o)
        ' Blocks until either button hides the form; only then are the controls read back.
        Me.ShowDialog()
        If (GetVals <> 0) Then
            Call GetFRM(o)
        End If

    End Sub

    Private Sub BTNOk_Click(sender As System.Object, e As System.EventArgs) Handles BTNOk.Click
        ' A trial read into a spare profile catches bad or too large text before the caller's profile changes.
        Try
            GetFRM(New MOD_SubwayOperationalCost.RidershipResponseProfile)
        Catch ex As Exception
            MsgBox("Please enter a number in every field.")
            Exit Sub
        End Try
        GetVals = True
        Me.Hide()
    End Sub
    Private Sub BTNCancel_Click(sender As System.Object, e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub
    Private Sub UpdateFRM(ByRef o As MOD_SubwayOperationalCost.RidershipResponseProfile)

        ' CAT counts from 1 while the combo box index counts from 0, and GetFRM adds the 1 back.
        CBX_CAT.SelectedIndex = o.CAT - 1
        ' A stored 0.25 appears as 25 here, and GetFRM multiplies by 0.01 to restore 0.25.
        TXT_ConvertDaily.Text = o.ConvertDaily * 100
        TXT_ConvertMonthly.Text = o.ConvertMonthly * 100
        TXT_ConvertWeekly.Text = o.ConvertWeekly * 100
        TXT_ConvertYearly.Text = o.ConvertYearly * 100
        TXT_ConvertSingle.Text = o.ConvertSingle * 100
        TXT_NoDaily.Text = o.NoDaily
        TXT_NoMonths.Text = o.NoMonths
        TXT_NoSingle.Text = o.NoSingle
        TXT_NoWeeks.Text = o.NoWeeks

    End Sub
    Private Sub GetFRM(ByRef o As MOD_SubwayOperationalCost.RidershipResponseProfile)

        o.CAT = CBX_CAT.SelectedIndex + 1
        o.ConvertDaily = TXT_ConvertDaily.Text
        o.ConvertMonthly = TXT_ConvertMonthly.Text
        o.ConvertWeekly = TXT_ConvertWeekly.Text
        o.ConvertYearly = TXT_ConvertYearly.Text
        o.ConvertSingle = TXT_ConvertSingle.Text

        o.ConvertDaily *= 0.01
        o.ConvertMonthly *= 0.01
        o.ConvertSingle *= 0.01
        o.ConvertWeekly *= 0.01
        o.ConvertYearly *= 0.01

        ' Text that won't convert to a count throws here, which the OK handler's trial read traps
        ' first.
        o.NoDaily = TXT_NoDaily.Text
        o.NoMonths = TXT_NoMonths.Text
        o.NoSingle = TXT_NoSingle.Text
        o.NoWeeks = TXT_NoWeeks.Text

    End Sub
End Class
End Namespace
