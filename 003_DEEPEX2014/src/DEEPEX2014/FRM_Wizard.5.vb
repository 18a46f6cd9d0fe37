' Two constructors fill the wizard form's controls from a design section of the shared 3D project
' and then build the wizard model from those controls. Both run in the same order: resolve the
' parent design section, hand MyW1 to the first stage's wall Copy method, call Initialize_Wiz with
' the unit system and excavation depth, fill the soil, boring, SPT, tieback and wall-section
' lists, and restore analysis options. They then convert units, choose a problem type and support
' rows, and finish with GenerateMyWizardModel and ExamineAllLinks. The first constructor maps a
' support-type code to a problem type and can apply a saved parameter string; the second derives
' depth, width, wall height and support rows from elevations. Each body sits in one outer Try that
' shows the exception text and stops, while several inner Try blocks swallow failures.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Timers
Imports System.Xml.Serialization
Imports DEEPEX2014.MOD_Walls
Imports Elegant.Ui
Imports GMap.NET
Imports GMap.NET.MapProviders
Imports GMap.NET.WindowsForms
Imports GMap.NET.WindowsForms.Markers
Imports MathNet.Numerics.Random
Imports TopoMark.Communication.Services
Imports Triangle.Error
Imports System.Text.Json

Namespace DEEPEX2014
Partial Public Class FRM_Wizard
    Inherits Form


    Sub New(ByVal nsectionCur1 As Integer, ByVal ExcavationDepth As Double, ByVal NoSupports As Integer, ByVal TypeSupports As Integer, ByVal UseRightWall As Boolean,
            ByVal ExcWidth As Double, ByVal SupportELS As List(Of Double), Optional WizardDEF As String = Nothing, Optional MyProblemTypeUser As Integer = -1)
        ' This call is required by the designer.
        Try

            InitializeComponent()
            InitFormLocale()
            ' Add any initialization after the InitializeComponent() call.
            Me.nSectionCur = nsectionCur1
            ' nSectionCur is replaced by what GetMyDSparent returns for it; reads below that use
            ' nSectionCur see this result, while those using nsectionCur1 use the index as passed
            ' in.
            nSectionCur = MOD_DesignSections.GetMyDSparent(MOD_3D_Project.Project3D.DesignSections, nSectionCur)
            Me.GRB_StrutOpt.Dock = DockStyle.Fill
            Me.GRB_2.Dock = DockStyle.Fill

            UpdateShapeLists()
            ' MyW1 is handed to the first stage's wall Copy method here, before Initialize_Wiz and
            ' the list updates run.
            MOD_3D_Project.Project3D.DesignSections(nSectionCur).Staging(0).MyWall.Copy(MyW1, True, True, True, True, False, True)

            MyUnitSystem0 = MOD_3D_Project.Project3D.DesignSections(nSectionCur).ProjectInfo.UnitSystem
            Me.Initialize_Wiz(MyUnitSystem0, ExcavationDepth)

            Call UpdateAllSoilsLists()
            MOD_DesignSections.Update_BoringListElegant(Me.CBX_Borings, MOD_3D_Project.Project3D.Borings)
            Call UpdateSPTlist(0)

            Try
                ' A failure here, for example when the first stage has no soil stage at index 0,
                ' is ignored and STuser stays as it was.
                MOD_3D_Project.Project3D.DesignSections(nSectionCur).Staging(0).S(0).Copy_Methods(STuser, True, True, False, True, True)
            Catch ex As Exception
            End Try

            ' BoringIndex is treated as one-based; a BoringIndex of 3 selects combo item 2, and a
            ' BoringIndex of 0 gives -1, which clears the selection.
            Me.CBX_Borings.SelectedIndex = MOD_3D_Project.Project3D.DesignSections(nSectionCur).BoringIndex - 1
            Me.CBX_StrutType.SelectedIndex = 0

            ' Conventional only selects RB_Conventional and springs only selects RB_Paratie; both
            ' flags set, or neither, fall through to RB_AnalysisBoth.
            If MOD_3D_Project.Project3D.DesignSections(nSectionCur).UseConventional And Not MOD_3D_Project.Project3D.DesignSections(nSectionCur).UseSprings Then
                Me.RB_Conventional.Checked = True
            ElseIf Not MOD_3D_Project.Project3D.DesignSections(nSectionCur).UseConventional And MOD_3D_Project.Project3D.DesignSections(nSectionCur).UseSprings Then
                Me.RB_Paratie.Checked = True
            Else
                Me.RB_AnalysisBoth.Checked = True
            End If

            If MOD_3D_Project.Project3D.DesignSections(nSectionCur).NL_ANALYSIS_TYPE = 1 Then Me.CHK_NL_USE_LEM.Checked = True
            If LangNumber = 1 Then Me.GRB_Toe.Text = "Ottimizza infissione paratia (solo per analisi all'Equilibrio Limite e paratia singola)"
            Me.LAB_AdaptKaKo.Text = GREEK_Sigma & ".dr = " & GREEK_Sigma & "h.Ka + m (" & GREEK_Sigma & "h.Ko - " & GREEK_Sigma & ".h.Ka)"

            Me.CBX_Classical.SelectedIndex = 0
            Me.CBX_MIN_PRESSURE_TYPE.SelectedIndex = 0

            ' The default h2B is 0.5, or 2 when the section uses the ENGLISH unit system; it is
            ' later added to support depths to fill the second grid column.
            Me.TXT_h2B.Text = 0.5
            If MOD_3D_Project.Project3D.DesignSections(nSectionCur).ProjectInfo.UnitSystem = enumUnitSystem.ENGLISH Then
                Me.TXT_h2B.Text = 2
            End If

            Try
                ' Seeds the support grid with one row holding 2 and 2.5 in its first two columns;
                ' any error is ignored. Rows from a supplied elevation list replace this row
                ' further down.
                Me.DGR.Rows.Add(1)
                Me.DGR.Item(0, 0).Value = 2
                Me.DGR.Item(1, 0).Value = 2.5

            Catch ex As Exception
            End Try

            Dim N1 As Integer
            For N1 = 0 To MOD_SoilCodes.SoilCodes.GetUpperBound(0) Step 1
                Me.CBX_SoilCode.Items.Add(MOD_SoilCodes.SoilCodes(N1).Name)
            Next
            ' Selecting index 2 needs at least three soil codes; with fewer, the assignment throws
            ' and the outer handler shows the message and skips the rest of the set-up.
            Me.CBX_SoilCode.SelectedIndex = 2

            If Me.TBC_Wizard.TabPages.Contains(TabPage3) Then Me.TBC_Wizard.TabPages.Remove(TabPage3)
            Dim N, I1 As Integer
            Try
                ' If the tieback array is empty or missing, the bounds call or the selection
                ' throws and the handler leaves CBX_Index unselected.
                N = MOD_3D_Project.Project3D.Tiebacks.GetUpperBound(0)
                Me.CBX_Index.Items.Clear()
                For N1 = 0 To N Step 1
                    Me.CBX_Index.Items.Add(MOD_3D_Project.Project3D.Tiebacks(N1).Name)
                Next
                Me.CBX_Index.SelectedIndex = 0
            Catch eX As Exception

            End Try

            Try
                Me.CBX_TiebackFreeLength.SelectedIndex = 0
                ' AutoTiebackMethod 0 maps to combo index 1 and 1 maps to 2; any other value keeps
                ' index 0. A later unconditional assignment sets this combo to 2 in all cases.
                If MOD_3D_Project.Project3D.DesignSections(nsectionCur1).AutoTiebackMethod = 0 Or MOD_3D_Project.Project3D.DesignSections(nsectionCur1).AutoTiebackMethod = 1 Then
                    Me.CBX_TiebackFreeLength.SelectedIndex = MOD_3D_Project.Project3D.DesignSections(nsectionCur1).AutoTiebackMethod + 1
                End If
            Catch ex As Exception
            End Try

            ' The stored option is used directly as the combo index, so it must lie within the
            ' combo's item range or the outer handler aborts.
            Me.CBX_DistributionApproach.SelectedIndex = MOD_3D_Project.Project3D.DesignSections(nsectionCur1).OptUseDistributionSurchargeApproachLEM
            Me.TXT_STRIP_BETA.Text = MOD_3D_Project.Project3D.DesignSections(nsectionCur1).Staging(0).S(0).STRIP_BETA
            '==================================================================================================================
            If UseCodeMode Then Me.EfgGroupBox4.Enabled = False
            If UseCodeMode Then Me.EfgGroupBox3.Enabled = False

            '==================================================================================================================
            Try
                N = MOD_3D_Project.Project3D.WallSections.GetUpperBound(0)
                For N1 = 0 To N
                    CBX_WallSections.Items.Add(MOD_3D_Project.Project3D.WallSections(N1).Name)
                Next
                ' MyWallIndex(0) is used directly as the combo index; if the list fill or this
                ' selection throws, the wall-section group is disabled.
                Me.CBX_WallSections.SelectedIndex = MOD_3D_Project.Project3D.DesignSections(nsectionCur1).MyWallIndex(0)
            Catch ex As Exception
                Me.GRB_WallSections.Enabled = False
            End Try
            '===================================================================================================================
            If LangNumber = 1 Then Me.RB_Cantilever.Text = "Mensola"
            ' FormIsUpdating is cleared before the unit conversion and the problem-type settings
            ' that follow.
            Me.FormIsUpdating = False
            Me.CBX_TiebackFreeLength.SelectedIndex = 2
            Me.CBX_LEM_BeamSupportAnalysis.SelectedIndex = 5
            ' Units are converted using GeneralInfo.UnitSystem, while MyUnitSystem0 above came
            ' from the section's ProjectInfo.
            Call Me_Convert_Units(MOD_3D_Project.Project3D.GeneralInfo.UnitSystem)
            If IsBasicSPW Then Me.SetUpSPWbasic()
            '================================================================================================================================
            '================================================================================================================================
            MyProblemType = 0
            ' TypeSupports mapping: 0 gives 0, or 1 with a right wall; 1 gives 2; 2 gives 3; 3
            ' gives ProblemType_TopDown; 10 gives 5 with the right wall forced on; -1 gives 9, the
            ' circular shaft. Code 6 and unlisted codes keep 0, and code 6 also selects the
            ' concrete circular waler.
            Select Case TypeSupports
                Case 0
                    MyProblemType = 0
                    If UseRightWall = True Then MyProblemType = 1
                    CHK_UseRight.Checked = UseRightWall

                Case 1
                    MyProblemType = 2

                    Me.CHK_UseRight.Checked = True
                Case 2
                    MyProblemType = 3

                Case 3 'Top-Down walll
                    MyProblemType = ProblemType_TopDown

                    Me.CHK_UseRight.Checked = True
                Case 6
                    If NoSupports < 1 Then
                        Me.RB_Cantilever.Checked = True

                    End If
                    Me.RB_CircWaler_CONC.Checked = True
                Case 10
                    MyProblemType = 5
                    UseRightWall = True
                    Me.CHK_UseRight.Checked = UseRightWall

                Case -1 'Circular Shaft
                    Me.RB_CircularShaft.Checked = True
                    MyProblemType = 9
                    If NoSupports > 0 Then Me.CHK_CircularWalers.Checked = True
                    Me.RB_CircWaler_Steel.Checked = True
                    Me.CBX_RING_SteelSection.SelectedIndex = 0
                    ' The search runs over wale sections of Type 0 and matches each one's DES
                    ' against the combo items, ignoring case. The outer loop stops only when the
                    ' match is past index 0; a match at index 0 lets later sections still be
                    ' tried.
                    For I1 = 0 To MOD_3D_Project.Project3D.WaleSections.Count - 1
                        If MOD_3D_Project.Project3D.WaleSections(I1).Type = 0 Then
                            Dim SecCodeLook As String = MOD_3D_Project.Project3D.WaleSections(I1).BM.DES.ToUpper
                            For I11 As Integer = 0 To CBX_RING_SteelSection.Items.Count - 1
                                If Me.CBX_RING_SteelSection.Items.Item(I11).ToString.ToUpper = SecCodeLook Then
                                    Me.CBX_RING_SteelSection.SelectedIndex = I11
                                    Exit For
                                End If
                            Next
                            If Me.CBX_RING_SteelSection.SelectedIndex > 0 Then
                                Exit For
                            End If

                        End If
                    Next
            End Select

            '================================================================================================================================
            If MyProblemTypeUser >= 0 Then MyProblemType = MyProblemTypeUser
            Me.RB_Q_Strip.Checked = True
            ' By this point a non-negative MyProblemTypeUser has replaced the type derived from
            ' TypeSupports, so ChangeProblemTypeParameters receives the final value.
            Me.ChangeProblemTypeParameters(MyProblemType)
            Me.TXT_Nsupports.Text = NoSupports
            If NoSupports < 1 Then
                ' With no supports, the cantilever option is chosen unless the type is a segmented
                ' underpin or a soil nail wall, since both of these keep their own layout.
                If (MyProblemType <> ProblemType_SegmentedUnderpin) And (MyProblemType <> ProblemType_SoilnailWall) Then Me.RB_Cantilever.Checked = True
            End If


            '================================================================================================================================
            Select Case MyProblemType
                ' Types 12 and 24 select the segmented wall, with 24 also enabling soil nails; 13
                ' selects tiered and 23 cantilever. Every other type uses the first
                ' support-elevation mode with equal spacing.
                Case 12
                    Me.RB_Cantilever.Checked = False
                    Me.RB_SegmentedWall.Checked = True
                    Me.RB_SUP_EL1.Checked = False
                    Me.RB_SUP_EL2.Checked = False
                Case 24
                    Me.RB_Cantilever.Checked = False
                    Me.RB_SegmentedWall.Checked = True
                    Me.RB_SUP_EL1.Checked = False
                    Me.RB_SUP_EL2.Checked = False
                    Me.CHK_UseSoilNails.Checked = True
                Case 13
                    Me.RB_Cantilever.Checked = False
                    Me.RB_SegmentedWall.Checked = False
                    Me.RB_TIERED.Checked = True
                    Me.RB_SUP_EL1.Checked = False
                    Me.RB_SUP_EL2.Checked = False
                Case 23
                    Me.RB_Cantilever.Checked = True
                    Me.RB_SegmentedWall.Checked = False
                    Me.RB_TIERED.Checked = False
                    Me.RB_SUP_EL1.Checked = False
                    Me.RB_SUP_EL2.Checked = False
                Case Else
                    Me.RB_SUP_EL1.Checked = True
                    Me.CHK_EquallySpace.Checked = True
            End Select
            Me.CBX_WaterMethod.SelectedIndex = 1
            ' Only a positive ExcWidth replaces the width the form already holds; zero or a
            ' negative value keeps it.
            If ExcWidth > 0 Then Me.TXT_B.Text = ExcWidth
            Me.TXT_D.Text = ExcavationDepth
            '==================================================================
            Me.TXT_Hwall.Text = MOD_3D_Project.Project3D.DesignSections(nsectionCur1).MyWall(0).L
            Me.TXT_GWT.Text = MOD_3D_Project.Project3D.DesignSections(nsectionCur1).Staging(0).S(0).Water.Z

            If NoSupports < 1 Then Me.RB_Cantilever.Checked = True

            If WizardDEF IsNot Nothing Then
                ' The saved parameter string is applied after all defaults above, so its values
                ' override them, but it runs before the wall height check and the support rows.
                Call SetParameterValues(Me, WizardDEF)
            End If
            ' The text box value is converted implicitly to Double, so non-numeric text throws to
            ' the outer handler. A wall shorter than the dig is raised to match: height 8 with
            ' depth 10 becomes 10.
            Dim Hwall As Double = Me.TXT_Hwall.Text
            If Hwall < ExcavationDepth Then
                Hwall = ExcavationDepth
                Me.TXT_Hwall.Text = Hwall
            End If
            If SupportELS IsNot Nothing Then
                If SupportELS.Count > 0 Then
                    Me.RB_SUP_EL2.Checked = True
                    ' Top and H2 are read from the text boxes at this moment, so any value set by
                    ' the saved parameter string is included.
                    Dim Top As Double = Me.TXT_Top.Text
                    Dim H2 As Double = Me.TXT_h2B.Text
                    Me.DGR.Rows.Clear()
                    With SupportELS
                        For N1 = 0 To .Count - 1
                            Me.DGR.Rows.Add()
                            Me.DGR.Item(2, N1).Value = .Item(N1)
                            ' Each row holds the elevation in column 2, the depth below Top in
                            ' column 0, and that depth plus H2, rounded to 3 places, in column 1.
                            ' Top 100, elevation 95 and H2 0.5 give 5, 5.5 and 95.
                            Me.DGR.Item(1, N1).Value = Math.Round(Top - SupportELS.Item(N1) + H2, 3)
                            Me.DGR.Item(0, N1).Value = Top - SupportELS.Item(N1)
                        Next
                    End With

                End If
            End If
            Select Case MyProblemType
                ' A circular shaft turns on circular walers when the count is positive or a
                ' non-empty elevation list was given.
                Case 9
                    If NoSupports > 0 Then Me.CHK_CircularWalers.Checked = True
                    If SupportELS IsNot Nothing Then
                        If SupportELS.Count > 0 Then
                            Me.CHK_CircularWalers.Checked = True
                        End If
                    End If
                ' For both cofferdam types in the evenly spaced mode, Dc is capped at the
                ' groundwater depth below Top, never below zero, and D1 is Dc less h2, floored at
                ' 0. Top 100, GWT 96, CantD 6 and h2 1.5 give Dc 4 and D1 2.5; groundwater above
                ' Top gives 0 for both.
                Case ProblemType_Cofferdam To ProblemType_Cofferdam + 1
                    If Me.RB_SUP_EL1.Checked Then
                        Dim Top As Double = Me.TXT_Top.Text
                        Dim GWT As Double = Me.TXT_GWT.Text
                        Dim Dc As Double = Me.TXT_CantD.Text
                        Dc = Math.Min(Dc, Math.Max(Top - GWT, 0))
                        Me.TXT_CantD.Text = Dc
                        Dim h2 As Double = Me.TXT_h2.Text
                        Dim D As Double = Math.Max(Dc - h2, 0)

                        Me.TXT_D1.Text = D

                    End If
            End Select


            Try
                ' Any error from the default breakwater set-up is ignored so that the model is
                ' still generated.
                Me.BreakWaterTemplateInitial.SetDefaultSingleBreakWater(MOD_3D_Project.Project3D.GeneralInfo)
            Catch ex As Exception

            End Try

            ' The model is generated only after every control has its final value; ExamineAllLinks
            ' then receives the original section index, not the resolved parent.
            Me.GenerateMyWizardModel()
            MOD_DesignSections.ExamineAllLinks(nsectionCur1, MOD_3D_Project.Project3D.DesignSections)

        Catch ex As Exception
            ' Any uncaught error shows its full text and leaves the form only partly set up, since
            ' every step after the failing one is skipped.
            MsgBox(ex.ToString)


        End Try


    End Sub

    ''' <summary>
    ''' The elevations and spacing are passed ByRef, but this constructor only reads ELground,
    ''' ELexc, Elwater, Hembed and ELsup; SUPP_HOR_SPACE is not used.
    ''' </summary>
    Sub New(ByVal nsectionCur1 As Integer, ByRef ELground As Double, ByRef ELexc As Double, ByRef Elwater As Double,
            ByRef SUPP_HOR_SPACE As Double, ByRef Hembed As Double, ByVal ExcWidth As Double, ByRef ELsup As List(Of Double))
        ' This call is required by the designer.
        Try

            InitializeComponent()
            InitFormLocale()
            ' Add any initialization after the InitializeComponent() call.
            Me.nSectionCur = nsectionCur1
            nSectionCur = MOD_DesignSections.GetMyDSparent(MOD_3D_Project.Project3D.DesignSections, nSectionCur)

            Me.GRB_StrutOpt.Dock = DockStyle.Fill
            Me.GRB_2.Dock = DockStyle.Fill

            MOD_3D_Project.Project3D.DesignSections(nSectionCur).Staging(0).MyWall.Copy(MyW1, True, True, True, True, False, True)

            MyUnitSystem0 = MOD_3D_Project.Project3D.DesignSections(nSectionCur).ProjectInfo.UnitSystem
            ' Excavation depth is ground elevation minus excavation elevation; 100 and 88 give 12.
            Dim EXCD As Double = ELground - ELexc
            Me.Initialize_Wiz(MyUnitSystem0, EXCD)

            Call UpdateAllSoilsLists()
            MOD_DesignSections.Update_BoringListElegant(Me.CBX_Borings, MOD_3D_Project.Project3D.Borings)
            Call UpdateSPTlist(0)


            Me.CBX_Borings.SelectedIndex = MOD_3D_Project.Project3D.DesignSections(nSectionCur).BoringIndex - 1
            Me.CBX_StrutType.SelectedIndex = 0

            If MOD_3D_Project.Project3D.DesignSections(nSectionCur).UseConventional And Not MOD_3D_Project.Project3D.DesignSections(nSectionCur).UseSprings Then
                Me.RB_Conventional.Checked = True
            ElseIf Not MOD_3D_Project.Project3D.DesignSections(nSectionCur).UseConventional And MOD_3D_Project.Project3D.DesignSections(nSectionCur).UseSprings Then
                Me.RB_Paratie.Checked = True
            Else
                Me.RB_AnalysisBoth.Checked = True
            End If

            If MOD_3D_Project.Project3D.DesignSections(nSectionCur).NL_ANALYSIS_TYPE = 1 Then Me.CHK_NL_USE_LEM.Checked = True

            If LangNumber = 1 Then Me.GRB_Toe.Text = "Ottimizza infissione paratia (solo per analisi all'Equilibrio Limite e paratia singola)"
            Me.LAB_AdaptKaKo.Text = GREEK_Sigma & ".dr = " & GREEK_Sigma & "h.Ka + m (" & GREEK_Sigma & "h.Ko - " & GREEK_Sigma & ".h.Ka)"

            Me.CBX_Classical.SelectedIndex = 0
            Me.CBX_MIN_PRESSURE_TYPE.SelectedIndex = 0

            Me.TXT_h2B.Text = 0.5
            If MOD_3D_Project.Project3D.DesignSections(nSectionCur).ProjectInfo.UnitSystem = enumUnitSystem.ENGLISH Then
                Me.TXT_h2B.Text = 2
            End If
            ' h2 keeps the default just set, 0.5 or 2 depending on units, and is added to each
            ' support depth below.
            Dim h2 As Double = Me.TXT_h2B.Text
            Try
                Me.DGR.Rows.Add(1)
                Me.DGR.Item(0, 0).Value = 2
                Me.DGR.Item(1, 0).Value = 2.5

            Catch ex As Exception
            End Try
            ' Top and groundwater are filled directly from the elevations passed in, not from the
            ' section's wall or water data.
            Me.TXT_Top.Text = ELground
            Me.TXT_GWT.Text = Elwater

            Dim N1 As Integer
            For N1 = 0 To MOD_SoilCodes.SoilCodes.GetUpperBound(0) Step 1
                Me.CBX_SoilCode.Items.Add(MOD_SoilCodes.SoilCodes(N1).Name)
            Next
            Me.CBX_SoilCode.SelectedIndex = 2

            ' As in the other constructor, the third tab is removed and the tieback, distribution
            ' and wall-section lists are filled with the same error handling.
            If Me.TBC_Wizard.TabPages.Contains(TabPage3) Then Me.TBC_Wizard.TabPages.Remove(TabPage3)
            Dim N As Integer
            Try
                N = MOD_3D_Project.Project3D.Tiebacks.GetUpperBound(0)
                Me.CBX_Index.Items.Clear()
                For N1 = 0 To N Step 1
                    Me.CBX_Index.Items.Add(MOD_3D_Project.Project3D.Tiebacks(N1).Name)
                Next
                Me.CBX_Index.SelectedIndex = 0
            Catch eX As Exception

            End Try
            Try
                Me.CBX_TiebackFreeLength.SelectedIndex = 0
                If MOD_3D_Project.Project3D.DesignSections(nsectionCur1).AutoTiebackMethod = 0 Or MOD_3D_Project.Project3D.DesignSections(nsectionCur1).AutoTiebackMethod = 1 Then
                    Me.CBX_TiebackFreeLength.SelectedIndex = MOD_3D_Project.Project3D.DesignSections(nsectionCur1).AutoTiebackMethod + 1
                End If
            Catch ex As Exception

            End Try

            Me.CBX_DistributionApproach.SelectedIndex = MOD_3D_Project.Project3D.DesignSections(nsectionCur1).OptUseDistributionSurchargeApproachLEM
            Me.TXT_STRIP_BETA.Text = MOD_3D_Project.Project3D.DesignSections(nsectionCur1).Staging(0).S(0).STRIP_BETA
            '==================================================================================================================
            If UseCodeMode Then Me.EfgGroupBox4.Enabled = False
            If UseCodeMode Then Me.EfgGroupBox3.Enabled = False
            '==================================================================================================================
            Try
                N = MOD_3D_Project.Project3D.WallSections.GetUpperBound(0)
                For N1 = 0 To N
                    CBX_WallSections.Items.Add(MOD_3D_Project.Project3D.WallSections(N1).Name)
                Next
                Me.CBX_WallSections.SelectedIndex = MOD_3D_Project.Project3D.DesignSections(nsectionCur1).MyWallIndex(0)
            Catch ex As Exception
                Me.GRB_WallSections.Enabled = False
            End Try

            '==================================================================================================================
            If LangNumber = 1 Then Me.RB_Cantilever.Text = "Mensola"
            Me.FormIsUpdating = False
            ' This overrides the tieback free-length choice made from AutoTiebackMethod above.
            Me.CBX_TiebackFreeLength.SelectedIndex = 2
            Me.CBX_LEM_BeamSupportAnalysis.SelectedIndex = 5
            Call Me_Convert_Units(MOD_3D_Project.Project3D.GeneralInfo.UnitSystem)
            If IsBasicSPW Then Me.SetUpSPWbasic()
            '================================================================================================================================
            '================================================================================================================================
            MyProblemType = 0
            ' This constructor always sets up a single wall of problem type 0 with no right wall.
            MyProblemType = 0
            Me.CHK_UseRight.Checked = False
            ' The support count is taken from the list, so ELsup must not be Nothing or the outer
            ' handler aborts here.
            Dim NoSupports As Integer = ELsup.Count

            '================================================================================================================================
            Me.ChangeProblemTypeParameters(MyProblemType)
            Me.TXT_Nsupports.Text = NoSupports
            If NoSupports < 1 Then
                Me.RB_Cantilever.Checked = True
            Else
                Me.RB_SUP_EL2.Checked = True
                ' SS tracks the row index. Each elevation z gives depth ELground - z, that depth
                ' plus h2 without rounding, and z itself. Ground 100, z 97 and h2 0.5 give 3, 3.5
                ' and 97.
                Dim SS As Integer = -1
                Me.DGR.Rows.Clear()
                For Each z In ELsup
                    Me.DGR.Rows.Add()
                    SS += 1
                    Me.DGR.Item(0, SS).Value = ELground - z
                    Me.DGR.Item(1, SS).Value = ELground - z + h2
                    Me.DGR.Item(2, SS).Value = z
                Next
            End If

            Me.TXT_D.Text = ELground - ELexc
            ' Default excavation width is six times the depth, rounded, and never below 8. A depth
            ' of 1 gives 8; a depth of 12 gives 72. A positive ExcWidth from the caller replaces it.
            Me.TXT_B.Text = Math.Max(Math.Round(6 * (ELground - ELexc), 0), 8)
            If ExcWidth > 0 Then Me.TXT_B.Text = ExcWidth

            ' Equal spacing is checked even when explicit support elevations were loaded into the
            ' grid above.
            Me.CHK_EquallySpace.Checked = True
            Me.RB_Q_Strip.Checked = True
            Me.CBX_WaterMethod.SelectedIndex = 1
            ' Wall height is the excavation depth plus embedment, rounded to a whole number with
            ' banker's rounding: 12 plus 5.4 gives 17, and 16.5 rounds to 16.
            Me.TXT_Hwall.Text = Math.Round(ELground - ELexc + Hembed, 0)
            Try
                Me.BreakWaterTemplateInitial.SetDefaultSingleBreakWater(MOD_3D_Project.Project3D.GeneralInfo)
            Catch ex As Exception

            End Try

            ' As in the other constructor, the model is generated last and links are checked using
            ' the index as passed.
            Me.GenerateMyWizardModel()
            MOD_DesignSections.ExamineAllLinks(nsectionCur1, MOD_3D_Project.Project3D.DesignSections)

        Catch ex As Exception
            MsgBox(ex.ToString)
        End Try


    End Sub


    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The component container is released only on an explicit dispose; the base Dispose runs
        ' in both cases.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

End Class
End Namespace
