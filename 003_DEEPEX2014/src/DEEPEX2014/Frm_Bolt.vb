' Edits one bolt record in a modal dialog. The constructor fills the fields from the given bolt,
' lists the names from Project3D.Bolts in the combo box, sets the unit labels, then blocks in
' ShowDialog. The field values are written back into the bolt only when OK has set GetVals.
' Choosing a library bolt reloads the fields from that entry's Clone, so the bolt changes only on
' OK.
Namespace DEEPEX2014
Public Class FRM_Bolt
    Public GetVals As Boolean
    Friend Sub New(ByRef o As MOD_Bolts.Bolt)
        ' This call is required by the designer.
        InitializeComponent()

        UpdateFRM(o)
        UpdateBoltItemList(CBX_Bolts, Project3D.Bolts)
        UpdateMyUnits(Project3D.GeneralInfo)
        ' ShowDialog returns once OK or Cancel hides the form; after Cancel or closing, GetVals
        ' stays False and o is left as it was.
        ShowDialog()

        If GetVals = True Then
            GetFRM(o)
        End If

    End Sub



    Private Sub UpdateFRM(ByRef o As MOD_Bolts.Bolt)
        TXT_BoltArea.Text = o.Ast
        TXT_BoltDiam.Text = o.Diam
        TXT_BoltFu.Text = o.Fu
        TXT_BoltFy.Text = o.Fy
        CBX_Bolts.Text = o.Name
        CBX_ASTM.SelectedIndex = o.ASTM_Type
        TXT_HeadDiam.Text = o.HeadDiam
        TXT_HeadT.Text = o.HeadThick
    End Sub
    Private Sub GetFRM(ByRef o As MOD_Bolts.Bolt)
        ' BTNOk sets GetVals only after all six boxes pass IsNumeric, so these assignments receive
        ' numeric text.
        o.Ast = TXT_BoltArea.Text
        o.Diam = TXT_BoltDiam.Text
        o.Fu = TXT_BoltFu.Text
        o.Fy = TXT_BoltFy.Text
        o.Name = CBX_Bolts.Text
        o.ASTM_Type = CBX_ASTM.SelectedIndex
        o.HeadDiam = TXT_HeadDiam.Text
        o.HeadThick = TXT_HeadT.Text
    End Sub

    Private Sub UpdateMyUnits(ByRef MyI As MODprojectInfo.ProjectInformation)

        LAB_A11.Text = MyI.UnitA
        LAB_DX3.Text = MyI.UnitD
        LAB_DX2.Text = MyI.UnitD
        LAB_DX4.Text = MyI.UnitD

        LAB_FY101.Text = MyI.UnitFy
        LAB_FY104.Text = MyI.UnitFy

    End Sub

    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        ' Checks stop at the first non-numeric box, for example an empty one, which gets focus
        ' while the dialog stays open.
        For Each t In {TXT_BoltArea, TXT_BoltDiam, TXT_BoltFu, TXT_BoltFy, TXT_HeadDiam, TXT_HeadT}
            If Not IsNumeric(t.Text) Then
                MessageBox.Show("Please enter a numeric value.")
                t.Focus()
                Exit Sub
            End If
        Next
        GetVals = True
        Hide()
    End Sub

    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Hide()
    End Sub

    Private Sub CBX_ASTM_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_ASTM.SelectionChangeCommitted
        Select Case CBX_ASTM.SelectedIndex
            Case Is > 0

            Case Is = 0

        End Select

    End Sub
    Private Sub UpdateBoltItemList(ByRef c As ComboBox, ByRef L As List(Of MOD_Bolts.Bolt))

        c.Items.Clear()
        ' With no bolt list the combo box is left empty.
        If L Is Nothing Then Exit Sub
        For Each b In L
            c.Items.Add(b.Name)
        Next
    End Sub

    Private Sub CBX_Bolts_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_Bolts.SelectedIndexChanged

        Dim i = CBX_Bolts.SelectedIndex
        ' A SelectedIndex of -1 means nothing is selected; any other index matches Project3D.Bolts
        ' because names were added in list order.
        If i < 0 Then Exit Sub

        Dim o = Project3D.Bolts.Item(i).Clone

        UpdateFRM(o)

    End Sub
End Class
End Namespace
