' Wizard and voice-command handlers that rebuild or edit the design sections of a project. The
' embankment and breakwater wizards resolve the parent design section and fill a template with
' defaults. They then show a form, generate a new section between computed left and right limits,
' copy it over the target and re-examine the section links. The breakwater path can first seed a
' missing ground stage, and it asks yes/no questions that may append wave runup, rundown and
' seismic stages. For commands, HandleChangeCommands turns the reason codes into one wall index
' and a stage range. Apply_ChangeCommand then routes each code to a wall, support, elevation or
' water change. The wall type and beam changes make every design section that lists the changed
' wall section recheck its surfaces and items.
Namespace DEEPEX2014
Partial Module MOD_DeepCommandCenter
    Partial Public Class DeepCommandCenters

#Region "Crested Wall"

        ''' <summary>
        ''' Works on the parent of nDES rather than nDES itself, so a request made from a child
        ''' section edits the parent that owns it. Nothing changes if the form is not accepted.
        ''' </summary>
        Sub HandleWizardForEmbankment2D(ByRef nDES As Integer, ByRef P3 As Project3D_Deep)

            Dim nParent As Integer = GetMyDSparent(P3.DesignSections, nDES)
            Dim DS As DesignSection = P3.DesignSections(nParent)

            Dim BT As New EmbankmentTemplate
            BT.STC.SetDefault(P3.GeneralInfo.UnitSystem)

            ' The defaults set here are stone column spacing 8 and vertical reinforcement spacing
            ' 1.0. When the unit system value is greater than 1, they are replaced below by 2 and
            ' 0.3.
            BT.STONEC_SPACING = 8

            BT.SoilReinf.SetDefaultRFs(P3.GeneralInfo.UnitSystem)

            BT.SoilReinf.Type = 1
            BT.SoilReinfSpacingV = 1.0
            BT.SoilReinf.S = 1.0
            BT.SoilReinf.IsContinuous = True

            If P3.GeneralInfo.UnitSystem > 1 Then
                BT.STONEC_SPACING = 2
                BT.SoilReinfSpacingV = 0.3
            End If

            Dim BF As New FRM_EmbankmentTemplate(BT, False)

            ' BT is read after this point, so the values accepted in the form are taken from the
            ' template that was passed to it.
            If BF.GetVals = False Then Exit Sub

            Dim myRev As New DesignSection
            ' di_S is the height of the template crest above the left ground surface of the first
            ' stage of the parent.
            Dim di_S As Double = BT.TOP_EL - DS.Staging(0).S(0).GetSurfaceELleft
            ' Each limit reaches two top widths plus 1.5 times the horizontal run of that side's
            ' slope over height di_S. For example, TOP_WIDTH 10, di_S 5 and left slope 2:1 give
            ' -20 - 5*2*1.5 = -35. The right limit mirrors this with the right slope.
            Dim myLimitL As Double = -BT.TOP_WIDTH * 2.0 - di_S * BT.SLOPE_LEFT_H / BT.SLOPE_LEFT_V * 1.5
            Dim myLImitR As Double = +BT.TOP_WIDTH * 2.0 + di_S * BT.SLOPE_RIGHT_H / BT.SLOPE_RIGHT_V * 1.5

            myLimitL = Math.Round(myLimitL, 0)
            myLImitR = Math.Round(myLImitR, 0)

            Dim tw As Double = DS.Staging(0).S(0).Water.Z
            ' The new section spans the rounded limits and is built only from the template and the
            ' project.
            myRev = DesignSection.GenerateFromEmbankmentTemplate(P3, myLimitL, myLImitR, BT, True, False, 0, 0)

            ' The generated section is copied into the parent with the same flag pattern used at
            ' the end of the breakwater path, so both wizards overwrite the same parts of their
            ' target.
            myRev.Copy_DesignSection(P3.DesignSections(nParent), True, True, True, True, True, True, False, True, True, False, False, False, False, P3)

            ' Runs after the copy so that linked sections see the rebuilt parent.
            ExamineAllLinks(nParent, P3.DesignSections)

        End Sub

#End Region

#Region "BreakWaters"

        ''' <summary>
        ''' Core breakwater builder. t has already been filled by the wizard form, and DS is the
        ''' section that is overwritten at the end with the generated breakwater.
        ''' </summary>
        Sub HandleWizardForBreakWaters2D(ByRef DS As DesignSection, ByRef P3 As Project3D_Deep, ByRef t As EmbankmentTemplate)

            Dim BWall As New DesignSection

            Dim addedFirstStage As Boolean = False

            ' The first stage counts as missing when the stage list is Nothing or empty, or when
            ' stage 0 has no left surface array or an empty one (upper bound -1).
            If DS.Staging(0).S Is Nothing Then
                addedFirstStage = True
            Else
                If DS.Staging(0).S.Count = 0 Then
                    addedFirstStage = True
                Else
                    If DS.Staging(0).S(0).SurfaceL Is Nothing Then
                        addedFirstStage = True
                    Else
                        If DS.Staging(0).S(0).SurfaceL.GetUpperBound(0) < 0 Then
                            addedFirstStage = True
                        End If
                    End If
                End If

            End If

            Dim addedto1 As Boolean = False
            If (addedFirstStage = True) Then

                Dim ST As New Stage
                Dim nDS2 As Integer = GetMyDSparent(P3.DesignSections, nDesignSection)
                ' GetNumberOfStages is used throughout this file as the index of the last stage;
                ' for example, S(ns) right after AddStage addresses the new stage. A parent with a
                ' stage list therefore gives its stage 0 as the seed copy.
                If (P3.DesignSections(nDS2).Staging(0).S Is Nothing = False) AndAlso (P3.DesignSections(nDS2).GetNumberOfStages >= 0) Then
                    P3.DesignSections(nDS2).Staging(0).S(0).Copy(ST, True, True, True, True)
                Else
                    ST.SetDefaultStageMethods(DS, 0, 0)
                    ST.Name = "Stage " & 0
                    ST.IsCalculated = False
                    ST.SlopeStabIsCalculated = False
                    ST.CostIsCalculated = False

                    ST.Multi_Fixed = True

                    ' With no stage to copy, a two-point ground is built: the left surface runs
                    ' from the project left edge to x = 0 and the right surface from x = 1.0 to
                    ' the project right edge. SetLevel then places both at the subgrade elevation.
                    ReDim ST.SurfaceL(1)
                    ReDim ST.SurfaceR(1)

                    ST.SurfaceL(0).X = P3.DesignSections(nDS2).ProjectInfo.Left
                    ST.SurfaceL(1).X = 0

                    ST.SurfaceR(0).X = 1.0
                    ST.SurfaceR(1).X = P3.DesignSections(nDS2).ProjectInfo.Right

                    ST.SetLevel(t.SubgradeElevation)
                    ST.Water.Z = 0
                    ST.Water.Zexc = 0

                    addedFirstStage = True


                End If

                ' The stage is appended, so an empty or new list gets it as stage 0, and S(0)
                ' below reads it.
                If DS.Staging(0).S Is Nothing Then DS.Staging(0).S = New List(Of Stage)
                DS.Staging(0).S.Add(ST)

            End If


            ' di_S is the base elevation of the breakwater: the left ground level of stage 0, or
            ' the template subgrade elevation when SubGradeElevationMode is 1.
            Dim di_S As Double = DS.Staging(0).S(0).GetSurfaceELleft


            If t.SubGradeElevationMode = 1 Then
                di_S = t.SubgradeElevation
            End If

            ' di_d is the height from the base to the higher of the crest and the wall top. It
            ' uses the WallTopEL value held before the update further down.
            Dim di_d As Double = Math.Max(t.TOP_EL, t.WallTopEL) - di_S

            Dim di_t As Double = 0

            ' Only TYPE 3 lets the toe berm width enter the left limit, because the factor di_t
            ' stays 0 for every other type.
            If t.TYPE = 3 Then
                di_t = 1.0 * 1
            End If

            ' The left limit adds the top width, the left slope run, the toe core extension, the
            ' berm width (TYPE 3 only), the toe core height and a margin of max(di_d,
            ' 2*TOP_WIDTH). Example: width 5, di_d 6, slope 1.5, extension 2, core height 1 and no
            ' berm give -5 - 9 - 2 - 0 - 1 - 10 = -27. The right side with slope 1.5 gives 5 + 9 +
            ' 10 = 24.
            Dim myLimitL As Double = -t.TOP_WIDTH - di_d * t.SLOPE_LEFT_H / t.SLOPE_LEFT_V - t.TOE_CORE_EXTENSION - di_t * t.TOE_BERM_WIDTH - t.TOE_CORE_HEIGHT - Math.Max(di_d, 2 * t.TOP_WIDTH)
            Dim myLImitR As Double = t.TOP_WIDTH + di_d * t.SLOPE_RIGHT_H / t.SLOPE_RIGHT_V + Math.Max(di_d, 2 * t.TOP_WIDTH)


            myLimitL = Math.Round(myLimitL, 0)
            myLImitR = Math.Round(myLImitR, 0)

            ' In mode 0 the limits are widened to at least the project extents. A revetment
            ' instead takes exactly the project right edge, which can also pull the right limit
            ' inward.
            If (t.SubGradeElevationMode = 0) Then
                myLimitL = System.Math.Min(myLimitL, DS.ProjectInfo.Left)
                myLImitR = System.Math.Max(myLImitR, DS.ProjectInfo.Right)

                If t.IsRevetment Then
                    myLImitR = DS.ProjectInfo.Right
                End If
            End If

            Dim tw As Double = 0
            ' The wall top equals the crest unless a wall sits on top. In that case it rises by
            ' the wall height less the base thickness, e.g. crest 5, height 3 and base 0.5 give
            ' 7.5.
            If (t.UseRTwall = False) Then
                t.WallTopEL = t.TOP_EL
            Else
                t.WallTopEL = t.TOP_EL + t.Wall_Height - t.Wall_BaseThick
            End If

            BWall = DesignSection.GenerateBreakwaterFromEmbankmentTemplate(P3, myLimitL, myLImitR, t, True, False, 0, 0)


            Dim myStr As String = "Would you like to add wave run pressures?"
            ' Answering No skips all optional stages; the section is still rounded and copied.
            If MsgBox(myStr, MsgBoxStyle.YesNo, myProgName & ": Add wave runup forces?") = MsgBoxResult.Yes Then


                BWall.AddStage(P3, "Wave runup")
                ' ns is the index of the stage just added, which receives the runup settings.
                Dim ns As Integer = BWall.GetNumberOfStages
                BWall.Staging(0).S(ns).WaveSettings.DesignMethod = 13 'runup
                BWall.Staging(0).S(ns).WaveSettings.Side = 1 'right
                BWall.Staging(0).S(ns).WaveSettings.WaveType = 1 'sea
                BWall.Staging(0).S(ns).WaveSettings.Surface_Rough_Describe = 1 'type of seiwall
                BWall.Staging(0).S(ns).WaveSettings.Hdesign_Option = 3 'significant H as in Irribern 2021

                BWall.Staging(0).S(ns).WaveSettings.WaveLengthMethod = 2 'short 


                BWall.Staging(0).S(ns).WaveSettings.RoughnessCoefficientMethod = 1

                ' The armor type is taken from the first armor layer only, and only when the
                ' template has one.
                If t.ArmorLayers.Count > 0 Then
                    BWall.Staging(0).S(ns).WaveSettings.ArmorType = t.ArmorLayers(0).ArmorType
                End If

                ' The height checks below read the wave settings after this form has worked on
                ' them.
                Dim Wdia As New FRM_WaveOptions(BWall.Staging(0).S(ns).WaveSettings)

                ' If either H1_3 or H1_10 is zero, the runup stage is kept but its wave analysis
                ' is switched off. That also suppresses the rundown question below.
                If BWall.Staging(0).S(ns).WaveSettings.H1_3 = 0 Or BWall.Staging(0).S(ns).WaveSettings.H1_10 = 0 Then
                    myStr = "Wave heights H1_3 etc not defined. Wave analysis deactivated."
                    MsgBox(myStr, MsgBoxStyle.OkOnly, myProgName & ": Waves not defined")
                    BWall.Staging(0).S(ns).WaveSettings.DesignMethod = 0 'no waves
                End If

                If BWall.Staging(0).S(ns).WaveSettings.DesignMethod = 13 Then
                    myStr = "Would you like to add a stage for wave run down?"
                    If MsgBox(myStr, MsgBoxStyle.YesNo, myProgName & ": Waves not defined") = MsgBoxResult.Yes Then
                        BWall.AddStage(P3, "Rundown")
                        ns = BWall.GetNumberOfStages
                        BWall.Staging(0).S(ns).WaveSettings.WaveType = 0
                        BWall.Staging(0).S(ns).WaveSettings.WaveTypeLeft = 0

                        ' The assumptions list is replaced by a new one, so any earlier entries
                        ' are dropped and the single entry added for stage ns sits at index 0.
                        BWall.SlopeStageAssumptions = New List(Of SlopeStabilityStageAssumptions)
                        SlopeStabilityStageAssumptions.AddOnlyIfDoesNotExistForStage(BWall.SlopeStageAssumptions, ns, BWall.SlopeSR(0))

                        Dim MyST As SlopeStabilityStageAssumptions = BWall.SlopeStageAssumptions(0)
                        MyST.SlopeSR.DrivingSideMode = 1 'ABOVE
                        ' The search margin is 10, or 3 when the unit system value is greater than
                        ' 1. The left entry window runs from myLimitL - margin to myLimitL +
                        ' margin/2; for example, myLimitL -27 gives -37 to -22.
                        Dim myD As Double = 10
                        If BWall.ProjectInfo.UnitSystem > 1 Then myD = 3
                        MyST.SlopeSR.AUTO_XLmin = myLimitL - myD
                        MyST.SlopeSR.AUTO_XLmax = myLimitL + myD / 2
                        MyST.SlopeSR.AUTO_XRmax = BWall.Staging(0).S(ns).GetSurfaceELleftX
                        ' SiE is the last index of the left surface of the rundown stage. The
                        ' minimum right bound takes the point just before it, so that surface
                        ' needs at least two points.
                        Dim SiE As Integer = BWall.Staging(0).S(ns).SurfaceL.GetUpperBound(0)
                        MyST.SlopeSR.AUTO_XRmin = BWall.Staging(0).S(ns).SurfaceL(SiE - 1).X

                    End If
                End If


                myStr = "Would you like to add a seismic stage?"
                If MsgBox(myStr, MsgBoxStyle.YesNo, myProgName & ": Seismic stage?") = MsgBoxResult.Yes Then

                    BWall.AddStage(P3, "Seismic")

                    ns = BWall.GetNumberOfStages

                    ' The seismic stage starts with a horizontal coefficient of 0.14 and seismic
                    ' use switched on. The seismic form is then opened for that stage index.
                    BWall.Staging(0).S(ns).EQ_ax = 0.14
                    BWall.Staging(0).S(ns).EQ_Use = True

                    Dim seismicForm As New FRM_SeismicNew(ns, False, True, BWall)
                End If

            End If

            ' Coordinates are rounded before the copy, so DS receives the rounded geometry.
            BWall.RoundCoordinates(5, P3)

            BWall.Copy_DesignSection(DS, True, True, True, True, True, True, False, True, True, False, False, False, False, P3)

        End Sub


#End Region

#Region "Ponds"

#End Region

#Region "CrestedWall"

#End Region


        ''' <summary>
        ''' Index-based entry point. It resolves the parent, loads single-breakwater defaults, runs
        ''' the wizard form and passes the accepted template to the core overload above, followed by
        ''' a link check.
        ''' </summary>
        Sub HandleWizardForBreakWaters2D(ByRef nDES As Integer, ByRef P3 As Project3D_Deep)

            Dim nParent As Integer = GetMyDSparent(P3.DesignSections, nDES)
            Dim DS As DesignSection = P3.DesignSections(nParent)


            Dim BT As New EmbankmentTemplate

            BT.SetDefaultSingleBreakWater(P3.GeneralInfo)


            ' For a section with one staging set and no further stages, the ground surface angle
            ' of stage 0 is tested on both sides. If either test returns False, the subgrade mode
            ' is set to 0, which later widens the limits to the project extents.
            If (DS.Nstages = 0) Then
                If (DS.Staging.Count = 1) Then
                    Dim S1 As Stage = DS.Staging(0).S(0)
                    Dim Dum1 As Double
                    Dim Dum2 As Double
                    Dim Lok1 As Boolean = True
                    Dim Lok2 As Boolean = True

                    If SingleStageSurfaceAlpha(Dum1, S1, True) = False Then Lok1 = False
                    If SingleStageSurfaceAlpha(Dum2, S1, False) = False Then Lok2 = False
                    If Lok1 = False Or Lok2 = False Then
                        BT.SubGradeElevationMode = 0
                    End If
                End If
            End If


            Dim BF As New FRM_BreakwaterWizard(P3, BT)

            If BF.GetVals = False Then Exit Sub

            HandleWizardForBreakWaters2D(DS, P3, BT)

            ExamineAllLinks(nParent, P3.DesignSections)

        End Sub

        ''' <summary>
        ''' A negative Windex applies the flag to every wall from 0 to GetNumberOfWalls inclusive.
        ''' Otherwise only that wall is changed. In both cases the stages run from MyN1 to MyN2
        ''' inclusive.
        ''' </summary>
        Sub ApplyCantileverShearLimit(ByRef DS As DesignSection, ByRef MyChoice As Boolean, ByRef MyN1 As Integer, ByRef MyN2 As Integer, ByRef Windex As Integer)
            'take care of approriate stage
            If Windex < 0 Then
                For w1 As Integer = 0 To DS.GetNumberOfWalls
                    For ns As Integer = MyN1 To MyN2
                        ApplyCantileverShearLimit(DS.Staging(w1).S(ns), MyChoice)
                    Next
                Next
            Else
                For ns As Integer = MyN1 To MyN2
                    ApplyCantileverShearLimit(DS.Staging(Windex).S(ns), MyChoice)
                Next
            End If

        End Sub


        ''' <summary>
        ''' Per-stage overload that the wall and stage loops above call.
        ''' </summary>
        Sub ApplyCantileverShearLimit(ByRef ST As Stage, ByRef val As Boolean)
            ST.LimitCantileverShear = val
        End Sub
        ''' <summary>
        ''' Same wall and stage loop as ApplyCantileverShearLimit, but it sets the numeric
        ''' cantilever shear factor instead of the on/off flag.
        ''' </summary>
        Sub ApplyCantileverShearLimitValue(ByRef DS As DesignSection, ByRef MyChoice As Double, ByRef MyN1 As Integer, ByRef MyN2 As Integer, ByRef Windex As Integer)
            'take care of approriate stage
            If Windex < 0 Then
                For w1 As Integer = 0 To DS.GetNumberOfWalls
                    For ns As Integer = MyN1 To MyN2
                        ApplyCantileverShearLimitValue(DS.Staging(w1).S(ns), MyChoice)
                    Next
                Next
            Else
                For ns As Integer = MyN1 To MyN2
                    ApplyCantileverShearLimitValue(DS.Staging(Windex).S(ns), MyChoice)
                Next
            End If
        End Sub

        Sub ApplyCantileverShearLimitValue(ByRef ST As Stage, ByRef val As Double)
            ST.ShearLimitCantileveFactor = val
        End Sub

        Sub HandleChangeCommands(ByRef MyVC As MyVoiceCommandActionResult, ByRef DS() As DesignSection, ByRef DSindex As Integer, ByRef MyN As Integer, ByRef P3 As Project3D_Deep)
            'need to examine all the directives that come in

            'these do not have to select a wall or stage because they are driven by wall selection commands
            If (MyVC.MyReasonActs.Count = 0) Then Exit Sub

            ' UseRightWall sets w1 to -1, but Math.Max below turns it back into 0. A negative wall
            ' index only reaches the handlers when the reasons carry a wall choice of -1; choices
            ' below -1 are ignored.
            Dim w1 As Integer = 0
            If DS(DSindex).UseRightWall = True Then w1 = -1

            Dim n1 As Integer = MyN
            Dim n2 As Integer = MyN

            'reasons that affect all stages
            'we may still need to examine the stage as a pass 
            If MyVC.MyReasonActs.Contains(-10) Then
                n1 = 0
                n2 = DS(DSindex).GetNumberOfStages
            End If

            Dim useWallIndex As Integer = Math.Max(w1, 0)
            If MOD_DeepEX_ReasonChoices.ReasonChoices.HasWallChoice(MyVC.MyReasonActs) Then
                Dim checkWallindex As Integer = MOD_DeepEX_ReasonChoices.ReasonChoices.ReturnWallNumberIndex(MyVC.MyReasonActs)
                If Not checkWallindex < -1 Then
                    useWallIndex = checkWallindex
                End If
            End If

            ' Every reason code is applied in list order with the same wall and stage range. Codes
            ' with no matching case, such as -10, do nothing there.
            For i = 0 To MyVC.MyReasonActs.Count - 1
                Apply_ChangeCommand(MyVC.MyReasonActs(i), DSindex, useWallIndex, n1, n2, P3, MyVC)
            Next


        End Sub

        ''' <summary>
        ''' Codes in the 200 range reset the wall type class through ChangeWallType; codes not
        ''' listed here are ignored.
        ''' </summary>
        Sub Apply_ChangeCommand(ByRef MyChoice As Integer, ByRef DSindex As Integer, ByRef Windex As Integer, ByRef MyN1 As Integer, ByRef MyN2 As Integer, ByRef P3 As Project3D_Deep, ByRef MyVC As MyVoiceCommandActionResult)

            Select Case MyChoice

                Case 201 ' MOD_SpeechCommands.WallObject_ActionVSD.RC_Beam
                    ChangeWallType(DSindex, Windex, P3, 1) 'RC
                Case 200 ' MOD_SpeechCommands.WallObject_ActionVSD.SetSecant
                    ChangeWallType(DSindex, Windex, P3, 0) 'Secant

                Case 207 ' MOD_SpeechCommands.WallObject_ActionVSD.sheetpile
                    ChangeWallType(DSindex, Windex, P3, 7) 'Sheet pile

                Case 215 'RadioButtonHPSheetpile
                    ChangeWallType(DSindex, Windex, P3, 15) 'HP Sheet pile
                Case 214 'RadioButtonNSPZ
                    ChangeWallType(DSindex, Windex, P3, 14) 'NSPZ Sheet pile
                Case 209 'RadioButtonUCSoldierBeamLagging
                    ChangeWallType(DSindex, Windex, P3, 9)
                Case 208 'RadioButtonSliverLoad
                    ChangeWallType(DSindex, Windex, P3, 8)
                Case 220 'RadioButtonUnAnchoredSheetpile
                    ChangeWallType(DSindex, Windex, P3, 20)
                Case 221 'RadioButtonAnchoredSheetpile
                    ChangeWallType(DSindex, Windex, P3, 21)
                Case 226
                    ChangeWallType(DSindex, Windex, P3, 26)
                Case 228
                    ChangeWallType(DSindex, Windex, P3, 28)

                Case 2000 ' MOD_SpeechCommands.Steel_ActionVSD.Beam
                    ChangeWallBeam(DSindex, Windex, P3, MyVC)
                Case 601
                    ChangeExcavationWidth(DSindex, Windex, P3, MyVC)
                Case 2001
                    ChangeWallReinforcement(DSindex, Windex, P3, MyVC)
                Case 2002 'Changespacing
                    ChangeWallSpacing(DSindex, Windex, P3, MyVC)
                Case 23 'MOD_SpeechCommands.ExcavationDimensions_Action.InitialModelElevation
                    ChangeInitialModelElevation(DSindex, P3, MyVC)

                Case 2007 'MOD_SpeechCommands.WallLength_ActionVSD.WallLength
                    ChangeWallLength(DSindex, Windex, P3, MyVC)
                Case 98 'MOD_SpeechCommands.HorizontalSupport_ActionVSC.Support_Change_Spacing_H
                    ChangeSupportSpacingHorizontal(DSindex, Windex, P3, MyVC, -1)

                Case 97 'MOD_SpeechCommands.HorizontalSupport_ActionVSC.Support_Change_Spacing_H_Center
                    ChangeSupportSpacingHorizontal(DSindex, Windex, P3, MyVC, 0)

                Case 96 'MOD_SpeechCommands.HorizontalSupport_ActionVSC.Support_Change_Spacing_H_Left
                    ChangeSupportSpacingHorizontal(DSindex, Windex, P3, MyVC, 1)

                Case 95 'MOD_SpeechCommands.HorizontalSupport_ActionVSC.Support_Change_Spacing_H_Right
                    ChangeSupportSpacingHorizontal(DSindex, Windex, P3, MyVC, 2)

                ' Codes 31, 32 and 33 map to density choices 0, 1 and 2 for all design sections.
                Case 31, 32, 33
                    ChangeWaterDensityAllDS(Math.Max(MyChoice - 31, 0), P3)

            End Select

        End Sub

        Sub ChangeWallType(ByRef DSindex As Integer, ByRef Windex As Integer, ByRef P3 As Project3D_Deep, ByRef NewWallTypeClass As Integer)

            'determine which walls should be occupied
            Dim n1 As Integer
            Dim n2 As Integer
            Dim Nwalls As Integer = P3.DesignSections(DSindex).GetNumberOfWalls
            ' A negative Windex means every wall from 0 to Nwalls. An index above Nwalls exits
            ' without change.
            If Windex < 0 Then
                n1 = 0
                n2 = Nwalls
            Else
                n1 = Windex
                n2 = Windex
                If Windex > Nwalls Then Exit Sub
            End If

            For wi As Integer = n1 To n2
                Dim wsi As Integer = P3.DesignSections(DSindex).Staging(Math.Max(wi, 0)).MyWall.MyWallIndex
                ' The wall section is reset to the defaults of the new type class. It uses the
                ' size standard of the first design section and the largest excavation height of
                ' this wall's staging.
                P3.WallSections(wsi).SetDefaultWallByWallTypeClass(P3.GeneralInfo, NewWallTypeClass, _
                WallTypeClasses(NewWallTypeClass).WallType, WallTypeClasses(NewWallTypeClass), _
                P3.DesignSections(0).SizeStandard, False, P3.DesignSections(DSindex).Staging(wi).GetMaxExcavationHeight)

                ' Wall sections are shared by index, so every design section that lists wsi
                ' rechecks its surfaces and items, not only DSindex.
                For Each DS As DesignSection In P3.DesignSections
                    If DS.ListOfWallSections.Contains(wsi) Then
                        DS.RecheckSurfacesAndItems(P3)
                    End If
                Next
            Next

        End Sub
        Sub ChangeWallBeam(ByRef DSindex As Integer, ByRef Windex As Integer, ByRef P3 As Project3D_Deep, ByRef MyVC As MyVoiceCommandActionResult)


            'determine which walls should be occupied
            Dim n1 As Integer
            Dim n2 As Integer
            Dim Nwalls As Integer = P3.DesignSections(DSindex).GetNumberOfWalls
            If Windex < 0 Then
                n1 = 0
                n2 = Nwalls
            Else
                n1 = Windex
                n2 = Windex
                If Windex > Nwalls Then Exit Sub
            End If

            For wi As Integer = n1 To n2
                Dim wsi As Integer = P3.DesignSections(DSindex).Staging(Math.Max(wi, 0)).MyWall.MyWallIndex

                ' Only wall types that use a steel beam are changed. The last spoken description
                ' is taken as the section name to look up.
                Dim WT As WallTypeClass = WallTypeClasses(P3.WallSections(wsi).WallTypeClassIndex)
                If WT.UsesSteelBeam Then
                    Dim GF As Boolean = False 'get family
                    Dim myStr As String = MyVC.MyDescribe(MyVC.MyDescribe.Count - 1)
                    ' For pile type 2 the text is entered as a pipe section and treated as found.
                    ' Otherwise the database lookup result decides whether the dependent sections
                    ' are rechecked.
                    If WT.PileType = 2 Then
                        PipeSectionEnter(myStr, WT.FillWithConcrete, P3.WallSections(wsi).Beam, P3.GeneralInfo)
                        GF = True
                    Else
                        GF = GetSteelBeamFromDataBaseNew(myStr, P3.WallSections(wsi).Beam, ReadMetricSteelMemberDatabase, P3.GeneralInfo.UnitSystem, True)
                    End If
                    If GF = True Then
                        For Each DS As DesignSection In P3.DesignSections
                            If DS.ListOfWallSections.Contains(wsi) Then
                                DS.RecheckSurfacesAndItems(P3)
                            End If
                        Next
                    End If
                End If
            Next


        End Sub
        Sub ChangeExcavationWidth(ByRef DSindex As Integer, ByRef Windex As Integer, ByRef P3 As Project3D_Deep, ByRef MyVC As MyVoiceCommandActionResult)

            If MyVC.MyNumber Is Nothing = True Then Exit Sub
            If MyVC.MyNumber.Count = 0 Then Exit Sub


            ' Uses the absolute value of the first spoken number, so -20 and 20 act the same. Zero
            ' is ignored.
            Dim val As Double = Math.Abs(MyVC.MyNumber(0))
            If val = 0 Then Exit Sub

            'we have to determine the excavation width to the 
            Dim nParent As Integer = GetMyDSparent(P3.DesignSections, DSindex)

            Dim DS As DesignSection = P3.DesignSections(nParent)

            Dim nw As Integer = DS.GetNumberOfWalls
            Dim ns As Integer = DS.GetNumberOfStages

            ' Only sections with one wall (nw = 0) or two walls (nw = 1) are handled; other wall
            ' counts leave the section unchanged.
            Select Case nw
                Case 0 'all done
                    Dim ZL As Double = DS.Staging(0).S(ns).GetSurfaceELleft
                    Dim ZR As Double = DS.Staging(0).S(ns).GetSurfaceELright
                    Dim UseI As Integer = -1
                    ' With a single wall, the side whose final-stage ground is lower is widened.
                    ' If the right ground is higher, the left edge is placed val left of the wall,
                    ' e.g. wall X 0 and val 20 give Left = -20. Otherwise the right edge is placed
                    ' val right of the first right surface point.
                    If ZR > ZL Then UseI = 1
                    'set the project width same as wall width
                    If UseI = -1 Then 'set the left as the walls left
                        DS.ProjectInfo.Left = DS.Staging(0).MyWall.X - val
                        DS.MyInfo.Left = DS.ProjectInfo.Left
                    ElseIf UseI = 1 Then 'right as wall right
                        DS.ProjectInfo.Right = DS.Staging(0).S(ns).SurfaceR(0).X + val
                        DS.MyInfo.Right = DS.ProjectInfo.Right
                    End If

                    Recheck_Stages(DS.ProjectInfo, DS, P3)

                    DS.ResetGlobalXY()


                Case 1
                    ' With two walls, val becomes the X coordinate of wall 1 directly. Wall 1's
                    ' items are re-examined against its old X, then wall 0's items are re-examined
                    ' before the stages are rechecked.
                    Dim w1 As Integer = 1
                    Dim Last_Wall_X As Double = DS.Staging(w1).MyWall.X
                    DS.Staging(w1).MyWall.X = val
                    DS.ExamineWallItems(DS.Staging(w1).MyWall, w1, Last_Wall_X, False, True, P3, DSindex)
                    If w1 > 0 Then
                        Dim wprev As Integer = w1 - 1
                        Dim wprevIndex As Integer = DS.MyWallIndex(wprev)
                        DS.ExamineWallItems(DS.MyWall(wprev), wprev, DS.MyWall(wprev).X, False, True, P3, DSindex)
                    End If
                    Recheck_Stages(DS.ProjectInfo, DS, P3)

                    Recheck_StagesAndItems(DS, w1, P3)

            End Select


        End Sub

        ''' <summary>
        ''' Sets the wall length L to the absolute spoken value, with zero ignored. A negative
        ''' Windex sets every wall, and an index above the wall count exits. No recheck of surfaces
        ''' is called here.
        ''' </summary>
        Sub ChangeWallLength(ByRef DSindex As Integer, ByRef Windex As Integer, ByRef P3 As Project3D_Deep, ByRef MyVC As MyVoiceCommandActionResult)

            If MyVC.MyNumber Is Nothing = True Then Exit Sub
            If MyVC.MyNumber.Count = 0 Then Exit Sub
            Dim val As Double = Math.Abs(MyVC.MyNumber(0))
            If val = 0 Then Exit Sub
            'we have to determine the excavation width to the 
            Dim nParent As Integer = GetMyDSparent(P3.DesignSections, DSindex)

            Dim DS As DesignSection = P3.DesignSections(nParent)
            Dim Nw As Integer = DS.GetNumberOfWalls
            If Windex > Nw Then Exit Sub

            Dim Ns As Integer = DS.GetNumberOfStages

            Select Case Nw
                Case 0

                    DS.Staging(0).MyWall.L = val

                Case Else

                    If Windex < 0 Then

                        For wallindex = 0 To Nw
                            DS.Staging(wallindex).MyWall.L = val

                        Next

                    Else

                        DS.Staging(Windex).MyWall.L = val

                    End If

            End Select

        End Sub

        Sub ChangeWallSpacing(ByRef DSindex As Integer, ByRef Windex As Integer, ByRef P3 As Project3D_Deep, ByRef MyVC As MyVoiceCommandActionResult)

            'we have to determine the excavation width to the 
            Dim nParent As Integer = GetMyDSparent(P3.DesignSections, DSindex)
            Dim DS As DesignSection = P3.DesignSections(nParent)
            ' A negative Windex falls back to wall 0, and an index above the wall count exits
            ' before anything is read.
            Dim w1 As Integer = Math.Max(Windex, 0) 'default on LHS
            If w1 > DS.GetNumberOfWalls Then Exit Sub

            Dim WSectionIndex As Integer = DS.MyWallIndex(w1)
            Dim WS As Wall = P3.WallSections(WSectionIndex)

            If MyVC.MyNumber Is Nothing = True Then Exit Sub
            If MyVC.MyNumber.Count = 0 Then Exit Sub

            ' The spacing is kept at no less than 0.01, so zero or negative numbers become 0.01.
            WS.S = Math.Max(MyVC.MyNumber(0), 0.01)

            ' For type 0, the active, passive and water spacings are capped at the new S; for
            ' example, S 2.5 with Sact 3 gives Sact 2.5. Types 1, 10 and 11 are forced to 1.0
            ' whatever was spoken. Every other type sets all three equal to S.
            Select Case WS.WallType
                Case 0 'Soldier beam and lagging
                    WS.Sact = Math.Min(WS.Sact, WS.S)
                    WS.Spass = Math.Min(WS.Spass, WS.S)
                    WS.Swater = Math.Min(WS.Swater, WS.S)
                Case 1, 10, 11
                    WS.S = 1.0
                    WS.Sact = 1.0
                    WS.Spass = 1.0
                    WS.Swater = 1.0
                Case Else
                    WS.Sact = WS.S
                    WS.Spass = WS.S
                    WS.Swater = WS.S
            End Select
        End Sub

    End Class

End Module
End Namespace
