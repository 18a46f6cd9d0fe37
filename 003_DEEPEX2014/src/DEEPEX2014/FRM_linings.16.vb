' Code-behind for the wall/lining section editor: its event handlers copy edits from the form's
' controls into the selected wall record (MyW1 indexed by the list selection) or into the shared
' lagging-section arrays on Project3D, and push stored values back into the controls.
' UpdateLaggingLists fills the two lagging combo boxes and must run before UpdateLaggingPanel,
' which selects entries by index and sets panel visibility. Setting a combo box's SelectedIndex in
' code fires its SelectedValueChanged handler, which writes the index back into the wall, so
' filling a panel also re-stores the same values. Most handlers swallow exceptions, so bad input
' or a missing selection leaves the stored value unchanged.
Imports DEEPEX2014.MOD_Localization
Imports DEEPEX2014.MOD_Linings
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_RockAnchors
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MOD_TimberMaterials
Imports DEEPEX2014.MOD_SteelMaterials
Imports DEEPEX2014.MOD_ConcreteMaterials
Imports DEEPEX2014.MOD_Slabs
Imports DEEPEX2014.MOD_Bars
Imports DEEPEX2014.MOD_GEO
Imports DEEPEX2014.MOD_Emme
Imports DeepExLibNet
Imports DEEPEX2014.MOD_TopoMark
Imports DEEPEX2014.MOD_DXFimport
Imports DMath
Imports Networker
Imports DeepEx.MOD_Levels
Imports DEEPEX2014.MOD_WallTypeClass
Imports DEEPEX2014.MOD_DXF
Imports DEEPEX2014.MOD_NetCAD
Imports DEEPEX2014.MOD_3dCrossSectionData
Imports DEEPEX2014.MOD_3dProjectLines
Imports DEEPEX2014.MOD_DesignSections
Imports DEEPEX2014.MOD_MultiReinforcements
Imports DEEPEX2014.MOD_CableTendon
Imports DeepEx
Imports DEEPEX2014.MOD_Materials
Imports DEEPEX2014.MOD_ConcreteSections
Imports DEEPEX2014.MOD_TransformFunctions

Namespace DEEPEX2014

Partial Public Class FRM_linings
    Inherits System.Windows.Forms.Form

    Private Sub CHK_FillConc_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_FillConc.CheckedChanged, CHK_FillConc.Click
        Dim IsAPipe As Boolean
        ' A wall counts as a pipe only when its wall type class both uses a steel beam and is a
        ' steel pipe. The cover checkbox is shown only for pipes.
        With WallTypeClasses(MyW1(nLST).WallTypeClassIndex)
            If .UsesSteelBeam And .IsSteelPipe Then
                IsAPipe = True
            End If
        End With
        Me.CHK_UseCover.Visible = IsAPipe


        If IsAPipe Then
            ' The handler is wired to both CheckedChanged and Click, so it can run twice for one
            ' user action. The inequality guard turns the second run into a no-op, so pipe
            ' properties are recomputed once per real change.
            If MyW1(nLST).FillWConcrete <> CHK_FillConc.Checked Then
                MyW1(nLST).FillWConcrete = CHK_FillConc.Checked
                ' FillWConcrete is stored before the text boxes are parsed. If any of them fails
                ' CDbl, the flag stays changed but the pipe properties are not recomputed.
                Try
                    Dim DSP As Double = CDbl(Me.TXT_Dsp.Text)
                    Dim TSP As Double = CDbl(Me.TXT_TwSP.Text)
                    Dim Ieff As Double = CDbl(Me.TXT_ConcIeffect.Text)
                    UpdateMyPipeProp(DSP, TSP, CHK_FillConc.Checked, Ieff)

                Catch ex As Exception

                End Try
                ' The concrete-effectiveness group and the cap checkbox follow the fill flag, but
                ' only when the flag actually changed on a pipe wall.
                Me.GRB_PipeConcreteEffective.Visible = CHK_FillConc.Checked
                Me.CHK_PipesIncludeConcreteCap.Visible = CHK_FillConc.Checked
            End If
        End If

        ' Runs on every call, pipe or not, so material controls always reflect the current wall.
        Enable_Materials(MyW1(nLST))
    End Sub
    Private Sub CHK_CutFace_Clicked(sender As Object, e As EventArgs) Handles CHK_CutWallFace.Click
        Dim n As Integer
        ' Uses LST.SelectedIndex rather than nLST. With no selection the index is -1, the array
        ' access throws, and the click is ignored.
        n = LST.SelectedIndex
        Try
            MyW1(n).CutWallFace = CHK_CutWallFace.Checked
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CHK_UseCover_Clicked(sender As Object, e As EventArgs) Handles CHK_UseCover.Click
        Dim IsAPipe As Boolean
        With WallTypeClasses(MyW1(nLST).WallTypeClassIndex)
            If .UsesSteelBeam And .IsSteelPipe Then
                IsAPipe = True
            End If
        End With

        If IsAPipe Then
            ' Mirrors the fill-concrete handler. UseCover is stored first, then the pipe
            ' properties are recomputed from the same three text boxes and the current fill state.
            If MyW1(nLST).UseCover <> CHK_UseCover.Checked Then
                MyW1(nLST).UseCover = CHK_UseCover.Checked
                Try
                    Dim DSP As Double = CDbl(Me.TXT_Dsp.Text)
                    Dim TSP As Double = CDbl(Me.TXT_TwSP.Text)
                    Dim Ieff As Double = CDbl(Me.TXT_ConcIeffect.Text)
                    UpdateMyPipeProp(DSP, TSP, CHK_FillConc.Checked, Ieff)

                Catch ex As Exception

                End Try
            End If
        End If
        Enable_Materials(MyW1(nLST))
    End Sub
    ''' <summary>
    ''' Relabels the section-property captions to Eurocode symbols, for example Ixx becomes Iy and
    ''' Zxx becomes Wpl.y. When the flag is False it returns at once and leaves the existing
    ''' captions untouched; it does not restore them.
    ''' </summary>
    Private Sub UpdateEUdesignations(ByRef ShowEUdim As Boolean)
        If ShowEUdim = False Then Exit Sub
        D_D.Text = "h"
        D_bf.Text = "b"
        D_Cw.Text = "Iw"
        D_Ixx.Text = "Iy"
        D_Iyy.Text = "Iz"
        D_J.Text = "It"
        D_rx.Text = "iy"
        D_ry.Text = "iz"
        D_rt.Text = "it"
        D_Sxx.Text = "Wel.y"
        D_Syy.Text = "Wel.z"
        D_Zxx.Text = "Wpl.y"
        D_Zyy.Text = "Wpl.z"
    End Sub

    Public Sub UpdateLaggingLists()
        Dim n As Integer
        ' Each list is cleared and refilled in its own Try. A failure on the timber array, such as
        ' GetUpperBound on Nothing, leaves that combo empty but still fills the concrete one.
        Try
            CBX_TimberLag.Items.Clear()
        Catch ex As Exception
        End Try

        Try
            Dim UB As Integer
            UB = Project3D.TimberLaggingSections.GetUpperBound(0)
            For n = 0 To UB
                CBX_TimberLag.Items.Add(Project3D.TimberLaggingSections(n).Name)
            Next
        Catch ex As Exception
        End Try

        Try
            CBX_ConcLag.Items.Clear()
        Catch ex As Exception
        End Try

        Try
            Dim UB As Integer
            UB = Project3D.ConcreteLaggingSections.GetUpperBound(0)
            For n = 0 To UB
                CBX_ConcLag.Items.Add(Project3D.ConcreteLaggingSections(n).MySlab.Name)
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub UpdateLaggingPanel(ByRef W As Wall)
        ' Only the three listed lag types select a radio button. Any other value leaves the radios
        ' as they were.
        Select Case W.LagType
            Case PileLaggingTYPE.Lag_is_Timber
                RB_Lag_Timber.Checked = True
            Case PileLaggingTYPE.Lag_is_Concrete
                RB_Lag_Concrete.Checked = True
            Case PileLaggingTYPE.Lag_is_SteelSheets
                RB_Lag_Steel.Checked = True
        End Select

        TXT_LAG_SteelFy.Text = W.Lag_SteelFy
        TXT_LAG_SteelT.Text = W.Lag_SteelT

        Dim Index As Integer
        ' Each group of controls is filled in its own Try, so an out-of-range section index on one
        ' material does not stop the others from loading. Text is set before SelectedIndex so the
        ' box shows the name even if the index is rejected.
        Try
            CBX_TimberLag.Text = Project3D.TimberLaggingSections(W.LagIndex_Timber).Name
            CBX_TimberLag.SelectedIndex = W.LagIndex_Timber

            RTXT_TimberLag_T.Text = Project3D.TimberLaggingSections(W.LagIndex_Timber).Thick
            ' The timber material combo is positioned from the section's material index, so its
            ' items must be in the same order as Project3D.Timber.
            CBX_Timber.SelectedIndex = Project3D.TimberLaggingSections(W.LagIndex_Timber).TimberMat_Index
            CBX_Timber.Text = Project3D.Timber(Project3D.TimberLaggingSections(W.LagIndex_Timber).TimberMat_Index).Name
        Catch ex As Exception
        End Try

        Try
            CBX_ConcLag.Text = Project3D.ConcreteLaggingSections(W.LagIndex_Conc).MySlab.Name
            CBX_ConcLag.SelectedIndex = W.LagIndex_Conc
            RTXT_ConcLag_T.Text = Project3D.ConcreteLaggingSections(W.LagIndex_Conc).MySlab.H
            RTXT_LagArch.Text = Project3D.ConcreteLaggingSections(W.LagIndex_Conc).ArchAngle
        Catch ex As Exception
        End Try

        Try
            ' LagPosition is stored with an offset of two from the list index; for example,
            ' position -2 maps to item 0 and position 0 to item 2. LST_LagPosition_ChangedIndex
            ' applies the inverse.
            Index = W.LagPosition + 2
            LST_LagPosition.Text = LST_LagPosition.Items.Item(Index).ToString
            LST_LagPosition.SelectedIndex = Index
        Catch ex As Exception
        End Try

        Try
            Index = W.Lag_Settings.PressureType
            CBX_LAG_PressureType.Text = CBX_LAG_PressureType.Items.Item(Index).ToString
            CBX_LAG_PressureType.SelectedIndex = Index
            ' Pressure type 2 is the only case that shows the user-pressure group. In the same
            ' way, bending type 2 below is the only case that shows the bending group.
            If Index = 2 Then
                GRB_LAG_UserPress.Visible = True
            Else
                GRB_LAG_UserPress.Visible = False
            End If

            Index = W.Lag_Settings.BendingType
            CBX_Lag_BendingType.Text = CBX_Lag_BendingType.Items.Item(Index).ToString
            CBX_Lag_BendingType.SelectedIndex = Index
            If Index = 2 Then
                GRB_LAG_Bending.Visible = True
            Else
                GRB_LAG_Bending.Visible = False
            End If

            ' These factor fields are loaded inside the same Try as the two combos, so an invalid
            ' pressure or bending index skips them as well.
            TXT_LAG_BendingFactor.Text = W.Lag_Settings.BendingFactor
            TXT_LAG_MaxPressure.Text = W.Lag_Settings.MaxPressure
            TXT_LAG_PressureFactor.Text = W.Lag_Settings.PressureFactor
            TXT_LAG_ShearFactor.Text = W.Lag_Settings.ShearFactor
        Catch ex As Exception

        End Try

    End Sub


    Private Sub CBX_TImberLag_ChangedIndex(sender As Object, e As EventArgs) Handles CBX_TimberLag.SelectedValueChanged
        Try
            ' Items.Clear elsewhere resets SelectedIndex to -1 and fires this event. The guard
            ' stops that from writing -1 into the wall.
            If CBX_TimberLag.SelectedIndex < 0 Then Exit Sub
            Dim Index As Integer
            Index = CBX_TimberLag.SelectedIndex
            MyW1(LST.SelectedIndex).LagIndex_Timber = Index
            RTXT_TimberLag_T.Text = Project3D.TimberLaggingSections(Index).Thick
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' On leaving the box, the typed text is treated as a new name for the wall's current timber
    ''' section, not as a lookup. The list is then rebuilt so the new name appears, and the same
    ''' index is reselected.
    ''' </summary>
    Private Sub CBX_TImberLag_SelectedValueCommitted(sender As Object, e As EventArgs) Handles CBX_TimberLag.Validated
        Try
            Dim Index As Integer
            Index = MyW1(LST.SelectedIndex).LagIndex_Timber

            Project3D.TimberLaggingSections(Index).Name = CBX_TimberLag.Text


            ' Clearing fires SelectedValueChanged with -1, which the guard above ignores.
            ' Reselecting the index fires it again and re-stores the same LagIndex_Timber.
            CBX_TimberLag.Items.Clear()
            Dim UB As Integer
            UB = Project3D.TimberLaggingSections.GetUpperBound(0)
            For n As Integer = 0 To UB
                CBX_TimberLag.Items.Add(Project3D.TimberLaggingSections(n).Name)
            Next
            RTXT_TimberLag_T.Text = Project3D.TimberLaggingSections(Index).Thick
            CBX_TimberLag.SelectedIndex = Index
        Catch ex As Exception
        End Try
    End Sub
    Private Sub CBX_ConcLag_ChangedIndex(sender As Object, e As EventArgs) Handles CBX_ConcLag.SelectedValueChanged
        Try
            If CBX_ConcLag.SelectedIndex < 0 Then Exit Sub
            Dim Index As Integer
            Index = CBX_ConcLag.SelectedIndex
            MyW1(LST.SelectedIndex).LagIndex_Conc = Index
            RTXT_ConcLag_T.Text = Project3D.ConcreteLaggingSections(Index).MySlab.H
            ' The thickness and arch angle shown come from the shared section, so every wall
            ' pointing at that section index sees the same values.
            RTXT_LagArch.Text = Project3D.ConcreteLaggingSections(Index).ArchAngle

        Catch ex As Exception

        End Try
    End Sub

    Private Sub RB_TimberCheckChanged(sender As Object, e As EventArgs) Handles RB_Lag_Timber.CheckedChanged, RB_Lag_Timber.Click
        If RB_Lag_Timber.Checked = True Then

            ' Exactly one of the three lagging detail groups is visible, chosen by the checked
            ' radio button.
            Me.EFG_Lag_2.Visible = True
            Me.EFG_Lag_3.Visible = False
            Me.EFG_Lag_3C.Visible = False
            Me.EFG_Lag_2.Enabled = True
            Try
                Dim n As Integer = LST.SelectedIndex
                ' The integer codes 0, 1 and 2 written here must match the PileLaggingTYPE values
                ' that UpdateLaggingPanel maps back to these three radio buttons.
                MyW1(n).LagType = 0
            Catch ex As Exception
            End Try
        End If
    End Sub
    Private Sub RB_ConcCheckChanged(sender As Object, e As EventArgs) Handles RB_Lag_Concrete.Click, RB_Lag_Concrete.CheckedChanged
        If RB_Lag_Concrete.Checked = True Then
            Me.EFG_Lag_2.Visible = False
            Me.EFG_Lag_3.Visible = True
            EFG_Lag_3.Enabled = True
            Me.EFG_Lag_3C.Visible = False
            Try
                Dim n As Integer = LST.SelectedIndex
                MyW1(n).LagType = 1
            Catch ex As Exception
            End Try
        End If
    End Sub
    Private Sub RB_LAG_STEELChanged(sender As Object, e As EventArgs) Handles RB_Lag_Steel.CheckedChanged, RB_Lag_Steel.Click
        If RB_Lag_Steel.Checked = True Then
            Me.EFG_Lag_2.Visible = False
            Me.EFG_Lag_3.Visible = False
            Me.EFG_Lag_3C.Visible = True
            EFG_Lag_3C.Enabled = True
            Try
                Dim n As Integer = LST.SelectedIndex
                MyW1(n).LagType = 2
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub TXT_LAG_STEELT_Validated(sender As Object, e As EventArgs) Handles TXT_LAG_SteelT.Validated
        ' Validated runs only after Validating has not cancelled, so any earlier error icon is
        ' cleared. A CDbl failure is swallowed and keeps the previous value.
        Me.ErrorProvider1.SetError(sender, "")
        Dim S As String
        Dim n As Integer
        S = sender.Text
        Try
            n = LST.SelectedIndex
            MyW1(n).Lag_SteelT = CDbl(S)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub TXT_LAG_STEELTFY_Validated(sender As Object, e As EventArgs) Handles TXT_LAG_SteelFy.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim S As String
        Dim n As Integer
        S = sender.Text
        Try
            n = LST.SelectedIndex
            MyW1(n).Lag_SteelFy = CDbl(S)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub TXT_LAG_T_Validated(sender As Object, e As EventArgs) Handles RTXT_TimberLag_T.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim S As String
        Dim n As Integer
        S = sender.Text
        Try
            ' The thickness is written to the timber section picked in the combo box, not to the
            ' wall. It therefore changes every wall that uses that section.
            n = CBX_TimberLag.SelectedIndex
            Project3D.TimberLaggingSections(n).Thick = CDbl(S)

        Catch ex As Exception
        End Try
    End Sub

    Private Sub TXT_LAG_T_Validating(sender As Object, e As ComponentModel.CancelEventArgs) Handles RTXT_TimberLag_T.Validating
        Dim Err As Integer = 0
        ' Any exception from the positive-number check or from CDbl cancels the focus change,
        ' keeping the user in the box, and shows the message beside it.
        Try
            ValidatePositiveNumber(sender.text)
            Dim T As Double = CDbl(sender.text)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub
    Private Sub TXT_concLAG_T_Validated(sender As Object, e As EventArgs) Handles RTXT_ConcLag_T.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim S As String
        Dim n As Integer
        S = sender.Text
        Try
            ' As with timber, the slab height is stored on the shared concrete lagging section
            ' picked in the combo.
            n = CBX_ConcLag.SelectedIndex
            Project3D.ConcreteLaggingSections(n).MySlab.H = CDbl(S)
        Catch ex As Exception
        End Try
    End Sub

    Private Sub TXT_concLAG_T_Validating(sender As Object, e As ComponentModel.CancelEventArgs) Handles RTXT_ConcLag_T.Validating
        Dim Err As Integer = 0

        Try
            ValidatePositiveNumber(sender.text)
            Dim T As Double = CDbl(sender.text)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub TXT_concLAG_Arch_Validated(sender As Object, e As EventArgs) Handles RTXT_LagArch.Validated
        Me.ErrorProvider1.SetError(sender, "")
        Dim S As String
        Dim n As Integer
        S = sender.Text
        Try
            n = CBX_ConcLag.SelectedIndex
            Project3D.ConcreteLaggingSections(n).ArchAngle = CDbl(S)
        Catch ex As Exception
        End Try
    End Sub
    Private Sub TXT_concLAG_Arch_Validating(sender As Object, e As ComponentModel.CancelEventArgs) Handles RTXT_LagArch.Validating
        Dim Err As Integer = 0

        Try
            ValidateNumber(sender)
            Dim T As Double = CDbl(sender.text)
            ' Accepts -70 to 70 inclusive. For example, -70 passes, while 75 or -71 raises the
            ' error and cancels leaving the box.
            If T > 70 Or T < -70 Then
                Throw New Exception("Angle between 0 and 70 degrees")
            End If
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    Private Sub BTN_Edit_ConcLag(sender As Object, e As EventArgs) Handles BTN_ConcLag_Edit.Click
        Dim n As Integer
        Dim Ub As Integer

        Try
            ' With no selection, n is -1. The construction then fails and is ignored, but the list
            ' refresh below still runs.
            n = CBX_ConcLag.SelectedIndex
            Dim FRM As New FRM_Slabs(Me.nSectionCur, n, True)

        Catch ex As Exception
        End Try

        Try
            Ub = Project3D.ConcreteLaggingSections.GetUpperBound(0)
            ' The concrete section array can be shorter after editing, so the old index is clamped
            ' to the last entry. For example, n = 5 with Ub = 3 reselects section 3. A -1 index
            ' passes through unchanged, and the array accesses below then throw and are ignored.
            n = Math.Min(Ub, n)
            Try
                CBX_ConcLag.Items.Clear()
            Catch ex As Exception
            End Try
            Try
                Dim UB5 As Integer
                UB5 = Project3D.ConcreteLaggingSections.GetUpperBound(0)
                For I As Integer = 0 To UB5
                    CBX_ConcLag.Items.Add(Project3D.ConcreteLaggingSections(I).MySlab.Name)
                Next
            Catch ex As Exception
            End Try
            ' Selecting the index fires CBX_ConcLag_ChangedIndex, which already stores it. The
            ' explicit assignments that follow repeat that work so the wall and text boxes are set
            ' even if the event path failed.
            CBX_ConcLag.SelectedIndex = n
            MyW1(LST.SelectedIndex).LagIndex_Conc = n
            RTXT_ConcLag_T.Text = Project3D.ConcreteLaggingSections(n).MySlab.H
            RTXT_LagArch.Text = Project3D.ConcreteLaggingSections(n).ArchAngle

        Catch ex As Exception
        End Try

    End Sub
    Private Sub LST_LagPosition_ChangedIndex(sender As Object, e As EventArgs) Handles LST_LagPosition.SelectedValueChanged
        Try
            Dim Index As Integer
            Index = LST_LagPosition.SelectedIndex

            ' Inverse of the +2 offset used in UpdateLaggingPanel; for example, list item 3 stores
            ' position 1.
            MyW1(LST.SelectedIndex).LagPosition = Index - 2
        Catch ex As Exception
        End Try

    End Sub
    Private Sub TabControl2_Selected(sender As Object, e As TabControlEventArgs) Handles TabControl2.Selected
        If e.TabPage Is Me.TabPageDraw Then
            Try
                Dim n As Integer
                n = LST.SelectedIndex
                ' The section is redrawn only when the drawing tab is chosen and a wall is
                ' selected. Refresh forces the tab to repaint with the new drawing.
                If n >= 0 Then
                    DrawWallSectionTemp(MyW1(n), Winst)
                    TabPageDraw.Refresh()
                End If
            Catch ex As Exception
            End Try
        End If
    End Sub


    Private Sub InitFormLocale()
        MOD_Localization.InitFormLocale(Me)
        ' Context-menu items are not in the form's control tree, so they are localized separately,
        ' under the form's name.
        For Each mItem As ToolStripMenuItem In CNTM_AddRow.Items
            InitToolMenuItem(mItem, Me.Name)
        Next
    End Sub

    Private Sub CHK_TreatAsSlab_Clicked(sender As Object, e As EventArgs) Handles CHK_TreatAsSlab.Click
        Try
            ' Also updates the shared nLST field, which the pipe handlers use to find the current
            ' wall.
            nLST = LST.SelectedIndex
            ' Element 0 is set from the checkbox, then the loop copies it to every diaphragm
            ' (element 0 included), so all entries carry one value.
            MyW1(nLST).Diaphragm(0).TreatAsSlab = CHK_TreatAsSlab.Checked
            Dim n As Integer
            For n = 0 To MyW1(nLST).Diaphragm.GetUpperBound(0)
                MyW1(nLST).Diaphragm(n).TreatAsSlab = MyW1(nLST).Diaphragm(0).TreatAsSlab
            Next
        Catch ex As Exception
        End Try
    End Sub

    Private Sub CHK_UseMultipleReinforcements_Click(sender As Object, e As EventArgs) Handles CHK_UseMultipleReinforcements.Click
        Dim nsectionAfterChange As Integer = LST.SelectedIndex

        ' With no selection, LST returns -1, so the index is clamped to the first wall.
        nsectionAfterChange = Math.Max(nsectionAfterChange, 0)

        If CHK_UseMultipleReinforcements.Checked Then
            'show the multiple reinforcement tab and disable the single reinforcement panels
            Try
                ' The tab is added only when absent, so repeated clicks do not insert duplicate
                ' pages.
                If TabControl2.TabPages.Contains(TabPageMultipleReinforcement) = False Then
                    TabControl2.TabPages.Add(TabPageMultipleReinforcement)
                End If
            Catch ex As Exception
            End Try

            Try
                ' MultGridIsUpdatingB is raised while the grid is refilled. It is reset outside
                ' the Try, so it is cleared even if the refill throws.
                MultGridIsUpdatingB = True

                Call UpdateMultipleSlabsGrid(DGV_MultipleReinforcement, MyW1(nsectionAfterChange).Diaphragm, MyW1(nsectionAfterChange).Lslabsection, True)
            Catch ex As Exception
            End Try

            MultGridIsUpdatingB = False
            ' In multiple-reinforcement mode the single-reinforcement group and shear panel are
            ' disabled so only the grid edits the reinforcement. Unchecking reverses both.
            EfgGroupBox7.Enabled = False
            Panel_ShearR.Enabled = False
        Else
            'hide the multiple reinforcement tab and enable the single reinforcement panels

            Try
                TabControl2.TabPages.Remove(TabPageMultipleReinforcement)
            Catch ex As Exception
            End Try
            EfgGroupBox7.Enabled = True
            Panel_ShearR.Enabled = True

        End If

        Try
            ' The mode flag is stored last, after the tab and panels have been switched.
            MyW1(nsectionAfterChange).UseMultipleSlabs = CHK_UseMultipleReinforcements.Checked
        Catch ex As Exception
        End Try
    End Sub


    Private Sub DGV_MultiR_CellValidating(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellValidatingEventArgs) Handles DGV_MultipleReinforcement.CellValidating

    End Sub

End Class
End Namespace
