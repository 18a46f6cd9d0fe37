' Modal editor for one design section's material changes. The constructor copies the section's
' MAT_Changes into a working list, fills a stage tree and the LST list box, and blocks in
' ShowDialog; results are written back only after the dialog closes. While the form is open,
' selecting an LST entry loads the editor controls through UpdateMyData, and control events write
' edits into the working list and redraw the tree with UpdateTreeView. IsUpdating is raised while
' a selection loads so that combo events don't write half-loaded values back. OK sets GetValsB
' before hiding; Cancel only hides, so the working copies are dropped.
Namespace DEEPEX2014
Public Class FRM_matChange
    ''' <summary>
    ''' Working copies edited by the form; list position is the index shown in LST labels and stored
    ''' in tree node tags.
    ''' </summary>
    Dim MatTemp As New List(Of MaterialChange)
    ''' <summary>
    ''' Type and index saved from a change before combo setters run, then written back to it.
    ''' </summary>
    Dim tempType As Integer
    Dim tempIndex As Integer
    ''' <summary>
    ''' Stage passed to the constructor; new changes start at this stage.
    ''' </summary>
    Dim nST As Integer
    ''' <summary>
    ''' True only after OK; decides whether the constructor writes MatTemp back.
    ''' </summary>
    Dim GetValsB As Boolean = False
    ''' <summary>
    ''' Section resolved by GetMyDSparent; all write-back and redraws after loading use it.
    ''' </summary>
    Dim nSectionCur As Integer
    ''' <summary>
    ''' While True, CBX_ACT and CBX_MatType handlers skip writing into MatTemp.
    ''' </summary>
    Dim IsUpdating As Boolean

    ''' <summary>
    ''' Only initializes and localizes the controls and hands the form to AddControlFormToXml with
    ''' the given document and node; it never shows the dialog.
    ''' </summary>
    Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)


    End Sub

    ''' <summary>
    ''' Runs the whole edit session: it builds the UI, blocks in ShowDialog, then applies or drops
    ''' the edits and disposes the form.
    ''' </summary>
    Public Sub New(ByRef nDES As Integer, iST As Integer)
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.InitFormLocale()

        ' ------------------------------------- CODE FORM ------------------------------------

        nST = iST
        nSectionCur = nDES
        ' Changes are read from section nDES below, but written back and redrawn against this
        ' resolved section.
        nSectionCur = GetMyDSparent(Project3D.DesignSections, nSectionCur)

        ' ------------------------------------- LOAD TREEVIEW
        Dim i As Integer
        Dim str As String
        Dim j As Integer
        Try
            str = CStr(nDES) & ": " & Project3D.DesignSections(nDES).Name
            Me.TREE.Nodes.Add(str)
            Me.TREE.Nodes.Item(0).ImageIndex = 0
            Me.TREE.Nodes.Item(0).SelectedImageIndex = 0
            ' Tag -1 marks a node that is not a change; TREE_NodeMouseClick copies tags into
            ' LST.SelectedIndex.
            Me.TREE.Nodes.Item(0).Tag = -1
            Try
                Dim nSTAGES As Integer = Project3D.DesignSections(nDES).GetNumberOfStages
                i = 0
                ' The bound is inclusive: GetNumberOfStages = 3 adds stages 0 to 3. CBX_ACT item k
                ' and tree child k both stand for stage k, so the combo index can be used directly
                ' as ActStage.
                Do Until i > nSTAGES
                    str = "Stage " & CStr(i) & ": " & Project3D.DesignSections(nDES).Staging(0).S(i).Name
                    Me.CBX_ACT.Items.Add(str)

                    Me.TREE.Nodes.Item(0).Nodes.Add(str)
                    Me.TREE.Nodes.Item(0).Nodes.Item(i).ImageIndex = 1
                    Me.TREE.Nodes.Item(0).Nodes.Item(i).SelectedImageIndex = 1
                    Me.TREE.Nodes.Item(0).Nodes.Item(i).Tag = -1
                    i += 1
                Loop
            Catch ex As Exception
            End Try


        Catch ex As Exception
        End Try


        ' ------------------------------------- LOAD DATA
        Me.LAB_FC1.Text = Project3D.GeneralInfo.UnitFy
        Me.LAB_FC2.Text = Project3D.GeneralInfo.UnitFy


        Dim nC, K As Integer
        Dim nST2 As Integer
        ' ------- LOAD DATA
        Try
            nC = Project3D.DesignSections(nDES).MAT_Changes.Count - 1
            ' With no changes the copy and selection are skipped.
            If nC < 0 Then GoTo 4000


            ' LOAD IT ALL

            i = 0
            Do Until i > nC
                ' Each change is copied into a new placeholder, so edits stay out of the section
                ' until OK.
                MatTemp.Add(New MaterialChange(CStr(0), 0, 0, 0, 0))
                Project3D.DesignSections(nDES).MAT_Changes(i).CopyTo(MatTemp(i))
                i += 1
            Loop
            UpdateLST(MatTemp)

            ' SELECT FIRST ONE EFFECTIVE THIS STAGE
            nST2 = 0
            ' Example: ActStage values [0, 2, 2] with iST = 2 select entry 1; with no match, entry
            ' 0 stays selected.
            For i = 0 To nC
                If MatTemp(i).ActStage = iST Then
                    nST2 = i
                    Exit For
                End If
            Next
            Me.LST.SelectedIndex = nST2
        Catch ex As Exception
            ' Any failure while loading leaves the editors disabled.
            EnableParam(False)
        End Try


4000:
        Try
            UpdateTreeView(Me.TREE, Project3D.DesignSections(nDES), iST, MatTemp)
        Catch ex As Exception
        End Try


        Try
            ' Blocks until OK or Cancel hides the form.
            Me.ShowDialog()
        Catch ex As Exception
            MsgBox(ex.ToString, Title:="ERROR: STRUCTURAL MATERIAL CHANGE FORM")
        End Try

        Try
            If GetValsB = True Then
                ' ------- UPDATE
                Try
                    ' A failing RemoveRedundant is ignored and write-back continues.
                    MatTemp(0).RemoveRedundant(MatTemp)
                Catch ex As Exception
                End Try

                GetMyValues(Project3D.DesignSections(nSectionCur))

                ' UPDATE ALL LINKS
                ExamineAllLinks(nSectionCur, Project3D.DesignSections)
            End If

            ' Bitmaps are refreshed after both OK and Cancel.
            UpdateBitmapsNow(Project3D.DesignSections, False, nSectionCur)
        Catch ex As Exception
        End Try

        Try
            Me.Dispose()
        Catch ex As Exception
        End Try


    End Sub

    ''' <summary>
    ''' BTN_Add is not switched here, so a change can still be added while the editors are off.
    ''' </summary>
    Private Sub EnableParam(tempB As Boolean)
        Me.BTN_Delete.Enabled = tempB
        Me.BTN_DeleteAll.Enabled = tempB
        Me.CBX_ACT.Enabled = tempB
        Me.CBX_MatIndex.Enabled = tempB
        Me.CBX_MatType.Enabled = tempB
        Me.TXT_ID.Enabled = tempB
        Me.LST.Enabled = tempB
     
        Me.TXT_Enew.Enabled = tempB
    End Sub

    Private Sub BTN_Add_Click(sender As Object, e As EventArgs) Handles BTN_Add.Click
        ' Adding to an empty list turns the editors back on.
        If Me.MatTemp.Count = 0 Then
            Me.EnableParam(True)
        End If
        Try
            Dim nC As Integer
            Dim DefaultEnew As Double
            DefaultEnew = Project3D.Steel(0).E


            nC = Me.MatTemp.Count
            ' Example: with two changes the new one is named "New Change mat E 2" and listed as
            ' "2: New Change mat E 2".
            Dim str As String = "New Change mat E " & CStr(nC)
            ' New changes start at the form's stage, with Steel(0).E as their new E.
            Me.MatTemp.Add(New MaterialChange(str, Me.nST, 0, 0, DefaultEnew))

            nC = Me.MatTemp.Count - 1
            str = CStr(nC) & ": " & Me.MatTemp(nC).ID
            Me.LST.Items.Add(str)
            Me.LST.SelectedIndex = nC
            ' Loads the controls for the new change after the selection change has fired.
            Me.UpdateMyData(Me.MatTemp(nC))

        Catch ex As Exception
        End Try

        Try
            UpdateTreeView(TREE, Project3D.DesignSections(nSectionCur), nST, MatTemp)
        Catch ex As Exception
        End Try

    End Sub

    Private Sub RibbonButtonOK_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        ' Hiding, not closing, ends ShowDialog so that the constructor can read MatTemp
        ' afterwards.
        Me.GetValsB = True
        Me.Hide()

    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        ' GetValsB stays False, so the working copies are discarded.
        Me.Hide()
    End Sub

    Private Sub BTNDelete_Click(sender As Object, e As EventArgs) Handles BTN_Delete.Click

        Dim i As Integer
        Try
            i = Me.LST.SelectedIndex
            ' DeleteChange works on the working list only.
            If i >= 0 Then MaterialChange.DeleteChange(Me.MatTemp, i)
        Catch ex As Exception
            ' A failed delete sets i to -1, so the LST entry is kept.
            i = -1
        End Try

        Try
            If i >= 0 Then Me.LST.Items.RemoveAt(i)
        Catch ex As Exception
        End Try

        Try
            i = Me.MatTemp.Count - 1
            ' Disables the editors once the last change is gone.
            If i < 0 Then EnableParam(False)
            UpdateTreeView(TREE, Project3D.DesignSections(nSectionCur), nST, MatTemp)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub RibbonButton2_Click(sender As Object, e As EventArgs) Handles BTN_DeleteAll.Click
        Dim i As Integer

        ' After Clear the count is always zero, so the check below always throws. The catch then
        ' disables the editors, and the loop at the end empties the stage nodes instead of
        ' UpdateTreeView.
        Me.MatTemp.Clear()

        Try
            i = Me.MatTemp.Count - 1
            If i < 0 Then Throw New Exception
            UpdateTreeView(TREE, Project3D.DesignSections(nSectionCur), nST, MatTemp)
        Catch ex As Exception
            i = -1
            EnableParam(False)
        End Try


        Try
            Me.LST.Items.Clear()
        Catch ex As Exception
        End Try

        ' Clears each stage node's change children; root and stage nodes stay.
        For i = 0 To Project3D.DesignSections(nSectionCur).GetNumberOfStages
            Try
                Me.TREE.Nodes.Item(0).Nodes.Item(i).Nodes.Clear()
            Catch ex As Exception
            End Try
        Next

    End Sub


    Private Sub CBX_ACT_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_ACT.SelectedIndexChanged
        Try
            ' Skipped while LST_SelectedIndexChanged loads a change, so loading doesn't write the
            ' stage back.
            If IsUpdating Then Exit Sub
            Dim ID As Integer = Me.LST.SelectedIndex
            Dim STA As Integer = Me.CBX_ACT.SelectedIndex
            If ID >= 0 And STA >= 0 Then
                Me.MatTemp(ID).ActStage = STA
                ' Redraws the tree expanding the newly chosen stage.
                UpdateTreeView(Me.TREE, Project3D.DesignSections(Me.nSectionCur), STA, Me.MatTemp)

            End If

        Catch ex As Exception
        End Try
    End Sub

    Private Sub CBX_MatType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_MatType.SelectedIndexChanged
        Dim s As String
        Dim I As Integer
        ' --- FILL THE MAT INDEX COMBO

        Try
            Dim j As Integer
            ' The index combo is refilled for the new type (0 steel, 1 concrete, 2 rebar, 3 user
            ' material) even while loading, so the index setter that follows sees the right list.
            UpdateMaterialListFrom4Types(CBX_MatIndex, Me.CBX_MatType.SelectedIndex, Project3D.Steel, Project3D.Concrete, Project3D.RebarSteel, Project3D.UserMat)
            If IsUpdating Then Exit Sub
            ' A refill may leave no selection; index 0 is selected in that case.
            Me.CBX_MatIndex.SelectedIndex = Math.Max(0, Me.CBX_MatIndex.SelectedIndex)


            ' UPDATE E
            ' ----------------- INIT DATA
            Try
                Select Case Me.CBX_MatType.SelectedIndex
                    Case 0
                        s = CStr(Project3D.Steel(I).E)
                    Case 1
                        s = CStr(Project3D.Concrete(I).E)
                    Case 2
                        s = CStr(Project3D.RebarSteel(I).E)
                    Case 3
                        s = CStr(Project3D.UserMat(I).E)
                End Select
                Me.TXT_E.Text = s
            Catch ex As Exception
            End Try

            j = Me.LST.SelectedIndex
            ' A type change by the user sets the change's index back to 0.
            Me.MatTemp(j).MatType = Me.CBX_MatType.SelectedIndex
            Me.MatTemp(j).MatIndex = 0
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Shows the reference E of the chosen material in TXT_E only; MatIndex is committed in
    ''' CBX_MatIndex_Validated.
    ''' </summary>
    Private Sub CBX_MatIndex_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_MatIndex.SelectedIndexChanged
        Dim I As Integer = Me.CBX_MatIndex.SelectedIndex
        Dim s As String
        Try
            Select Case Me.CBX_MatType.SelectedIndex
                Case 0
                    s = CStr(Project3D.Steel(I).E)
                Case 1
                    s = CStr(Project3D.Concrete(I).E)
                Case 2
                    s = CStr(Project3D.RebarSteel(I).E)
                Case 3
                    s = CStr(Project3D.UserMat(I).E)
            End Select
            Me.TXT_E.Text = s
        Catch ex As Exception
        End Try

    End Sub

    Private Sub LST_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST.SelectedIndexChanged
        Dim I As Integer = Me.LST.SelectedIndex
        Try
            If Not I < 0 Then
                ' Set before the combos change so their handlers don't write into MatTemp during
                ' the load.
                IsUpdating = True
                Me.tempType = Me.MatTemp(I).MatType
                Me.tempIndex = Me.MatTemp(I).MatIndex
                Me.UpdateMyData(Me.MatTemp(I))

                ' Type is set again before index, so the index is chosen from the list filled for
                ' this change's type.
                Me.CBX_MatType.SelectedIndex = tempType
                Me.CBX_MatIndex.SelectedIndex = tempIndex
                ' Restores the saved values in case a combo handler changed them during the load.
                Me.MatTemp(I).MatIndex = tempIndex
                Me.MatTemp(I).MatType = tempType
            End If

        Catch ex As Exception
        End Try
        ' Reset outside the Try, so a failing load can't leave the handlers blocked.
        IsUpdating = False
    End Sub

    ''' <summary>
    ''' Copies a change's fields into the editor controls. When IsUpdating is False (as from
    ''' BTN_Add), the combo handlers can rewrite MatType and MatIndex on the selected change, so
    ''' both are saved first and restored at the end.
    ''' </summary>
    Private Sub UpdateMyData(ByVal M As MaterialChange)
        tempIndex = M.MatIndex
        tempType = M.MatType
        Try
            Dim s As String = M.ID
            ' An empty ID is shown as a single space; TXT_ID_Validated stores it the same way.
            If s = "" Then s = " "
            Me.TXT_ID.Text = s

            Try
                ' Kept in its own Try so that a stage outside the combo's range still lets type,
                ' index and E load.
                Me.CBX_ACT.SelectedIndex = M.ActStage
            Catch ex As Exception
            End Try

            Me.CBX_MatType.SelectedIndex = M.MatType
            Me.CBX_MatIndex.SelectedIndex = M.MatIndex

            Me.TXT_Enew.Text = M.Enew
        Catch ex As Exception
        End Try

        M.MatType = tempType
        M.MatIndex = tempIndex
    End Sub

    ''' <summary>
    ''' Appends "index: ID" entries without clearing LST, so the list must be empty when this is
    ''' called.
    ''' </summary>
    Private Sub UpdateLST(ByRef M As List(Of MaterialChange))
        Dim i As Integer
        Dim s As String
        Try
            For i = 0 To M.Count - 1
                s = CStr(i) & ": " & M(i).ID
                Me.LST.Items.Add(s)
            Next
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the change nodes under every stage from M and expands stage iST.
    ''' </summary>
    Private Sub UpdateTreeView(ByRef T As TreeView, ByRef DS As DesignSection,
                               iST As Integer, ByRef M As List(Of MaterialChange))
        Dim s As String
        Dim nSTAGES As Integer
        Dim i, j, k As Integer

        Try
            nSTAGES = DS.GetNumberOfStages
            i = 0
            ' Clears children of stages 0 to nSTAGES inclusive; a stage missing from the tree is
            ' skipped by the inner Try.
            Do Until i > nSTAGES
                Try
                    T.Nodes(0).Nodes(i).Nodes.Clear()
                Catch ex As Exception
                End Try

                i += 1
            Loop
        Catch ex As Exception
        End Try

        Try
            nSTAGES = DS.GetNumberOfStages
            For i = 0 To M.Count - 1
                ' A change whose ActStage is outside 0 to nSTAGES is left out of the tree but
                ' stays in M and LST.
                If nSTAGES >= M(i).ActStage And M(i).ActStage >= 0 Then
                    ' Enew is rounded to four decimals for the label, e.g. 210000.123456 shows as
                    ' 210000.1235.
                    s = CStr(i) & ": " & M(i).ID & " Enew= " & CStr(Math.Round(M(i).Enew, 4))
                    T.Nodes(0).Nodes(M(i).ActStage).Nodes.Add(s)
                    k = T.Nodes(0).Nodes(M(i).ActStage).Nodes.Count - 1
                    ' The tag is the change's index in M. TREE_NodeMouseClick uses it to select the
                    ' matching LST entry.
                    T.Nodes(0).Nodes(M(i).ActStage).Nodes(k).Tag = i

                End If
            Next
            TREE.Nodes(0).Nodes(iST).ExpandAll()
        Catch ex As Exception
        End Try


    End Sub


    ''' <summary>
    ''' Replaces the section's list with fresh copies of MatTemp, so the section shares no objects
    ''' with the form; with no changes, the list is left empty.
    ''' </summary>
    Private Sub GetMyValues(ByRef DS As DesignSection)
        ' ------- RETURNS CHANGED VALS TO DS
        Dim i As Integer
        Dim nC As Integer = Me.MatTemp.Count - 1
        Try
            DS.MAT_Changes.Clear()
            If nC < 0 Then Exit Sub
            For i = 0 To nC
                DS.MAT_Changes.Add(New MaterialChange(CStr(0), 0, 0, 0, 0))
                MatTemp(i).CopyTo(DS.MAT_Changes(i))

            Next
        Catch ex As Exception
        End Try

    End Sub


    Private Sub TXT_ID_Validated(sender As Object, e As EventArgs) Handles TXT_ID.Validated
        Me.ErrorProvider1.SetError(CType(sender, Control), "")
        Dim S As String
        Dim I As Integer
        Dim nST As Integer
        ' The local nST shadows the form field and holds the edited change's stage for the redraw.
        S = sender.text
        I = Me.LST.SelectedIndex
        ' A blank ID is stored as a single space.
        If S = "" Then S = " "

        Try
            Me.MatTemp(I).ID = S
            ' Relabels the selected LST entry with the new ID.
            LST.Items(I) = I & ": " & MatTemp(I).ID
        Catch ex As Exception

        End Try


        Try
            nST = Me.MatTemp(I).ActStage

            UpdateTreeView(TREE, Project3D.DesignSections(nSectionCur), nST, Me.MatTemp)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Commits both type and index from the combos to the selected change when focus leaves the
    ''' index combo.
    ''' </summary>
    Private Sub CBX_MatIndex_Validated(sender As Object, e As EventArgs) Handles CBX_MatIndex.Validated
        Dim nIST As Integer
        Dim nTYP, nCC As Integer
        Try
            nIST = Me.LST.SelectedIndex
            nTYP = Me.CBX_MatType.SelectedIndex
            Me.MatTemp(nIST).MatType = nTYP
            nCC = Me.CBX_MatIndex.SelectedIndex
            Me.MatTemp(nIST).MatIndex = nCC

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Validated only runs after TXT_ESTeel_Validating has let the text through, so CDbl parses a
    ''' number that ValidatePositiveNumber accepted.
    ''' </summary>
    Private Sub TXT_ESteel_Validated(sender As Object, e As EventArgs) Handles TXT_Enew.Validated
        Me.ErrorProvider1.SetError(CType(sender, Control), "")
        Dim S As String
        Dim val As Double
        Dim I As Integer

        S = sender.text
        Try
            val = CDbl(S)

            ' ---- stuff values

            I = Me.LST.SelectedIndex

            Me.MatTemp(I).Enew = val


        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' ValidatePositiveNumber reports a bad entry by throwing. Cancelling keeps focus in the box
    ''' and shows the message; the Validated handler clears it.
    ''' </summary>
    Private Sub TXT_ESTeel_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Enew.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub CBX_ACT_Validated(sender As Object, e As EventArgs) Handles CBX_ACT.Validated
        Dim I, STA As Integer
        Try
            I = Me.LST.SelectedIndex
            STA = Me.CBX_ACT.SelectedIndex

            ' Commits the stage chosen in the combo to the selected change.
            Me.MatTemp(I).ActStage = STA
        Catch ex As Exception

        End Try
        Try
            I = Me.MatTemp.Count - 1
            ' With no changes left the editors are disabled instead of redrawing.
            If I < 0 Then Throw New Exception
            UpdateTreeView(TREE, Project3D.DesignSections(nSectionCur), STA, MatTemp)
        Catch ex As Exception
            I = -1
            EnableParam(False)
        End Try
    End Sub

    Private Sub TREE_NodeMouseClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles TREE.NodeMouseClick
        Try
            Dim I, J As Integer
            ' Tag is the change index, or -1 on root and stage nodes; -1 clears the LST selection,
            ' which LST_SelectedIndexChanged ignores.
            I = e.Node.Tag
            J = Me.LST.SelectedIndex
            ' Clicking the already selected change doesn't reload the editors.
            If J = I Then Exit Sub

            Me.LST.SelectedIndex = I
        Catch ex As Exception

        End Try
    End Sub

    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
    End Sub
    Public Sub Form_loading(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Raised while the form is open; Form_VisibleChanged lowers it when OK or Cancel hides the
        ' form.
        VoiceOffForForm = True
    End Sub
    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles MyBase.VisibleChanged
        If Not Me.Visible Then VoiceOffForForm = False
    End Sub

End Class

End Namespace
