' Redraws two pile previews and keeps the grid of non-helical pile segments in step with the pile
' being edited. Inputs that affect the drawing call GraphicsUpdate, which draws at once on newly
' created Graphics. The two Paint handlers repeat the same drawing whenever Windows repaints. Both
' paths pick helical drawing (NHsectionType index 0) or non-helical drawing (index 1), and fall
' back to DrawEmpty when inputs are incomplete. InitiateDataGrid refreshes section names and taper
' checkboxes, updateFormToPile turns grid rows into MySPTemp.Li, and updateLi fills their
' positions; the shared enableChanges flag is cleared while these change the grid.
Imports System.Data.SqlClient
Imports ZedGraph
Imports Elegant.Ui
Namespace DEEPEX2014
Partial Public Class FRM_HelicalPileSupport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Places CNTM_kUnbraced just right of the clicked button. x is the tab control's x, the
    ''' button's x, a 15-pixel gap and the button width. y adds the tab control's and GRB_Unbraced's
    ''' y offsets, the button's y and 23. sender is used late-bound, so it must expose location and
    ''' width.
    ''' </summary>
    Private Sub BTN_kUnbraced_Click(sender As Object, e As EventArgs) Handles BTN_kUnbraced.Click
        Dim loc1 As Integer = TabControl1.Location.X + sender.location.x + 15 + sender.width
        Dim loc2 As Integer = TabControl1.Location.Y + GRB_Unbraced.Location.Y + sender.location.y + 23
        CNTM_kUnbraced.Show(Me, loc1, loc2)
    End Sub

    ''' <summary>
    ''' The preview is redrawn because the length-limit flag is passed to both plots.
    ''' </summary>
    Private Sub CHK_ShaftGroutLimitLength_CheckedChanged_1(sender As Object, e As EventArgs) Handles CHK_ShaftGroutLimitLength.CheckedChanged
        PAN_ShaftGroutL.Visible = CHK_ShaftGroutLimitLength.Checked

        GraphicsUpdate()

    End Sub

    ''' <summary>
    ''' Does nothing until the current design section is calculated. The XML comes from support
    ''' MySPindexNew at stage MyStage1, and any exception is shown in a message box instead of
    ''' propagating.
    ''' </summary>
    Private Sub BTN_ShowCalcs_Click(sender As Object, e As EventArgs) Handles BTN_ShowCalcs.Click

        If Project3D.DesignSections(nDesignSection).IsCalculated = False Then Exit Sub
        Try
            Dim webmessage = New FRM_XMLcalcReview(nDesignSection, Project3D.DesignSections(nDesignSection).Supports(MySPindexNew).MyXML(MyStage1), XMLcalcDirectory, "calc.html")

        Catch ex As Exception
            MsgBox(ex.ToString, Title:=MyProgName & ":  Error generating report")
        End Try

    End Sub
    Private Sub DGV_PLATE_XML_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_PLATE_XML.CellContentClick

    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim MyFrm As New FRM_selectsectiontype
        MyFrm.ShowDialog()

    End Sub

    ''' <summary>
    ''' Drawing here makes edits visible without waiting for a repaint. The Paint handlers below
    ''' hold the same logic, so a change to one path must be mirrored in the other. Output drawn
    ''' through CreateGraphics is replaced by the next Paint.
    ''' </summary>
    Private Sub GraphicsUpdate()
        Dim G1 As Graphics = Nothing
        Dim G2 As Graphics = Nothing
        ' Any error while drawing jumps to L0, so both Graphics objects are still disposed and the
        ' preview stays as far as it got.
        On Error GoTo L0
        G1 = PictureBox1.CreateGraphics
        G2 = PictureBox2.CreateGraphics
        ' Helical drawing needs all four checked fields to parse as numbers; otherwise both boxes
        ' are blanked.
        If NHsectionType.SelectedIndex = 0 Then
            If IsNumeric(TXT_Dgrout.Text) And IsNumeric(TXT_Lfix.Text) And IsNumeric(TXT_Lfree.Text) And IsNumeric(TXT_ShaftGrout_Offset.Text) Then
                ' The slider is passed as a fraction of its maximum, e.g. value 25 of maximum 100
                ' gives 0.25.
                PileGraphics.addL(TXT_Lfree.Text, TXT_Lfix.Text, Slider2.Value / Slider2.Maximum)
                PileGraphics.DrawSectionPlot(Project3D.HelicalAnchors(CBX_Index.SelectedIndex), PictureBox1, G1, CHK_ShaftIsGrouted.Checked, CHK_ShaftGroutLimitLength.Checked, TXT_Dgrout.Text, TXT_ShaftGrout_Offset.Text, TXT_Lexternal.Text)
                PileGraphics.DrawSidePlot(Project3D.HelicalAnchors(CBX_Index.SelectedIndex), PictureBox2, G2, CHK_ShaftIsGrouted.Checked, CHK_ShaftGroutLimitLength.Checked, TXT_Dgrout.Text, TXT_ShaftGrout_Offset.Text, TXT_Lexternal.Text, ScaleToFit.Checked)
            Else
                PileGraphics.DrawEmpty(PictureBox1, G1)
                PileGraphics.DrawEmpty(PictureBox2, G2)

            End If


        ElseIf NHsectionType.SelectedIndex = 1 Then 'NON helical piles
            ' Non-helical drawing uses MySPTemp.Li as last built by updateFormToPile; with no
            ' segments both boxes are blanked.
            If MySPTemp.Li.Count > 0 Then
                PileGraphics.addLandIndex(MySPTemp.Li)
                ' The section plot takes the complement of the slider fraction (0.25 becomes
                ' 0.75), while the side plot takes the fraction itself.
                PileGraphics.DrawSectionPlotNH(PictureBox1, G1, (1 - Slider2.Value / Slider2.Maximum), MySPTemp, Project3D.NonHelicalSections)
                PileGraphics.DrawSidePlotNH(MySPTemp, PictureBox2, G2, MySPTemp.Li, Slider2.Value / Slider2.Maximum, Project3D.NonHelicalSections, ScaleToFit.Checked)
            Else
                PileGraphics.DrawEmpty(PictureBox1, G1)
                PileGraphics.DrawEmpty(PictureBox2, G2)
            End If
        End If

' Reached both after normal drawing and after an error.
L0:
        If G1 IsNot Nothing Then G1.Dispose()
        If G2 IsNot Nothing Then G2.Dispose()
    End Sub

    ''' <summary>
    ''' Repaint path for the section view; it draws on the Graphics owned by the paint event, which
    ''' is not disposed here.
    ''' </summary>
    Private Sub PictureBox1_Paint(sender As Object, e As PaintEventArgs) Handles PictureBox1.Paint
        If NHsectionType.SelectedIndex = 0 Then
            If IsNumeric(TXT_Dgrout.Text) And IsNumeric(TXT_Lfix.Text) And IsNumeric(TXT_Lfree.Text) And IsNumeric(TXT_ShaftGrout_Offset.Text) Then
                PileGraphics.addL(TXT_Lfree.Text, TXT_Lfix.Text, Slider2.Value / Slider2.Maximum)
                PileGraphics.DrawSectionPlot(Project3D.HelicalAnchors(CBX_Index.SelectedIndex), PictureBox1, e.Graphics, CHK_ShaftIsGrouted.Checked, CHK_ShaftGroutLimitLength.Checked, TXT_Dgrout.Text, TXT_ShaftGrout_Offset.Text, TXT_Lexternal.Text)
            Else
                PileGraphics.DrawEmpty(PictureBox1, e.Graphics)
            End If
        ElseIf NHsectionType.SelectedIndex = 1 Then 'NON helical piles
            If MySPTemp.Li.Count > 0 Then
                PileGraphics.addLandIndex(MySPTemp.Li)
                PileGraphics.DrawSectionPlotNH(PictureBox1, e.Graphics, (1 - Slider2.Value / Slider2.Maximum), MySPTemp, Project3D.NonHelicalSections)
            Else
                PileGraphics.DrawEmpty(PictureBox1, e.Graphics)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same checks as PictureBox1_Paint, drawing the side view and passing the ScaleToFit option.
    ''' </summary>
    Private Sub PictureBox2_Paint(sender As Object, e As PaintEventArgs) Handles PictureBox2.Paint
        If NHsectionType.SelectedIndex = 0 Then
            If IsNumeric(TXT_Dgrout.Text) And IsNumeric(TXT_Lfix.Text) And IsNumeric(TXT_Lfree.Text) And IsNumeric(TXT_ShaftGrout_Offset.Text) Then
                PileGraphics.addL(TXT_Lfree.Text, TXT_Lfix.Text, Slider2.Value / Slider2.Maximum)
                PileGraphics.DrawSidePlot(Project3D.HelicalAnchors(CBX_Index.SelectedIndex), PictureBox2, e.Graphics, CHK_ShaftIsGrouted.Checked, CHK_ShaftGroutLimitLength.Checked, TXT_Dgrout.Text, TXT_ShaftGrout_Offset.Text, TXT_Lexternal.Text, ScaleToFit.Checked)
            Else
                PileGraphics.DrawEmpty(PictureBox2, e.Graphics)
            End If

        ElseIf NHsectionType.SelectedIndex = 1 Then 'NON helical piles
            If MySPTemp.Li.Count > 0 Then
                PileGraphics.addLandIndex(MySPTemp.Li)
                PileGraphics.DrawSidePlotNH(MySPTemp, PictureBox2, e.Graphics, MySPTemp.Li, Slider2.Value / Slider2.Maximum, Project3D.NonHelicalSections, ScaleToFit.Checked)
            Else
                PileGraphics.DrawEmpty(PictureBox2, e.Graphics)
            End If

        End If
    End Sub

    ''' <summary>
    ''' These text handlers redraw on every keystroke. Partial input in one of the four checked
    ''' fields only shows the empty drawing.
    ''' </summary>
    Private Sub TXT_Lfree_TextChanged(sender As Object, e As EventArgs) Handles TXT_Lfree.TextChanged
        GraphicsUpdate()
    End Sub

    Private Sub Slider1_ValueChanged(sender As Object, e As EventArgs) Handles Slider2.ValueChanged
        GraphicsUpdate()
    End Sub

    Private Sub TXT_Lfix_TextChanged(sender As Object, e As EventArgs) Handles TXT_Lfix.TextChanged
        GraphicsUpdate()
    End Sub

    Private Sub TXT_Lexternal_TextChanged(sender As Object, e As EventArgs) Handles TXT_Lexternal.TextChanged
        GraphicsUpdate()
    End Sub

    Private Sub TXT_Dgrout_TextChanged(sender As Object, e As EventArgs) Handles TXT_Dgrout.TextChanged
        GraphicsUpdate()
    End Sub

    Private Sub TXT_ShaftGrout_Offset_TextChanged(sender As Object, e As EventArgs) Handles TXT_ShaftGrout_Offset.TextChanged
        GraphicsUpdate()
    End Sub

    ''' <summary>
    ''' Redraws for the newly chosen anchor, then shows the external pipe group only when that
    ''' anchor has one.
    ''' </summary>
    Private Sub CBX_Index_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Index.SelectedIndexChanged
        GraphicsUpdate()
        If Project3D.HelicalAnchors(CBX_Index.SelectedIndex).HasExternalPipe = True Then
            GRB_ExternalPipe.Visible = True
        Else
            GRB_ExternalPipe.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' A fixed item size with height 1 hides TabControl2's tab headers, so its pages change only
    ''' through the section type combo boxes.
    ''' </summary>
    Private Sub FRM_HelicalPileSupport_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        TabControl2.ItemSize = New Size(0, 1)
        TabControl2.SizeMode = TabSizeMode.Fixed
    End Sub

    ''' <summary>
    ''' NHsectionType and HsectionType mirror each other. Setting the other box raises its handler,
    ''' which writes the same index back. An unchanged SelectedIndex raises no further event, so the
    ''' exchange stops there. The tab page index equals the section type index.
    ''' </summary>
    Private Sub ComboBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles NHsectionType.SelectedIndexChanged
        HsectionType.SelectedIndex = NHsectionType.SelectedIndex
        TabControl2.SelectTab(NHsectionType.SelectedIndex)
        GraphicsUpdate()
    End Sub

    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles HsectionType.SelectedIndexChanged
        NHsectionType.SelectedIndex = HsectionType.SelectedIndex
        TabControl2.SelectTab(NHsectionType.SelectedIndex)
        GraphicsUpdate()
    End Sub

    ''' <summary>
    ''' Rebuilds MySPTemp.Li from DataGridView1. A row becomes a segment only when column 0 is
    ''' numeric and column 1 holds a section name. Column 0 gives its length and column 3 its taper
    ''' flag, with an empty cell converting to False. The name's position in DGV_Section.Items gives
    ''' its section index, or -1 if absent.
    ''' </summary>
    Friend Sub updateFormToPile()
        enableChanges = False
        Dim Limit As Integer

        MySPTemp.Li.Clear()

        Limit = DataGridView1.RowCount
        For i = 1 To Limit
            If IsNumeric(DataGridView1.Rows(i - 1).Cells(0).Value) And IsNothing(DataGridView1.Rows(i - 1).Cells(1).Value) = False Then
                Dim LsectionTemp As New Lsection(0, 0)
                LsectionTemp.dL = CType(DataGridView1.Rows(i - 1).Cells(0).Value, Single)
                LsectionTemp.NonHelicalIndex = DGV_Section.Items.IndexOf(DataGridView1.Rows(i - 1).Cells(1).Value)

                LsectionTemp.IsTampered = CType(DataGridView1.Rows(i - 1).Cells(3).Value, Boolean)
                ' A tapered segment records the section of the grid row above, not of the previous
                ' accepted segment; the first row has no row above, hence i >= 2.
                If LsectionTemp.IsTampered = True And i >= 2 Then
                    LsectionTemp.PreviousSection = DGV_Section.Items.IndexOf(DataGridView1.Rows(i - 2).Cells(1).Value)
                End If
                MySPTemp.Li.Add(LsectionTemp)
            End If
        Next

        ' Positions are filled only after every segment is added, since each start depends on the
        ' end before it.
        updateLi(MySPTemp.Li)
        enableChanges = True
    End Sub

    Friend Sub updatePileToForm()
        enableChanges = False


        enableChanges = True
    End Sub
    ''' <summary>
    ''' Updates Li and Lf of the piles
    ''' </summary>
    Friend Sub updateLi(ByRef L As List(Of Lsection))
        ' Chains segments end to end, each starting where the previous one ends. With dL of 2, 3
        ' and 1.5 the Li/Lf pairs become 0/2, 2/5 and 5/6.5. An empty list is left unchanged.
        If L.Count > 0 Then
            L(0).Li = 0
            L(0).Lf = L(0).dL
            For i = 1 To L.Count - 1
                L(i).Li = L(i - 1).Lf
                L(i).Lf = L(i).Li + L(i).dL
            Next
        End If
    End Sub

    ''' <summary>
    ''' Saves each row's section as a position and clears the name cells. It then rebuilds the name
    ''' list from Project3D.NonHelicalSections and gives each row the name now at its saved
    ''' position, so a renamed section keeps its rows.
    ''' </summary>
    Friend Sub InitiateDataGrid()
        enableChanges = False
        Dim IdonChanged() As Integer = getIdonChangedNames()

        Dim Limit As Integer = DataGridView1.Rows.Count
        For i = 1 To Limit
            DataGridView1.Rows(i - 1).Cells(2).Value = "Edit"
        Next
        DGV_Section.Items.Clear()

        For i = 1 To Project3D.NonHelicalSections.Count
            DGV_Section.Items.Add(Project3D.NonHelicalSections(i - 1).Name)
        Next

        Limit = DataGridView1.Rows.Count
        For i = 1 To Limit
            ' Rows that were blank, or whose name wasn't in the old list, stay blank.
            If IdonChanged(i) <> -1 Then
                DataGridView1.Rows(i - 1).Cells(1).Value = Project3D.NonHelicalSections(IdonChanged(i)).Name
            End If
        Next

        Limit = DataGridView1.Rows.Count
        For i = 1 To Limit
            ' A row's taper box is enabled only when it and the row above both have sections of
            ' the same type, both type 3 or both type 4. The first row, blank rows and any other
            ' pairing get the box cleared and locked. Slot 0 of IdonChanged holds 0 and never
            ' stands for a real row.
            If DataGridView1.Rows(i - 1).Cells(1).Value = "" Or i - 1 = 0 Or IdonChanged(i) = -1 Or IdonChanged(i - 1) = -1 Then
                DataGridView1.Item(3, i - 1).Value = False
                DataGridView1.Item(3, i - 1).ReadOnly = True
            ElseIf Project3D.NonHelicalSections(IdonChanged(i)).SectionType = 3 And Project3D.NonHelicalSections(IdonChanged(i - 1)).SectionType = 3 Then
                DataGridView1.Item(3, i - 1).ReadOnly = False
            ElseIf Project3D.NonHelicalSections(IdonChanged(i)).SectionType = 4 And Project3D.NonHelicalSections(IdonChanged(i - 1)).SectionType = 4 Then
                DataGridView1.Item(3, i - 1).ReadOnly = False
            Else
                DataGridView1.Item(3, i - 1).Value = False
                DataGridView1.Item(3, i - 1).ReadOnly = True
            End If
        Next
        enableChanges = True
    End Sub
    ''' <summary>
    ''' Returns an array one longer than the row count, where slot i holds the position in
    ''' DGV_Section.Items of grid row i-1's name, or -1 when blank. It also empties every name cell,
    ''' so callers must restore names afterwards.
    ''' </summary>
    Function getIdonChangedNames()
        Dim IdOnChanged(DataGridView1.Rows.Count) As Integer
        Dim Limit As Integer = DataGridView1.Rows.Count
        For i = 1 To Limit
            If DataGridView1.Rows(i - 1).Cells(1).Value <> "" Then
                IdOnChanged(i) = DGV_Section.Items.IndexOf(DataGridView1.Rows(i - 1).Cells(1).Value)
                DataGridView1.Rows(i - 1).Cells(1).Value = ""
            Else
                IdOnChanged(i) = -1
            End If
        Next
        Return IdOnChanged
    End Function

End Class
End Namespace
