' Copies the choices made on the quick calculation options form into a design section's
' project-level options and its per-wall, per-stage settings, and handles the form's OK, Cancel
' and soil-code radio buttons. GetCalcData first picks an inclusive stage range from the prestress
' radio buttons, then branches on the shared OptionSelect1 value. Some options are written once
' and end the method early. Others fill a wall-by-stage grid, and a second pass over the chosen
' walls writes the pressure, settlement, passive and wall options. The OK handler sets GetValues
' and hides the form, first clearing calculated flags when results exist and the user agrees. The
' soil-code radio handlers show, hide, enable or disable the code and case pickers that the A15
' branch reads.
Namespace DEEPEX2014
Partial Public Class FRM_QuickCalcOptions
    Inherits System.Windows.Forms.Form

    Private Sub GetCalcData(ByVal MyN As Integer, ByRef nWALL As Integer, ByRef DS As DesignSection)

        ' AIV1 and AIV2 are the first and last stage index, inclusive, that the stage loops below
        ' write to; both stay 0 if none of the three range radio buttons is checked.
        Dim AIV1 As Int32
        Dim AIV2 As Int32
        Dim I As Int32
        Dim iPf As Int32
        Dim nWallS As Int32
        Dim nWallF As Int32
        Dim mBeta As Double = -1.0R
        Dim Msg As String
        ' All stages runs from stage 0 through Nst inclusive, so for example Nst = 4 writes five
        ' stages.
        If RB_PrestAll.Checked = True Then AIV1 = 0 : AIV2 = Nst
        If RB_PrestThisStage.Checked = True Then AIV1 = MyN : AIV2 = MyN
        ' Non-numeric text in either box makes the conversion throw before anything is written.
        If RB_PrestFromTo.Checked = True Then AIV1 = CType(TXT_Pr1.Text, Int32) : AIV2 = CType(TXT_Pr2.Text, Int32)

        ' This writes to Project3D.DesignSections(nDES), and the last line of the method writes
        ' the same combo index to DS, but the branches that exit early only reach this first
        ' write.
        Project3D.DesignSections(nDES).NL_ANALYSIS_TYPE = CBX_NL_ANALYSIS_TYPE.SelectedIndex
        ' With springs on, nonlinear analysis type 1 also switches the section to conventional
        ' analysis; other types leave UseConventional as it was.
        If Project3D.DesignSections(nDES).UseSprings = True Then
            If Project3D.DesignSections(nDES).NL_ANALYSIS_TYPE = 1 Then
                Project3D.DesignSections(nDES).UseConventional = True
            End If
        End If

        ' This first pass handles options that are not per-stage pressure settings; A11, A20 and
        ' A22 finish here, and the rest fall through to the wall loop below.
        Select Case OptionSelect1

            Case FRM_QuickCalcOptions.MenuItem.A9

                DS.STAT_nITER = CType(TXT_STAT_nIter.Text, Int32)
                DS.STAT_Confidence = CType(TXT_Confidence.Text, Double)
                DS.STAT_AutoSTRconfidence = CHK_STAT_AutoSTRConfidence.Checked

            Case FRM_QuickCalcOptions.MenuItem.A7, FRM_QuickCalcOptions.MenuItem.A8
                ' Math.Max turns the -1 of an unselected combo into approach 0.
                DS.OptUseDistributionSurchargeApproachLEM = Math.Max(CBX_DistributionApproach.SelectedIndex, 0)
                ' The strip settings go to every wall and every stage of ModMain.nDesignSection,
                ' ignoring the chosen stage range, and both loops include the counts returned as
                ' their upper bounds.
                nWallF = Project3D.DesignSections(DEEPEX2014.ModMain.nDesignSection).GetNumberOfWalls()
                For nWallS = 0 To nWallF
                    iPf = Project3D.DesignSections(DEEPEX2014.ModMain.nDesignSection).GetNumberOfStages()
                    For I = 0 To iPf
                        DS.Staging(nWallS).S(I).STRIP_UseParatie = CHK_STRIP_Paratie.Checked
                        ' The beta text is converted again on each pass, so bad text throws on the
                        ' first stage before any strip value is stored for it.
                        DS.Staging(nWallS).S(I).STRIP_BETA = CType(TXT_STRIP_BETA.Text, Double)
                    Next I
                Next nWallS
                ' The elastic multiplier and rigidity flag, by contrast, respect the AIV1..AIV2
                ' stage range.
                iPf = DS.GetNumberOfWalls()
                For nWallS = 0 To iPf
                    For I = AIV1 To AIV2
                        DS.Staging(nWallS).S(I).mElasticLoads = CType(TXT_mElastic.Text, Double)
                        DS.Staging(nWallS).S(I).UseElasticityRigidityEquations = CHK_UseWallRigidity.Checked
                    Next I
                Next nWallS


            Case FRM_QuickCalcOptions.MenuItem.A11 '---ParatieOptions
                ' The Paratie options are written straight to the project's design section
                ' nDesignSection rather than through DS.
                Project3D.DesignSections(nDesignSection).PARATIE_Mesh = CType(TXT_Delta.Text, Double)
                ' Converting CheckState to Boolean gives True for both Checked and Indeterminate,
                ' because only Unchecked converts to 0.
                Project3D.DesignSections(nDesignSection).ControlESP = CType(CHK_ControlESP.CheckState, Boolean)
                Project3D.DesignSections(nDesignSection).PARATIE_Iterations = CType(TXT_Paratie_Niter.Text, Int32)
                Project3D.DesignSections(nDesignSection).OptionSolveUntilStage = CHK_SolveUntilStage.Checked
                Project3D.DesignSections(nDesignSection).OptionSolveUntilStageNumber = CBX_SolveUntilStage.SelectedIndex
                Project3D.DesignSections(nDesignSection).UseActualKpEquationsInParatie = CHK_UseActualKaKp.Checked
                DS.UserDrivingSide = CHK_UserDrivingSide.Checked
                DS.ProblemType = (CBX_ProblemType.SelectedIndex)
                ' Clamping turns an unselected problem type (-1) into type 0.
                DS.ProblemType = Math.Max(DS.ProblemType, 0)
                ' Leaving here skips the wall loop and the final NL_ANALYSIS_TYPE write to DS.
                Exit Sub

            Case FRM_QuickCalcOptions.MenuItem.A12 '---KpOptions
                Dim UseKpCalib As Boolean = CHK_KpCaquotEquation.Checked
                Dim nCO As Int32
                nCO = 0
                ' The checkbox picks equation code 2 when checked and 0 when clear, for example
                ' checked gives RESIST_KP_EQUATION_DFR = 2 on every wall for the chosen stages.
                If UseKpCalib = True Then nCO = 2
                iPf = DS.GetNumberOfWalls()


                For nWallS = 0 To iPf
                    For I = AIV1 To AIV2
                        DS.Staging(nWallS).S(I).RESIST_KP_EQUATION_DFR = nCO
                    Next I
                Next nWallS

            Case FRM_QuickCalcOptions.MenuItem.A15
                Try

                    Dim UseMultiCodes As Boolean = RB_Code_Multi.Checked
                    Dim UseOneCase As Boolean = RB_Code_OneCase.Checked
                    Dim I_CaseIndex As Int32 = CBX_SoilCodeCase.SelectedIndex
                    Dim I_CodeIndex As Int32 = CBX_SoilCode.SelectedIndex

                    ' Multiple codes must cover every stage, so on Yes the range widens to 0
                    ' through the section's stage count; No or Cancel leaves without writing any
                    ' soil-code value.
                    If UseMultiCodes = True Then
                        Msg = "Multiple codes will have to be applied to all stages." & vbCrLf
                        Msg = Msg & "Do you want to proceed?"
                        If MsgBox(Msg, vbYesNoCancel, "Warning: Apply to All Stages") = vbYes Then
                            AIV1 = 0 : AIV2 = Project3D.DesignSections(nDES).GetNumberOfStages()
                        Else
                            Exit Sub
                        End If
                    End If

                    Dim nWallLast As Int32 = Project3D.DesignSections(nDES).GetNumberOfWalls()
                    For nWallS = 0 To nWallLast

                        For I = AIV1 To AIV2
                            Project3D.DesignSections(nDES).Staging(nWallS).S(I).UseMultipleCodes = UseMultiCodes
                            Project3D.DesignSections(nDES).Staging(nWallS).S(I).SoilCode_Use = UseOneCase
                            ' Only the single-case choice stores the combo indexes, so the other
                            ' choices keep whatever code and case each stage already had.
                            If UseOneCase = True Then
                                Project3D.DesignSections(nDES).Staging(nWallS).S(I).SoilCode_Index = I_CodeIndex
                                Project3D.DesignSections(nDES).Staging(nWallS).S(I).SoilCode_Case = I_CaseIndex
                            End If
                        Next I
                    Next nWallS


                    ' This check runs only for the single-case choice, the one choice that uses
                    ' the combo indexes.
                    If UseMultiCodes = False AndAlso UseOneCase = True Then
                        ' When the chosen case names a linked slope case, the user is offered that
                        ' linked case for slope stability.
                        If SoilCodes(I_CodeIndex).S(I_CaseIndex).LinkCaseToSpecificSlopeCase = True Then
                            Msg = "Design approach has specific case for slope stability. It is recommended to let DeepEX use case: " & SoilCodes(I_CodeIndex).Name & "/" & SoilCodes(I_CodeIndex).S(SoilCodes(I_CodeIndex).S(I_CaseIndex).SlopeLinkCase).Name & vbNewLine
                            Msg = Msg & "Would you like to use this case only for slope stability?"
                            ' On Yes the first slope record gets a custom soil code set to the
                            ' linked case, and the matching tieback shear factors are applied for
                            ' that code.
                            If MsgBox(Msg, MsgBoxStyle.YesNo, MyProgName & ":  Slope stability combination?") = vbYes Then
                                Project3D.DesignSections(nDES).SlopeSR(0).UseCustomSoilCode = True
                                Project3D.DesignSections(nDES).SlopeSR(0).SoilCode_Case = SoilCodes(I_CodeIndex).S(I_CaseIndex).SlopeLinkCase
                                Project3D.DesignSections(nDES).SlopeSR(0).SoilCode_Index = I_CodeIndex
                                Project3D.DesignSections(nDES).SlopeApplySlopeCaseTiebackShearFactors(I_CodeIndex, True)
                            End If
                        End If
                    End If
                Catch ex As Exception
                    ' Any exception in this branch, such as a bad combo index, is shown as a
                    ' message and execution then carries on past the Select to the wall loop and
                    ' the final write.
                    MsgBox(ex.Message, MsgBoxStyle.Exclamation, MyProgName)
                End Try

            Case FRM_QuickCalcOptions.MenuItem.A18
                Dim I_CaseIndex As Int32 = CBX_SoilCodeCase.SelectedIndex
                Dim I_CodeIndex As Int32 = CBX_SoilCode.SelectedIndex
                ' A18 sets only the slope record's code and case and touches no stage.
                Project3D.DesignSections(nDES).SlopeSR(0).SoilCode_Index = I_CodeIndex
                Project3D.DesignSections(nDES).SlopeSR(0).SoilCode_Case = I_CaseIndex

            Case FRM_QuickCalcOptions.MenuItem.A19
                Dim CircSlopeSelect As Int32 = CBX_CIRC_SLOPE_METHOD.SelectedIndex
                ' Combo entries 0 and 1 are both stored as method 0, and higher entries are kept
                ' as they are, so entry 2 stores 2.
                If CircSlopeSelect = 1 Then CircSlopeSelect = 0
                Dim nWallLast As Int32 = DS.GetNumberOfWalls()
                For nWallS = 0 To nWallLast
                    For I = AIV1 To AIV2
                        DS.Staging(nWallS).S(I).Calculate_BasalFS = CHK_BasalFS.Checked
                        ' Each stage's basal method list is rebuilt from scratch in the order
                        ' standard (0), Prandtl CN (1), Prandtl (3), circular (2), so ticking only
                        ' circular leaves the list as [2].
                        DS.Staging(nWallS).S(I).BasalFS_Methods.Clear()

                        If CHK_BasalFS_Standard.Checked = True Then DS.Staging(nWallS).S(I).BasalFS_Methods.Add(New BasalFSmethod(0))
                        If CHK_Basal_PrandtlCN.Checked = True Then DS.Staging(nWallS).S(I).BasalFS_Methods.Add(New BasalFSmethod(1))
                        If CHK_Basal_Prandtl.Checked = True Then DS.Staging(nWallS).S(I).BasalFS_Methods.Add(New BasalFSmethod(3))
                        If CHK_BasalFS_Circular.Checked = True Then DS.Staging(nWallS).S(I).BasalFS_Methods.Add(New BasalFSmethod(2))
                        ' With no basal method ticked, the standard method 0 is added, so the list
                        ' is never left empty.
                        If DS.Staging(nWallS).S(I).BasalFS_Methods.Count = 0 Then DS.Staging(nWallS).S(I).BasalFS_Methods.Add(New BasalFSmethod(0))

                        DS.Staging(nWallS).S(I).Clough_Calculate = CHK_Clough.Checked
                        DS.Staging(nWallS).S(I).CircularFS_SlopeMethod = CircSlopeSelect
                    Next I
                Next nWallS

            Case FRM_QuickCalcOptions.MenuItem.A20
                DS.UserDrivingSide = CHK_UserDrivingSide.Checked
                DS.ProblemType = (CBX_ProblemType.SelectedIndex)
                DS.ProblemType = Math.Max(DS.ProblemType, 0)
                ' A20 writes only the driving side and problem type, clamped as for A11, and exits
                ' before the wall loop.
                Exit Sub

            Case FRM_QuickCalcOptions.MenuItem.A22
                DS.OptionNoTension = CHK_AllowTension.Checked
                ' The nonlinear engine choice goes into a value outside DS, and A22 exits right
                ' after.
                NL_ENGINE_PREFERENCE = CBX_NL_ENGINE.SelectedIndex
                Exit Sub

            Case Else

        End Select

        Dim nWall1 As Int32 = 0
        Dim nWall2 As Int32 = 0


        ' A negative nWALL means every wall from 0 through the wall count; any other value limits
        ' the second pass to that one wall.
        If nWALL < 0 Then
            nWall1 = 0 : nWall2 = DS.GetNumberOfWalls()
        Else
            nWall1 = nWALL : nWall2 = nWALL
        End If

        'excavation side
        For nWallS = nWall1 To nWall2
            For I = AIV1 To AIV2
                ' Each driving-side case stamps its own Drive_PressureMethod code (A0 gives 3, A1
                ' gives 2, A2 gives 6, A3 gives 5, A25 gives 7, A26 gives 14) together with that
                ' method's parameters.
                Select Case OptionSelect1

                    Case FRM_QuickCalcOptions.MenuItem.A0
                        ' Text boxes are converted on each pass, so invalid text throws partway
                        ' and leaves the earlier walls and stages already updated.
                        DS.Staging(nWallS).S(I).Drive_PressureMethod = 3
                        DS.Staging(nWallS).S(I).Drive_Ka_Mult = CType(TXT_KaTrapezoid.Text, Double)
                        DS.Staging(nWallS).S(I).Drive_Ka_Htri = CType(TXT_HtriangKa.Text, Double)
                        DS.Staging(nWallS).S(I).Drive_Ka_HtriBot = CType(TXT_HtriangBot.Text, Double)
                        DS.Staging(nWallS).S(I).Drive_KaTrap_UseHdefinition = CHK_Drive_TrapSetPressure.Checked
                        DS.Staging(nWallS).S(I).Drive_TwoStep_RM1 = CType(TXT_Btrap.Text, Double)

                    Case FRM_QuickCalcOptions.MenuItem.A1
                        DS.Staging(nWallS).S(I).Drive_PressureMethod = 2
                        DS.Staging(nWallS).S(I).mClay = CType(TXT_mClays.Text, Double)
                        DS.Staging(nWallS).S(I).FHWA_PECK_SOFT_CLAY_METHOD = CBX_FHWA_PECK_SOFT_CLAY_GH.SelectedIndex
                        DS.Staging(nWallS).S(I).Use50PerCentLimitStiffProfiles = CHK_Use50PercentLimit.Checked
                        DS.Staging(nWallS).S(I).FHWA_UseRotationalFS_ForBasal = CHK_FHWA_UseFSrot.Checked
                        DS.Staging(nWallS).S(I).FHWA_UseWaterThrustInTrapezoid = CHK_FWHA_AddWaterToThrust.Checked
                        DS.Staging(nWallS).S(I).FHWA_MultiplyWaterByKaMult = CHK_FHWA_MultWATER.Checked


                    Case FRM_QuickCalcOptions.MenuItem.A2
                        DS.Staging(nWallS).S(I).Drive_PressureMethod = 6
                        DS.Staging(nWallS).S(I).FHWA_PECK_SOFT_CLAY_METHOD = CBX_FHWA_PECK_SOFT_CLAY_GH.SelectedIndex
                        DS.Staging(nWallS).S(I).mClay = CType(TXT_mClays.Text, Double)
                        DS.Staging(nWallS).S(I).Drive_Ka_Mult = CType(TXT_KaTrapezoid2.Text, Double)
                        DS.Staging(nWallS).S(I).Use50PerCentLimitStiffProfiles = CHK_Use50PercentLimit.Checked
                        DS.Staging(nWallS).S(I).Drive_KaTrap_UseHdefinition = CHK_Drive_FHWASetPressure.Checked
                        DS.Staging(nWallS).S(I).Drive_TwoStep_RM1 = CType(TXT_BtrapFHWA.Text, Double)
                        DS.Staging(nWallS).S(I).FHWA_UseRotationalFS_ForBasal = CHK_FHWA_UseFSrot.Checked
                        DS.Staging(nWallS).S(I).FHWA_UseWaterThrustInTrapezoid = CHK_FWHA_AddWaterToThrust.Checked
                        DS.Staging(nWallS).S(I).FHWA_MultiplyWaterByKaMult = CHK_FHWA_MultWATER.Checked


                    Case FRM_QuickCalcOptions.MenuItem.A3
                        DS.Staging(nWallS).S(I).Drive_PressureMethod = 5
                        DS.Staging(nWallS).S(I).Drive_TwoStep_RM1 = CType(TXT_Drive_TwoStep_RM1.Text, Double)
                        DS.Staging(nWallS).S(I).Drive_TwoStep_RM2 = CType(TXT_Drive_TwoStep_RM2.Text, Double)


                    Case FRM_QuickCalcOptions.MenuItem.A25
                        ' The adaptive parameters are all stored before the method code is
                        ' switched to 7.
                        DS.Staging(nWallS).S(I).Drive_AdaptiveApparent_HtriangType = CBX_Adaptive_HMethod.SelectedIndex
                        DS.Staging(nWallS).S(I).Drive_AdaptiveApparent_PressureMethod = CBX_Apparent_Method.SelectedIndex
                        DS.Staging(nWallS).S(I).Drive_AdaptiveApparent_HsupTop = CDbl(TXT_Adapt_Htop.Text)
                        DS.Staging(nWallS).S(I).Drive_AdaptiveApparent_HsupBot = CDbl(TXT_Adapt_Hbot.Text)
                        DS.Staging(nWallS).S(I).Drive_AdaptiveApparent_mKa = CDbl(TXT_Adapt_mKA.Text)
                        DS.Staging(nWallS).S(I).Drive_AdaptiveApparent_UsePeckForSu = CHK_Adapt_UseSuPeck.Checked
                        DS.Staging(nWallS).S(I).Drive_AdaptiveApparent_mHthrust = CDbl(TXT_DriveAdapt_mH2.Text)
                        DS.Staging(nWallS).S(I).Drive_KaKoRat = CDbl(TXT_RatKaKo.Text)
                        DS.Staging(nWallS).S(I).Drive_PressureMethod = 7


                    Case FRM_QuickCalcOptions.MenuItem.A26
                        DS.Staging(nWallS).S(I).Drive_PressureMethod = 14
                        DS.Staging(nWallS).S(I).mClay = CType(TXT_mClays.Text, Double)
                        DS.Staging(nWallS).S(I).Drive_Ka_Mult = CType(TXT_KaTrapezoid2.Text, Double)
                        DS.Staging(nWallS).S(I).Use50PerCentLimitStiffProfiles = CHK_Use50PercentLimit.Checked
                        DS.Staging(nWallS).S(I).Drive_KaTrap_UseHdefinition = CHK_Drive_FHWASetPressure.Checked
                        DS.Staging(nWallS).S(I).Drive_TwoStep_RM1 = CType(TXT_BtrapFHWA.Text, Double)
                        DS.Staging(nWallS).S(I).FHWA_UseRotationalFS_ForBasal = CHK_FHWA_UseFSrot.Checked
                        DS.Staging(nWallS).S(I).FHWA_UseWaterThrustInTrapezoid = CHK_FWHA_AddWaterToThrust.Checked


                        'RESISTING SIDE
                    Case FRM_QuickCalcOptions.MenuItem.A4
                        ' On the resisting side, A4 sets method 3 with a Kp divisor and A10 sets
                        ' method 2 with a Ko multiplier.
                        DS.Staging(nWallS).S(I).Resist_PressureMethod = 3
                        DS.Staging(nWallS).S(I).Resist_KpDIV = CType(TXT_KpDiv.Text, Double)


                    Case FRM_QuickCalcOptions.MenuItem.A10
                        DS.Staging(nWallS).S(I).Resist_PressureMethod = 2
                        DS.Staging(nWallS).S(I).Resist_Ko_M = CType(TXT_KoPass.Text, Double)


                        'EQUIVALENT FLUID METHOD
                    Case FRM_QuickCalcOptions.MenuItem.A5
                        DS.Staging(nWallS).S(I).EQ_Utop = CType(TXT_EQ_Ptop.Text, Double)
                        DS.Staging(nWallS).S(I).EQ_Ubot = CType(TXT_EQ_Pbot.Text, Double)
                        DS.Staging(nWallS).S(I).EQ_Ztop = CType(TXT_EQ_Ztop.Text, Double)
                        DS.Staging(nWallS).S(I).EQ_Zbot = CType(TXT_EQ_Zbot.Text, Double)
                        ' Ru and the drainage flag are only stored when the section uses springs.
                        If DS.UseSprings = True Then DS.Staging(nWallS).S(I).EQ_Ru = CType(TXT_EQ_Ru.Text, Double)
                        ' Pervious gives flag 1 and impervious gives 0, and with neither button
                        ' checked the existing flag is kept.
                        If DS.UseSprings = True Then If RB_EQ_Pervious.Checked = True Then DS.Staging(nWallS).S(I).EQ_kFlag = 1 Else If Me.RB_EQ_Impervious.Checked = True Then DS.Staging(nWallS).S(I).EQ_kFlag = 0

                    Case FRM_QuickCalcOptions.MenuItem.A6
                        ' The calculate flag is copied from wall 0 at stage MyN, so every target
                        ' stage takes the current stage's setting instead of a value from the
                        ' form.
                        DS.Staging(nWallS).S(I).SETTL_Calc = DS.Staging(0).S(MyN).SETTL_Calc
                        DS.Staging(nWallS).S(I).SETTL_Spring_Clough = CHK_SETTL_SpringClough.Checked
                        DS.Staging(nWallS).S(I).SETTL_SupportsArePermanent = CHK_SupportsArePermanent.Checked
                        DS.Staging(nWallS).S(I).SETTL_nD = CType(TXT_SETTL_nD.Text, Int32)
                        DS.Staging(nWallS).S(I).SETTL_DcminF = CType(TXT_SETTL_DcminF.Text, Double)
                        DS.Staging(nWallS).S(I).SETTL_DsF = CType(TXT_SETTL_DsF.Text, Double)
                        DS.Staging(nWallS).S(I).SETTL_iFP = CType(TXT_SETTL_iFP.Text, Double)
                        DS.Staging(nWallS).S(I).SETTL_RAT_CANT = CType(SETTL_RAT_CANT.Text, Double)
                        DS.Staging(nWallS).S(I).SETTL_RAT_SUP_INPLACE = CType(SETTL_RAT_SUP_INPLACE.Text, Double)
                        DS.Staging(nWallS).S(I).SETTL_RAT_SUP_REMOVED = CType(SETTL_RAT_SUP_REMOVED.Text, Double)


                    Case FRM_QuickCalcOptions.MenuItem.A13
                        ' Both fields are reset first, so Rankine keeps equation 0 with no wall
                        ' friction, Coulomb adds friction with equation 0, Lancelotta gives 3 and
                        ' Caquot gives 1.
                        DS.Staging(nWallS).S(I).RESIST_KP_EQUATION_DFR = 0
                        DS.Staging(nWallS).S(I).UseWallFRP = False
                        If RB_Kp_Rankine.Checked = True Then
                        ElseIf RB_Kp_Coulomb.Checked = True Then
                            DS.Staging(nWallS).S(I).UseWallFRP = True
                        ElseIf Me.RB_Kp_Lancelotta.Checked = True Then
                            DS.Staging(nWallS).S(I).UseWallFRP = True
                            DS.Staging(nWallS).S(I).RESIST_KP_EQUATION_DFR = 3
                        ElseIf RB_KpCaquot.Checked = True Then
                            DS.Staging(nWallS).S(I).UseWallFRP = True
                            DS.Staging(nWallS).S(I).RESIST_KP_EQUATION_DFR = 1
                        End If


                    Case FRM_QuickCalcOptions.MenuItem.A16
                        DS.Staging(nWallS).S(I).UseMaxPassivePressure = CHK_LimitPassive.Checked
                        DS.Staging(nWallS).S(I).PassiveMaxPressure = CType(TXT_PassiveMaxPressure.Text, Double)

                    Case FRM_QuickCalcOptions.MenuItem.A17
                        ' Forcing and optimization flags are stored together with the min and max
                        ' bounds for the active and passive wedges.
                        DS.Staging(nWallS).S(I).WedgeSettings.Wedge_ForcePAS = CHK_ForceWedge.Checked
                        DS.Staging(nWallS).S(I).WedgeSettings.Wedge_ForceACT = CHK_Wedge_ACT.Checked
                        DS.Staging(nWallS).S(I).WedgeSettings.UseWedgeOptimization = CHK_OptimizeWedge.Checked
                        DS.Staging(nWallS).S(I).WedgeSettings.Wedge_ACTmax = CDbl(TXT_WactMAX.Text)
                        DS.Staging(nWallS).S(I).WedgeSettings.Wedge_ACTmin = CDbl(TXT_WactMIN.Text)
                        DS.Staging(nWallS).S(I).WedgeSettings.Wedge_PASmax = CDbl(TXT_WpassMax.Text)
                        DS.Staging(nWallS).S(I).WedgeSettings.Wedge_PASmin = CDbl(TXT_WpassMIN.Text)


                    Case FRM_QuickCalcOptions.MenuItem.A21
                        DS.Staging(nWallS).S(I).Use_FS_PAS = CHK_Toe_UseFSpass.Checked
                        DS.Staging(nWallS).S(I).Use_FS_ROT = CHK_Toe_UseFSrot.Checked
                        DS.Staging(nWallS).S(I).Use_FS_Embed = CHK_Toe_UseLength.Checked
                        ' The combo indexes are stored as they are, so an unselected combo stores
                        ' -1.
                        DS.Staging(nWallS).S(I).FS_ROT_WALL_CAPACITY_OPTION = CBX_FS_ROT_WALL_OPTION.SelectedIndex
                        DS.Staging(nWallS).S(I).FS_ROT_SOIL_PASSIVE_ABOVE_SUP_OPTION = CBX_FS_ROT_SOIL_PASSIVE_ABOVE_SUP_OPTION.SelectedIndex
                        DS.Staging(nWallS).S(I).UserWallMCAP = CType(TXT_FS_ROT_mRES_USER.Text, Double)

                    Case FRM_QuickCalcOptions.MenuItem.A24
                        DS.Staging(nWallS).S(I).WallBeam_NegativeMomentPercent = CDbl(TXT_WallBeam_NegativeMoment.Text)


                End Select

            Next I
        Next nWallS

        ' For A7 and A8 the elastic multiplier and rigidity flag are written across all walls for
        ' the stage range after the main loop as well.
        If OptionSelect1 = FRM_QuickCalcOptions.MenuItem.A7 Or OptionSelect1 = FRM_QuickCalcOptions.MenuItem.A8 Then
            iPf = DS.GetNumberOfWalls()
            For nWallS = 0 To iPf
                For I = AIV1 To AIV2
                    DS.Staging(nWallS).S(I).mElasticLoads = CType(TXT_mElastic.Text, Double)
                    DS.Staging(nWallS).S(I).UseElasticityRigidityEquations = CHK_UseWallRigidity.Checked
                Next I
            Next nWallS
        End If


        ' Early-exit branches never reach this, so for them DS keeps its previous nonlinear
        ' analysis type.
        DS.NL_ANALYSIS_TYPE = CBX_NL_ANALYSIS_TYPE.SelectedIndex

    End Sub

    Private Sub RBTN_OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBTN_OK_.Click
        ' Results that already exist are only thrown away after the user confirms.
        If IsCalculated = True Then
            Dim Msg As String
            Dim RSP As Int32
            Dim I As Int32
            Msg = "This action will reset calculated results." & vbCrLf
            Msg = Msg & "Do you want to proceed?"
            Beep()
            RSP = MsgBox(Msg, vbOKCancel, "DEEP WARNING")
            ' A return of 1 is the OK button of the OK/Cancel box.
            If RSP = 1 Then
                IsCalculated = False
                ' Only wall 0's stage flags are cleared, for every stage from 0 through the stage
                ' count.
                For I = 0 To Project3D.DesignSections(nDesignSection).GetNumberOfStages()
                    Project3D.DesignSections(nDesignSection).Staging(0).S(I).IsCalculated = False
                Next I
                GetValues = True
                Me.Hide()
            Else
                ' Declining keeps the results and marks the dialog as not confirmed, while still
                ' hiding the form.
                GetValues = False
                Me.Hide()
            End If
        Else
            ' With nothing calculated there is nothing to reset, so the choice is accepted at
            ' once.
            GetValues = True
            Me.Hide()
        End If

    End Sub

    Private Sub RBTN_Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles RBTN_Cancel_.Click
        ' Cancel only hides the form and leaves GetValues with whatever value it already had.
        Me.Hide()

    End Sub

    ''' <summary>
    ''' Wired to both CheckedChanged and Click, and it acts only when the button ends up checked:
    ''' hiding the case label and edit button and disabling both code pickers.
    ''' </summary>
    Private Sub RB_Code_No_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_Code_No.CheckedChanged, RB_Code_No.Click
        If RB_Code_No.Checked = True Then
            LAB_SoilCase.Visible = False
            CBX_SoilCodeCase.Enabled = False
            CBX_SoilCode.Enabled = False
            RBTN_SCODES_EDIT.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Choosing one case makes the case picker visible and enables both pickers, whose indexes the
    ''' A15 branch stores when this button is checked.
    ''' </summary>
    Private Sub RB_Code_OneCase_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RB_Code_OneCase.CheckedChanged, RB_Code_OneCase.Click
        If RB_Code_OneCase.Checked = True Then
            LAB_SoilCase.Visible = True
            CBX_SoilCodeCase.Visible = True
            CBX_SoilCodeCase.Enabled = True
            CBX_SoilCode.Enabled = True
            RBTN_SCODES_EDIT.Visible = False
        End If
    End Sub

End Class
End Namespace
