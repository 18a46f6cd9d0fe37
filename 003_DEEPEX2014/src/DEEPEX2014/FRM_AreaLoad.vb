' A modal dialog for editing an area load. The constructor copies the caller's load into a working
' copy, fills the controls from that copy and shows the dialog. Only when OK was pressed does it
' write the control values back into the caller's load. The load is edited either as one q value
' for all stages or as a per-stage grid of active flags and q values. Perimeter edits work on the
' working copy's perimeter, which Getfrm copies into the result.
Namespace DEEPEX2014
Public Class FRM_AreaLoad
    Public GetVals As Boolean
    Dim tempLA As New MOD_AreaLoad.AreaLoad
    Dim zPOINTheader As String = ""
    Dim is3D As Boolean

    Friend Sub New(ByRef LA As MOD_AreaLoad.AreaLoad, ByRef MyN As Integer,
                   ByRef IncludeDirections As Boolean, Optional ByVal ZaxisHeader As String = "", Optional is3D1 As Boolean = False)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        CBX_direction.Visible = IncludeDirections

        UpdateLoadTypes(CBX_Type)

        is3D = is3D1

        LAB_Q1.Text = MOD_3D_Project.Project3D.GeneralInfo.UnitS

        ' The grid and the perimeter editor work on tempLA, so Cancel leaves LA as it was.
        LA.Copy(tempLA)

        zPOINTheader = ZaxisHeader

        'copy LA into tempLA, update form controls
        Updatefrm(tempLA, MyN)
        'Load per stage data

        'Show form/window model
        ShowDialog()

        ' ShowDialog blocks until OK or Cancel hides the form, and GetVals is set only by OK.
        If GetVals Then Getfrm(LA, MyN)

    End Sub

    Private Sub Getfrm(ByRef L As MOD_AreaLoad.AreaLoad, ByRef MyN As Integer)

        L.Name = TXT_Name.Text

        L.IsFullAreaLoad = CHK_ApplyToFullArea.Checked

        L.Direction = CBX_direction.SelectedIndex

        ' Element 0 must exist before q is written to it below.
        If L.Load.Count = 0 Then L.Load.Add(New MOD_AreaLoad.StageAreaLoadParameters)

        Try
            ' If the text is not numeric, the textbox is overwritten and Load(0).q keeps its
            ' previous value, or the default of a new entry.
            L.Load(0).q = CType(TXT_q.Text, Double)
        Catch ex As Exception
            TXT_q.Text = "Not defined"
        End Try

        L.Type = CBX_Type.SelectedIndex

        L.IsSameAllStages = CHK_ApplySameAllStages.Checked

        If L.IsSameAllStages Then
            Dim sameQ As Double = L.Load(0).q
            'add items to L.Load list upto N if list size is to small
            Dim maxS As Integer
            ' Extends the list so index MyN exists. For example, with MyN = 3 and Count = 2, maxS
            ' is 1 and clones of Load(1) are added for i = 2 and 3, giving Count 4.
            If MyN > L.Load.Count - 1 Then
                'then add last load multilpe times until equal to MyN

                maxS = L.Load.Count - 1
                For i As Integer = maxS + 1 To MyN
                    L.Load.Add(L.Load(maxS).Clone)
                Next
            End If

            ' After the extension Count - 1 >= MyN, so only stage MyN gets its active flag from
            ' the checkbox.
            L.Load(Math.Min(MyN, L.Load.Count - 1)).IsActive = CHK_IsActive.Checked
            For no As Integer = 0 To L.Load.Count - 1
                L.Load(no).q = sameQ
            Next
        Else
            ' Rebuilds the list from the grid, where row i becomes stage i and a column 0 value of
            ' 1 marks the stage active.
            L.Load.Clear()
            If DGV.Rows.Count > 0 Then
                For i As Integer = 0 To DGV.Rows.Count - 1

                    L.Load.Add(New MOD_AreaLoad.StageAreaLoadParameters)

                    If DGV.Item(0, i).Value = 1 Then L.Load(i).IsActive = True Else L.Load(i).IsActive = False
                    L.Load(i).q = CType(DGV.Item(1, i).Value, Double)


                Next
            End If

        End If

        L.Perim = New ModBorings.SurfaceLine

        ' Carries the perimeter from the working copy, including any BTN_EditPTS edits, into a
        ' fresh SurfaceLine on L.
        tempLA.Perim.Copy(tempLA.Perim, L.Perim)

    End Sub

    Private Sub UpdateLoadTypes(ByRef B As ComboBox)
        B.Items.Clear()
        ' Entries are added in array order, so the combo's SelectedIndex is the index stored as
        ' L.Type.
        For i As Integer = 0 To MOD_LoadTypes.LoadType.LoadType_Describe.GetUpperBound(0)
            B.Items.Add(MOD_LoadTypes.LoadType.LoadType_Describe(i))
        Next
    End Sub

    Private Sub Updatefrm(ByRef L As MOD_AreaLoad.AreaLoad, ByRef MyN As Integer)

        TXT_Name.Text = L.Name

        CHK_ApplyToFullArea.Checked = L.IsFullAreaLoad

        CBX_direction.SelectedIndex = L.Direction

        CBX_Type.SelectedIndex = L.Type

        CHK_ApplySameAllStages.Checked = L.IsSameAllStages
        ' GRB_F1 holds the single q value and GRB_F2 holds the per-stage grid.
        GRB_F2.Visible = Not CHK_ApplySameAllStages.Checked
        GRB_F1.Visible = CHK_ApplySameAllStages.Checked

        CHK_IsActive.Checked = L.IsActive(MyN)

        If CHK_ApplySameAllStages.Checked Then

            Try
                TXT_q.Text = CType(L.Load(0).q, String)
            Catch ex As Exception
                TXT_q.Text = "Not defined"
            End Try

        End If

        If L.Load.Count > 0 Then
            UpdateGrid(L, DGV)
        End If
    End Sub

    Private Sub CHK_ApplyToFullArea_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_ApplyToFullArea.CheckedChanged
        BTN_EditPTS.Visible = Not CHK_ApplyToFullArea.Checked
    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        ' GetVals must be set before Hide so that the constructor runs Getfrm after ShowDialog
        ' returns.
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub


    Private Sub CHK_ApplySameAllStages_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_ApplySameAllStages.CheckedChanged
        GRB_F2.Visible = Not CHK_ApplySameAllStages.Checked
        GRB_F1.Visible = CHK_ApplySameAllStages.Checked
    End Sub
    Private Sub UpdateGrid(ByRef L As MOD_AreaLoad.AreaLoad, ByRef D As DataGridView)

        D.Rows.Clear()

        ' The stage count comes from the current design section, or from the project maximum in
        ' 3D.
        Dim MyN As Integer = MOD_3D_Project.Project3D.DesignSections(ModMain.nDesignSection).GetNumberOfStages
        If is3D Then MyN = MOD_3D_Project.Project3D.MaxNumberOfStages

        If L.Load.Count > 0 Then
            Try
                ' Any failure is ignored, and the grid then shows the list as it stands.
                L.AdjustForNumberOfStages(MyN)
            Catch ex As Exception

            End Try

            For i As Integer = 0 To L.Load.Count - 1
                D.Rows.Add()
                If L.IsActive(i) Then
                    D.Item(0, i).Value = 1
                Else
                    D.Item(0, i).Value = 0
                End If
                D.Item(1, i).Value = L.Load(i).q

                ' Row headers are set only for rows up to MyN: stage names of the design section
                ' in 2D, and "Stage i" in 3D.
                If i <= MyN Then

                    If Not is3D Then
                        D.Rows(i).HeaderCell.Value =
                            MOD_3D_Project.Project3D.DesignSections(ModMain.nDesignSection).Stages(i).Name
                    Else
                        D.Rows(i).HeaderCell.Value = "Stage " & CType(i, String)
                    End If

                End If

            Next
        End If

    End Sub

    Private Sub BTN_EditPTS_Click(sender As Object, e As EventArgs) Handles BTN_EditPTS.Click
        ' The editor is given tempLA.Perim, the perimeter that Getfrm later copies into the
        ' caller's load.
        Dim frmEditSurface As New FRM_EditSurfaceLine(tempLA.Perim, zPOINTheader)
    End Sub
End Class
End Namespace
