' Dialog for editing the user's custom graphs. The parameterless constructor copies
' CustomUserGraphs into the private MyGraphs array, lists the graph names in LST and shows itself
' modally. It copies MyGraphs back only if OK set GetVals. Selecting a list entry sets iL and
' loads that graph into the controls and the DGR_L point grid through UpdateMyForm. From then on,
' each control's Validated, Click or grid event writes its value straight into the selected graph
' in MyGraphs. A graph's points live in two parallel arrays, MyZ and MyVAL, which grid edits, row
' inserts, row deletes and text-file import change together.
Imports System.ComponentModel
Imports DEEPEX2014.MOD_CustomGraphs
Imports System.Xml

Namespace DEEPEX2014
Public Class FRM_CustomGraphData
    ''' <summary>
    ''' Working copy of the graphs being edited; element i matches LST item i, and the array is
    ''' Nothing when no graph exists.
    ''' </summary>
    Private MyGraphs() As CustomGraph
    Private iL As Integer    'index for all graphs
    ''' <summary>
    ''' Used only as the instance on which Copy is called to move graphs into and out of the working
    ''' copy.
    ''' </summary>
    Private tempG As CustomGraph
    ''' <summary>
    ''' Set True only by the OK button; the constructor reads it after ShowDialog returns to decide
    ''' whether edits are kept.
    ''' </summary>
    Public GetVals As Boolean
    ''' <summary>
    ''' Builds the controls and passes the form to AddControlFormToXml without loading graphs or
    ''' showing the dialog.
    ''' </summary>
    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Call InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)
    End Sub

    Public Sub New()
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Call InitFormLocale()
        Dim i As Integer
        ' Item text is "index: name", so the combo index equals the design section index stored in
        ' DSindex.
        For i = 0 To Project3D.DesignSections.GetUpperBound(0)
            CBX_DesignSection.Items.Add(i & ": " & Project3D.DesignSections(i).Name)
        Next
        tempG = New CustomGraph(0, Project3D.DesignSections(0))
        ' Copy fills MyGraphs from the project's CustomUserGraphs, so the shared graphs are not
        ' touched until OK is pressed.
        tempG.Copy(CustomUserGraphs, MyGraphs, Project3D)

        If MyGraphs IsNot Nothing Then
            Dim n As Integer = MyGraphs.GetUpperBound(0)
            For i = 0 To n
                LST.Items.Add(MyGraphs(i).Name)
            Next
            ' Selecting the first entry raises SelectedIndexChanged, which sets iL and fills the
            ' controls for that graph.
            LST.SelectedIndex = 0
            GroupBox2.Enabled = True
            GroupBox3.Enabled = True
        End If
        GroupBox8.Visible = True
        ' Blocks until OK or Cancel hides the form or it is closed; the copy back below runs only
        ' after that.
        Me.ShowDialog()
        If GetVals = True Then tempG.Copy(MyGraphs, CustomUserGraphs, Project3D)

    End Sub
    Private Sub InitFormLocale()
        ' Localization failures are swallowed so the form still opens with its designer text.
        Try
            Call MOD_Localization.InitFormLocale(Me)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Appends a graph for design section nDesignSection at the end of MyGraphs; with no graphs n
    ''' starts at -1, so the first one lands at index 0.
    ''' </summary>
    Private Sub BTNNew_Click(sender As Object, e As EventArgs) Handles BTN_New1.Click
        Try
            Dim n As Integer
            If MyGraphs Is Nothing Then
                n = -1
            Else : n = MyGraphs.GetUpperBound(0)
            End If
            n = n + 1
            ReDim Preserve MyGraphs(n)
            MyGraphs(n) = New CustomGraph(0, Project3D.DesignSections(nDesignSection))
            MyGraphs(n).DSindex = nDesignSection
            LST.Items.Add(MyGraphs(n).Name)
            ' Selecting the new entry loads it into the controls through LST_SelectedIndexChanged.
            LST.SelectedIndex = n

            GroupBox2.Enabled = True
            GroupBox3.Enabled = True
        Catch ex As Exception

        End Try
    End Sub

    Private Sub RBTN_Delete_Click(sender As Object, e As EventArgs) Handles RBTN_Delete1.Click
        Try
            Dim n As Integer
            n = LST.SelectedIndex
            Dim j As Integer
            j = MyGraphs.GetUpperBound(0)
            Dim k As Integer
            Dim Msg As String
            ' Confirmation is asked only with two or more graphs; with one graph (j = 0) the list
            ' is emptied and MyGraphs set to Nothing at once. If MyGraphs is already Nothing,
            ' GetUpperBound throws and nothing happens.
            If j > 0 Then
                Msg = "This action will erase this graph." & vbNewLine
                Msg = Msg & "Would you like to proceed?"
                k = MsgBox(Msg, MsgBoxStyle.YesNo, "WARNING: DELETE GRAPH?")
                If k <> vbYes Then Exit Sub
                If n = j Then
                    j = j - 1
                    ReDim Preserve MyGraphs(j)
                    LST.Items.RemoveAt(n)
                    LST.SelectedIndex = j
                Else
                    ' Later graphs shift down one slot to close the gap, then the last slot is
                    ' dropped; e.g. with j = 3 and n = 1, graphs 2 and 3 move to 1 and 2 and the
                    ' array shrinks to 0..2.
                    For m As Integer = n To j - 1
                        MyGraphs(m) = MyGraphs(m + 1)
                    Next m
                    j = j - 1
                    ReDim Preserve MyGraphs(j)
                    LST.Items.RemoveAt(n)
                    ' Selection moves to the new last graph, not to the neighbour of the removed
                    ' one.
                    LST.SelectedIndex = j
                End If
            Else
                LST.Items.Clear()
                MyGraphs = Nothing
                GroupBox2.Enabled = False
                GroupBox3.Enabled = False
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub LST_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST.SelectedIndexChanged
        ' iL is the index most other handlers use for the graph on screen, so it must follow the
        ' list selection.
        iL = LST.SelectedIndex
        Try
            ' With no selection iL is -1, the lookup fails, and the controls keep their old
            ' values.
            Call UpdateMyForm(MyGraphs(iL))
        Catch ex As Exception

        End Try
    End Sub
    Private Sub UpdateMyForm(ByRef g As CustomGraph)
        ' Each assignment runs on its own: a value out of range for its control is skipped and the
        ' rest still load.
        On Error Resume Next
        ' Design section is set before the wall because its SelectedIndexChanged handler rebuilds
        ' CBX_Wall and resets it to 0; setting the wall afterwards restores g.WallIndex. A
        ' programmatic change raises no SelectionChangeCommitted, so DSindex is not written back
        ' here.
        CBX_DesignSection.SelectedIndex = g.DSindex
        CBX_Wall.SelectedIndex = g.WallIndex
        TXT_Name.Text = g.Name
        TXT_Pr1.Text = g.Stage1
        TXT_Pr2.Text = g.Stage2
        ' The check boxes and RB_PrestALL are written back from Click handlers, which programmatic
        ' Checked changes don't raise, so loading a graph doesn't alter it.
        Me.RB_PrestALL.Checked = g.ActivateAllStages
        CBX_Type.SelectedIndex = g.Type
        Me.TXT_ShortDescribe.Text = g.MyDrawSettings.ShortTitle
        Me.BTN_FixColor.BackColor = g.MyDrawSettings.ForeColor
        BTN_FreeColor.BackColor = g.MyDrawSettings.BackColor
        ' Width goes through the text, so a width not in the drop-down list still shows.
        Me.CBX_Width.Text = g.MyDrawSettings.MyPen.Width
        Me.CBX_MarkerStyle.SelectedIndex = g.MyDrawSettings.MarkStyle
        Me.CHK_FillSeries.Checked = g.MyDrawSettings.FillSeries
        Me.CHK_UseArrows.Checked = g.MyDrawSettings.ShowArrows
        Me.CHK_UseBackColor.Checked = g.MyDrawSettings.UseBackColor
        Me.CHK_GraphIsActive.Checked = g.IsActive
        Call Update_GRID(g)
    End Sub
    ''' <summary>
    ''' Rebuilds DGR_L with one row per point: column 0 from MyZ, column 1 from MyVAL, and headers
    ''' PT0, PT1 and so on. If MyVAL is Nothing the loop throws at once and the grid stays empty.
    ''' </summary>
    Private Sub Update_GRID(ByRef PS As CustomGraph)
        Dim i, n As Integer
        Dim [iN](1) As String
        Try
            DGR_L.Rows.Clear()
            n = PS.MyVAL.GetUpperBound(0)
            For i = 0 To n
                [iN](0) = PS.MyZ(i)
                [iN](1) = PS.MyVAL(i)
                DGR_L.Rows.Add([iN])
                DGR_L.Rows(i).HeaderCell.Value = "PT" & i.ToString
            Next i
        Catch ex As Exception
        End Try
        ' A row past index n is removed; a failure to remove it is ignored.
        Dim RW As Integer = DGR_L.Rows.Count - 1
        If RW > n Then
            Try
                DGR_L.Rows.RemoveAt(RW)
            Catch ex As Exception
            End Try
        End If
    End Sub
    ''' <summary>
    ''' The first row and the last point row cannot be deleted; any row between them can.
    ''' </summary>
    Private Sub DGR_L_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGR_L.UserDeletingRow
        Dim n, l As Integer
        Dim Msg As String
        n = e.Row.Index
        ' The new-row placeholder is not a point, so l steps back to the last real row; e.g. 5
        ' points plus the placeholder give Count 6 and l = 4, allowing deletes of rows 1 to 3
        ' only.
        l = DGR_L.Rows.Count - 1
        If DGR_L.Rows(l).IsNewRow Then l = l - 1
        If n = 0 Then
            Msg = "First row can not be deleted"
            MsgBox(Msg, , MyProgName + ": Row can not be deleted")
            e.Cancel = True
        ElseIf n = l Then
            Msg = "Last row (point at wall) can not be deleted"
            MsgBox(Msg, , MyProgName + ": Row can not be deleted")
            e.Cancel = True
        Else
            ' Kept for DGR_L_UserDeletedRow, which may no longer see the row's index.
            DelRow = n
        End If
    End Sub
    ' The removed row's index is -1 once it is gone, so it is kept as the user deletes it.
    Private DelRow As Integer = -1
    Private Sub DGR_L_UserDeletedRow(sender As Object, e As DataGridViewRowEventArgs) Handles DGR_L.UserDeletedRow
        Try
            Dim r As Integer = e.Row.Index
            If r < 0 Then r = DelRow
            Dim k As Integer = LST.SelectedIndex
            ' The same index is removed from both arrays so MyZ and MyVAL stay paired point by
            ' point.
            Call Array_RemoveItem(MyGraphs(k).MyVAL, r)
            Call Array_RemoveItem(MyGraphs(k).MyZ, r)
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Rejects cell text, outside the placeholder row, that can't convert to Double; cancelling
    ''' keeps focus in the cell, and CellValidated does not run.
    ''' </summary>
    Private Sub DGR_L_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DGR_L.CellValidating
        Dim V As Double
        Dim i As Integer = DGR_L.CurrentCell.ColumnIndex
        Dim n As Integer = DGR_L.CurrentCell.RowIndex
        Dim j As Integer = DGR_L.Rows.Count - 1
        If DGR_L.Rows(n).IsNewRow Then Exit Sub
        Try
            V = e.FormattedValue
        Catch ex As Exception
            MsgBox(ex.ToString, , MyProgName + ": Value not acceptable")
            e.Cancel = True
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Stores the accepted cell value in graph iL: column 0 into MyZ and column 1 into MyVAL at the
    ''' same row; if that row lies beyond the arrays the lookup fails and nothing is stored.
    ''' </summary>
    Private Sub DGR_L_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles DGR_L.CellValidated
        Dim V As Double
        Dim i As Integer = DGR_L.CurrentCell.ColumnIndex
        Dim n As Integer = DGR_L.CurrentCell.RowIndex
        Dim j As Integer = DGR_L.Rows.Count - 1
        Try
            V = DGR_L(i, n).Value
            Select Case i
                Case 0
                    MyGraphs(iL).MyZ(n) = V
                Case 1
                    MyGraphs(iL).MyVAL(n) = V
            End Select
        Catch ex As Exception
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Fires when the user starts typing in the placeholder row. Both arrays grow by one, and the
    ''' new depth is one below the previous last point; e.g. a last MyZ of -6 gives -7.
    ''' </summary>
    Private Sub DGR_L_UserAddedRow(sender As Object, e As DataGridViewRowEventArgs) Handles DGR_L.UserAddedRow
        Try
            Dim N As Integer = MyGraphs(iL).MyZ.GetUpperBound(0)
            ReDim Preserve Me.MyGraphs(iL).MyZ(N + 1)
            ReDim Preserve Me.MyGraphs(iL).MyVAL(N + 1)
            MyGraphs(iL).MyZ(N + 1) = MyGraphs(iL).MyZ(N) - 1
            Dim pB(1) As String
            pB(0) = MyGraphs(iL).MyZ(N + 1)
            pB(1) = MyGraphs(iL).MyVAL(N + 1)
            ' The new row's cells get the array values so that grid and arrays match before
            ' CellValidated stores the typed value.
            DGR_L(0, N + 1).Value = pB(0)
            DGR_L(1, N + 1).Value = pB(1)
            DGR_L.Rows(N + 1).HeaderCell.Value = "PT" & (N + 1).ToString
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds PT's arrays from the grid rows, leaving out the placeholder; with no rows both
    ''' arrays become Nothing.
    ''' </summary>
    Private Sub GetGrid(ByRef PT As CustomGraph)
        Dim i, n As Integer
        Try
            n = DGR_L.Rows.Count - 1
        Catch ex As Exception
            n = -1
        End Try
        If n < 0 Then
            PT.MyZ = Nothing
            PT.MyVAL = Nothing
            Exit Sub
        End If
        If DGR_L.Rows(n).IsNewRow = True Then n = n - 1
        Try
            ReDim PT.MyVAL(n)
            ReDim PT.MyZ(n)
        Catch ex As Exception
        End Try
        For i = 0 To n
            PT.MyZ(i) = DGR_L(0, i).Value
            PT.MyVAL(i) = DGR_L(1, i).Value
        Next
    End Sub
    '
    Private Sub CBX_DesignSection_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_DesignSection.SelectedIndexChanged
        ' The wall list depends on the section: "Left wall" is added in both branches and "Right
        ' wall" only when UseRightWall is set, then selection resets to 0. With no section
        ' selected the lookup fails and the wall list stays empty.
        Dim kWALL As Integer = CBX_Wall.SelectedIndex
        Dim kDS As Integer = CBX_DesignSection.SelectedIndex
        Try
            CBX_Wall.Items.Clear()
            If Project3D.DesignSections(kDS).UseRightWall = False Then
                CBX_Wall.Items.Add("Left wall")
            Else
                CBX_Wall.Items.Add("Left wall")
                CBX_Wall.Items.Add("Right wall")
            End If
            CBX_Wall.SelectedIndex = 0
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' SelectionChangeCommitted fires only on a user choice, so DSindex changes when the user picks
    ''' a section, not when UpdateMyForm loads one.
    ''' </summary>
    Private Sub CBX_DesignSection_ValueCommitted(sender As Object, e As EventArgs) Handles CBX_DesignSection.SelectionChangeCommitted
        Dim kWALL As Integer = CBX_Wall.SelectedIndex
        Dim kDS As Integer = CBX_DesignSection.SelectedIndex
        Try
            Dim i As Integer = Me.LST.SelectedIndex
            Me.MyGraphs(i).DSindex = CBX_DesignSection.SelectedIndex
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Runs only after TXT_name_Validating accepted the text, since a cancelled Validating skips
    ''' Validated; renames the list entry and the graph, showing any error beside the box.
    ''' </summary>
    Private Sub TXT_name_Validated(sender As Object, e As EventArgs) Handles TXT_Name.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim j As String = sender.text
        Dim Garbage As String = ""
        Dim i As Integer = Me.LST.SelectedIndex
        Try
            For k = 0 To Me.LST.Items.Count() - 1
                If StrComp(j, Garbage, CompareMethod.Text) = 0 Then
                    Throw New Exception("This graph name already exists. Enter another name.")
                End If
            Next k
            Me.LST.Items(i) = j
            Me.LST.SelectedIndex = i
            Me.TXT_Name.text = j
            Me.MyGraphs(i).Name = j
        Catch ex As Exception
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Case-insensitive uniqueness: the typed name is checked against every list entry except the
    ''' selected graph's own. Keeping the same name passes, while "Wall A" against another graph's
    ''' "wall a" cancels and shows the error.
    ''' </summary>
    Private Sub TXT_name_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Name.Validating
        Dim nL As Integer = Me.LST.Items.Count
        Dim i As Integer
        Dim j As String
        Dim Justone As String
        Dim k As Integer = Me.LST.SelectedIndex
        Try
            Justone = sender.Text()
            For i = 1 To nL
                j = Me.LST.Items(i - 1)
                If StrComp(Justone.ToUpper, j.ToUpper, CompareMethod.Text) = 0 And k <> i - 1 Then
                    Throw New Exception("Graph name must be unique.")
                End If
            Next i
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_ShortName_Validated(sender As Object, e As EventArgs) Handles TXT_ShortDescribe.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim i As Integer = Me.LST.SelectedIndex
        Dim j As String = sender.text
        Try
            Me.MyGraphs(i).MyDrawSettings.ShortTitle = j
        Catch ex As Exception
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Only checks that the text can be read; any short title is accepted.
    ''' </summary>
    Private Sub TXT_Shortname_Validating(sender As Object, e As CancelEventArgs) Handles TXT_ShortDescribe.Validating
        Dim nL As Integer = Me.LST.Items.Count
        Dim i As Integer = Me.LST.SelectedIndex
        Dim j As String
        Try
            j = sender.Text()
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    
    ''' <summary>
    ''' Stores Stage1 and raises Stage2 to at least Stage1, keeping Stage1 &lt;= Stage2; e.g. Stage1
    ''' typed as 5 with Stage2 at 3 gives Stage2 5, shown in TXT_Pr2.
    ''' </summary>
    Private Sub TXT_PR1_Validated(sender As Object, e As EventArgs) Handles TXT_Pr1.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim j As String = sender.text
        Dim i As Integer = Me.LST.SelectedIndex
        Try
            MyGraphs(i).Stage1 = CInt(j)
            MyGraphs(i).Stage2 = Math.Max(MyGraphs(i).Stage2, MyGraphs(i).Stage1)
            Me.TXT_Pr2.Text = MyGraphs(i).Stage2
        Catch ex As Exception
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' CInt accepts decimals and rounds, e.g. "3.6" becomes 4, and the rounded value is written
    ''' back; text that isn't a number cancels.
    ''' </summary>
    Private Sub TXT_PR1_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Pr1.Validating
        Dim nL As Integer = Me.LST.Items.Count
        Dim i As Integer = Me.LST.SelectedIndex
        Try
            Dim j As Integer = CInt(sender.Text)
            Me.TXT_Pr1.Text = j
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Mirror of TXT_PR1_Validated: Stage1 is lowered to Stage2, e.g. Stage2 typed as 2 with Stage1
    ''' at 4 gives Stage1 2.
    ''' </summary>
    Private Sub TXT_PR2_Validated(sender As Object, e As EventArgs) Handles TXT_Pr2.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim j As String = sender.text
        Dim i As Integer = Me.LST.SelectedIndex
        Try
            MyGraphs(i).Stage2 = CInt(j)
            MyGraphs(i).Stage1 = Math.Min(MyGraphs(i).Stage2, MyGraphs(i).Stage1)
            Me.TXT_Pr1.Text = MyGraphs(i).Stage1
        Catch ex As Exception
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_PR2_Validating(sender As Object, e As CancelEventArgs) Handles TXT_Pr2.Validating
        Dim nL As Integer = Me.LST.Items.Count
        Dim i As Integer = Me.LST.SelectedIndex
        Try
            Dim j As Integer = CInt(sender.Text)
            Me.TXT_Pr2.Text = j
        Catch ex As Exception
            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Type is stored as the combo index.
    ''' </summary>
    Private Sub CBX_Type_Validated(sender As Object, e As EventArgs) Handles CBX_Type.Validated
        Try
            MyGraphs(iL).Type = CBX_Type.SelectedIndex
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Text that CSng cannot convert shows the error and leaves the pen width unchanged.
    ''' </summary>
    Private Sub CBX_Width_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles CBX_Width.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim j As String = sender.text
        Dim i As Integer = Me.LST.SelectedIndex
        Try
            Me.MyGraphs(i).MyDrawSettings.MyPen.Width = CSng(j)
        Catch ex As Exception
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub CBX_MarkerStyle_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles CBX_MarkerStyle.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim j As String = sender.text
        Dim i As Integer = Me.LST.SelectedIndex
        Try
            Me.MyGraphs(i).MyDrawSettings.MarkStyle = CBX_MarkerStyle.SelectedIndex
        Catch ex As Exception
            Me.ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Types 0 and 1 both label column Z with the project's distance unit; any other type leaves
    ''' the header as it was.
    ''' </summary>
    Private Sub CBX_Type_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Type.SelectedIndexChanged
        Dim i As Integer = CBX_Type.SelectedIndex
        Select Case i
            Case 0
                COL_Z.HeaderText = "Dx (" & Project3D.GeneralInfo.UnitD & ")"
            Case 1
                COL_Z.HeaderText = "Dx (" & Project3D.GeneralInfo.UnitD & ")"
            Case Else
                Exit Sub
        End Select
    End Sub
    ''' <summary>
    ''' Hiding a modal form ends ShowDialog in the constructor, which then copies back because
    ''' GetVals is True.
    ''' </summary>
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        GetVals = True
        Me.Hide()
    End Sub
    ''' <summary>
    ''' Hides without setting GetVals, so the constructor drops the edits in MyGraphs.
    ''' </summary>
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub
    
    Private Sub RB_PrestALL_Clicked(sender As Object, e As EventArgs) Handles RB_PrestALL.Click
        Try
            MyGraphs(iL).ActivateAllStages = RB_PrestALL.Checked
        Catch ex As Exception
        End Try
    End Sub
    Private Sub RB_PrestThisStage_CheckedChanged(sender As Object, e As EventArgs)
        Try
            MyGraphs(iL).ActivateAllStages = RB_PrestALL.Checked
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Stage boxes are editable only in From-To mode; ActivateAllStages is read from RB_PrestALL,
    ''' so a change of this radio button keeps it in step.
    ''' </summary>
    Private Sub RB_PrestFromTo_CheckedChanged(sender As Object, e As EventArgs) Handles RB_PrestFromTo.CheckedChanged
        Try
            MyGraphs(iL).ActivateAllStages = RB_PrestALL.Checked
        Catch ex As Exception
        End Try
        TXT_Pr1.Enabled = RB_PrestFromTo.Checked
        TXT_Pr2.Enabled = RB_PrestFromTo.Checked
    End Sub
    ''' <summary>
    ''' Cancelling the colour dialog leaves Color at the value taken from the button, so the graph's
    ''' colours are rewritten unchanged. ForeColor and the pen colour are kept equal.
    ''' </summary>
    Private Sub BTN_FixColor_Click(sender As Object, e As EventArgs) Handles BTN_FixColor.Click
        Dim MyColors As New ColorDialog
        Dim iG As Integer = Me.LST.SelectedIndex
        MyColors.AllowFullOpen = False
        MyColors.ShowHelp = True
        MyColors.Color = Me.BTN_FixColor.BackColor
        MyColors.ShowDialog()
        Me.BTN_FixColor.BackColor = MyColors.Color()
        Me.MyGraphs(iG).MyDrawSettings.ForeColor = Me.BTN_FixColor.BackColor
        Me.MyGraphs(iG).MyDrawSettings.MyPen.Color = Me.BTN_FixColor.BackColor
    End Sub
    Private Sub BTN_FreeColor_Click(sender As Object, e As EventArgs) Handles BTN_FreeColor.Click
        Dim MyColors As New ColorDialog
        Dim iG As Integer = Me.LST.SelectedIndex
        MyColors.AllowFullOpen = False
        MyColors.ShowHelp = True
        MyColors.Color = Me.BTN_FreeColor.BackColor
        MyColors.ShowDialog()
        Me.BTN_FreeColor.BackColor = MyColors.Color()
        Me.MyGraphs(iG).MyDrawSettings.BackColor = Me.BTN_FreeColor.BackColor
    End Sub
    ''' <summary>
    ''' CheckedChanged also fires when UpdateMyForm loads a graph, so the button follows the box;
    ''' the graph value itself is written only by the Click handler below.
    ''' </summary>
    Private Sub CHK_UseBackColor_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseBackColor.CheckedChanged
        BTN_FreeColor.Visible = CHK_UseBackColor.Checked
    End Sub
    ''' <summary>
    ''' Click runs after the box toggles, so Checked already holds the new state.
    ''' </summary>
    Private Sub CHK_UseBackColor_Click(sender As Object, e As EventArgs) Handles CHK_UseBackColor.Click
        MyGraphs(LST.SelectedIndex).MyDrawSettings.UseBackColor = CHK_UseBackColor.Checked
    End Sub
    Private Sub CHK_FillSeries_Click(sender As Object, e As EventArgs) Handles CHK_FillSeries.Click
        MyGraphs(LST.SelectedIndex).MyDrawSettings.FillSeries = CHK_FillSeries.Checked
    End Sub
    Private Sub CHK_UseArrows_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseArrows.Click
        MyGraphs(LST.SelectedIndex).MyDrawSettings.ShowArrows = CHK_UseArrows.Checked
    End Sub
    Private Sub CHK_GraphIsActive_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_GraphIsActive.Click
        MyGraphs(LST.SelectedIndex).IsActive = CHK_GraphIsActive.Checked
    End Sub
    ''' <summary>
    ''' Inserts a point midway between the current row and the one above, placed before the current
    ''' row; needs a row after the first and at least three points. E.g. MyZ 0 and -4 with MyVAL 10
    ''' and 20, at row 1, insert (-2, 15) at index 1.
    ''' </summary>
    Private Sub BTN_Insert_L_Click(sender As Object, e As EventArgs) Handles BTN_Insert_L.Click
        Try
            Dim i As Integer = DGR_L.CurrentRow.Index
            Dim X, Y As Double
            If (i >= 1) And (MyGraphs(iL).MyZ.GetUpperBound(0)) > 1 Then
                X = 0.5 * (MyGraphs(iL).MyZ(i - 1) + MyGraphs(iL).MyZ(i))
                Y = 0.5 * (MyGraphs(iL).MyVAL(i - 1) + MyGraphs(iL).MyVAL(i))
                Call Array_InsertPoint(MyGraphs(iL).MyZ, X, i)
                Call Array_InsertPoint(MyGraphs(iL).MyVAL, Y, i)
                Dim [iN](1) As String
                [iN](0) = MyGraphs(iL).MyZ(i)
                [iN](1) = MyGraphs(iL).MyVAL(i)
                ' One blank row is added, then every row is rewritten from the arrays so the
                ' shifted points and headers match.
                DGR_L.Rows.Add()
                For n As Integer = 0 To MyGraphs(iL).MyZ.GetUpperBound(0)
                    DGR_L(0, n).Value = MyGraphs(iL).MyZ(n)
                    DGR_L(1, n).Value = MyGraphs(iL).MyVAL(n)
                    DGR_L.Rows(n).HeaderCell.Value = "PT" & n.ToString
                Next n
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Loads points from a tab-separated text file into the selected graph, or creates the first
    ''' graph when the list is empty.
    ''' </summary>
    Private Sub BTN_Import_Click(sender As Object, e As EventArgs) Handles BTN_Import.Click
        Dim MyFileToOpen As String = ""
        Dim Msg As String = ""
        Dim MyFileDialog As New OpenFileDialog
        ' The parser sets only MyZ and MyVAL on this copy, so the other settings copied from the
        ' selected graph carry over.
        Dim tempG As New CustomGraph(0, Project3D.DesignSections(0))
        If LST.Items.Count = 0 Then
            iL = -1
        End If
        If iL >= 0 Then tempG.Copy(MyGraphs(iL), tempG, Project3D)
        If MyFileToOpen = "" Then
            MyFileDialog.Filter = "TEXT FILES (*.TXT)|*.TXT"
            MyFileDialog.ShowDialog()
            MyFileToOpen = MyFileDialog.FileName
        End If
        ' A cancelled file dialog yields no file name and ends the import.
        If MyFileToOpen = "" Then GoTo Out2044
        Msg = "Would you like to import data from this file (old data will be lost)?"
        If MsgBox(Msg, MsgBoxStyle.YesNo, MyProgName + ": Warning") <> vbYes Then GoTo Out2044
        Try
            DGR_L.Rows.Clear()
        Catch ex As Exception
        End Try
        Try

            Call InsertCustomGraphFromFIle1(MyFileToOpen, tempG)
            DGR_L.Rows.Clear()
            If iL >= 0 Then
                tempG.Copy(tempG, MyGraphs(iL), Project3D)
                ' Reselecting the same index raises no SelectedIndexChanged, so UpdateMyForm is
                ' called below to refresh the controls.
                LST.SelectedIndex = iL
            Else
                ReDim MyGraphs(0)
                MyGraphs(0) = New CustomGraph(0, Project3D.DesignSections(0))
                tempG.Copy(tempG, MyGraphs(0), Project3D)
                LST.Items.Add(MyGraphs(0).Name)
                ' This selection change sets iL to 0 through LST_SelectedIndexChanged, so the
                ' UpdateMyForm call below uses the new graph.
                LST.SelectedIndex = 0
                GroupBox2.Enabled = True
                GroupBox3.Enabled = True
            End If
            UpdateMyForm(MyGraphs(iL))
        Catch ex As Exception
        End Try
Out2044:
    End Sub
    ''' <summary>
    ''' Reads the file through file number 125, closing that number first in case it was left open.
    ''' </summary>
    Private Sub InsertCustomGraphFromFIle1(ByRef MyFileToOpen As String, ByRef CustomG As CustomGraph)
        If MyFileToOpen = "" Then Exit Sub
        Dim MyStr As String
        Dim MyLine As String
        Try
            FileClose(125)
        Catch ex As Exception
        End Try
        Try
            FileOpen(125, MyFileToOpen, OpenMode.Input)
        Catch ex As Exception
            FileClose(125)
            Exit Sub
        End Try
        ' n ends as the line count minus one.
        Dim n As Integer = -1
        Dim i As Integer = -1
        Dim k As Integer = -1
        Try
            Do While Not EOF(125)
                MyLine = LineInput(125)
                MyStr = MyStr & MyLine & vbCrLf
                n = n + 1
            Loop
            FileClose(125)
            '
            Dim mySource As String
            ' The first line is skipped as a header, and the arrays get one slot per remaining
            ' line; e.g. a header plus 3 data lines give n = 3 and slots 0 to 2.
            k = 1
            Dim index As Integer = 0
            Dim result As Integer = 0
            Dim SubStr As String
            mySource = MyStr
            index = mySource.IndexOf(Chr(13) & Chr(10), result)
            SubStr = mySource.Substring(result, index - result)
            result = result + SubStr.Length + 2
            ReDim CustomG.MyVAL(n - 1)
            ReDim CustomG.MyZ(n - 1)
            i = 0
            ' Each line is Z, a tab, then VAL: text before the tab goes to MyZ, the rest up to the
            ' line break to MyVAL, and result steps past the field plus 1 for the tab or 2 for CR
            ' LF. Reading stops at the first failed split or conversion; the exception is
            ' swallowed and points already read stay.
            Do While True
                index = mySource.IndexOf(Chr(9), result)
                SubStr = mySource.Substring(result, index - result)
                CustomG.MyZ(i) = CDbl(SubStr)
                result = result + SubStr.Length + 1
                index = mySource.IndexOf(Chr(13) & Chr(10), result)
                SubStr = mySource.Substring(result, index - result)
                CustomG.MyVAL(i) = CDbl(SubStr)
                result = result + SubStr.Length + 2
                i = i + 1
                If i > n Then Exit Do
            Loop
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' VoiceOffForForm is set while the form is loaded and cleared once it is hidden.
    ''' </summary>
    Public Sub Form_loading(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then VoiceOffForForm = False
    End Sub
End Class
End Namespace
