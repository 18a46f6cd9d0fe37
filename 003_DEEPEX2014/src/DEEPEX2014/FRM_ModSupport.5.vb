' Configures the support-editing form for the support kind the user picks: strut, raker, pile,
' slab, fixed, spring, or a grid-type reinforcement (steel strip, geogrid, geotextile). Each
' handler takes only the checked state. When it is true, the handler fills CBX_Index with names
' from the matching Project3D collection and reselects MySPIndex. It then sets TXT_X from the wall
' geometry of the current design section and switches groups and boxes on or off. The shared
' helpers run in a set order: EnableGRBoxes first opens the general groups, ShowStrutSlabBoxes
' shows or hides four optional groups, and DisableNotApplicableItemsForTwoWalls runs near the end.
' Because of this order, later assignments override earlier ones, so moving a call changes the
' final form state. All handlers read the shared nSectionCur, MySP, MySPIndex and Project3D.
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.ModShapes
Imports DEEPEX2014.MOD_Piles
Imports DEEPEX2014.MOD_Supports

Namespace DEEPEX2014
Partial Public Class FRM_ModSupport
    Inherits Form


    ''' <summary>
    ''' When checked, shows the tension and load options and lists sections of the kind chosen in
    ''' CBX_SectionType. Index 0 lists concrete struts, index 1 hydraulic struts and index 2 timber
    ''' sections. When unchecked, only the tension checkbox is hidden here.
    ''' </summary>
    Private Sub RB_Strut_CheckedChanged(ByVal IsChecked As Boolean)
        If IsChecked = True Then
            CHK_AllowTension.Visible = True
            Me.EfgGroupBox10.Visible = True
            ' A negative current section, such as -1, falls back to the first design section so
            ' the DesignSections lookups below do not fail on a negative index.
            Dim nx As Integer = nSectionCur
            If nx < 0 Then nx = 0


            ' Shows and enables the unbraced and thermal groups and hides the load and spring
            ' groups. The thermal group (GroupBox1) is disabled again further down, so it ends up
            ' visible but disabled unless the two-wall spring case re-enables it.
            ShowStrutSlabBoxes(True, False, True, False)
            ' The angle panel is only switched on here, never off, so for other shape types it
            ' keeps whatever visibility it had before.
            If Project3D.DesignSections(nx).ShapeType = 3 Then
                Me.PAN_AngB.Visible = True
            End If
            GRB_Temperature.Visible = True

            Dim i As Integer
            Dim upperbound As Integer
            CBX_Index.Items.Clear()
            Try
                CBX_SectionType.Visible = True
                Select Case CBX_SectionType.SelectedIndex
                    Case 0 'Concrete
                        ' Struts is an array read with GetUpperBound, while the other sources are
                        ' collections read with Count - 1. An empty collection gives -1, so its
                        ' loop adds nothing.
                        upperbound = Project3D.Struts.GetUpperBound(0)
                        For i = 0 To upperbound
                            CBX_Index.Items.Add(Project3D.Struts(i).Name)
                        Next
                    Case 2 'Timber
                        upperbound = Project3D.TimberStrutSections.Count - 1
                        For i = 0 To upperbound
                            CBX_Index.Items.Add(Project3D.TimberStrutSections.Item(i).Name)
                        Next
                    Case 1 'Hydraulic
                        upperbound = Project3D.HydraulicStruts.Count - 1
                        For i = 0 To upperbound
                            CBX_Index.Items.Add(Project3D.HydraulicStruts.Item(i).Name)
                        Next
                End Select
                ' This falls back to the first entry when the stored index is past the list. For
                ' example, with 3 sections (upperbound 2) and MySPIndex 5, entry 0 is selected. On
                ' an empty list nothing is selected.
                If MySPIndex <= upperbound Then
                    CBX_Index.SelectedIndex = MySPIndex
                ElseIf upperbound >= 0 Then
                    CBX_Index.SelectedIndex = 0
                End If

                ' Passing False enables GRB_4, GRB_5, TXT_S and the prestress options. The lines
                ' that follow narrow these back down for struts.
                EnableGRBoxes(False)
                ' The position is the wall's X plus its full width W, so with X = 2 and W = 0.6
                ' the box shows 2.6. Fixed and spring supports use half the width instead.
                ' MySP.WallIndex must be a valid Staging index, otherwise the Catch below reports
                ' the error.
                TXT_X.Text = Project3D.DesignSections(nx).Staging(MySP.WallIndex).MyWall.X + Project3D.DesignSections(nx).Staging(MySP.WallIndex).MyWall.W


                TXT_Lfix.Enabled = False
                TXT_Lfree.Enabled = True
                CBX_Index.Enabled = True
                Me.CHK_NonLinear.Enabled = False

                TXT_Angle.Enabled = False
                TXT_LLslab.Enabled = False

                GRB_Unbraced.Enabled = True
                Me.Label21.Visible = True
                Me.TXT_LuH.Visible = True
                Me.LAB_L9.Visible = True
                Me.CHK_UserUnbraced.Enabled = True
                TXT_LLslab.Enabled = False
                TXT_K.Enabled = False
                RBTN_EditSection.Enabled = True
                GRB_PrestressOptions.Enabled = True
                Me.CHK_AutoLength.Visible = True

                ' check if multiple walls and connected wall is spring - if not, then automatic length allowed
                GroupBox1.Enabled = False
                ' Automatic length is hidden only when the section has a right wall and the
                ' support joins two different walls, with both indices non-negative and unequal.
                ' In that case the thermal group is re-enabled only when the section uses springs.
                If Project3D.DesignSections(nx).UseRightWall Then
                    If MySP.WallIndexEnd >= 0 And MySP.WallIndex >= 0 Then
                        If MySP.WallIndex <> MySP.WallIndexEnd Then
                            Me.CHK_AutoLength.Visible = False 'don't allow auto length with 2 walls (currently)
                            If Project3D.DesignSections(nx).UseSprings Then GroupBox1.Enabled = True 'can still put in PT if using springs as will do a staged analysis
                        End If
                    End If
                End If

                'Check if we have a rotational spring -wallindexend set then can't put a restraint at the top
                PAN_Rfix.Visible = False

                SLAB_EffectI.Enabled = False
                ' The moment-connection dropdown always follows the enabled state of SLAB_EffectI.
                DRP_MomentConnect.Enabled = SLAB_EffectI.Enabled

                ' With type 1, a two-wall section whose end wall differs from the start wall
                ' disables TXT_Lfree and TXT_Angle. TXT_Lfix and its labels are hidden in every
                ' two-wall case. In a single-wall section, type 1 leaves TXT_Lfix visible.
                DisableNotApplicableItemsForTwoWalls(1, MySP)  'struts

                'Stiffness options
                PAN_StiffnessOptions.Visible = Project3D.DesignSections(nx).UseSprings

                CBX_SectionType.Visible = True
            Catch ex As Exception
                ' Any failure, such as a bad wall or section index, skips the rest of the Try
                ' block, so the form can be left partly configured.
                MessageBox.Show(ex.Message)
            End Try

            ' This sits outside the Try, so the angle box stays disabled even after an error.
            TXT_Angle.Enabled = False

        Else
            CHK_AllowTension.Visible = False
        End If
        ' The prestress warning follows the checked state in both branches.
        LAB_PRESTRESS_WARNING_STRUTS.Visible = IsChecked

    End Sub
    ''' <summary>
    ''' Same listing logic as struts, but with an editable angle, none of the four optional groups,
    ''' and the heel-block panel. When unchecked, only the heel-block panel is hidden.
    ''' </summary>
    Private Sub RB_Raker_CheckedChanged(ByVal IsChecked As Boolean)
        If IsChecked = True Then
            CBX_Index.Items.Clear()

            GRB_Temperature.Visible = True
            Dim nx As Integer = nSectionCur
            If nx < 0 Then nx = 0

            If Project3D.DesignSections(nx).ShapeType = 3 Then
                Me.PAN_AngB.Visible = True
            End If

            Dim i As Integer
            Dim upperbound As Integer
            Try
                CBX_SectionType.Visible = True
                Select Case CBX_SectionType.SelectedIndex
                    Case 0
                        upperbound = Project3D.Struts.GetUpperBound(0)
                        For i = 0 To upperbound
                            CBX_Index.Items.Add(Project3D.Struts(i).Name)
                        Next

                    Case 2
                        upperbound = Project3D.TimberStrutSections.Count - 1
                        For i = 0 To upperbound
                            CBX_Index.Items.Add(Project3D.TimberStrutSections.Item(i).Name)
                        Next
                    Case 1
                        upperbound = Project3D.HydraulicStruts.Count - 1
                        For i = 0 To upperbound
                            CBX_Index.Items.Add(Project3D.HydraulicStruts.Item(i).Name)
                        Next
                End Select
                If MySPIndex <= upperbound Then
                    CBX_Index.SelectedIndex = MySPIndex
                ElseIf upperbound >= 0 Then
                    CBX_Index.SelectedIndex = 0
                End If

                ' All four optional groups are hidden and disabled for rakers.
                ShowStrutSlabBoxes(False, False, False, False)
                Me.EfgGroupBox10.Visible = False

                EnableGRBoxes(False)
                TXT_X.Text = Project3D.DesignSections(nx).Staging(MySP.WallIndex).MyWall.X + Project3D.DesignSections(nx).Staging(MySP.WallIndex).MyWall.W

                TXT_Lfix.Enabled = False
                TXT_Lfree.Enabled = True

                CBX_Index.Enabled = True
                Me.CHK_NonLinear.Enabled = False
                TXT_Angle.Enabled = True
                TXT_LLslab.Enabled = False

                GRB_Unbraced.Enabled = True
                Me.Label21.Visible = True
                Me.TXT_LuH.Visible = True
                Me.LAB_L9.Visible = True
                Me.CHK_UserUnbraced.Enabled = True
                TXT_LLslab.Enabled = False
                TXT_K.Enabled = False
                RBTN_EditSection.Enabled = True
                GRB_PrestressOptions.Enabled = True
                PAN_Rfix.Visible = False

                'Stiffness options
                PAN_StiffnessOptions.Visible = Project3D.DesignSections(nx).UseSprings

                SLAB_EffectI.Enabled = False
                DRP_MomentConnect.Enabled = SLAB_EffectI.Enabled
                GroupBox1.Enabled = False
                ' With type 2, TXT_Lfix and its labels end up hidden whether or not the section
                ' has a right wall. In a two-wall section, TXT_Angle and TXT_Lfree are enabled.
                ' The helper can also show the heel-block panel for a raker with no end wall.
                DisableNotApplicableItemsForTwoWalls(2, MySP) 'rakers


                CHK_AllowTension.Visible = True
                CHK_AutoLength.Visible = False

                CBX_SectionType.Visible = True
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try

            ' This runs after the Try, so the heel-block panel is shown even when setup failed
            ' partway.
            PAN_HeelBlock.Visible = True
        Else
            PAN_HeelBlock.Visible = False
        End If
    End Sub
    ''' <summary>
    ''' Lists non-helical pile sections and reuses the raker layout. It hides the section-type combo
    ''' and shows the pile type/method panel. Errors inside the Try are swallowed without a message.
    ''' </summary>
    Private Sub RB_Pile_CheckedChanged(ByVal IsChecked As Boolean)
        If IsChecked = True Then
            CBX_Index.Items.Clear()
            GRB_Temperature.Visible = False
            Dim nx As Integer = nSectionCur
            If nx < 0 Then nx = 0
            If Project3D.DesignSections(nx).ShapeType = 3 Then
                Me.PAN_AngB.Visible = True
            End If

            Try
                CBX_Index.Visible = True
                ShowStrutSlabBoxes(False, False, False, False)
                Me.EfgGroupBox10.Visible = False
                EnableGRBoxes(False)

                ' The loop variable is Object, so Name is resolved by late binding at run time.
                For Each pile As Object In Project3D.NonHelicalSections
                    CBX_Index.Items.Add(pile.Name)
                Next

                Dim upperbound As Integer = Project3D.NonHelicalSections.Count - 1

                If MySPIndex <= upperbound Then CBX_Index.SelectedIndex = MySPIndex Else CBX_Index.SelectedIndex = 0
                TXT_X.Text = Project3D.DesignSections(nx).Staging(MySP.WallIndex).MyWall.X + Project3D.DesignSections(nx).Staging(MySP.WallIndex).MyWall.W

                ' Piles, unlike struts and rakers, enable the fixed-length box, although the
                ' helper call below may still hide it.
                TXT_Lfix.Enabled = True
                TXT_Lfree.Enabled = True
                CBX_Index.Enabled = True
                Me.CHK_NonLinear.Enabled = False
                TXT_Angle.Enabled = True
                TXT_LLslab.Enabled = False

                GRB_Unbraced.Enabled = True
                Me.Label21.Visible = True
                Me.TXT_LuH.Visible = True
                Me.LAB_L9.Visible = True
                Me.CHK_UserUnbraced.Enabled = True
                TXT_LLslab.Enabled = False
                TXT_K.Enabled = False
                RBTN_EditSection.Enabled = True
                GRB_PrestressOptions.Enabled = True
                PAN_Rfix.Visible = False

                'Stiffness options
                PAN_StiffnessOptions.Visible = Project3D.DesignSections(nx).UseSprings

                SLAB_EffectI.Enabled = False
                DRP_MomentConnect.Enabled = SLAB_EffectI.Enabled
                GroupBox1.Enabled = False
                ' As with rakers, type 2 hides TXT_Lfix and its labels in both single- and
                ' two-wall sections.
                DisableNotApplicableItemsForTwoWalls(2, MySP) 'treat like rakers

                CHK_AllowTension.Visible = True
                CHK_AutoLength.Visible = False

                CBX_Index.Visible = True
                Panel3.Enabled = True
                CBX_Index.Enabled = True

                RBTN_EditSection.Enabled = True
                CBX_SectionType.Visible = False
                PAN_PileTypeMethod.Visible = True
            Catch ex As Exception

            End Try
            ' The section-type combo is hidden again after the Try, so it stays hidden even if an
            ' exception skipped the same assignment inside.
            CBX_SectionType.Visible = False
        Else
            PAN_PileTypeMethod.Visible = False
        End If

    End Sub
    ''' <summary>
    ''' Lists slabs and shows the unbraced, load and thermal groups. It decides whether the
    ''' prestress controls at the end are visible (usebase) and whether the slab-stiffness options
    ''' apply. When unchecked, it restores the permanent combo and hides the base-slab options.
    ''' </summary>
    Private Sub RB_Slab_CheckedChanged(ByVal IsChecked As Boolean)

        ' If it is a proper wall then prestress loads
        Dim AllowPreloads As Boolean = False

        Dim usebase As Boolean = True

        If IsChecked = True Then
            CBX_Index.Items.Clear()
            CHK_TreatAsBaseSlab.Enabled = True 'don't need a prestress to be let to get the base slab loads
            CHK_TreatAsBaseSlab.Visible = True
            Me.PAN_AngB.Visible = False
            GRB_Temperature.Visible = False
            Me.EfgGroupBox10.Visible = True
            ' The base reaction group is shown only while the treat-as-base-slab box is already
            ' ticked.
            GRB_BaseReaction.Visible = CHK_TreatAsBaseSlab.Checked

            Dim nx As Integer = nSectionCur
            If nx < 0 Then nx = 0

            Try


                Dim i As Integer
                Dim UpperBound As Integer = Project3D.Slabs.GetUpperBound(0)
                For i = 0 To UpperBound
                    CBX_Index.Items.Add(Project3D.Slabs(i).Name)
                Next
                If MySPIndex <= UpperBound Then
                    CBX_Index.SelectedIndex = MySPIndex
                ElseIf UpperBound >= 0 Then
                    CBX_Index.SelectedIndex = 0
                End If
                ' Shows and enables the unbraced, load and thermal groups and hides the spring
                ' group.
                ShowStrutSlabBoxes(True, True, True, False) ' Always go back to default
                EnableGRBoxes(False)
                TXT_X.Text = Project3D.DesignSections(nx).Staging(MySP.WallIndex).MyWall.X + Project3D.DesignSections(nx).Staging(MySP.WallIndex).MyWall.W

                TXT_Lfix.Enabled = False
                TXT_Lfree.Enabled = True
                CBX_Index.Enabled = True
                Me.CHK_NonLinear.Enabled = False
                TXT_Angle.Enabled = False
                TXT_LLslab.Enabled = True
                GRB_Unbraced.Enabled = True
                ' Slabs hide the horizontal unbraced length box and its labels that struts, rakers
                ' and piles show.
                Me.Label21.Visible = False
                Me.TXT_LuH.Visible = False
                Me.LAB_L9.Visible = False
                Me.CHK_UserUnbraced.Enabled = True
                TXT_LLslab.Enabled = True
                TXT_K.Enabled = False
                RBTN_EditSection.Enabled = True

                SLAB_EffectI.Enabled = False
                DRP_MomentConnect.Enabled = SLAB_EffectI.Enabled

                ' When both wall indices are non-negative, prestress options are disabled.
                ' SLAB_EffectI and the moment-connection dropdown are shown and enabled only for
                ' spring or FE analysis, and hidden otherwise.
                If MySP.WallIndex >= 0 And MySP.WallIndexEnd >= 0 Then 'two walls connected by this support so can't put prestress in here
                    GRB_PrestressOptions.Enabled = False


                    If Project3D.DesignSections(nx).UseSprings Or Project3D.DesignSections(nx).UseFE Then
                        SLAB_EffectI.Enabled = True
                        DRP_MomentConnect.Enabled = SLAB_EffectI.Enabled
                        SLAB_EffectI.Visible = True
                        DRP_MomentConnect.Visible = True
                    Else
                        SLAB_EffectI.Visible = False
                        DRP_MomentConnect.Visible = False
                    End If

                Else
                    ' A slab on a single wall keeps prestress options enabled.
                    GRB_PrestressOptions.Enabled = True
                End If

                ' An FE section always gets the slab stiffness controls, even for a single-wall
                ' slab. Without FE or springs, a single-wall slab leaves their visibility
                ' unchanged.
                If Project3D.DesignSections(nx).UseFE Then
                    SLAB_EffectI.Enabled = True
                    DRP_MomentConnect.Enabled = SLAB_EffectI.Enabled
                    SLAB_EffectI.Visible = True
                    DRP_MomentConnect.Visible = True
                End If

                'Check if we have a rotational spring -wallindexend set then can't put a restraint at the top
                PAN_Rfix.Visible = False

                'Stiffness options
                PAN_StiffnessOptions.Visible = Project3D.DesignSections(nx).UseSprings


                ' With type 3, a two-wall section hides TXT_Lfix, and it also disables TXT_Lfree
                ' and TXT_Angle when the end wall differs. In a single-wall section, type 3 leaves
                ' TXT_Lfix visible.
                DisableNotApplicableItemsForTwoWalls(3, MySP)  'slab

                CHK_AutoLength.Visible = True

                If Project3D.DesignSections(nx).UseRightWall Then
                    If MySP.WallIndexEnd >= 0 And MySP.WallIndex >= 0 Then
                        If MySP.WallIndex <> MySP.WallIndexEnd Then
                            Me.CHK_AutoLength.Visible = False 'don't allow auto length with 2 walls (currently)
                            If Project3D.DesignSections(nx).UseSprings Then GroupBox1.Enabled = True 'can still put in PT if using springs as will do a staged analysis
                        End If
                    End If
                End If

                ' This reads the support at MySPindexNew rather than MySP. If the lookup fails,
                ' the Catch leaves usebase at its initial True. A support with an end wall (index
                ' 0 or more) hides the prestress controls below.
                If Project3D.DesignSections(nx).Supports(MySPindexNew).WallIndexEnd < 0 Then usebase = True Else usebase = False

            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try

            ' The permanent combo is hidden for slabs and shown again by the unchecked branch.
            CBX_Permanent.Visible = False

            TXT_Angle.Enabled = False
            CHK_TreatAsBaseSlab.Visible = True
            CBX_SectionType.Visible = False
        Else

            ' Leaving the slab type always restores the prestress controls.
            usebase = True
            CBX_Permanent.Visible = True
            CHK_TreatAsBaseSlab.Visible = False
            GRB_BaseReaction.Visible = False
        End If

        ' These three controls are visible unless a checked slab's support has an end wall.
        CHK_AdjustPrestress.Visible = usebase
        TXT_Prestress.Visible = usebase
        LAB_F8.Visible = usebase

    End Sub
    ''' <summary>
    ''' Disables the index list, since fixed supports have no section list, and turns off unbraced,
    ''' prestress and optional groups. There is no Try here, so a bad wall or section index raises
    ''' to the caller. There is also no unchecked branch.
    ''' </summary>
    Private Sub RB_Fixed_CheckedChanged(ByVal IsChecked As Boolean)
        If IsChecked = True Then
            ' Passing True disables GRB_4, TXT_S and prestress options. GRB_5 is also disabled
            ' unless CBX_SupportType has index 5.
            EnableGRBoxes(True)
            Me.EfgGroupBox10.Visible = False
            GRB_Temperature.Visible = False
            CBX_Index.Enabled = False
            CBX_Index.Enabled = False
            Dim nx As Integer = nSectionCur
            If nx < 0 Then nx = 0
            ' Fixed supports sit at mid-width: with X = 2 and W = 0.6 the position is 2 + 0.3 =
            ' 2.3.
            TXT_X.Text = Project3D.DesignSections(nx).Staging(MySP.WallIndex).MyWall.X + (Project3D.DesignSections(nx).Staging(MySP.WallIndex).MyWall.W / 2)
            TXT_Angle.Enabled = False
            TXT_LLslab.Enabled = False
            GRB_Unbraced.Enabled = False
            ' Unticking this raises CHK_UserUnbraced_CheckedChanged when it was ticked, which
            ' disables the unbraced length boxes.
            CHK_UserUnbraced.Checked = False
            CHK_UserUnbraced.Enabled = False
            TXT_LLslab.Enabled = False
            TXT_Z.Enabled = True
            RBTN_EditSection.Enabled = False
            GRB_PrestressOptions.Enabled = False
            PAN_Rfix.Visible = False
            SLAB_EffectI.Enabled = False
            DRP_MomentConnect.Enabled = SLAB_EffectI.Enabled

            CHK_AutoLength.Visible = False
            GroupBox1.Enabled = False
            ' With type 4, TXT_Lfix and its labels are hidden. In a two-wall section the helper
            ' also enables TXT_Angle and TXT_Lfree, overriding the earlier disable of the angle
            ' box.
            DisableNotApplicableItemsForTwoWalls(4, MySP)
            ShowStrutSlabBoxes(False, False, False, False)

            PAN_StiffnessOptions.Visible = False
            PAN_AngB.Visible = False
            CBX_SectionType.Visible = False
        End If

    End Sub
    ''' <summary>
    ''' Configures a spring support. CHK_NonLinear picks between force limits (nonlinear) and
    ''' rotational stiffness (linear). AllowPreloads is true only for a nonlinear spring that uses
    ''' material data, and it controls the preload controls at the end. When unchecked, it clears
    ''' the nonlinear and stiffness inputs and hides the preload controls.
    ''' </summary>
    Private Sub RB_Spring_CheckedChanged(ByVal IsChecked As Boolean)
        Dim AllowPreloads As Boolean = False
        If IsChecked = True Then
            EnableGRBoxes(True)
            GRB_Temperature.Visible = False
            Dim nx As Integer = nSectionCur
            If nx < 0 Then nx = 0
            TXT_K.Enabled = True
            Me.CHK_NonLinear.Enabled = True

            Dim upperbound As Integer
            upperbound = Springs.GetUpperBound(0)

            ' The index list is cleared and not refilled for springs.
            CBX_Index.Items.Clear()

            SLAB_EffectI.Enabled = False
            DRP_MomentConnect.Enabled = SLAB_EffectI.Enabled
            Me.EfgGroupBox10.Visible = False
            Try
                TXT_X.Text = Project3D.DesignSections(nx).Staging(MySP.WallIndex).MyWall.X + (Project3D.DesignSections(nx).Staging(MySP.WallIndex).MyWall.W / 2)

                CHK_NonLinear.Enabled = True
                ' Nonlinear springs enable the max/min force boxes and disable rotational
                ' stiffness, while linear springs do the reverse. The prestress setting chosen in
                ' each branch lasts only until the unconditional enable after the Try.
                If CHK_NonLinear.Checked = True Then

                    TXT_FSP_MAX.Enabled = True
                    TXT_FSP_MIN.Enabled = True
                    TXT_Krot.Enabled = False

                    If CHK_ELPL_UseMaterial.Checked Then
                        AllowPreloads = True
                    Else
                        AllowPreloads = False
                    End If
                    GRB_PrestressOptions.Enabled = True
                Else

                    TXT_FSP_MAX.Enabled = False
                    TXT_FSP_MIN.Enabled = False
                    TXT_Krot.Enabled = True

                    AllowPreloads = False
                    GRB_PrestressOptions.Enabled = False
                End If
                ' Shows only the spring group. Its final visibility is set again below from
                ' AllowPreloads, so a linear spring ends with it hidden.
                ShowStrutSlabBoxes(False, False, False, True)

                GroupBox1.Enabled = False 'thermal load

                TXT_Lfix.Enabled = False
                TXT_LLslab.Enabled = False
                GRB_Unbraced.Enabled = False
                CHK_UserUnbraced.Checked = False
                CHK_UserUnbraced.Enabled = False
                TXT_LLslab.Enabled = False
                RBTN_EditSection.Enabled = False
                PAN_Rfix.Visible = False
                CHK_AutoLength.Visible = False

                ' The nonlinear option is offered only when the design section uses springs.
                CHK_NonLinear.Visible = Project3D.DesignSections(nx).UseSprings

            Catch ex As Exception
                MessageBox.Show(ex.Message)
                ' After an error the index list is disabled so no stale selection is edited.
                CBX_Index.Enabled = False
            End Try

            TXT_Angle.Enabled = True
            Me.TXT_S.Enabled = True

            ' Prestress options end up enabled for every checked spring, whichever nonlinear
            ' branch ran.
            GRB_PrestressOptions.Enabled = True

            GRB_PrestressOptions.Enabled = True
            CBX_SectionType.Visible = False

            ' With type 5, TXT_Lfix and its labels are hidden. In a two-wall section the helper
            ' also enables TXT_Angle and TXT_Lfree.
            DisableNotApplicableItemsForTwoWalls(5, MySP)  'spring

        Else
            CHK_NonLinear.Enabled = False
            CHK_NonLinear.Visible = False
            TXT_Krot.Enabled = False
            TXT_FSP_MAX.Enabled = False
            TXT_FSP_MIN.Enabled = False
            AllowPreloads = False
            CBX_SectionType.Visible = False
        End If
        ' These run for both branches, so unchecking always hides the preload controls.
        LAB_ELPL1.Visible = AllowPreloads
        LAB_ELPL2.Visible = AllowPreloads
        LAB_ELPL3.Visible = AllowPreloads
        LAB_ELPL4.Visible = AllowPreloads
        CBX_ELPL_MatIndex.Visible = AllowPreloads
        CBX_MatType.Visible = AllowPreloads
        TXT_ELPL_Stiff.Visible = AllowPreloads
        ' Overrides the spring group visibility set by ShowStrutSlabBoxes, so it stays visible
        ' only when AllowPreloads is true.
        EfgGroupBox7.Visible = AllowPreloads

    End Sub
    ''' <summary>
    ''' Lists steel strips, geogrids or geotextiles according to TYP. TYP is passed ByRef but only
    ''' read. Rotational restraint and stiffness options depend on spring or FE analysis. This
    ''' handler has no Try, so failures raise to the caller.
    ''' </summary>
    Private Sub RB_GRIDS_CheckedChanged(ByVal IsChecked As Boolean, ByRef TYP As Integer)
        If IsChecked = True Then

            GRB_Temperature.Visible = False
            CBX_Index.Items.Clear()

            Dim nx As Integer = nSectionCur
            If nx < 0 Then nx = 0

            If Project3D.DesignSections(nx).ShapeType = 3 Then
                Me.PAN_AngB.Visible = True
            End If
            ' The helical option never applies to grid-type supports and is hidden whether this is
            ' checked or not.
            Me.CHK_IsHelical.Enabled = False
            Me.CHK_IsHelical.Visible = False

            Dim i As Integer
            Dim UpperBound As Integer
            ShowStrutSlabBoxes(False, False, False, False)
            Me.EfgGroupBox10.Visible = False

            Me.PAN_Width.Visible = True

            Select Case TYP
                Case ModMain.TypeInteraction.Steel_Strips
                    UpperBound = Project3D.SteelStrips.Count - 1

                    For i = 0 To UpperBound
                        CBX_Index.Items.Add(Project3D.SteelStrips.Item(i).Name)
                    Next

                Case ModMain.TypeInteraction.Geogrid
                    UpperBound = Project3D.GeoGrids.Count - 1

                    For i = 0 To UpperBound
                        CBX_Index.Items.Add(Project3D.GeoGrids.Item(i).Name)
                    Next

                Case ModMain.TypeInteraction.Geotextile
                    UpperBound = Project3D.Geotextiles.Count - 1

                    For i = 0 To UpperBound
                        CBX_Index.Items.Add(Project3D.Geotextiles.Item(i).Name)
                    Next


            End Select
            ' The bound is recounted from the filled list, so a TYP outside the three cases gives
            ' -1 and leaves nothing selected.
            UpperBound = CBX_Index.Items.Count - 1
            ' On an empty list no entry is selected, since this handler has no Try.
            If MySPIndex <= UpperBound Then
                CBX_Index.SelectedIndex = MySPIndex
            ElseIf UpperBound >= 0 Then
                CBX_Index.SelectedIndex = 0
            End If

            EnableGRBoxes(False)
            TXT_X.Text = Project3D.DesignSections(nx).Staging(MySP.WallIndex).MyWall.X + Project3D.DesignSections(nx).Staging(MySP.WallIndex).MyWall.W

            TXT_Lfix.Enabled = True
            TXT_Lfree.Enabled = True
            CBX_Index.Enabled = True
            Me.CHK_NonLinear.Enabled = False
            TXT_Angle.Enabled = True
            TXT_LLslab.Enabled = False

            GRB_Unbraced.Enabled = False
            CHK_UserUnbraced.Checked = False
            CHK_UserUnbraced.Enabled = False
            TXT_LLslab.Enabled = False
            TXT_K.Enabled = False
            RBTN_EditSection.Enabled = True
            GRB_PrestressOptions.Enabled = True
            ' The rotational restraint panel is offered only for spring or FE analysis. The check
            ' below may hide it again for two distinct walls.
            If Project3D.DesignSections(nx).UseSprings Or Project3D.DesignSections(nx).UseFE Then
                PAN_Rfix.Visible = True
            Else
                PAN_Rfix.Visible = False
            End If

            ' check if multiple walls and connected wall is spring - if not, then automatic length allowed
            CHK_AutoLength.Enabled = False
            GroupBox1.Enabled = False
            ' The FE flag here and in the stiffness check at the end is read from
            ' DesignSections(nDesignSection) rather than the clamped nx. For a two-wall section,
            ' the panel is hidden when both wall indices are set and differ, and shown otherwise.
            If Project3D.DesignSections(nx).UseSprings Or Project3D.DesignSections(nDesignSection).UseFE Then

                If Project3D.DesignSections(nx).UseRightWall Then
                    If MySP.WallIndexEnd >= 0 And MySP.WallIndex >= 0 And MySP.WallIndex <> MySP.WallIndexEnd Then
                        PAN_Rfix.Visible = False
                    Else
                        PAN_Rfix.Visible = True
                    End If
                End If
            End If

            SLAB_EffectI.Enabled = False
            DRP_MomentConnect.Enabled = SLAB_EffectI.Enabled
            ' With type 0, a two-wall section whose end wall differs disables TXT_Lfree and
            ' TXT_Angle and hides TXT_Lfix. Otherwise TXT_Lfix stays visible.
            DisableNotApplicableItemsForTwoWalls(0, MySP)

            'Stiffness options
            PAN_StiffnessOptions.Visible = Project3D.DesignSections(nx).UseSprings
            ' Stiffness options appear when nx uses springs or nDesignSection uses FE.
            If Project3D.DesignSections(nDesignSection).UseFE Then PAN_StiffnessOptions.Visible = True
        Else
            ' When unchecked, only the helical option and section-type combo are hidden.
            Me.CHK_IsHelical.Enabled = False
            Me.CHK_IsHelical.Visible = False
            CBX_SectionType.Visible = False
        End If

    End Sub
    ''' <summary>
    ''' Enables the index list and the GRB_3 group with TXT_Z. GRB_4, GRB_5, TXT_S and prestress
    ''' options are enabled only when the argument is False. CBX_SupportType index 5 still enables
    ''' GRB_5, so a spring with index 5 gets GRB_5 enabled and GRB_4 disabled. The slab options
    ''' panel is shown only for index 3.
    ''' </summary>
    Private Sub EnableGRBoxes(ByVal IsFixedOrSpring As Boolean)

        Dim OtherConditions As Boolean = True
        If IsFixedOrSpring = True Then OtherConditions = False

        CBX_Index.Enabled = True
        ' Errors while enabling GRB_3 or TXT_Z are ignored so the remaining settings still apply.
        Try
            GRB_3.Enabled = True
            TXT_Z.Enabled = True
        Catch ex As Exception

        End Try
        GRB_4.Enabled = OtherConditions
        GRB_5.Enabled = OtherConditions
        TXT_S.Enabled = OtherConditions
        GRB_PrestressOptions.Enabled = OtherConditions

        If CBX_SupportType.SelectedIndex = 5 Then GRB_5.Enabled = True
        If IsFixedOrSpring Then GRB_PrestressOptions.Enabled = False
        If CBX_SupportType.SelectedIndex = 3 Then
            PAN_SlabOpt.Visible = True
        Else
            PAN_SlabOpt.Visible = False
        End If

    End Sub


    ''' <summary>
    ''' Each flag sets both Visible and Enabled of one group, in the order unbraced, load
    ''' (EfgGroupBox12), thermal (GroupBox1) and spring (EfgGroupBox7). Callers that need a
    ''' different enabled state must set it after this call.
    ''' </summary>
    Public Sub ShowStrutSlabBoxes(ShowUnbracedB As Boolean, ShowLoadB As Boolean, ShowThermalB As Boolean, ShowSpringB As Boolean)

        GRB_Unbraced.Visible = ShowUnbracedB
        EfgGroupBox12.Visible = ShowLoadB
        GroupBox1.Visible = ShowThermalB
        EfgGroupBox7.Visible = ShowSpringB

        GRB_Unbraced.Enabled = ShowUnbracedB
        EfgGroupBox12.Enabled = ShowLoadB
        GroupBox1.Enabled = ShowThermalB
        EfgGroupBox7.Enabled = ShowSpringB

    End Sub

    ''' <summary>
    ''' The horizontal and vertical unbraced lengths are editable only while the user-unbraced box
    ''' is ticked.
    ''' </summary>
    Private Sub CHK_UserUnbraced_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UserUnbraced.CheckedChanged
        If CHK_UserUnbraced.Checked Then
            TXT_LuH.Enabled = True
            TXT_LuV.Enabled = True
        Else
            TXT_LuH.Enabled = False
            TXT_LuV.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' TXT_Lfix and its two labels end up visible only when the type allows it. In a two-wall
    ''' section (UseRightWall), TXT_Angle and TXT_Lfree are always re-enabled or disabled here, and
    ''' in a single-wall section they are left alone. For example, a two-wall section with type 3,
    ''' WallIndex 0 and WallIndexEnd 1 disables TXT_Lfree and TXT_Angle and hides TXT_Lfix. With
    ''' WallIndexEnd -1, both are enabled and TXT_Lfix is still hidden.
    ''' </summary>
    Private Sub DisableNotApplicableItemsForTwoWalls(ByVal Type As Integer, ByVal MySP As Support)
        'walls situation  0= grid, 1=raker,2=strut, 3=slab, 4=fixed, 5=spring, 6 = brace

        Dim MakeLairVisibleandEnabled As Boolean = True 'both visibile and enabled

        ' Same clamp as the handlers: a negative current section reads the first design section.
        Dim nx As Integer = Math.Max(nSectionCur, 0)


        If Project3D.DesignSections(nx).UseRightWall Then  'two walls
            Dim MakeLfreeVisibleandEnabled As Boolean = True
            Dim MakeAngleVisibleandEnabled As Boolean = True
            Select Case Type
                Case 0 'grids
                    ' An end wall index of 0 or more that differs from the start wall means the
                    ' support spans two walls.
                    If MySP.WallIndexEnd >= 0 And MySP.WallIndexEnd <> MySP.WallIndex Then
                        MakeLfreeVisibleandEnabled = False
                        MakeAngleVisibleandEnabled = False
                        MakeLairVisibleandEnabled = False
                    End If

                Case 1 'raker
                    If MySP.WallIndexEnd >= 0 And MySP.WallIndexEnd <> MySP.WallIndex Then
                        MakeLfreeVisibleandEnabled = False
                        MakeAngleVisibleandEnabled = False
                        MakeLairVisibleandEnabled = False
                    End If
                    ' For type 1, TXT_Lfix is hidden in every two-wall case, so the inner test
                    ' only decides TXT_Lfree and TXT_Angle.
                    MakeLairVisibleandEnabled = False

                Case 2 'struts
                    MakeLairVisibleandEnabled = False
                Case 3 'slab
                    MakeLairVisibleandEnabled = False
                    If MySP.WallIndexEnd >= 0 And MySP.WallIndexEnd <> MySP.WallIndex Then
                        MakeLfreeVisibleandEnabled = False
                        MakeAngleVisibleandEnabled = False
                    End If

                ' Types 4, 5 and 6 hide TXT_Lfix but keep TXT_Lfree and TXT_Angle enabled.
                Case 4, 5, 6 'fixed support
                    MakeLairVisibleandEnabled = False
            End Select

            TXT_Angle.Enabled = MakeAngleVisibleandEnabled
            TXT_Lfree.Enabled = MakeLfreeVisibleandEnabled
        Else
            ' In a single-wall section only types 2, 4 and 5 hide TXT_Lfix, while types 0, 1, 3
            ' and 6 keep it visible.
            Select Case Type
                Case 2, 4, 5
                    MakeLairVisibleandEnabled = False
            End Select
        End If

        TXT_Lfix.Visible = MakeLairVisibleandEnabled
        Label5.Visible = MakeLairVisibleandEnabled
        LAB_L6.Visible = MakeLairVisibleandEnabled

        ' A raker with no end wall that is connected to a heel block (index 0 or more) shows the
        ' heel-block panel and hides the fixed length, overriding the result above. This helper
        ' never hides the heel-block panel.
        If MySP.Type = TypeSupport.Raker Then
            If MySP.WallIndexEnd < 0 Then
                If MySP.IsConnectedToHeelBlock And MySP.HeelBlockConnectionIndex >= 0 Then
                    Me.PAN_HeelBlock.Visible = True
                    TXT_Lfix.Visible = False
                    Label5.Visible = False
                    LAB_L6.Visible = False
                End If
            End If
        End If

    End Sub

End Class
End Namespace
