' Edits an embankment utility network in a modal dialog, working on a clone `u` rather than on the
' caller's object. The second constructor fills the section and line combos and shows the dialog.
' When OK hides it, the constructor writes the name and the chosen section tag into every segment.
' It then hands the clone back through the ByRef argument, regenerates it from the embankment
' templates, and can add geotechnical sections. Each grid row matches a point of the segment
' selected in CBX_LINE, by index.
Imports System.Xml
Imports DEEPEX2014
Imports MOD_UtilityLines

Namespace DEEPEX2014
Public Class FRM_Embankment3D
    ''' <summary>
    ''' Set only by OK; the editing constructor reads it after ShowDialog returns.
    ''' </summary>
    Public GetVals As Boolean

    Dim u As New UtilityNetwork(False)

    Dim nStages As Integer
    Dim MyStageNumber As Integer

    ''' <summary>
    ''' Only initialises the form and registers its controls with the XML node; no dialog is shown
    ''' and no network is edited.
    ''' </summary>
    Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' This call is required by the designer.
        InitializeComponent()

        InitFormLocale(Me)

        AddControlFormToXml(Me, xDoc, node)

    End Sub

    Friend Sub New(ByRef o As UtilityNetwork)

        ' This call is required by the designer.
        InitializeComponent()

        InitFormLocale(Me)

        MyStageNumber = Project3D.StageNumber
        nStages = Project3D.MaxNumberOfStages()

        ' All edits go to this clone, and `o` is reassigned only after OK, so Cancel leaves the
        ' caller's variable as it was.
        u = o.Clone(True)

        UpdateCBXsections(Project3D.EmbankmentTemplates, CBX_SECTION)

        UpdateFRM(u)

        ' Blocks until OK or Cancel hides the form.
        Me.ShowDialog()

        If GetVals = True Then

            u.NAME = TXT_Name.Text
            ' The chosen section goes to every line segment, which Regenerate below rebuilds from.
            If CBX_SECTION.SelectedIndex >= 0 Then
                For Each l In u.Items
                    l.SECTION_TAG = Project3D.EmbankmentTemplates(CBX_SECTION.SelectedIndex).TAG
                Next
            End If
            o = u.Clone(True)
            ' Regeneration runs after the copy back, so it works on the network the caller
            ' receives.
            UtilityNetwork.Regenerate(Project3D.GeneralInfo, Project3D.EmbankmentTemplates, o)

            If CHK_GenerateGeoSection.Checked = True Then
                WizardDeepEX3D.GenerateGeotechSectionsAlongTunnel(o, Project3D, "Embankment")
            End If

        End If

    End Sub

    ''' <summary>
    ''' The section combo reflects only the first segment's tag. The constructor later applies one
    ''' tag to all segments on OK.
    ''' </summary>
    Private Sub UpdateFRM(ByRef t As UtilityNetwork)

        TXT_Name.Text = t.NAME

        Dim ind As Integer = -1
        If t.Items.Count > 0 Then

            ind = EmbankmentTemplate.ReturnIndexBasedOnTag(t.Items(0).SECTION_TAG, Project3D.EmbankmentTemplates)
            CBX_SECTION.SelectedIndex = ind

        End If

        CBX_LINE.Items.Clear()

        ' Labels count from 1, as in "1: name", while the combo index stays zero-based and equals
        ' the index into `u.Items`.
        Dim i = 0
        For Each l In t.Items

            i += 1

            CBX_LINE.Items.Add(i & ": " & l.NAME)

        Next

        If t.Items.Count > 0 Then
            ' The Clear above left the index at -1, so this assignment raises
            ' SelectedIndexChanged, which fills the grid.
            CBX_LINE.SelectedIndex = 0
        End If

    End Sub

    Private Sub UpdateCBXsections(ByRef T As List(Of EmbankmentTemplate), ByRef c As ComboBox)

        c.Items.Clear()
        For Each x In T
            c.Items.Add(x.NAME)
        Next

    End Sub

    ''' <summary>
    ''' Rebuilds every row so that row i shows point i, and syncs the colour button to the segment.
    ''' </summary>
    Private Sub UpdateDGV(ByRef T As ItemLineSegment, ByRef D As DataGridView)

        D.Rows.Clear()

        Dim cnt As Integer = -1
        For Each p In T.Items

            D.Rows.Add()
            cnt += 1

            UpdateItemLineRow(cnt, D, p)

        Next

        BTNColor.BackColor = T.MyColor

    End Sub

    ''' <summary>
    ''' Column layout: 0 is the name, 1 to 3 are the coordinates, and 4 holds the "Edit" text that
    ''' DGV_CellClick reacts to.
    ''' </summary>
    Private Sub UpdateItemLineRow(ByRef i As Integer, ByRef D As DataGridView, ByRef p As ItemLinePoint)

        D.Item(0, i).Value = p.Name
        D.Item(1, i).Value = p.N1.x
        D.Item(2, i).Value = p.N1.y
        D.Item(3, i).Value = p.N1.z
        D.Item(4, i).Value = "Edit"

    End Sub

    Private Sub CBX_LINE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_LINE.SelectedIndexChanged

        If CBX_LINE.SelectedIndex < 0 Then Exit Sub

        UpdateDGV(u.Items(CBX_LINE.SelectedIndex), DGV)

    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click

        GetVals = True
        Me.Hide()

    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click

        Me.Hide()

    End Sub

    Private Sub BTN_ADD_Click(sender As Object, e As EventArgs) Handles BTN_ADD.Click

        Dim ind As Integer = CBX_LINE.SelectedIndex

        If ind < 0 Then Exit Sub

        Dim p As New ItemLinePoint(True)
        p.N1.name = "NP"
        u.Items(ind).Items.Add(p)

        ' The point is appended at the end, so only one new row is needed instead of a full
        ' rebuild.
        Dim i As Integer = u.Items(ind).Items.Count - 1
        DGV.Rows.Add()
        UpdateItemLineRow(i, DGV, u.Items(ind).Items(i))

    End Sub

    Private Sub BTN_Insert_Click(sender As Object, e As EventArgs) Handles BTN_Insert.Click

        Dim ind As Integer = CBX_LINE.SelectedIndex

        If ind < 0 Then Exit Sub

        If DGV.CurrentRow Is Nothing Then Exit Sub

        Dim i As Integer = DGV.CurrentRow.Index
        If i < 0 Then Exit Sub

        Dim p As New ItemLinePoint(True)
        p.N1.name = "NP"
        ' Inserting before the current row shifts the later points down, so the whole grid is
        ' rebuilt to keep rows and points aligned.
        u.Items(ind).Items.Insert(i, p)

        UpdateDGV(u.Items(ind), DGV)

    End Sub

    Private Sub DGV_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellValidated

        Dim ind As Integer = CBX_LINE.SelectedIndex

        If ind < 0 Then Exit Sub

        Dim i As Integer = e.RowIndex

        ' The name is copied as typed. A coordinate is stored only if it is numeric; otherwise the
        ' cell reverts, e.g. "abc" in column 2 restores the stored N1.y.
        Select Case e.ColumnIndex
            Case 0
                u.Items(ind).Items(i).Name = DGV.Item(e.ColumnIndex, e.RowIndex).Value
            Case 1
                If IsNumeric(DGV.Item(e.ColumnIndex, e.RowIndex).Value) Then u.Items(ind).Items(i).N1.x = DGV.Item(e.ColumnIndex, e.RowIndex).Value Else DGV.Item(e.ColumnIndex, e.RowIndex).Value = u.Items(ind).Items(i).N1.x
            Case 2
                If IsNumeric(DGV.Item(e.ColumnIndex, e.RowIndex).Value) Then u.Items(ind).Items(i).N1.y = DGV.Item(e.ColumnIndex, e.RowIndex).Value Else DGV.Item(e.ColumnIndex, e.RowIndex).Value = u.Items(ind).Items(i).N1.y
            Case 3
                If IsNumeric(DGV.Item(e.ColumnIndex, e.RowIndex).Value) Then u.Items(ind).Items(i).N1.z = DGV.Item(e.ColumnIndex, e.RowIndex).Value Else DGV.Item(e.ColumnIndex, e.RowIndex).Value = u.Items(ind).Items(i).N1.z
        End Select


    End Sub

    Private Sub BTNColor_Click(sender As Object, e As EventArgs) Handles BTNColor.Click

        Dim MyColorDialog = New ColorDialog()
        ' The button colour always takes the dialog's colour. It is stored on a segment only when
        ' a line is selected.
        Dim i = CBX_LINE.SelectedIndex()

        MyColorDialog.AnyColor = True
        MyColorDialog.FullOpen = True
        MyColorDialog.AllowFullOpen = True
        MyColorDialog.ShowHelp = True
        MyColorDialog.Color = BTNColor.BackColor

        MyColorDialog.ShowDialog()

        BTNColor.BackColor = MyColorDialog.Color
        If i >= 0 Then
            u.Items(i).MyColor = BTNColor.BackColor
        End If


    End Sub

    Private Sub DGV_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellClick

        Dim ind As Integer = CBX_LINE.SelectedIndex

        If ind < 0 Then Exit Sub

        If e.ColumnIndex = 4 AndAlso e.RowIndex >= 0 Then

            Dim i As Integer = e.RowIndex

            ' Opens the stage properties of the clicked point, passing the stage count and current
            ' stage read in the constructor.
            Dim frm As New FRM_ItemStageProperties(u.Items(ind).Items(i).StageProperties, nStages, MyStageNumber, 0)

        End If

    End Sub

    Private Sub BTN_Edit_Click(sender As Object, e As EventArgs) Handles BTN_Edit.Click

        If CBX_SECTION.SelectedIndex < 0 Then Exit Sub

        ' The project template is edited in place. The combo holds copies of the names, so its
        ' entry is refreshed when the edit is accepted.
        Dim temp As EmbankmentTemplate = Project3D.EmbankmentTemplates(CBX_SECTION.SelectedIndex)
        Dim frm As New FRM_EmbankmentTemplate(temp, True)

        If frm.GetVals Then
            CBX_SECTION.Items.Item(CBX_SECTION.SelectedIndex) = temp.NAME
        End If

    End Sub

End Class
End Namespace
