' Loads the settings of one support into the controls of the support-editing form for stage
' CurStage. The single routine copies scalar properties of the support directly and reads its
' stage-indexed values at CurStage. The support Type decides which inputs and panels are enabled
' or visible. The design section at nDesignSection can then hide the stiffness and Rfix panels,
' while nSectionCur sizes the wL array and sets the prestress stage range. Lookups that can fall
' outside their arrays or lists are wrapped in Try blocks that fall back to defaults instead of
' stopping the load.
Imports DEEPEX2014.MOD_FE_Tools
Imports DEEPEX2014.MOD_3D_Project
Imports Clipper2Lib
Imports DEEPEX2014.ERROR_MGR
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_Supports
Imports DEEPEX2014.MY_SHORING.MOD_SSI
Imports DEEPEX2014.REV_Classes
Imports DEEPEX2014.MOD_GENERAL
Imports DEEPEX2014.MOD_XML_Support
Imports DEEPEX2014.MOD_STRUCT_TUBULAR
Imports DEEPEX2014.MOD_STRUCTURAL

Namespace DEEPEX2014
Partial Public Class FRM_ModSupport
    Inherits System.Windows.Forms.Form




#Region "Aging"
    ''' <summary>
    ''' Only wL, the thermal values, the heel-block lookup and the shared-support index are guarded.
    ''' IsActive, TreatSlabAsPlug, AutoLength, IsPrestressed, Prestress and the accident loads are
    ''' read at CurStage outside any Try, so CurStage must be a valid index for each of them.
    ''' </summary>
    Private Sub UpdateSupportForm(MySPT As Support, CurStage As Integer)
        CHK_Active.Checked = MySPT.IsActive(CurStage)
        Dim nRounding As Integer = Project3D.GeneralInfo.RoundF
        Dim nRoundingM As Integer = Project3D.GeneralInfo.RoundM
        ' The helical-anchor box is both shown and enabled only when EnableHelicalAnchors is set.
        ' Otherwise it is hidden but still receives the stored value below.
        CHK_IsHelical.Visible = EnableHelicalAnchors
        CHK_IsHelical.Enabled = EnableHelicalAnchors

        CHK_ReleaseVerticalReaction.Checked = MySPT.ReleaseSlabVerticalEnds
        CHK_ReleaseEndReaction.Checked = MySPT.ReleaseEndReaction
        CHK_IsHelical.Checked = MySPT.IsHelicalAnchor

        CHK_AllowTension.Checked = MySPT.AllowTension
        CHK_IsSlave.Checked = MySPT.IsSlave
        CHK_TreatAsBaseSlab.Checked = MySPT.TreatSlabAsPlug(CurStage)
        CHK_NonLinear.Checked = MySPT.UseElastoPlastic
        CBX_SectionType.SelectedIndex = MySPT.StrutSectionType
        CBX_SupportType.SelectedIndex = MySPT.Type
        TXT_BetaTemp.Text = MySPT.BetaTemp
        CHK_AdjustStiffness.Checked = MySPT.AdjustStiffness
        TXT_MinEccentricity.Text = MySPT.MinEccentricity
        TXT_MinEccentricityY.Text = MySPT.MinEccentricityY
        ' These flags start as False, and each Case below sets only the ones its type needs. Type
        ' 3 is the only case that sets ShowYield, and only type 0 can set ShowRx.
        Dim ShowRx, ShowStiff, ShowYield As Boolean
        Select Case MySPT.Type
            Case 0
                TXT_K.Enabled = False
                CHK_NonLinear.Enabled = False
                CBX_Index.SelectedIndex = MySPT.Index
                ' A type 0 support shows the Rfix panel only when WallIndexEnd is negative and the
                ' design section uses springs or FE.
                If MySPT.WallIndexEnd < 0 Then
                    ShowRx = Project3D.DesignSections(nDesignSection).UseSprings
                    If Project3D.DesignSections(nDesignSection).UseFE Then
                        ShowRx = True
                    End If
                End If
                ShowStiff = True
            Case 1
                TXT_K.Enabled = False
                CHK_NonLinear.Enabled = False
                CBX_Index.SelectedIndex = MySPT.Index
                ShowStiff = True
                CBX_SectionType.Visible = True
            Case 2
                TXT_K.Enabled = False
                CHK_NonLinear.Enabled = False
                CBX_Index.SelectedIndex = MySPT.Index
                ShowStiff = True
                CBX_SectionType.Visible = True
            Case 3
                TXT_K.Enabled = False
                CHK_NonLinear.Enabled = False
                CBX_Index.SelectedIndex = MySPT.Index
                ShowStiff = True
                ShowYield = True
            Case 4
                TXT_K.Enabled = False
                CHK_NonLinear.Enabled = False
            Case 5
                TXT_K.Enabled = True
                CHK_NonLinear.Enabled = True
                ' Assigning a SelectedIndex outside the list throws in WinForms. For type 5 that
                ' case is caught and the combo is left with no selection (-1).
                Try
                    CBX_Index.SelectedIndex = MySPT.Index
                Catch
                    CBX_Index.SelectedIndex = -1
                End Try
                EfgGroupBox7.Visible = True
            Case 6
                CBX_Index.SelectedIndex = MySPT.Index
                ' The list is offset by one, so item 0 stands for Position -1. For example,
                ' Position 0 selects item 1.
                CBX_Position2.SelectedIndex = MySPT.Position + 1
                Button1N.Visible = True
            Case 7
                TXT_K.Enabled = False
                CHK_NonLinear.Enabled = False
                CBX_Index.SelectedIndex = MySPT.Index
                ShowStiff = True
                CBX_SectionType.Visible = False
        End Select
        ' This check runs after the Select and overrides it: without springs and without FE,
        ' neither panel is shown, whatever the support type.
        If Project3D.DesignSections(nDesignSection).UseSprings = False And Project3D.DesignSections(nDesignSection).UseFE = False Then
            ShowRx = False
            ShowStiff = False
        End If
        PAN_StiffnessOptions.Visible = ShowStiff
        PAN_Rfix.Visible = ShowRx
        TXT_StiffnessAdjustPercent.Text = MySPT.StiffAdjustPercent
        TXT_Krot.Text = MySPT.kROT
        TXT_K.Text = MySPT.kT
        TXT_FSP_MAX.Text = MySPT.FSP_MAX
        TXT_FSP_MIN.Text = MySPT.FSP_MIN

        ' Because only type 3 sets ShowYield, the base-slab option is visible for that type alone.
        CHK_TreatAsBaseSlab.Visible = ShowYield
        CHK_ELPL_UseMaterial.Checked = MySPT.UseMaterialStiff
        TXT_ELPL_Stiff.Text = MySPT.ELPL_stiff
        CBX_MatType.SelectedIndex = MySPT.MatType
        CBX_ELPL_MatIndex.SelectedIndex = MySPT.MatIndex
        ' The permanent flag maps to the combo as item 1 for permanent and item 0 for temporary.
        If MySPT.IsPermanent Then
            CBX_Permanent.SelectedIndex = 1
        Else
            CBX_Permanent.SelectedIndex = 0
        End If
        TXT_Lfix.Text = MySPT.Lfix
        TXT_Lfree.Text = MySPT.Lfree
        TXT_Rfix.Text = MySPT.Rfix
        TXT_X.Text = MySPT.X
        TXT_Z.Text = MySPT.Z
        TXT_Angle.Text = MySPT.Angle
        TXT_AngleB.Text = MySPT.AnglePlane
        TXT_S.Text = MySPT.S
        CHK_AutoLength.Checked = MySPT.AutoLength(CurStage)
        Try
            TXT_LLslab.Text = MySPT.wL(CurStage)
        Catch ex As Exception
            ' If wL has no entry for CurStage, the array is resized to the stage count of the
            ' current section, or up to CurStage when no section is current. ReDim Preserve keeps
            ' the existing values and zero-fills the new ones, and the box then shows 0.
            If nSectionCur >= 0 Then
                ReDim Preserve MySPT.wL(Project3D.DesignSections(nSectionCur).Nstages)
            Else
                ReDim Preserve MySPT.wL(CurStage)
            End If
            TXT_LLslab.Text = 0
        End Try
        CHK_AdjustPrestress.Checked = MySPT.IsPrestressed(CurStage)
        TXT_Prestress.Text = MySPT.Prestress(CurStage)
        ' With a current section, the prestress range runs from 1 to its Nstages, and the boxes
        ' are left unchanged if Nstages is below 1. Without a current section, the range is 0 to
        ' the upper bound of IsActive. For example, five IsActive entries give 0 to 4.
        If nSectionCur >= 0 Then
            If Project3D.DesignSections(nSectionCur).Nstages >= 1 Then
                TXT_Pr1.Text = 1
                TXT_Pr2.Text = Project3D.DesignSections(nSectionCur).Nstages
            End If
        Else
            TXT_Pr1.Text = 0
            TXT_Pr2.Text = MySPT.IsActive.GetUpperBound(0)
        End If
        ' TXT_Prestress follows IsPrestressed, but the two IsActive checks below run later and
        ' decide the final state of GRB_PrestressOptions. A prestressed but inactive support
        ' therefore ends with an editable prestress box inside a disabled group.
        If MySPT.IsPrestressed(CurStage) Then
            TXT_Prestress.Enabled = True
            GRB_PrestressOptions.Enabled = True
        Else
            TXT_Prestress.Enabled = False
            GRB_PrestressOptions.Enabled = False
        End If
        If MySPT.IsActive(CurStage) = False Then
            GRB_PrestressOptions.Enabled = False
            GRB_PrestressOptions.Enabled = False
        End If
        If MySPT.IsActive(CurStage) = True Then
            GRB_PrestressOptions.Enabled = True
            GRB_PrestressOptions.Enabled = True
        End If
        ' LuH and LuV are editable only when custom unbraced lengths are used. Their stored values
        ' are written to the boxes in either case.
        If MySPT.UseCustomUnbraced = True Then
            CHK_UserUnbraced.Checked = True
            TXT_LuH.Enabled = True
            TXT_LuV.Enabled = True
        Else
            TXT_LuH.Enabled = False
            TXT_LuV.Enabled = False
        End If
        TXT_LuH.Text = MySPT.LuH
        TXT_LuV.Text = MySPT.LuV

        ' The unbraced-length group is enabled for types 1 to 3 and disabled for types 0, 4, 5 and
        ' 7. Type 6 leaves both controls as they were.
        Select Case MySPT.Type
            Case 0
                GRB_Unbraced.Enabled = False
                CHK_UserUnbraced.Enabled = False
            Case 1
                GRB_Unbraced.Enabled = True
                CHK_UserUnbraced.Enabled = True
            Case 2
                GRB_Unbraced.Enabled = True
                CHK_UserUnbraced.Enabled = True
            Case 3
                GRB_Unbraced.Enabled = True
                CHK_UserUnbraced.Enabled = True
            Case 4
                GRB_Unbraced.Enabled = False
                CHK_UserUnbraced.Enabled = False
            Case 5
                GRB_Unbraced.Enabled = False
                CHK_UserUnbraced.Enabled = False
            Case 6
            Case 7
                GRB_Unbraced.Enabled = False
                CHK_UserUnbraced.Enabled = False
        End Select
        ' If either thermal lookup fails, the two boxes keep whatever text they already held.
        Try
            TXT_ThermalE.Text = MySPT.ThermalE(CurStage)
            TXT_Temperature.Text = MySPT.Temperature(CurStage)
        Catch ex As Exception
        End Try
        SLAB_EffectI.Value = MySPT.MomentEffective
        ' If the heel-block index cannot be selected, the connection is shown as unchecked and
        ' both heel-block controls are disabled.
        Try
            CHK_ConnectToHeelBlock.Checked = MySPT.IsConnectedToHeelBlock
            CBX_HeelBlocks.SelectedIndex = MySPT.HeelBlockConnectionIndex
        Catch ex As Exception
            CHK_ConnectToHeelBlock.Checked = False
            CHK_ConnectToHeelBlock.Enabled = False
            CBX_HeelBlocks.Enabled = False
        End Try
        CHK_SecondaryPY.Checked = MySPT.IncludeSecondaryPY
        ' A type 0 support with no end wall and a valid heel-block connection swaps in the
        ' heel-block panel. The Lfix box and its two labels are hidden in that case.
        If MySPT.Type = 0 Then
            If MySPT.WallIndexEnd < 0 Then
                If MySPT.IsConnectedToHeelBlock And MySPT.HeelBlockConnectionIndex >= 0 Then
                    PAN_HeelBlock.Visible = True
                    TXT_Lfix.Visible = False
                    Label5.Visible = False
                    LAB_L6.Visible = False
                End If
            End If
        End If
        TXT_PyAcc.Text = MySPT.PaccidentY(CurStage)
        TXT_PhAcc.Text = MySPT.PaccidentH(CurStage)
        CHK_ShareLoad.Checked = MySPT.ShareReactionload

        Try
            ' Shared-support indices are offset by one, so -1 selects item 0. If selection fails,
            ' item 0 is chosen only when a current section exists; otherwise the previous
            ' selection stays.
            CBX_SharedSuppIndx.SelectedIndex = MySPT.SharedSupportIndex + 1
        Catch ex As Exception
            If nSectionCur >= 0 Then
                CBX_SharedSuppIndx.SelectedIndex = 0
            End If
        End Try

        CBX_SectionType.SelectedIndex = MySPT.StrutSectionType
        CBX_BaseReaction.SelectedIndex = MySPT.BaseSpringMethod
        TXT_BaseReactModulus.Text = MySPT.BaseSubgradeReaction
        ' The install method is clamped to at least 1 and shifted so that method 1 is item 0.
        ' Stored values of 0 or less also select item 0.
        Dim nMethod As Integer = MySPT.MyPile.MyPile.MyPile.PileInstallMethod
        nMethod = Math.Max(nMethod, 1)
        CBX_PileTypeMethod.SelectedIndex = nMethod - 1
        CBX_DrivenConcType.SelectedIndex = MySPT.MyPile.MyPile.MyPile.PrecastTypeDriven
        CHK_TipIsPlugged.Checked = MySPT.MyPile.MyPile.MyPile.PileTipIsPlugged
        WriteTextBox(MySPT.MyWidth, TXT_Width, 0, False)
        TXT_MSE_ConnectionStrengthPercent.Text = MySPT.MSE_ConnectionPercent
        TXT_MSE_ConnectionStrengthUser.Text = MySPT.MSE_ConnectionStrengthUser
        CBX_MSE_ConnectStrengthType.SelectedIndex = MySPT.MSE_ConnectionStrengthType
    End Sub

#End Region


End Class
End Namespace
