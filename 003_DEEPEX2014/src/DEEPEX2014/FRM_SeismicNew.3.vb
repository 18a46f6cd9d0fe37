' Loads one construction stage's seismic settings into this dialog, shows it modally, and writes
' the values back when the dialog closes. Both constructors choose the stage from Staging(0) or
' Staging(1) of a design section according to EditRight. They fill the controls through
' Update_CalcForm, adjust the caption and the wall-height field, call ShowDialog, and, if
' GetValues is True, call GetCalcData before disposing the form. The remaining private methods
' each set which groups and water-pressure options are enabled or visible for one calculation
' method. PARATIE_OKB, taken from the section's UseSprings, gates the pore-pressure controls in
' two of them, and MyWindex records the edited wall: 0, 1, or -1 for both.
Namespace DEEPEX2014
Partial Public Class FRM_SeismicNew
    Inherits System.Windows.Forms.Form


	''' <summary>
	''' Copies each seismic field of MyST into its control. DS is used only for its UseSprings flag,
	''' and numeric fields reach the text boxes through Visual Basic's implicit conversion to
	''' String.
	''' </summary>
	Private Sub Update_CalcForm(ByRef MyST As Stage, ByRef DS As DesignSection)
		Me.CH_UseEQ.Checked = MyST.EQ_Use
		Me.TXT_EQ_Ptop.Text = MyST.EQ_Utop
		Me.TXT_EQ_Pbot.Text = MyST.EQ_Ubot
		Me.TXT_EQ_Ztop.Text = MyST.EQ_Ztop
		Me.TXT_EQ_Zbot.Text = MyST.EQ_Zbot
		Me.TXT_EQ_Ru.Text = MyST.EQ_Ru

		' EQ_kFlag maps 1 to pervious, 0 to impervious and -1 to automatic. Any other value leaves
		' all three buttons as they were.
		If (MyST.EQ_kFlag = 1) Then
			Me.RB_EQ_Pervious.Checked = True
		ElseIf (MyST.EQ_kFlag = 0) Then
			Me.RB_EQ_Impervious.Checked = True
		ElseIf (MyST.EQ_kFlag = -1) Then
			Me.RB_EQwatAuto.Checked = True
		End If


		Me.TXT_Ax.Text = MyST.EQ_ax
		Me.TXT_Ay.Text = MyST.EQ_ay
		Me.TXT_EQ_B.Text = MyST.EQ_B
		Me.TXT_AxBase.Text = MyST.EQ_aHbase
		Me.TXT_EQ_S.Text = MyST.EQ_S
		Me.TXT_EQ_I.Text = MyST.EQ_Gamma
		Me.TXT_EQ_R.Text = MyST.EQ_R
		Me.TXT_EQ_St.Text = MyST.EQ_St
		Me.TXT_EQ_Dx.Text = MyST.EQ_DXallowDes
		Me.TXT_aMax.Text = MyST.EQ_aMax
		Me.TXT_Vmax.Text = MyST.EQ_vMax
		Me.TXT_VmaxByAmax.Text = MyST.EQ_VmaxByAmax
		' The excess pore-pressure ratio field and its label are shown only when the section uses
		' springs.
		Me.LAB_EQ_ExcessRu.Visible = DS.UseSprings
		Me.TXT_EQ_Ru.Visible = DS.UseSprings
		Me.RB_EQ_Impervious.Visible = True
		Me.RB_EQ_Pervious.Visible = True

		If MyST.EQ_Hexc = True Then
			Me.RB_EQtoHexc.Checked = True
		Else
			Me.RB_EQtoBottom.Checked = True
		End If

		' SelectedIndex comes straight from EQ_Method. This line is outside any Try, so an index
		' beyond the list raises ArgumentOutOfRangeException out of the whole method.
		Me.CBX_Method.SelectedIndex = MyST.EQ_Method
		Me.CHK_EQ_UseCodeAx.Checked = MyST.EQ_UseCodeAx
		Me.LST_EQ_Code.Enabled = MyST.EQ_UseCodeAx
		Me.LST_EQ_SoilClass.Enabled = MyST.EQ_UseCodeAx

		Me.CHK_EQ_UseCustomTrapezoi.Checked = MyST.EQ_UseCustomTrapezoid
		Me.TXT_EQ_TrapezoidTop.Text = MyST.EQ_TrapTopPercent

		Try
			' The soil-class list is refilled for the stored code before the soil type is chosen
			' from it. A failure here is ignored, so the remaining controls still load.
			UpdateSoilTypeClassForCode(MyST.EQ_CodeIndex, LST_EQ_SoilClass)
		Catch ex As Exception
		End Try
		' The code index is used both to select the item and to read its text. Neither line is
		' inside a Try, so an index outside the list stops the load at this point.
		Me.LST_EQ_Code.SelectedIndex = MyST.EQ_CodeIndex
		Me.LST_EQ_Code.Text = Me.LST_EQ_Code.Items.Item(MyST.EQ_CodeIndex)

		Try
			' Setting Text on the soil-class control selects the matching entry if the list holds
			' one. Any error is skipped.
			Me.LST_EQ_SoilClass.Text = MyST.EQ_SoilType
		Catch ex As Exception

		End Try

		Try
			If MyST.EQ_WallIsRigid = False Then
				Me.RB_Wall_Flexible.Checked = True
			Else
				Me.RB_Wall_Rigid.Checked = True
			End If
		Catch ex As Exception

		End Try

		' For options 1 to 3, the matching handler is also called directly with an empty
		' EventArgs, so its dependent controls get set up. Option 0 only checks its button.
		Dim MyE As New EventArgs
		Try
			Select Case MyST.EQ_Rmethod
				Case 0
					Me.RB_R_User.Checked = True
				Case 1
					Me.RB_R_BuildingCode.Checked = True
					RB_R_BuildingCode_Click(Me.RB_R_BuildingCode, MyE)
				Case 2
					Me.RB_R_LiaoWhitman.Checked = True
					RB_R_LiaoWhitman_CheckedChanged(Me.RB_R_LiaoWhitman, MyE)
				Case 3
					Me.RB_R_RichardsElms.Checked = True
					RB_R_RichardsElms_CheckedChanged(Me.RB_R_RichardsElms, MyE)

			End Select

		Catch ex As Exception

		End Try

		Try

			' The stored height is loaded only when a custom height is flagged. Otherwise the
			' constructors fill this field with the wall length.
			If MyST.EQ_UseCustomHwall Then Me.TXT_Hwall.Text = MyST.EQ_Hwall

			Me.TXT_ITA_aFactor.Text = MyST.EQ_ITA_alpha
			Me.TXT_ITA_bFactor.Text = MyST.EQ_ITA_beta
			Me.TXT_ITA_Us.Text = MyST.EQ_ITA_Us

		Catch ex As Exception

		End Try

		Me.CHK_IncludeWallInertia.Checked = MyST.EQ_UseWallInertia
		Me.CHK_ItaManual.Checked = MyST.EQ_UseCustomHwall
		Me.TXT_EQ_Fo.Text = MyST.EQ_Fo
		Me.CHK_EQ_HydroPressures.Checked = MyST.EQ_HydroDynamic_UsePressures
		Me.CHK_IgnoreFreeWaterHydrodynamic.Checked = MyST.EQ_IgnoreFreeWaterHydrodynamic
		Me.CBX_MO_Formulation.SelectedIndex = MyST.MononobeFormulation

	End Sub
    ''' <summary>
    ''' nDES is resolved to its parent section through GetMyDSparent. The parent supplies the wall
    ''' lengths, the write-back target and the link check. PARATIE_OKB comes from section nDES
    ''' itself, while the stage values shown are read from section ModMain.nDesignSection.
    ''' </summary>
    Public Sub New(ByVal MyN As Integer, ByVal EditRight As Boolean, ByVal EditBoth As Boolean, nDES As Integer)
        Me.InitializeComponent()
        InitFormLocale()
        EditRight1 = EditRight
        EditBoth1 = EditBoth
        Me.EFG7_UserEQ.Visible = False
        Dim DS As Integer = nDES
		DS = MOD_DesignSections.GetMyDSparent(MOD_3D_Project.Project3D.DesignSections, DS)
		MyDSnumber = DS

		If MOD_3D_Project.Project3D.DesignSections(nDES).UseSprings Then PARATIE_OKB = True Else PARATIE_OKB = False

		' EditRight False reads stage MyN from Staging(0), and True reads it from Staging(1).
		' MyWindex records which wall was used.
		If EditRight = False Then
			Update_CalcForm(MOD_3D_Project.Project3D.DesignSections(ModMain.nDesignSection).Staging(0).S(MyN), MOD_3D_Project.Project3D.DesignSections(DS))
			MyWindex = 0
		Else
			Update_CalcForm(MOD_3D_Project.Project3D.DesignSections(ModMain.nDesignSection).Staging(1).S(MyN), MOD_3D_Project.Project3D.DesignSections(DS))
			MyWindex = 1

		End If



		Nst = MyN

		' When editing both walls, the values shown still come from whichever staging EditRight
		' selected above, but MyWindex becomes -1.
		If EditBoth = True Then
			If LangNumber = 1 Then Me.Text = Me.Text + " per entrambe le paratie" Else Me.Text = Me.Text + " for Both Walls"

			' Runs after Update_CalcForm, so the wall length replaces the height unless a custom height is in use.
			If Not Me.CHK_ItaManual.Checked Then TXT_Hwall.Text = MOD_3D_Project.Project3D.DesignSections(DS).Staging(0).MyWall.L
			MyWindex = -1
		Else
			' The default height is the first wall's length. When editing the second wall alone,
			' it is then replaced by the length from Staging(1).
			If Not Me.CHK_ItaManual.Checked Then Me.TXT_Hwall.Text = MOD_3D_Project.Project3D.DesignSections(DS).Staging(0).MyWall.L
			If EditRight = True Then
				If LangNumber = 1 Then Me.Text = Me.Text + " per paratia destra" Else Me.Text = Me.Text + " for 2nd Wall ONLY"
				If Not Me.CHK_ItaManual.Checked Then Me.TXT_Hwall.Text = MOD_3D_Project.Project3D.DesignSections(DS).Staging(1).MyWall.L
			End If
			' The "first wall only" suffix is added only when the section actually has a right
			' wall. With a single wall the caption stays unchanged.
			If MOD_3D_Project.Project3D.DesignSections(DS).UseRightWall And Not EditRight Then
				If LangNumber = 1 Then Me.Text = Me.Text + " per paratia sinistra" Else Me.Text = Me.Text + " for 1st Wall ONLY"
			End If

		End If


		' Unit labels come from the project's GeneralInfo. Acceleration is shown as length per
		' sec2 and velocity as length per sec.
		Me.LAB_Amax.Text = MOD_3D_Project.Project3D.GeneralInfo.UnitL + "/sec2"
		Me.LAB_Vmax.Text = MOD_3D_Project.Project3D.GeneralInfo.UnitL + "/sec"
		Me.LAB_DX1.Text = MOD_3D_Project.Project3D.GeneralInfo.UnitD
		Me.LAB_S1.Text = MOD_3D_Project.Project3D.GeneralInfo.UnitS
		Me.LAB_S2.Text = MOD_3D_Project.Project3D.GeneralInfo.UnitS
		Me.Label13.Text = MOD_3D_Project.Project3D.GeneralInfo.UnitL
		Me.Label14.Text = MOD_3D_Project.Project3D.GeneralInfo.UnitD

		' IsUpdatingB is cleared only after every control has been filled, just before the dialog
		' is shown.
		Me.IsUpdatingB = False
		' ShowDialog blocks until the user closes the form, so the whole edit session, including
		' the write-back, runs inside this constructor.
		Me.ShowDialog()
		' Values are written back only if GetValues is True once the dialog closes. An error
		' during the write-back is reported, and links are then not re-examined on the parent
		' section.
		If GetValues = True Then
			Try
				GetCalcData(MyN, EditRight, EditBoth, MOD_3D_Project.Project3D.DesignSections(DS))
				MOD_DesignSections.ExamineAllLinks(DS, MOD_3D_Project.Project3D.DesignSections)
			Catch ex As Exception
				MsgBox(ex.Message, MsgBoxStyle.Exclamation)
			End Try

		End If

		' The form disposes itself at the end of the constructor, so the caller gets an object
		' that is already disposed.
		Me.Dispose()

	End Sub
    ''' <summary>
    ''' This overload reads from and writes to the DesignSection object it is given. It does no
    ''' parent lookup and does not call ExamineAllLinks afterwards.
    ''' </summary>
    Friend Sub New(ByVal MyN As Integer, ByVal EditRight As Boolean, ByVal EditBoth As Boolean, ByVal DS As DesignSection)
        Me.InitializeComponent()
        InitFormLocale()
        EditRight1 = EditRight
        EditBoth1 = EditBoth
        Me.EFG7_UserEQ.Visible = False

        If DS.UseSprings Then PARATIE_OKB = True Else PARATIE_OKB = False

        If EditRight = False Then
            Update_CalcForm(DS.Staging(0).S(MyN), DS)
            MyWindex = 0
        Else
            Update_CalcForm(DS.Staging(1).S(MyN), DS)
            MyWindex = 1

        End If

        Nst = MyN

        If EditBoth = True Then
            If LangNumber = 1 Then Me.Text = Me.Text + " per entrambe le paratie" Else Me.Text = Me.Text + " for Both Walls"

            If Not Me.CHK_ItaManual.Checked Then Me.TXT_Hwall.Text = DS.Staging(0).MyWall.L
            MyWindex = -1
        Else
            If Not Me.CHK_ItaManual.Checked Then Me.TXT_Hwall.Text = DS.Staging(0).MyWall.L
            If EditRight = True Then
                If LangNumber = 1 Then Me.Text = Me.Text + " per paratia destra" Else Me.Text = Me.Text + " for 2nd Wall ONLY"
                If Not Me.CHK_ItaManual.Checked Then Me.TXT_Hwall.Text = DS.Staging(1).MyWall.L
            End If
            If DS.UseRightWall And Not EditRight Then
                If LangNumber = 1 Then Me.Text = Me.Text + " per paratia sinistra" Else Me.Text = Me.Text + " for 1st Wall ONLY"
            End If

        End If

        Me.LAB_Amax.Text = MOD_3D_Project.Project3D.GeneralInfo.UnitL + "/sec2"
        Me.LAB_Vmax.Text = MOD_3D_Project.Project3D.GeneralInfo.UnitL + "/sec"
        Me.LAB_DX1.Text = MOD_3D_Project.Project3D.GeneralInfo.UnitD
        Me.LAB_S1.Text = MOD_3D_Project.Project3D.GeneralInfo.UnitS
        Me.LAB_S2.Text = MOD_3D_Project.Project3D.GeneralInfo.UnitS
        Me.Label13.Text = MOD_3D_Project.Project3D.GeneralInfo.UnitL
        Me.Label14.Text = MOD_3D_Project.Project3D.GeneralInfo.UnitD

        Me.IsUpdatingB = False
        Me.ShowDialog()
		' Values are written back only if GetValues is True. Any exception during GetCalcData is
		' shown as a warning message.
		If GetValues = True Then
			Try
				GetCalcData(MyN, EditRight, EditBoth, DS)
			Catch ex As Exception
				MsgBox(ex.Message, MsgBoxStyle.Exclamation)
			End Try
		End If

		Me.Dispose()

	End Sub
    ''' <summary>
    ''' Sets up the semi-rigid method. PPOK is False, so the pervious and impervious buttons stay
    ''' visible but disabled, and the excess-Ru field and its label are hidden.
    ''' </summary>
    Private Sub RB_SemiRigid_CheckedChanged()
        Me.EFG_Water.Enabled = False
        Me.EFG_Depth.Enabled = True
        Me.TXT_EQ_B.Enabled = True
        Me.EFG7_UserEQ.Visible = False
        Me.TXT_EQ_B.Enabled = True
        Dim PPOK As Boolean = False
        Me.RB_EQ_Impervious.Visible = True
        Me.RB_EQ_Pervious.Visible = True
        Me.RB_EQ_Impervious.Enabled = PPOK
        Me.RB_EQ_Pervious.Enabled = PPOK
        Me.LAB_EQ_ExcessRu.Visible = False
        Me.RB_EQwatAuto.Enabled = False
        Me.TXT_EQ_Ru.Enabled = PPOK
        Me.TXT_EQ_Ru.Visible = PPOK
        Me.LAB_EQ_ExcessRu.Visible = PPOK

        ' When code acceleration is in use and code index 1 is selected, the B factor is forced to
        ' 1 and locked. The same rule appears in the next two methods.
        If Me.CHK_EQ_UseCodeAx.Checked = True And Me.LST_EQ_Code.SelectedIndex = 1 Then
            Me.TXT_EQ_B.Enabled = False
            Me.TXT_EQ_B.Text = 1
        End If

        ' Groups GRB3, GRB3B and GRB3C are switched on only for a flexible wall. For a rigid wall
        ' they keep their current state.
        If Me.RB_Wall_Flexible.Checked = True Then
            Me.GRB3.Enabled = True
            Me.GRB3B.Enabled = True
            Me.GRB3C.Enabled = True
        End If

    End Sub
    ''' <summary>
    ''' For this method, every water option and the Ru field end up enabled and visible. The later
    ''' PPOK assignment overrides the earlier disabling of RB_EQwatAuto.
    ''' </summary>
    Private Sub RB_RichardsShi_CheckedChanged()
        Me.EFG_Water.Enabled = True
        Me.EFG_Depth.Enabled = True
        Me.TXT_EQ_B.Enabled = True
        Me.EFG7_UserEQ.Visible = False
        Me.RB_EQwatAuto.Enabled = False
        Dim PPOK As Boolean = True
        Me.RB_EQ_Impervious.Visible = True
        Me.RB_EQ_Pervious.Visible = True
        Me.RB_EQ_Impervious.Enabled = PPOK
        Me.RB_EQ_Pervious.Enabled = PPOK
        Me.RB_EQwatAuto.Enabled = PPOK
        Me.RB_EQwatAuto.Visible = PPOK
        Me.TXT_EQ_Ru.Enabled = PPOK
        Me.TXT_EQ_Ru.Visible = PPOK
        Me.LAB_EQ_ExcessRu.Visible = PPOK

        If Me.CHK_EQ_UseCodeAx.Checked = True And Me.LST_EQ_Code.SelectedIndex = 1 Then
            Me.TXT_EQ_B.Enabled = False
            Me.TXT_EQ_B.Text = 1
        End If

        If Me.RB_Wall_Flexible.Checked = True Then
            Me.GRB3.Enabled = True
            Me.GRB3B.Enabled = True
            Me.GRB3C.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Enables and shows all water-pressure options and Ru. Only GRB3 is enabled here, and GRB3B
    ''' and GRB3C are disabled whatever the wall type.
    ''' </summary>
    Private Sub RB_WoodAutomatic_CheckedChanged()
        Me.EFG_Water.Enabled = True
        Me.EFG_Water.Visible = True
        Me.RB_EQ_Impervious.Visible = True
        Me.RB_EQ_Pervious.Enabled = True
        Me.RB_EQ_Impervious.Enabled = True
        Me.RB_EQ_Pervious.Visible = True
        Me.RB_EQ_Pervious.Enabled = True
        Me.TXT_EQ_Ru.Visible = True
        Me.TXT_EQ_Ru.Enabled = True
        Me.LAB_EQ_ExcessRu.Visible = True
        Me.EFG_Depth.Enabled = True
        Me.TXT_EQ_B.Enabled = True
        Me.EFG7_UserEQ.Visible = False
        Me.RB_EQwatAuto.Enabled = True

        If Me.CHK_EQ_UseCodeAx.Checked = True And Me.LST_EQ_Code.SelectedIndex = 1 Then
            Me.TXT_EQ_B.Enabled = False
            Me.TXT_EQ_B.Text = 1
        End If

        Me.GRB3.Enabled = True
        Me.GRB3B.Enabled = False
        Me.GRB3C.Enabled = False
    End Sub
    ''' <summary>
    ''' With the building-code method, the water, depth and B inputs are all disabled, because those
    ''' values are not entered by hand.
    ''' </summary>
    Private Sub RB_BuildingCode_CheckedChanged()
        Me.EFG_Water.Enabled = False
        Me.EFG_Depth.Enabled = False
        Me.TXT_EQ_B.Enabled = False
        Me.EFG7_UserEQ.Visible = False
        If Me.RB_Wall_Flexible.Checked = True Then
            Me.GRB3.Enabled = True
            Me.GRB3B.Enabled = True
            Me.GRB3C.Enabled = True
        End If
    End Sub
    ''' <summary>
    ''' Shows the user-input group. A checked automatic water option is replaced by pervious.
    ''' Automatic, Label22, the Ru field and its label then follow PARATIE_OKB; without springs, for
    ''' example, automatic and Ru stay disabled.
    ''' </summary>
    Private Sub RB_WoodManual_CheckedChanged()
        Me.EFG_Water.Enabled = True
        Me.EFG_Depth.Enabled = False
        Me.TXT_EQ_B.Enabled = False
        Me.EFG7_UserEQ.Visible = True
        Me.EFG7_UserEQ.Enabled = True
        If Me.RB_EQwatAuto.Checked = True Then
            Me.RB_EQwatAuto.Checked = False
            Me.RB_EQwatAuto.Enabled = False
            Me.RB_EQ_Pervious.Checked = True
        End If
        Me.RB_EQwatAuto.Enabled = PARATIE_OKB
        Me.Label22.Visible = PARATIE_OKB
        Me.RB_EQ_Impervious.Visible = True
        Me.RB_EQ_Pervious.Enabled = True
        Me.RB_EQ_Impervious.Enabled = True
        Me.RB_EQ_Pervious.Enabled = True
        Me.TXT_EQ_Ru.Enabled = PARATIE_OKB
        Me.LAB_EQ_ExcessRu.Visible = PARATIE_OKB
    End Sub
    ''' <summary>
    ''' Matches the manual method above, except that the Ru field and its label are always off. For
    ''' a flexible wall, only GRB3 of the three groups is enabled.
    ''' </summary>
    Private Sub RB_UserEQ()
        Me.EFG_Water.Enabled = True
        Me.EFG_Depth.Enabled = False
        Me.TXT_EQ_B.Enabled = False
        Me.EFG7_UserEQ.Visible = True
        Me.EFG7_UserEQ.Enabled = True
        If Me.RB_EQwatAuto.Checked = True Then
            Me.RB_EQwatAuto.Checked = False
            Me.RB_EQwatAuto.Enabled = False
            Me.RB_EQ_Pervious.Checked = True
        End If
        Me.RB_EQwatAuto.Enabled = PARATIE_OKB
        Me.Label22.Visible = PARATIE_OKB
        Me.RB_EQ_Impervious.Visible = True
        Me.RB_EQ_Pervious.Enabled = True
        Me.RB_EQ_Impervious.Enabled = True
        Me.RB_EQ_Pervious.Enabled = True
        Me.TXT_EQ_Ru.Enabled = False
        Me.LAB_EQ_ExcessRu.Visible = False
        If Me.RB_Wall_Flexible.Checked = True Then
            Me.GRB3.Enabled = True
            Me.GRB3B.Enabled = False
            Me.GRB3C.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Mononobe-Okabe keeps B locked and enables every water option. PANEL_Ru and Label22 are
    ''' hidden, while the Ru field and its label stay visible.
    ''' </summary>
    Private Sub RB_MononobeOkabe_CheckedChanged()
        Me.EFG_Water.Enabled = True
        Me.EFG_Depth.Enabled = True
        Me.TXT_EQ_B.Enabled = False
        Me.EFG7_UserEQ.Visible = False
        Me.RB_EQwatAuto.Enabled = False
        Dim PPOK As Boolean = True
        Me.RB_EQ_Impervious.Visible = True
        Me.RB_EQ_Pervious.Visible = True
        Me.RB_EQ_Impervious.Enabled = PPOK
        Me.RB_EQ_Pervious.Enabled = PPOK
        Me.RB_EQwatAuto.Enabled = PPOK
        Me.RB_EQwatAuto.Visible = PPOK
        Me.Label22.Visible = False
        Me.TXT_EQ_Ru.Enabled = PPOK
        Me.TXT_EQ_Ru.Visible = PPOK
        Me.PANEL_Ru.Visible = False
        Me.LAB_EQ_ExcessRu.Visible = PPOK
        If Me.RB_Wall_Flexible.Checked = True Then
            Me.GRB3.Enabled = True
            Me.GRB3B.Enabled = True
            Me.GRB3C.Enabled = True
        End If
    End Sub

End Class
End Namespace
