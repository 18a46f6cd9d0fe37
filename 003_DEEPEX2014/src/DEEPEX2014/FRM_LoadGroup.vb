' A modal dialog for editing a LoadGroup, which holds a list of loads. Each load has per-stage
' force and moment values, a type, a position and an optional dynamic multiplier. The constructor
' copies the caller's group into the working copy MyL, shows the dialog and waits. Control and
' list event handlers then write each edit into MyL.MyLoads(LST.SelectedIndex), using stage MyN
' for the single-value fields. Only when OK set GetVals does GetBasicFRM flush the form, spread
' same-for-all-stages loads and copy MyL back into the caller's group.
Namespace DEEPEX2014
Public Class FRM_LoadGroup
    ''' <summary>
    ''' Set to True only by the OK button; the constructor reads it after ShowDialog returns to
    ''' decide whether anything is written back.
    ''' </summary>
    Public GetVals As Boolean
    ''' <summary>
    ''' Working group edited by every handler; LST items are kept in the same order as MyL.MyLoads,
    ''' so LST.SelectedIndex is used directly as the load index.
    ''' </summary>
    Dim MyL As LoadGroup
    ''' <summary>
    ''' Stage index whose values fill the single-value fields and receive the Validated handlers'
    ''' writes.
    ''' </summary>
    Dim MyN As Integer
    ''' <summary>
    ''' True while UdpateForm refills the grid, so DGR_CellValidated does not write half-filled rows
    ''' back into the load.
    ''' </summary>
    Dim MyGridIsUpdating As Boolean

    ''' <summary>
    ''' The multiplier combo is filled before SetupBasicFrm because selecting the first load runs
    ''' UdpateForm, which sets CBX_dynamicMultipliers.SelectedIndex; ShowDialog blocks until OK or
    ''' Cancel hides the form.
    ''' </summary>
    Friend Sub New(ByRef L As LoadGroup, ByRef MyN1 As Integer, CoordPanelVisible As Boolean, Optional ByVal Zvisible As Boolean = False)
        ' This call is required by the designer.
        InitializeComponent()
        updateTimeHistoriesCombo()
        SetupBasicFrm(L, MyN1)
        ' Set after SetupBasicFrm, which hides this panel, so the argument decides its final
        ' visibility.
        PAN_COORD.Visible = CoordPanelVisible
        PAN_Z.Visible = Zvisible


        CHK_ApplyToAll.Visible = False

        ' Add any initialization after the InitializeComponent() call.

        ShowDialog()
        If GetVals = True Then
            GetBasicFRM(L, MyN1)
        End If
    End Sub
    Private Sub SetupBasicFrm(ByRef L As Object, ByRef MyN1 As Integer)
        MyL = New LoadGroup
        L.CopyTo(MyL)
        MyN = MyN1
        UpdateLoadTypes(Me.CBX_Type)
        UpdateLoadList(MyL, LST)
        ' Selecting index 0 raises LST_SelectedIndexChanged, which shows the first load; with no
        ' loads nothing is selected.
        If Not MyL.MyLoads Is Nothing Then
            If MyL.MyLoads.Count > 0 Then
                LST.SelectedIndex = 0
            Else

            End If
        End If
        PAN_COORD.Visible = False

        LAB_L1.Text = Project3D.GeneralInfo.UnitL
        LAB_L2.Text = Project3D.GeneralInfo.UnitL
        LAB_L3.Text = Project3D.GeneralInfo.UnitL

        LAB_FL1.Text = Project3D.GeneralInfo.UnitF
        LAB_FL2.Text = Project3D.GeneralInfo.UnitF

        LAB_F2.Text = Project3D.GeneralInfo.UnitF

        LAB_M2.Text = Project3D.GeneralInfo.UnitM
        LAB_M1.Text = Project3D.GeneralInfo.UnitM
        LAB_M4.Text = Project3D.GeneralInfo.UnitM

        ' Unit text is appended to the designer header, so this runs once per form instance;
        ' running it twice would append the unit twice.
        COL_FY.HeaderText = COL_FY.HeaderText + "(" + Project3D.GeneralInfo.UnitF + ")"
        COL_Fyy.HeaderText = COL_Fyy.HeaderText + "(" + Project3D.GeneralInfo.UnitF + ")"
        COL_Lateral.HeaderText = COL_Lateral.HeaderText + "(" + Project3D.GeneralInfo.UnitF + ")"

        COL_M.HeaderText = COL_M.HeaderText + "(" + Project3D.GeneralInfo.UnitM + ")"
        COL_my.HeaderText = COL_my.HeaderText + "(" + Project3D.GeneralInfo.UnitM + ")"
        ' The combo index is taken from the current stage of the current design section and is
        ' written back to all stages on OK.
        CBX_IncludePileWeight.SelectedIndex = Project3D.DesignSections(nDesignSection).Stages(Project3D.DesignSections(nDesignSection).StageCur).HelicalSettings.IncludePileWeight


    End Sub
    ''' <summary>
    ''' Runs only after OK, while the controls still hold the last shown load.
    ''' </summary>
    Private Sub GetBasicFRM(ByRef L As Object, ByRef MyN1 As Integer)

        If Not MyL.MyLoads Is Nothing Then
            ' Re-reads every control into the selected load, so its final on-screen state is
            ' stored even if no per-field handler wrote it.
            If LST.SelectedIndex >= 0 Then getForm(MyL.MyLoads(LST.SelectedIndex))

            For nl As Integer = 0 To MyL.MyLoads.Count - 1
                ' For same-for-all-stages loads the values at stage MyN act as the master and are
                ' spread over every stage.
                If MyL.MyLoads(nl).IsSameAllStages Then
                    Dim fx = MyL.MyLoads(nl).FX(MyN)
                    Dim fz = MyL.MyLoads(nl).FZ(MyN)
                    Dim Mx = MyL.MyLoads(nl).Mx(MyN)
                    Dim Fy = MyL.MyLoads(nl).FY(MyN)
                    Dim My = MyL.MyLoads(nl).My(MyN)
                    Dim Mz = MyL.MyLoads(nl).Mz(MyN)
                    MyL.MyLoads(nl).PassSameLoadToAllStages(fx, fz, Mx, Fy, My, Mz)
                End If

            Next
        End If

        MyL.CopyTo(L)
        ' The same combo index is stored in each stage from 0 through GetNumberOfStages.
        For n = 0 To Project3D.DesignSections(nDesignSection).GetNumberOfStages
            Project3D.DesignSections(nDesignSection).Stages(n).HelicalSettings.IncludePileWeight = CBX_IncludePileWeight.SelectedIndex
        Next
    End Sub
    ''' <summary>
    ''' Items are added in LoadType_Describe order, so a combo index equals a load Type value;
    ''' UdpateForm and getForm depend on this.
    ''' </summary>
    Private Sub UpdateLoadTypes(ByRef B As ComboBox)
        B.Items.Clear()
        For i = 0 To LoadType.LoadType_Describe.GetUpperBound(0)
            B.Items.Add(LoadType.LoadType_Describe(i))
        Next
    End Sub
    Private Sub UpdateLoadList(ByRef L As LoadGroup, ByRef B As ListBox)
        B.Items.Clear()
        If Not L.MyLoads Is Nothing Then

            For n = 0 To L.MyLoads.Count - 1
                Dim s = Lname1(L.MyLoads(n))
                B.Items.Add(s)
            Next
        End If
    End Sub
    ''' <summary>
    ''' Label used in LST; a load named P1 with Type 0 shows as "P1, " followed by
    ''' LoadType_Describe(0).
    ''' </summary>
    Private Function Lname1(ByRef L As BasicLoad) As String
        Return L.Name + ", " + LoadType.LoadType_Describe(L.Type)
    End Function
    ''' <summary>
    ''' With On Error Resume Next a failing assignment is skipped and the remaining controls are
    ''' still filled. In same-for-all-stages mode the fields show stage 0, while the active flag
    ''' still comes from stage iST.
    ''' </summary>
    Private Sub UdpateForm(ByRef L As BasicLoad, ByRef iST As Integer)
        On Error Resume Next
        TXT_X.Text = L.x
        TXT_Y.Text = L.y
        TXT_Z.Text = L.z

        TXT_Name.Text = L.Name
        Dim n = iST
        CHK_ApplySameAllStages.Checked = L.IsSameAllStages
        If L.IsSameAllStages Then
            n = 0
        End If

        TXT_Fx.Text = L.FX(n)
        TXT_Fz.Text = L.FZ(n)
        TXT_Fyy.Text = L.FY(n)
        TXT_Mx.Text = L.Mx(n)
        TXT_My.Text = L.My(n)
        TXT_Mz.Text = L.Mz(n)

        CHK_IsActive.Checked = L.IsActive(iST)
        CBX_Type.SelectedIndex = L.Type
        UpdateGrid(L, DGV)
        If Not L.IsSameAllStages Then
            GRB_F2.Visible = True
        Else
            GRB_F2.Visible = False
        End If
        ' excitationMultiplierId is used directly as a combo index, so it must match a position in
        ' the multiplier list.
        If L.isDynamicExcitation Then
            CHBX_isdynamic.Checked = True
            CBX_dynamicMultipliers.SelectedIndex = L.excitationMultiplierId

        Else
            CHBX_isdynamic.Checked = False
            If CBX_dynamicMultipliers.Items.Count > 0 Then
                CBX_dynamicMultipliers.SelectedIndex = 0
            End If
        End If
        ' GRB_F1 holds the single-value fields used in same mode, and GRB_F2 holds the per-stage
        ' grid used otherwise.
        GRB_F1.Visible = L.IsSameAllStages


    End Sub
    ''' <summary>
    ''' One row per VAL entry, with row index equal to stage index. Columns: 0 active flag as 1 or
    ''' 0, 1 FZ, 2 FX, 3 FY, 4 Mx, 5 My, 6 Mz. DGR_CellValidated and getForm read with this same
    ''' mapping.
    ''' </summary>
    Private Sub UpdateGrid(ByRef L As BasicLoad, ByRef D As DataGridView)
        D.Rows.Clear()
        If Not L.VAL Is Nothing Then
            For i = 0 To L.VAL.Count - 1
                D.Rows.Add()
                If L.IsActive(i) = True Then
                    D.Item(0, i).Value = 1
                Else
                    D.Item(0, i).Value = 0
                End If
                D.Item(1, i).Value = L.FZ(i)
                D.Item(2, i).Value = L.FX(i)
                D.Item(3, i).Value = L.FY(i)
                D.Item(4, i).Value = L.Mx(i)
                D.Item(5, i).Value = L.My(i)
                D.Item(6, i).Value = L.Mz(i)


                ' Row headers read "Stage 0", "Stage 1" and so on.
                D.Rows(i).HeaderCell.Value = "Stage " & i
            Next
        End If
    End Sub
    ''' <summary>
    ''' Writes one edited cell into the selected load's entry for stage e.RowIndex; errors such as
    ''' no selected load or a non-numeric cell are skipped by On Error Resume Next.
    ''' </summary>
    Public Sub DGR_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellValidated
        On Error Resume Next
        If MyGridIsUpdating Then Exit Sub
        Dim itype = LST.SelectedIndex
        Dim Ivalue = e.RowIndex
        ' Select Case

        Select Case (e.ColumnIndex)

            Case 0
                ' A checkbox value of 1 means active; any other value, including an empty cell,
                ' makes the stage inactive.
                If DGV(e.ColumnIndex, e.RowIndex).Value = 1 Then
                    MyL.MyLoads(itype).VAL(Ivalue).IsActive = True
                Else
                    MyL.MyLoads(itype).VAL(Ivalue).IsActive = False
                End If
            Case 1
                MyL.MyLoads(itype).VAL(Ivalue).FZ = DGV(e.ColumnIndex, e.RowIndex).Value
            Case 2
                MyL.MyLoads(itype).VAL(Ivalue).FX = DGV(e.ColumnIndex, e.RowIndex).Value
            Case 3
                MyL.MyLoads(itype).VAL(Ivalue).FY = DGV(e.ColumnIndex, e.RowIndex).Value
            Case 4
                MyL.MyLoads(itype).VAL(Ivalue).Mxx = DGV(e.ColumnIndex, e.RowIndex).Value

            Case 5
                MyL.MyLoads(itype).VAL(Ivalue).Myy = DGV(e.ColumnIndex, e.RowIndex).Value
            Case 6
                MyL.MyLoads(itype).VAL(Ivalue).Mzz = DGV(e.ColumnIndex, e.RowIndex).Value
        End Select

    End Sub
    ''' <summary>
    ''' Copies every control into L. The CDbl and string-to-number assignments that fail are
    ''' skipped, leaving those properties unchanged.
    ''' </summary>
    Private Sub getForm(ByRef L As BasicLoad)
        On Error Resume Next
        L.Name = TXT_Name.Text
        L.Type = CBX_Type.SelectedIndex
        L.IsSameAllStages = CHK_ApplySameAllStages.Checked
        L.isDynamicExcitation = CHBX_isdynamic.Checked
        If L.isDynamicExcitation AndAlso CBX_dynamicMultipliers.SelectedIndex > -1 Then
            L.excitationMultiplierId = CBX_dynamicMultipliers.SelectedIndex
        End If


        L.x = CDbl(TXT_X.Text)
        L.y = CDbl(TXT_Y.Text)
        L.z = CDbl(TXT_Z.Text)

        ' Per-stage mode copies grid rows into VAL. Same mode copies the single fields into every
        ' stage: with three stages and Fz "10", all three VAL entries get FZ = 10.
        If Not CHK_ApplySameAllStages.Checked Then

            For nl = 0 To DGV.RowCount - 1
                If DGV.Item(0, nl).Value = 1 Then
                    L.VAL(nl).IsActive = True
                Else
                    L.VAL(nl).IsActive = False
                End If
                L.VAL(nl).FZ = DGV.Item(1, nl).Value
                L.VAL(nl).FX = DGV.Item(2, nl).Value
                L.VAL(nl).FY = DGV.Item(3, nl).Value
                L.VAL(nl).Mxx = DGV.Item(4, nl).Value
                L.VAL(nl).Myy = DGV.Item(5, nl).Value
                L.VAL(nl).Mzz = DGV.Item(6, nl).Value
            Next
        Else
            For nl = 0 To L.VAL.Count - 1
                L.VAL(nl).IsActive = CHK_IsActive.Checked
                L.VAL(nl).FZ = TXT_Fz.Text
                L.VAL(nl).FY = TXT_Fyy.Text
                L.VAL(nl).FX = TXT_Fx.Text
                L.VAL(nl).Mxx = TXT_Mx.Text
                L.VAL(nl).Myy = TXT_My.Text
                L.VAL(nl).Mzz = TXT_Mz.Text
            Next
        End If
    End Sub
    ''' <summary>
    ''' Only switches which group is visible; the data change is made in the Click handler.
    ''' </summary>
    Private Sub CHK_ApplySameAllStages_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CHK_ApplySameAllStages.CheckedChanged
        If CHK_ApplySameAllStages.Checked Then

            GRB_F1.Visible = True
            GRB_F2.Visible = False

        Else

            GRB_F1.Visible = False
            GRB_F2.Visible = True

        End If
    End Sub
    ''' <summary>
    ''' Click is raised by the user's click, while CheckedChanged also fires when UdpateForm sets
    ''' Checked, so the flag and the stage values are pushed only on a real click. The current
    ''' fields are pushed to all stages in both directions.
    ''' </summary>
    Private Sub CHK_ApplySameAllStages_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_ApplySameAllStages.Click
        On Error Resume Next
        MyL.MyLoads(LST.SelectedIndex).IsSameAllStages = CHK_ApplySameAllStages.Checked
        Dim FZ = CDbl(TXT_Fz.Text)
        Dim FX = CDbl(TXT_Fx.Text)
        Dim Mx = CDbl(TXT_Mx.Text)
        Dim Fyy = CDbl(TXT_Fyy.Text)
        Dim My = CDbl(TXT_My.Text)
        Dim Mz = CDbl(TXT_Mz.Text)

        MyL.MyLoads(LST.SelectedIndex).PassSameLoadToAllStages(FX, FZ, Mx, Fyy, My, Mz)
    End Sub

    Private Sub CHK_IsActive_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles CHK_IsActive.Click
        On Error Resume Next
        ' Affects stage MyN only, not every stage.
        MyL.MyLoads(LST.SelectedIndex).VAL(MyN).IsActive = CHK_IsActive.Checked
    End Sub

    ''' <summary>
    ''' Math.Max turns the -1 of a cleared combo into 0, keeping Type a valid index for Lname1; the
    ''' list label is then refreshed.
    ''' </summary>
    Private Sub CBX_Type_SelectedItemCommitted(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_Type.SelectedValueChanged
        On Error Resume Next
        MyL.MyLoads(LST.SelectedIndex).Type = Math.Max(0, CBX_Type.SelectedIndex)
        Dim s = Lname1(MyL.MyLoads(LST.SelectedIndex))
        LST.Items.Item(LST.SelectedIndex) = s
    End Sub

    Private Sub LST_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST.SelectedIndexChanged
        If LST.SelectedIndex >= 0 Then
            ' The property panel is usable only while a load is selected.
            GRB_PROP.Enabled = True

            MyGridIsUpdating = True
            UdpateForm(MyL.MyLoads(LST.SelectedIndex), MyN)
            MyGridIsUpdating = False

        Else
            GRB_PROP.Enabled = False
        End If
    End Sub

    Private Sub TXT_Fx_Validated(sender As Object, e As EventArgs) Handles TXT_Fx.Validated
        ' Clears any message left by a rejected entry; this handler runs only after
        ' TXT_F_Validating let the value through.
        ErrorProvider1.SetError(sender, "")
        Dim s = sender.text
        Dim n = LST.SelectedIndex
        ' The text is converted by the late-bound assignment into stage MyN, then spread to all
        ' stages when the load is in same mode.
        MyL.MyLoads(n).VAL(MyN).FX = s
        PassSameLoadAllstages1(MyL.MyLoads(n))
    End Sub

    Private Sub TXT_Fyy_Validated(sender As Object, e As EventArgs) Handles TXT_Fyy.Validated
        ErrorProvider1.SetError(sender, "")
        Dim s = sender.text
        Dim n = LST.SelectedIndex
        MyL.MyLoads(n).VAL(MyN).FY = s
        PassSameLoadAllstages1(MyL.MyLoads(n))
    End Sub

    Private Sub TXT_FZ_Validated(sender As Object, e As EventArgs) Handles TXT_Fz.Validated
        ErrorProvider1.SetError(sender, "")
        Dim s = sender.text
        Dim n = LST.SelectedIndex
        MyL.MyLoads(n).VAL(MyN).FZ = s
        PassSameLoadAllstages1(MyL.MyLoads(n))
    End Sub

    ''' <summary>
    ''' Shared by all six numeric fields. Any exception from ValidateNumber cancels the focus
    ''' change, so the matching Validated handler does not run and the bad text never reaches the
    ''' load.
    ''' </summary>
    Private Sub TXT_F_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Mx.Validating, TXT_Fx.Validating, TXT_Fz.Validating, TXT_Fyy.Validating, TXT_My.Validating, TXT_Mz.Validating
        Try
            ValidateNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try

    End Sub

    Private Sub TXT_Mx_Validated(sender As Object, e As EventArgs) Handles TXT_Mx.Validated
        ErrorProvider1.SetError(sender, "")
        Dim s = sender.text
        Dim n = LST.SelectedIndex
        MyL.MyLoads(n).VAL(MyN).Mxx = s
        PassSameLoadAllstages1(MyL.MyLoads(n))


    End Sub
    Private Sub TXT_My_Validated(sender As Object, e As EventArgs) Handles TXT_My.Validated
        ErrorProvider1.SetError(sender, "")
        Dim s = sender.text
        Dim n = LST.SelectedIndex
        MyL.MyLoads(n).VAL(MyN).Myy = s
        PassSameLoadAllstages1(MyL.MyLoads(n))
    End Sub
    Private Sub TXT_Mz_Validated(sender As Object, e As EventArgs) Handles TXT_Mz.Validated
        ErrorProvider1.SetError(sender, "")
        Dim s = sender.text
        Dim n = LST.SelectedIndex
        MyL.MyLoads(n).VAL(MyN).Mzz = s
        PassSameLoadAllstages1(MyL.MyLoads(n))
    End Sub

    ''' <summary>
    ''' Reads all six fields, not only the one that changed, so every stage receives the complete
    ''' set shown on screen.
    ''' </summary>
    Private Sub PassSameLoadAllstages1(ByRef B As BasicLoad)
        If B.IsSameAllStages = False Then Exit Sub
        Dim fx As Double = CDbl(TXT_Fx.Text)
        Dim mx As Double = CDbl(TXT_Mx.Text)
        Dim fz As Double
        fz = CDbl(TXT_Fz.Text)
        Dim fy As Double = CDbl(TXT_Fyy.Text)
        Dim my As Double = CDbl(TXT_My.Text)
        Dim mz As Double = CDbl(TXT_Mz.Text)
        B.PassSameLoadToAllStages(fx, fz, mx, fy, my, mz)

    End Sub
    ''' <summary>
    ''' Names are compared with CompareMethod.Text, so "pile1" and "PILE1" count as duplicates. The
    ''' loaded name is saved only if no other load uses it.
    ''' </summary>
    Private Sub TXT_name_Validated(sender As Object, e As EventArgs) Handles TXT_Name.Validated
        Dim s, s1 As String
        ErrorProvider1.SetError(sender, "")
        s = sender.text
        Dim i1 As Integer = LST.SelectedIndex
        Dim i As Integer
        Try
            For i = 0 To LST.Items.Count - 1
                s1 = MyL.MyLoads(i).Name
                If i <> i1 AndAlso StrComp(s, s1, CompareMethod.Text) = 0 Then
                    Throw New Exception("This load name already exists. Enter another name.")
                Else
                End If
            Next

            MyL.MyLoads(i1).Name = s
            ' Replacing the list item can disturb the selection, so i1 is reselected and the name
            ' text set again.
            LST.Items.Item(i1) = Lname1(MyL.MyLoads(i1))
            LST.SelectedIndex = i1
            TXT_Name.Text = s
        Catch ex As Exception
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Cancels leaving the name box while the name matches another load's name. The loop is
    ''' 1-based, so i - 1 is the load index and Node excludes the load itself.
    ''' </summary>
    Private Sub TXT_name_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_Name.Validating
        Dim i As Integer
        Dim iList = LST.Items.Count
        Dim Node = LST.SelectedIndex
        Try
            Dim s As String = sender.Text
            Dim si As String
            For i = 1 To iList
                si = MyL.MyLoads(i - 1).Name
                If StrComp(s.ToUpper, si.ToUpper, CompareMethod.Text) = 0 And Node <> i - 1 Then
                    Throw New Exception("Load name must be unique.")

                End If
            Next
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Only flags and hides; ShowDialog then returns inside the constructor, which performs the
    ''' write-back.
    ''' </summary>
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        GetVals = True
        Me.Hide()


    End Sub

    Private Sub RBTN_New1_Click(sender As Object, e As EventArgs) Handles RBTN_New1.Click
        On Error Resume Next

        ' The new load is sized from the section's stage count; selecting it below raises
        ' LST_SelectedIndexChanged to show it.
        Dim i = Project3D.DesignSections(nDesignSection).GetNumberOfStages
        MyL.AddLoad(i)
        Dim l = MyL.MyLoads.Count - 1
        LST.Items.Add(Lname1(MyL.MyLoads(l)))
        LST.SelectedIndex = l
        GRB_PROP.Enabled = True
        RBTN_Delete1.Enabled = True

    End Sub

    Private Sub RBTN_Delete1_Click(sender As Object, e As EventArgs) Handles RBTN_Delete1.Click
        On Error Resume Next
        Dim ni As Integer = Project3D.DesignSections(nDesignSection).GetNumberOfStages
        Dim i As Integer = LST.SelectedIndex
        If i >= 0 Then
            MyL.DeleteLoad(i)
            LST.Items.RemoveAt(i)
            ' Keeps the same position or moves to the new last load: deleting index 2 of three
            ' loads selects index 1.
            LST.SelectedIndex = Math.Min(i, MyL.MyLoads.Count - 1)


            ' The panel and Delete button are disabled only when MyL.MyLoads itself is Nothing.
            If MyL.MyLoads Is Nothing Then
                GRB_PROP.Enabled = False
                RBTN_Delete1.Enabled = False
            End If
        End If
    End Sub

    Private Sub CBX_Type_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Type.SelectedIndexChanged

    End Sub

    ''' <summary>
    ''' GetVals stays False, so GetBasicFRM is not called and the caller's group is not written.
    ''' </summary>
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub


    Private Sub CHBX_isdynamic_CheckedChanged(sender As Object, e As EventArgs) Handles CHBX_isdynamic.CheckedChanged

        If CHBX_isdynamic.Checked = True Then
            ' With no multipliers, the editor is opened first; if the user still defines none, the
            ' box is unchecked again.
            If Project3D.TimeHistoryMultipliers.Count = 0 Then

                MsgBox("No time history multipliers have been defined. Define a new time history multiplier.", MsgBoxStyle.Critical)

                Dim f As FRM_timeHistories
                f = New FRM_timeHistories("Dynamic multiplier", 0)
                f.ShowDialog()
                f.Dispose()

                If Project3D.TimeHistoryMultipliers.Count = 0 Then
                    ' Setting Checked re-enters this handler through the Else branch, which clears
                    ' the flag and hides the controls.
                    CHBX_isdynamic.Checked = False
                    Exit Sub
                End If

                updateTimeHistoriesCombo()
                If CBX_dynamicMultipliers.SelectedIndex = -1 Then
                    CBX_dynamicMultipliers.SelectedIndex = 0
                End If

            End If

            MyL.MyLoads(LST.SelectedIndex).isDynamicExcitation = True
            LBL_dyn.Visible = True
            CBX_dynamicMultipliers.Visible = True
            BTN_editTimeHistory.Visible = True
        Else
            MyL.MyLoads(LST.SelectedIndex).isDynamicExcitation = False
            LBL_dyn.Visible = False
            CBX_dynamicMultipliers.Visible = False
            BTN_editTimeHistory.Visible = False

        End If

    End Sub

    Private Sub BTN_editTimeHistory_Click(sender As Object, e As EventArgs) Handles BTN_editTimeHistory.Click
        Dim f As FRM_timeHistories
        f = New FRM_timeHistories("Dynamic multiplier", 0)
        f.ShowDialog()
        f.Dispose()
        ' Rebuilding the combo clears its selection, so the load's stored multiplier id is not
        ' changed here.
        updateTimeHistoriesCombo()
    End Sub

    ''' <summary>
    ''' Combo positions equal positions in TimeHistoryMultipliers, and that position is what
    ''' excitationMultiplierId stores.
    ''' </summary>
    Public Sub updateTimeHistoriesCombo()
        CBX_dynamicMultipliers.Items.Clear()

        For i = 0 To Project3D.TimeHistoryMultipliers.Count - 1
            CBX_dynamicMultipliers.Items.Add(Project3D.TimeHistoryMultipliers(i).name)
        Next
    End Sub

    Private Sub CBX_dynamicMultipliers_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_dynamicMultipliers.SelectedIndexChanged
        ' Ignores the -1 raised when the combo is cleared, so a rebuild does not overwrite the
        ' stored id.
        If CBX_dynamicMultipliers.SelectedIndex > -1 Then
            MyL.MyLoads(LST.SelectedIndex).excitationMultiplierId = CBX_dynamicMultipliers.SelectedIndex
        End If
    End Sub

    ''' <summary>
    ''' A non-numeric X is ignored and the previous value kept; Z is only read by getForm on OK.
    ''' </summary>
    Private Sub TXT_X_Validated(sender As Object, e As EventArgs) Handles TXT_X.Validated
        Dim n As Integer = LST.SelectedIndex
        If n < 0 Then Exit Sub
        Try
            MyL.MyLoads(LST.SelectedIndex).x = CDbl(TXT_X.Text)
        Catch ex As Exception

        End Try

    End Sub

    Private Sub TXT_Y_Validated(sender As Object, e As EventArgs) Handles TXT_Y.Validated
        Dim n As Integer = LST.SelectedIndex
        If n < 0 Then Exit Sub
        Try
            MyL.MyLoads(LST.SelectedIndex).y = CDbl(TXT_Y.Text)
        Catch ex As Exception

        End Try
    End Sub
End Class
End Namespace
