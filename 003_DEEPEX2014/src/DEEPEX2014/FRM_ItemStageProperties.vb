' A modal dialog that edits a list of per-stage property records for one item. The constructor
' clones the caller's list into L, hides panels according to Type, lists each record's stage
' number in LST and stages 0 to nStages in CBX_Stage, then shows itself modally. Only when OK has
' set getVals is L cloned back into the ByRef argument, so Cancel leaves the caller's list as it
' was. Selecting a row loads that record into the controls through UpdateFRM. Each control's
' Click, Validated or SelectionChangeCommitted handler writes back into L at the same index, so
' the rows of LST and the entries of L must stay in the same order.
Namespace DEEPEX2014
Class FRM_ItemStageProperties


    ''' <summary>
    ''' Set only by the OK button and read once ShowDialog has returned in the constructor, to
    ''' decide whether the edited list is copied back.
    ''' </summary>
    Public getVals As Boolean

    ''' <summary>
    ''' Working copy of the records, so edits reach the caller only on OK. Position k in this list
    ''' is the record shown at row k of LST.
    ''' </summary>
    Dim L As List(Of MOD_UtilityLines.ItemStageProperties) = New List(Of MOD_UtilityLines.ItemStageProperties)
    ''' <summary>
    ''' Stage number given to records created by the Add button. It is set from the constructor's
    ''' MyN argument.
    ''' </summary>
    Public CurrentStage As Integer

    ''' <summary>
    ''' Values for the constructor's Type argument, each choosing which groups of panels are hidden.
    ''' </summary>
    Public Const Type_General = 0
    Public Const Type_SoilArea = 1
    Public Const Type_Lining = 2


    ''' <summary>
    ''' Because ShowDialog is called inside, the constructor does not return until the dialog is
    ''' closed. The result comes back through the ByRef list o rather than through the new form.
    ''' </summary>
    Friend Sub New(ByRef o As List(Of MOD_UtilityLines.ItemStageProperties), ByRef nStages As Integer, ByRef MyN As Integer, ByRef Type As Integer)

        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        LAB_Kx.Text = MOD_3D_Project.Project3D.GeneralInfo.UnitL & "/sec"
        LAB_S1.Text = MOD_3D_Project.Project3D.GeneralInfo.UnitS
        LAB_S3.Text = MOD_3D_Project.Project3D.GeneralInfo.UnitS
        LAB_G1.Text = MOD_3D_Project.Project3D.GeneralInfo.UnitDS
        LAB_G2.Text = MOD_3D_Project.Project3D.GeneralInfo.UnitDS

        ' Cloning means that edits made in the dialog do not touch the records in o until OK is
        ' pressed.
        L = MOD_UtilityLines.ItemStageProperties.CloneList(o)
        ' General hides the radial and face pressure panels and the face-loss panel. Soil area
        ' hides consolidation, drainage and permeability. Lining hides all of those plus the
        ' radial-loss panel. Any other Type value hides nothing.
        Select Case Type

            Case Type_General

                PAN_RADIAL_PRESS.Visible = False
                PAN_FACE_PRESS.Visible = False
                PNL_GEN_FLOSS.Visible = False

            Case Type_SoilArea

                PNL_GEN_CONS.Visible = False
                PNL_GEN_DRAIN.Visible = False
                PNL_GEN_PERM.Visible = False

            Case Type_Lining

                PAN_RADIAL_PRESS.Visible = False
                PAN_FACE_PRESS.Visible = False

                PNL_GEN_CONS.Visible = False
                PNL_GEN_DRAIN.Visible = False
                PNL_GEN_PERM.Visible = False

                PNL_GEN_FLOSS.Visible = False
                PNL_GEN_RLOSS.Visible = False

        End Select


        ' Guards the loops and handlers below against a clone result of Nothing. They all index L
        ' directly.
        If L Is Nothing Then L = New List(Of MOD_UtilityLines.ItemStageProperties)
        For Each i As MOD_UtilityLines.ItemStageProperties In L
            LST.Items.Add(i.MyN)
        Next

        ' The loop bound is inclusive, so nStages = 3 adds 0, 1, 2 and 3 (four entries). A
        ' negative nStages adds no entries.
        If nStages >= 0 Then
            For i = 0 To nStages
                CBX_Stage.Items.Add(i)
            Next
        End If

        CurrentStage = MyN

        ' Blocks here until OK or Cancel calls Hide, which ends the modal loop.
        Me.ShowDialog()

        ' When getVals is set, o is replaced with a fresh clone of L. Otherwise the caller keeps
        ' its original list.
        If getVals Then
            o = MOD_UtilityLines.ItemStageProperties.CloneList(L)
        End If

    End Sub


    ''' <summary>
    ''' Only toggles visibility. It also runs when UpdateFRM sets Checked in code, whereas the Click
    ''' handler below runs only on user clicks, so loading a record never writes it back.
    ''' </summary>
    Private Sub CHK_UseSoilLoss_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_UseSoilLoss.CheckedChanged

        PAN_VOL_LOSS.Visible = CHK_UseSoilLoss.Checked

    End Sub

    ''' <summary>
    ''' Stores the user's choice in the selected record. With no selected row there is nothing to
    ''' update.
    ''' </summary>
    Private Sub CHK_UseSoilLoss_Click(sender As System.Object, e As System.EventArgs) Handles CHK_UseSoilLoss.Click

        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        L(i).UseVolumeLoss = CHK_UseSoilLoss.Checked


    End Sub

    Private Sub CHK_UseFaceSoilLoss_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_UseFaceSoilLoss.CheckedChanged

        PAN_VOL_FACE_LOSS.Visible = CHK_UseFaceSoilLoss.Checked

    End Sub

    Private Sub CHK_UseFaceSoilLoss_Click(sender As System.Object, e As System.EventArgs) Handles CHK_UseFaceSoilLoss.Click
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        L(i).UseFaceVolumeLoss = CHK_UseFaceSoilLoss.Checked
    End Sub

    ''' <summary>
    ''' With no selected row the edit group is disabled, so no handler can target a missing record.
    ''' </summary>
    Private Sub LST_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles LST.SelectedIndexChanged

        If LST.SelectedIndex >= 0 Then
            UpdateFRM(L(LST.SelectedIndex))
            GRB.Enabled = True
        Else
            GRB.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Copies one record into the controls. Both combo boxes are offset by one from the stored
    ''' value, so a stored -1 selects the first entry and a stored DrainageMode of 0 selects index
    ''' 1. Setting SelectedIndex in code does not raise SelectionChangeCommitted, so the values are
    ''' not written back while they load.
    ''' </summary>
    Private Sub UpdateFRM(ByRef i As MOD_UtilityLines.ItemStageProperties)

        CBX_Stage.Text = i.MyN
        CHK_UseSoilLoss.Checked = i.UseVolumeLoss
        TXT_VolLoss.Text = i.VolumeLossPercent
        TXT_VolLoss_start.Text = i.VolumeLossPercent_start
        CHK_UseFaceSoilLoss.Checked = i.UseFaceVolumeLoss
        TXT_faceVolLoss.Text = i.FaceVolumeLossPercent

        CBX_StageActivation.SelectedIndex = i.StageActiveState + 1
        TXT_time.Text = i.TotalConsolidationTime
        CHK_HasConsolidationTime.Checked = i.HasConsolidationTime
        TXT_Permeability.Text = i.Permeability
        CHK_Permeability.Checked = i.HasPermeability
        CBX_DrainageMode.SelectedIndex = i.DrainageMode + 1
        TXT_DrawDownPercent.Text = i.DrainagePercent
        TXT_InternalPressure.Text = i.InternalPressure
        CHK_InternalPressure.Checked = i.UseInternalPressure
        TXT_InternalPressure_inc.Text = i.InternalPressure_dp_dz

        TXT_FacePressure.Text = i.facePressure
        CHK_FacePressure.Checked = i.UsefacePressure
        TXT_FacePressure_inc.Text = i.facePressure_dp_dz

    End Sub

    ''' <summary>
    ''' Validated runs when focus leaves the box. Assigning the late-bound text to a Double converts
    ''' it; text that cannot be converted throws, and the catch puts the stored value back into the
    ''' box. The same pattern is used by every Validated handler below.
    ''' </summary>
    Private Sub TXT_VlossValidated(sender As System.Object, e As System.EventArgs) Handles TXT_VolLoss.Validated
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        Try

            Dim value As Double = sender.text
            L(i).VolumeLossPercent = value
        Catch ex As Exception
            TXT_VolLoss.Text = L(i).VolumeLossPercent
        End Try
    End Sub

    Private Sub TXT_VlossStartValidated(sender As System.Object, e As System.EventArgs) Handles TXT_VolLoss_start.Validated
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        Try

            Dim value As Double = sender.text
            L(i).VolumeLossPercent_start = value
        Catch ex As Exception
            TXT_VolLoss_start.Text = L(i).VolumeLossPercent_start
        End Try
    End Sub

    Private Sub TXT_faceVlossStartValidated(sender As System.Object, e As System.EventArgs) Handles TXT_faceVolLoss.Validated
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        Try
            Dim value As Double = sender.text
            L(i).FaceVolumeLossPercent = value
        Catch ex As Exception
            TXT_faceVolLoss.Text = L(i).FaceVolumeLossPercent
        End Try
    End Sub

    ''' <summary>
    ''' Handles a stage number typed into the combo rather than picked from it. On success it also
    ''' renames the matching LST row, so the list keeps showing each record's stage.
    ''' </summary>
    Private Sub CBX_StageValidated(sender As System.Object, e As System.EventArgs) Handles CBX_Stage.Validated
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        Try
            Dim value As Integer = sender.text
            L(i).MyN = value
            LST.Items.Item(i) = value.ToString
        Catch ex As Exception
            CBX_Stage.Text = L(i).MyN
        End Try
    End Sub

    ''' <summary>
    ''' The flag must be set before Hide, because Hide returns control to the constructor, which
    ''' then reads getVals.
    ''' </summary>
    Private Sub BTNOk_Click(sender As System.Object, e As System.EventArgs) Handles BTNOk.Click
        getVals = True
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Leaves getVals False, so the constructor discards L.
    ''' </summary>
    Private Sub BTNCancel_Click(sender As System.Object, e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Appends a record for CurrentStage to both L and LST, keeping their indices aligned.
    ''' Selecting the new last row raises LST_SelectedIndexChanged, which loads the record and
    ''' enables the edit group.
    ''' </summary>
    Private Sub BTN_ADD_Click(sender As System.Object, e As System.EventArgs) Handles BTN_ADD.Click
        Dim n As New MOD_UtilityLines.ItemStageProperties
        n.MyN = CurrentStage
        L.Add(n)

        LST.Items.Add(n.MyN)
        LST.SelectedIndex = L.Count - 1
    End Sub

    ''' <summary>
    ''' Removes the row from L and LST at the same index. The previous row is then selected:
    ''' deleting index 2 selects 1, and deleting index 0 selects the new row 0. When the list
    ''' becomes empty the edit group is disabled.
    ''' </summary>
    Private Sub BTN_DELETE_Click(sender As System.Object, e As System.EventArgs) Handles BTN_DELETE.Click
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        L.RemoveAt(i)
        LST.Items.RemoveAt(i)
        If L.Count = 0 Then
            GRB.Enabled = False
            Exit Sub
        End If
        i = Math.Max(0, i - 1)
        LST.SelectedIndex = i

    End Sub

    ''' <summary>
    ''' Fires for both user and code changes of the stage combo. It stores the chosen item's value
    ''' as the record's stage and updates the list caption.
    ''' </summary>
    Private Sub CBX_Stage_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CBX_Stage.SelectedIndexChanged
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub

        Dim ic As Integer = CBX_Stage.SelectedIndex
        If ic < 0 Then Exit Sub
        Try
            Dim value As Integer = CBX_Stage.Items.Item(ic).ToString
            L(i).MyN = value
            LST.Items.Item(i) = value.ToString
        Catch ex As Exception
            CBX_Stage.Text = L(i).MyN
        End Try
    End Sub

    ''' <summary>
    ''' Runs only when the user commits a choice. The stored state is the combo index minus one, the
    ''' reverse of the offset applied in UpdateFRM.
    ''' </summary>
    Private Sub CBX_StageActivation_SelectionChangeCommitted(sender As Object, e As System.EventArgs) Handles CBX_StageActivation.SelectionChangeCommitted
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub

        Dim ic As Integer = CBX_StageActivation.SelectedIndex
        If ic < 0 Then Exit Sub
        Try
            Dim value As Integer = CBX_StageActivation.SelectedIndex
            value -= 1
            L(i).StageActiveState = value
        Catch ex As Exception
            CBX_StageActivation.SelectedIndex = Math.Max(L(i).StageActiveState - 1, 0)
        End Try
    End Sub

    Private Sub CHK_HasConsolidationTime_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_HasConsolidationTime.CheckedChanged
        PAN_TIME.Visible = CHK_HasConsolidationTime.Checked
    End Sub

    ''' <summary>
    ''' Saves the flag on user clicks only; the matching CheckedChanged handler just shows or hides
    ''' the time panel.
    ''' </summary>
    Private Sub CHK_HasConsolidationTime_Click(sender As System.Object, e As System.EventArgs) Handles CHK_HasConsolidationTime.Click
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        Try
            L(i).HasConsolidationTime = CHK_HasConsolidationTime.Checked
        Catch ex As Exception

        End Try

    End Sub

    Private Sub CHK_Permeability_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_Permeability.CheckedChanged
        PAN_Permeability.Visible = CHK_Permeability.Checked
    End Sub

    ''' <summary>
    ''' Saves the permeability flag for the selected record; CHK_Permeability_CheckedChanged handles
    ''' the visibility of its panel.
    ''' </summary>
    Private Sub CHK_Permeability_Click(sender As System.Object, e As System.EventArgs) Handles CHK_Permeability.Click
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        Try
            L(i).HasPermeability = CHK_Permeability.Checked
        Catch ex As Exception

        End Try

    End Sub

    Private Sub TXT_Permeability_Validated(sender As Object, e As System.EventArgs) Handles TXT_Permeability.Validated
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        Try
            Dim value As Double = sender.text
            L(i).Permeability = value
        Catch ex As Exception
            TXT_Permeability.Text = L(i).Permeability
        End Try
    End Sub

    ''' <summary>
    ''' The drawdown panel is shown only for combo index 1, which is a stored DrainageMode of 0
    ''' under the one-step offset.
    ''' </summary>
    Private Sub CBX_DrainageMode_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles CBX_DrainageMode.SelectedIndexChanged
        If CBX_DrainageMode.SelectedIndex - 1 = 0 Then
            PAN_DRAWDOWNP.Visible = True
        Else
            PAN_DRAWDOWNP.Visible = False
        End If

    End Sub

    ''' <summary>
    ''' Stores the combo index minus one, matching the offset used when UpdateFRM loads the record.
    ''' </summary>
    Private Sub CBX_DrainageMode_SelectionChangeCommitted(sender As System.Object, e As System.EventArgs) Handles CBX_DrainageMode.SelectionChangeCommitted
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub

        Dim ic As Integer = CBX_DrainageMode.SelectedIndex
        If ic < 0 Then Exit Sub
        Try
            Dim value As Integer = CBX_DrainageMode.SelectedIndex
            value -= 1
            L(i).DrainageMode = value

        Catch ex As Exception
            CBX_DrainageMode.SelectedIndex = Math.Max(L(i).DrainageMode - 1, 0)
        End Try
    End Sub

    Private Sub TXT_DrawDownPercent_Validated(sender As Object, e As System.EventArgs) Handles TXT_DrawDownPercent.Validated
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        Try
            Dim value As Double = sender.text
            L(i).DrainagePercent = value
        Catch ex As Exception
            TXT_DrawDownPercent.Text = L(i).DrainagePercent
        End Try
    End Sub

    Private Sub CHK_InternalPressure_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_InternalPressure.CheckedChanged
        PAN_PRESS.Visible = CHK_InternalPressure.Checked
    End Sub

    Private Sub CHK_facePressure_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_FacePressure.CheckedChanged
        PAN_PRESS_Face.Visible = CHK_FacePressure.Checked

    End Sub

    ''' <summary>
    ''' Saves the internal-pressure flag for the selected record on user clicks only.
    ''' </summary>
    Private Sub CHK_InternalPressure_Click(sender As System.Object, e As System.EventArgs) Handles CHK_InternalPressure.Click

        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        L(i).UseInternalPressure = CHK_InternalPressure.Checked

    End Sub

    Private Sub TXT_InternalPressure_Validated(ByVal sender As Object, e As System.EventArgs) Handles TXT_InternalPressure.Validated
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        Try
            Dim value As Double = sender.text
            L(i).InternalPressure = value

        Catch ex As Exception
            TXT_InternalPressure.Text = L(i).InternalPressure
        End Try

    End Sub

    Private Sub TXT_facePressure_Validated(sender As Object, e As System.EventArgs) Handles TXT_FacePressure.Validated
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        Try
            Dim value As Double = sender.text
            L(i).facePressure = value

        Catch ex As Exception
            TXT_FacePressure.Text = L(i).facePressure
        End Try

    End Sub

    Private Sub TXT_InternalPressure_inc_Validated(ByVal sender As Object, e As System.EventArgs) Handles TXT_InternalPressure_inc.Validated
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        Try
            Dim value As Double = sender.text
            L(i).InternalPressure_dp_dz = value

        Catch ex As Exception
            TXT_InternalPressure_inc.Text = L(i).InternalPressure_dp_dz
        End Try
    End Sub

    ''' <summary>
    ''' Same conversion and restore pattern as the other Validated handlers, applied to the face
    ''' pressure increment.
    ''' </summary>
    Private Sub TXT_facePressure_inc_Validated(sender As Object, e As System.EventArgs) Handles TXT_FacePressure_inc.Validated
        Dim i As Integer = LST.SelectedIndex
        If i < 0 Then Exit Sub
        Try
            Dim value As Double = sender.text
            L(i).facePressure_dp_dz = value

        Catch ex As Exception
            TXT_FacePressure_inc.Text = L(i).facePressure_dp_dz
        End Try
    End Sub

    Private Sub Panel3_Paint(sender As System.Object, e As System.Windows.Forms.PaintEventArgs) Handles Panel3.Paint

    End Sub
End Class
End Namespace
