' Handlers for events of FRM_liningSections that no code handled, written as the sibling
' TXT_COR_*_Validated handlers: each value goes to the corrugated sheet of the selected section.

Namespace DEEPEX2014
Partial Friend Class FRM_liningSections

    ''' <summary>
    ''' Every box listed here shares this handler, which picks the target member by comparing
    ''' sender.Name with each control's Name, so a box added to Handles without a matching Case is
    ''' accepted but stored nowhere. The entry s is typed Object, so each assignment is late-bound
    ''' and converts the text at run time.
    ''' </summary>
    Private Sub COR_Props_Validated(sender As Object, e As EventArgs) Handles CBX_Bolts.Validated, TXT_BoltArea.Validated, TXT_BoltDiam.Validated, TXT_BoltDistance.Validated, _
            TXT_BoltFu.Validated, TXT_BoltFy.Validated, TXT_COR_AffectPer.Validated, TXT_COR_CAGE.Validated, _
            TXT_COR_E.Validated, TXT_COR_EndFlangeH.Validated, TXT_COR_Ixx.Validated, TXT_COR_L.Validated, _
            TXT_COR_MAN.Validated, TXT_COR_McapALL.Validated, TXT_COR_McapULT.Validated, TXT_COR_SBOLT.Validated, _
            TXT_COR_SideFlangeH.Validated, TXT_COR_Sxx.Validated, TXT_COR_fySkin.Validated, TXT_COR_h.Validated, _
            TXT_COR_r.Validated, TXT_COR_skinFu.Validated, TXT_COR_tSKIN.Validated, TXT_COR_xNA.Validated
        ErrorProvider1.SetError(DirectCast(sender, Control), "")
        Try
            ' LST's selected index picks the entry of liningstemp. An exception from this lookup,
            ' or from a text the member cannot take, is swallowed by the empty Catch: the member
            ' keeps its old value and no message is shown.
            Dim s As Object = liningstemp(LST.SelectedIndex)
            Select Case sender.Name
                ' Only the bolt's Name changes; its other properties are not filled from the
                ' chosen name here.
                Case CBX_Bolts.Name : s.MySheet.MyBolt.Name = sender.Text
                Case TXT_BoltArea.Name : s.MySheet.MyBolt.Ast = sender.Text
                Case TXT_BoltDiam.Name : s.MySheet.MyBolt.Diam = sender.Text
                ' Area, diameter, Fu and Fy go to the sheet's MyBolt, but the bolt spacing is a
                ' member of the sheet itself.
                Case TXT_BoltDistance.Name : s.MySheet.BoltDist = sender.Text
                Case TXT_BoltFu.Name : s.MySheet.MyBolt.Fu = sender.Text
                Case TXT_BoltFy.Name : s.MySheet.MyBolt.Fy = sender.Text
                Case TXT_COR_AffectPer.Name : s.MySheet.PercentEffective = sender.Text
                Case TXT_COR_CAGE.Name : s.MySheet.GAGE = sender.Text
                Case TXT_COR_E.Name : s.MySheet.E = sender.Text
                Case TXT_COR_EndFlangeH.Name : s.MySheet.EndFlangeH = sender.Text
                Case TXT_COR_Ixx.Name : s.MySheet.Ixx = sender.Text
                Case TXT_COR_L.Name : s.MySheet.L = sender.Text
                Case TXT_COR_MAN.Name : s.MySheet.Manufacturer = sender.Text
                Case TXT_COR_McapALL.Name : s.MySheet.McapALL = sender.Text
                Case TXT_COR_McapULT.Name : s.MySheet.McapULT = sender.Text
                Case TXT_COR_SBOLT.Name : s.MySheet.Sbolt = sender.Text
                Case TXT_COR_SideFlangeH.Name : s.MySheet.SideFlangeH = sender.Text
                Case TXT_COR_Sxx.Name : s.MySheet.Sxx = sender.Text
                Case TXT_COR_fySkin.Name : s.MySheet.FySkin = sender.Text
                Case TXT_COR_h.Name : s.MySheet.h = sender.Text
                Case TXT_COR_r.Name : s.MySheet.rx = sender.Text
                ' The skin's Fu is the sheet's own Fu, apart from the bolt's Fu stored above.
                Case TXT_COR_skinFu.Name : s.MySheet.Fu = sender.Text
                Case TXT_COR_tSKIN.Name : s.MySheet.tSkin = sender.Text
                Case TXT_COR_xNA.Name : s.MySheet.xNA = sender.Text
            End Select
        Catch ex As Exception
        End Try
        ' Runs even when the store failed or was skipped.
        updateGraphics()
    End Sub

End Class
End Namespace
