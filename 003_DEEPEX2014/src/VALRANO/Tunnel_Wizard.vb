' Part of the tunnel wizard form that sets up the SEM menu defaults, refills the lining and
' rockbolt combo boxes, and turns TBM menu input into tunnel instances on the design section DSref
' and the project Project3D. addTunnels is the entry point: it copies the wizard's tunnel data and
' dispatches on tunnel type to the TBM (simple or complex), SEM or HDD builders. Each TBM builder
' makes sure DSref has enough stages, finds or creates a circular TunnelSection, and builds a
' TunnelInstance with regions, activation ranges and per-stage properties. When the
' returnTunnelInstanceModel flag is set, it only stores a clone in tunnelinstanceref. Otherwise it
' adds the instance and appends train, collision and fire stages. The combos must be filled before
' any code selects index 0 in them.
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports DEEPEX2014.MOD_Tunnels
Imports DEEPEX2014.MOD_SegmentalLining
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_3D_Project

Namespace DEEPEX2014
Partial Public Class Tunnel_Wizard
    Inherits System.Windows.Forms.Form




#Region "SEM menu"

    Sub initializeSEM()
        'Initial settings of SEM menu
        TAB_SEM_constructiontype.ItemSize = New System.Drawing.Size(0, 1)
        ' An item size of (0, 1) with fixed sizing leaves the tab headers with no usable width, so
        ' these tab pages can only be switched from code.
        TAB_SEM_constructiontype.SizeMode = TabSizeMode.Fixed
        TAB_SEM_excsteps.ItemSize = New System.Drawing.Size(0, 1)
        TAB_SEM_excsteps.SizeMode = TabSizeMode.Fixed
        TAB_SEM_shape.ItemSize = New System.Drawing.Size(0, 1)
        TAB_SEM_shape.SizeMode = TabSizeMode.Fixed

        'Setting the Starting Stage
        Dim i As Integer
        ' The bound is inclusive, so Nstages + 1 names are added, one for each of stages 0 through
        ' Nstages.
        For i = 0 To DSref.Nstages
            CBX_SEM_startingstage.Items.Add(DSref.Stages(i).Name)
        Next
        CBX_SEM_startingstage.SelectedIndex = 0
        ' Setting index 0 on an empty combo throws, so updateLiningSectionCombos must have filled
        ' the lining and rockbolt combos before this runs.
        CBX_SEM_liningsection.SelectedIndex = 0
        CBX_SEM_rockboltsection.SelectedIndex = 0
        CBX_SEM_shape.SelectedIndex = 0

        'Setting the Construction Type
        CBX_SEM_constructiontype.SelectedIndex = 0

        'Setting the Modelling Approach
        CBX_SEM_SH_ExcSteps.SelectedIndex = 0

        'Setting the Coordinate of the Section
        TXT_SEM_xo.Text = Math.Round(DSref.ProjectInfo.Left + 0.3 * (DSref.ProjectInfo.Right - DSref.ProjectInfo.Left), 2)
        TXT_SEM_zo.Text = Math.Round((DSref.ProjectInfo.Top + DSref.ProjectInfo.Bottom) / 2, 2)

        'Setting the dimensions of the Top Heading Section
        '(for now typical Section is used)
        TXT_SEM_partialDeact.Text = 50

        ' Unit system 1 gets its own set of default values. Every length here is three times the
        ' value in the Else branch, and Kb is one third of it.
        If Project3D.GeneralInfo.UnitSystem = 1 Then
            'Horse Shoe Shape
            TXT_SEM_HS_H.Text = 24
            TXT_SEM_HS_W.Text = 36
            TXT_SEM_HS_Wb.Text = 45
            TXT_SEM_HS_Hb.Text = 12
            TXT_SEM_HS_Kb.Text = 0.049999999999999996
            TXT_SEM_HS_Ki.Text = 0

            TXT_SEM_Seq_s_h1.Text = 21
            TXT_SEM_Seq_s_k1.Text = 0

            TXT_SEM_Seq_d_h1.Text = 15
            TXT_SEM_Seq_d_k1.Text = 0

            TXT_SEM_Seq_d_h2.Text = 22.5
            TXT_SEM_Seq_d_k2.Text = 0

            TXT_SEM_Srb.Text = 3
            TXT_SEM_Lrb.Text = 12
            TXT_SEM_Nrb.Text = 12

            TXT_SEM_rockboltDepth.Text = 18
        Else
            'Horse Shoe Shape
            TXT_SEM_HS_H.Text = 8
            TXT_SEM_HS_W.Text = 12
            TXT_SEM_HS_Wb.Text = 15
            TXT_SEM_HS_Hb.Text = 4
            TXT_SEM_HS_Kb.Text = 0.15
            TXT_SEM_HS_Ki.Text = 0

            TXT_SEM_Seq_s_h1.Text = 7
            TXT_SEM_Seq_s_k1.Text = 0

            TXT_SEM_Seq_d_h1.Text = 5
            TXT_SEM_Seq_d_k1.Text = 0

            TXT_SEM_Seq_d_h2.Text = 7.5
            TXT_SEM_Seq_d_k2.Text = 0

            TXT_SEM_Srb.Text = 1
            TXT_SEM_Lrb.Text = 4
            TXT_SEM_Nrb.Text = 12

            TXT_SEM_rockboltDepth.Text = 6
        End If

    End Sub

    ''' <summary>
    ''' Each combo is cleared and refilled in list order, so an item's index equals its index in
    ''' Project3D.Linings or Project3D.Tiebacks. The builders store those indexes directly as lining
    ''' ids.
    ''' </summary>
    Sub updateLiningSectionCombos()
        'update the liningsections combos in all tabs

        CBX_TBM_finallining.Items.Clear()
        For j As Integer = 0 To Project3D.Linings.Count - 1
            CBX_TBM_finallining.Items.Add(Project3D.Linings(j).name)
        Next
        CBX_TBM_TBMlining.Items.Clear()
        For j As Integer = 0 To Project3D.Linings.Count - 1
            CBX_TBM_TBMlining.Items.Add(Project3D.Linings(j).name)
        Next
        CBX_SEM_liningsection.Items.Clear()
        For j As Integer = 0 To Project3D.Linings.Count - 1
            CBX_SEM_liningsection.Items.Add(Project3D.Linings(j).name)
        Next

        CBX_SEM_rockboltsection.Items.Clear()
        Dim k As Integer
        ' Tiebacks is an array, so the loop runs up to GetUpperBound(0) inclusive rather than to a
        ' count minus one.
        For k = 0 To Project3D.Tiebacks.GetUpperBound(0)
            CBX_SEM_rockboltsection.Items.Add(Project3D.Tiebacks(k).Name)
        Next
        CBX_HDD_pipesection.Items.Clear()
        For j As Integer = 0 To Project3D.Linings.Count - 1
            CBX_HDD_pipesection.Items.Add(Project3D.Linings(j).name)
        Next
    End Sub

    Sub NewComboboxUpdate()
        ' Each selection is clamped into the valid range after a refill. For example, with 3
        ' linings an old index of 5 becomes 2, and the -1 left by Items.Clear becomes 0.
        CBX_TBM_finallining.SelectedIndex = Math.Max(0, Math.Min(CBX_TBM_finallining.SelectedIndex, Project3D.Linings.Count - 1))
        CBX_TBM_TBMlining.SelectedIndex = Math.Max(0, Math.Min(CBX_TBM_TBMlining.SelectedIndex, Project3D.Linings.Count - 1))
        CBX_SEM_liningsection.SelectedIndex = Math.Max(0, Math.Min(CBX_SEM_liningsection.SelectedIndex, Project3D.Linings.Count - 1))
        CBX_SEM_rockboltsection.SelectedIndex = Math.Max(0, Math.Min(CBX_SEM_rockboltsection.SelectedIndex, Project3D.Tiebacks.GetUpperBound(0)))
        CBX_HDD_pipesection.SelectedIndex = Math.Max(0, Math.Min(CBX_HDD_pipesection.SelectedIndex, Project3D.Linings.Count - 1))
    End Sub


    ''' <summary>
    ''' The builders depend on valTD having been copied into Project3D.TunnelData first.
    ''' </summary>
    Sub addTunnels()

        'Takes settings from Wizzard and adds the proper tunnels (or hydraulic structures). 
        Project3D.TunnelData = valTD.Clone()

        ' With no stages, the wall is given a length of 1 and the base wall in stage 0 is switched
        ' off.
        If (DSref.GetNumberOfStages = 0) Then
            DSref.Staging(0).MyWall.L = 1       'In case of no stages, the wall width will be equal to 1
            DSref.Staging(0).S(0).BaseWallIsActive = False
        End If

        ' Tunnel type 0 is TBM, 1 is SEM and 2 is HDD. For TBM, construction method 0 selects the
        ' single-stage build and 1 selects the three-stage build.
        If CBX_tunnelType.SelectedIndex = 0 Then
            If CBX_TBM_constructionMethod.SelectedIndex = 0 Then
                AddTBMsimple()
            ElseIf CBX_TBM_constructionMethod.SelectedIndex = 1 Then
                addTBMcomplex()
            End If

        ElseIf CBX_tunnelType.SelectedIndex = 1 Then
            addSEMtunnel()
        ElseIf CBX_tunnelType.SelectedIndex = 2 Then
            addHDDtunnel()
        End If

        ' In model-only mode the builders return a clone before touching DSref.TunnelInstances, so
        ' the switch to the FEM view is skipped too.
        If returnTunnelInstanceModel = False Then

            SwitchToFEM(DSref)

        End If

    End Sub

    Sub AddTBMsimple()

        'Settings from TBM simplified menu

        Dim startSt As Integer = CBX_TBM_startingstage.SelectedIndex

        ' This ensures the stage list reaches at least startSt + 1 and at least
        ' Project3D.MaxNumberOfStages. The loop adds Max(...) - Nstages + 1 stages, and none when
        ' that bound is negative.
        For i = 0 To Math.Max(startSt + 1, Project3D.MaxNumberOfStages) - DSref.Nstages
            DSref.AddStage(Project3D, "")
        Next

        ' The name and tag both use the current instance count plus one. With 2 existing tunnels
        ' they become "Tunnel 3" and "TUN_3".
        Dim tname = "Tunnel " & (DSref.TunnelInstances.Count + 1)
        Dim ityp = DSref.TunnelInstances.Count + 1

        'Create tunnel instance
        Dim TNL As New TunnelInstance
        TNL.Name = tname
        TNL.Tag = "TUN_" & ityp
        ' The text is assigned to a numeric coordinate through implicit conversion, so non-numeric
        ' text fails here.
        TNL.x = txt_tbm_xc.Text
        TNL.z = TXT_tbm_zc.Text


        'create the section for the tunnel instance 
        'o this is more complex because we will need to gather the input from the menu to create sections
        Dim secID As Integer = -1

        ' secID is passed ByRef and comes back as the list index of the reused or newly added
        ' section. The track base is then applied to that same section.
        Dim sec = SetReturnTBMtunnelSection(secID)
        AddCircularTunnelTrackBase(sec)

        TNL.SectionTag = Project3D.TunnelSections(secID).Tag
        TNL.GenerateRegions(Project3D.TunnelSections(secID), DSref.ProjectInfo, Project3D.Linings)

        'Deactivate from start stage
        TNL.DeActivateFromStage(0, startSt + 1)
        'Activate from start stage + 1
        TNL.ActivateFromStage(startSt + 1, DSref.Nstages)

        ' When a train is selected, the last model stays off in every stage.
        ' AddCircularTunnelTrainStages later switches models on for its own stages.
        If CBX_TRAIN.SelectedIndex > 0 Then
            TNL.Models(TNL.Models.Count - 1).DeactivateFromStage(0, DSref.Nstages)
        End If

        'considerations during excavation stage
        Dim P = New TunnelInstanceStageProperties
        P.MyN = startSt + 1
        P.ModelArea = 1
        P.hasActivateContraction = True
        ' The text is a percentage. For example, "0.5" becomes a soil loss of 0.005, applied with
        ' contraction in stage startSt + 1.
        P.SoilLossPercent = CType(TXT_TBM1_totalsoilloss.Text, Double) / 100
        TNL.StageParam.Add(P)

        ' This runs before the model-only return so that the clone includes the ring template.
        addRingTemplateEtc(TNL, sec, Project3D)

        If returnTunnelInstanceModel Then
            tunnelinstanceref = TNL.Clone(True)
            Return
        End If

        DSref.TunnelInstances.Add(TNL)

        ' The train stages are attached to the instance just added. startSt is then shifted by the
        ' 3 or 2 stages that method appends, so the fire stage lands after them.
        If CBX_TRAIN.SelectedIndex > 0 Then
            AddCircularTunnelTrainStages(DSref, DSref.TunnelInstances(DSref.TunnelInstances.Count - 1), Project3D)

            If CHK_TRAIN_COLLISION.Checked Then
                startSt += 3
            Else
                startSt += 2
            End If

            If CHK_Fire.Checked Then
                AddTunneStageForFire(DSref, startSt + 4, DSref.TunnelInstances(DSref.TunnelInstances.Count - 1), Project3D)
                ' After the fire stage is added, the first internal line load is switched off in
                ' the last stage, so the collision load is not active during the fire stage.
                If DSref.TunnelInstances(DSref.TunnelInstances.Count - 1).InternalLineLoads.Count > 0 Then
                    Dim nstg = DSref.GetNumberOfStages()
                    DSref.TunnelInstances(DSref.TunnelInstances.Count - 1).InternalLineLoads(0).MyL.IsActive(nstg) = False
                End If
            End If
        Else
            If CHK_Fire.Checked Then
                AddTunneStageForFire(DSref, startSt + 4, DSref.TunnelInstances(DSref.TunnelInstances.Count - 1), Project3D)
            End If
        End If

    End Sub

    ''' <summary>
    ''' A track base is added only when a train is chosen. Its height is 1 for unit system 1 or
    ''' lower and 0.3 otherwise, filled in one stage with concrete material 0.
    ''' </summary>
    Friend Sub AddCircularTunnelTrackBase(ByRef sec As TunnelSection)
        'add track base in the tunnel section
        If (CBX_TRAIN.SelectedIndex > 0) Then
            Dim hTrack As Double = 1
            If (DSref.ProjectInfo.UnitSystem > 1) Then
                hTrack = 0.3
            End If
            sec.HasTunnelFiller = True
            sec.TunnelFiller.IsTwoStage = False
            sec.TunnelFiller.HTOTAL = hTrack
            sec.TunnelFiller.ConcMatIndex1 = 0
            sec.TunnelFiller.PositionDefinition = 0
        End If
    End Sub

    ''' <summary>
    ''' The parameters shadow the form's own DSref. The stage count is re-read after every AddStage,
    ''' so each new stage is addressed by its own index.
    ''' </summary>
    Friend Sub AddCircularTunnelTrainStages(ByRef DSref As DesignSection, ByRef Tref As TunnelInstance, ByRef P3 As Project3D_Deep)
        If (Not CBX_TRAIN.SelectedIndex > 0) Then
            Return
        End If

        'add two stages for train

        'Add stage and activate all ring types
        DSref.AddStage(P3, "")
        Dim iii = DSref.GetNumberOfStages()
        ' In the first added stage the full instance is switched on, then every model with
        ' DescriptionType 0 is switched off again for that stage only.
        Tref.ActivateFullForStage(iii)
        For i = 0 To Tref.Models.Count - 1
            If Tref.Models(i).DescriptionType = 0 Then
                Tref.Models(i).DeactivateForStage(iii)
            End If
        Next

        'Add final stage and activate train load
        DSref.AddStage(P3, "")
        iii = DSref.GetNumberOfStages()

        Tref.Trains = New List(Of TrainStageHolder)
        Tref.Trains.Add(New TrainStageHolder)
        Tref.Trains(0).T.SetSubwayTypical(P3.GeneralInfo)
        ' ResetStages(iii) sizes the per-stage flags so that index iii is valid. The train load is
        ' then active only in the final added stage.
        Tref.Trains(0).ResetStages(iii)
        Tref.Trains(0).IsActive(iii) = True
        ' Combo index 0 means no train, so item k maps to TrainSections(k - 1). For example, index
        ' 2 uses TrainSections(1).
        Tref.Trains(0).T.TrainSectionTag = P3.TrainSections(CBX_TRAIN.SelectedIndex - 1).TAG

        'Add collision load if needed
        If CHK_TRAIN_COLLISION.Checked Then
            DSref.AddStage(P3, "")
            iii = DSref.GetNumberOfStages()

            Dim iLinearLoad As TunnelInternalLoad
            iLinearLoad = New TunnelInternalLoad(P3.GeneralInfo.UnitSystem)
            iLinearLoad.PositionLeft = False
            iLinearLoad.ResetStages(iii)

            ' The collision load value is used as-is in unit system 2. Any other unit system
            ' scales it by the converter's force-over-length factor and rounds it to rF digits.
            Dim v1 As Double = 85
            If (Project3D.GeneralInfo.UnitSystem = 2) Then
                v1 = 85
            Else
                Dim UnC As UnitConversion
                UnC = DetermineUnitConvertor(2, P3.GeneralInfo.UnitSystem)
                v1 *= UnC.F / UnC.L
                v1 = Math.Round(v1, UnC.rF)
            End If
            Mod_Math.ArraySetVal(iLinearLoad.MyL.Px, v1)

            iLinearLoad.MyL.name = "Collision load"
            ' The loop covers only stage iii, so the collision load is active in its own stage
            ' alone.
            For i = iii To iii
                iLinearLoad.MyL.IsActive(i) = True
            Next
            iLinearLoad.MyL.Type = Load_General_Categories.TRAIN_LOAD

            Tref.InternalLineLoads.Add(iLinearLoad)
        End If

        'Set correct trainloadZ position
        Tref.SetTrainActualPosition(P3)

        ' Section points are regenerated once the train position is set, before the internal
        ' horizontal loads are positioned.
        For Each TS In P3.TrainSections
            TS.regenPoints()
        Next
        Tref.PositionTunnelInternalXloads()        'this may not be necessary
    End Sub

    ''' <summary>
    ''' Three stages follow the chosen start: the shield in startSt + 1, excavation with soil loss
    ''' in startSt + 2, and grouting pressure in startSt + 3.
    ''' </summary>
    Sub addTBMcomplex()

        '3 stage procedure is followed
        '----------------------------------------------------------------
        'Settings from TBM menu

        Dim startSt As Integer = CBX_TBM_startingstage.SelectedIndex

        ' This ensures the stage list reaches index startSt + 3 by adding startSt + 3 - Nstages +
        ' 1 stages when that count is positive.
        For i = 0 To startSt + 3 - DSref.Nstages
            DSref.AddStage(Project3D, "")
        Next

        Dim tname = "Tunnel " & (DSref.TunnelInstances.Count + 1)
        Dim ityp = DSref.TunnelInstances.Count + 1

        'Create tunnel instance
        Dim TNL As New TunnelInstance
        TNL.Name = tname
        TNL.Tag = "TUN_" & ityp
        TNL.x = txt_tbm_xc.Text
        TNL.z = TXT_tbm_zc.Text


        'create the section for the tunnel instance 
        'o this is more complex because we will need to gather the input from the menu to create sections
        Dim secID As Integer = -1

        Dim sec = SetReturnTBMtunnelSectionComplex(secID)
        AddCircularTunnelTrackBase(sec)


        TNL.SectionTag = Project3D.TunnelSections(secID).Tag
        TNL.GenerateRegions(Project3D.TunnelSections(secID), DSref.ProjectInfo, Project3D.Linings)

        'modeling of shield
        TNL.DeActivateFromStage(0, startSt + 1)
        TNL.ActivateFromStage(startSt + 1, DSref.Nstages)

        'If a train exists, adjust the ring models
        If CBX_TRAIN.SelectedIndex > 0 Then
            TNL.Models(TNL.Models.Count - 1).DeactivateFromStage(0, DSref.Nstages)
        End If

        ' Models(1) is switched off from the grouting stage onward, and Models(2) is kept off from
        ' the shield stage through the grouting stage. This assumes GenerateRegions produced at
        ' least three models.
        TNL.Models(1).DeactivateFromStage(startSt + 3, DSref.Nstages)
        TNL.Models(2).DeactivateFromStage(startSt + 1, startSt + 3)

        'considerations during excavation stage
        Dim P = New TunnelInstanceStageProperties
        P.MyN = startSt + 2
        P.ModelArea = 1
        P.hasActivateContraction = True
        P.SoilLossPercent = CType(TXT_stage2soilloss.Text, Double) / 100
        TNL.StageParam.Add(P)


        'Consideratoions during grouting stage
        Dim P2 = New TunnelInstanceStageProperties
        P2.MyN = startSt + 3
        P2.ModelArea = 1
        ' Unlike the soil loss, the grouting pressure text is used directly with no percentage
        ' scaling.
        P2.InternalPressure = CType(TXT_pgrout.Text, Double)
        TNL.StageParam.Add(P2)

        addRingTemplateEtc(TNL, sec, Project3D)

        If returnTunnelInstanceModel Then
            tunnelinstanceref = TNL.Clone(True)
            Return
        End If

        DSref.TunnelInstances.Add(TNL)

        ' The same stage shifting as in the simple build applies here, but the fire stage is
        ' placed at startSt + 5 because this build uses one more construction stage.
        If CBX_TRAIN.SelectedIndex > 0 Then
            AddCircularTunnelTrainStages(DSref, DSref.TunnelInstances(DSref.TunnelInstances.Count - 1), Project3D)

            If CHK_TRAIN_COLLISION.Checked Then
                startSt += 3
            Else
                startSt += 2
            End If

            If CHK_Fire.Checked Then
                AddTunneStageForFire(DSref, startSt + 5, DSref.TunnelInstances(DSref.TunnelInstances.Count - 1), Project3D)
                If DSref.TunnelInstances(DSref.TunnelInstances.Count - 1).InternalLineLoads.Count > 0 Then
                    Dim nstg = DSref.GetNumberOfStages()
                    DSref.TunnelInstances(DSref.TunnelInstances.Count - 1).InternalLineLoads(0).MyL.IsActive(nstg) = False
                End If
            End If
        Else
            If CHK_Fire.Checked Then
                AddTunneStageForFire(DSref, startSt + 5, DSref.TunnelInstances(DSref.TunnelInstances.Count - 1), Project3D)
            End If
        End If

    End Sub

    ''' <summary>
    ''' The first circular section with exactly the same radius and final lining index is reused, so
    ''' equal input never creates duplicates. The radius match is an exact Double comparison of the
    ''' parsed text.
    ''' </summary>
    Private Function SetReturnTBMtunnelSection(ByRef iSEC As Integer) As TunnelSection

        'in fact if the section exists, it gets even more complicated!!!!! (this happens in the complex tbm procedure!!!

        Dim bexist As Boolean = False
        Dim sec As TunnelSection

        Dim vradius As Double = CType(TXT_TBM_radius.Text, Double)


        If Project3D.TunnelSections.Count > 0 Then
            For i = 0 To Project3D.TunnelSections.Count - 1

                If Project3D.TunnelSections(i).SHAPE_TYPE = 0 Then
                    If Project3D.TunnelSections(i).r = vradius Then
                        If Project3D.TunnelSections(i).LiningId_final = CBX_TBM_finallining.SelectedIndex Then
                            iSEC = i
                            sec = Project3D.TunnelSections(i)
                            bexist = True
                            Exit For
                        End If
                    End If
                End If
            Next
        End If


        If Not bexist Then
            sec = New TunnelSection(True)
            sec.SetDefault(DSref.ProjectInfo)

            sec.r = CType(TXT_TBM_radius.Text, Double)

            sec.LiningId_final = CBX_TBM_finallining.SelectedIndex

            UpdateCircularAnalysisSection(sec)

            ' Count is read before Add, so the "secid" in the name equals the index the section
            ' receives. For example, with 2 existing sections and radius text "3", the name is
            ' "Circular Tunnel3" plus the UnitL text and ", secid 2", and iSEC becomes 2.
            sec.Name = "Circular Tunnel" & TXT_TBM_radius.Text & Project3D.GeneralInfo.UnitL & ", secid " & Project3D.TunnelSections.Count

            Project3D.TunnelSections.Add(sec)
            iSEC = Project3D.TunnelSections.Count - 1
        End If

        Return sec

    End Function

    ''' <summary>
    ''' Reuse here also requires the same initial lining index and HAS_INITIAL_PROP set, so sections
    ''' built by the simple procedure are not picked up.
    ''' </summary>
    Private Function SetReturnTBMtunnelSectionComplex(ByRef iSEC As Integer) As TunnelSection

        'in fact if the section exists, it gets even more complicated!!!!! (this happens in the complex tbm procedure!!!

        Dim bexist As Boolean = False
        Dim sec As TunnelSection

        Dim vradius As Double = CType(TXT_TBM_radius.Text, Double)


        If Project3D.TunnelSections.Count > 0 Then
            For i = 0 To Project3D.TunnelSections.Count - 1

                If Project3D.TunnelSections(i).SHAPE_TYPE = 0 Then
                    If Project3D.TunnelSections(i).r = vradius Then
                        If Project3D.TunnelSections(i).LiningId_final = CBX_TBM_finallining.SelectedIndex And
                            Project3D.TunnelSections(i).LiningId_Initial = CBX_TBM_TBMlining.SelectedIndex Then
                            If Project3D.TunnelSections(i).HAS_INITIAL_PROP = True Then
                                iSEC = i
                                sec = Project3D.TunnelSections(i)
                                bexist = True
                                Exit For
                            End If
                        End If
                    End If
                End If
            Next
        End If


        If Not bexist Then
            sec = New TunnelSection(True)
            sec.SetDefault(DSref.ProjectInfo)

            sec.r = CType(TXT_TBM_radius.Text, Double)

            sec.LiningId_final = CBX_TBM_finallining.SelectedIndex
            sec.HAS_INITIAL_PROP = True
            sec.LiningId_Initial = CBX_TBM_TBMlining.SelectedIndex

            ' If the shield and the final lining are the same, the user may add a steel plate
            ' shield lining. It is appended to Project3D.Linings and its new index replaces the
            ' initial lining id. The combos show it only after updateLiningSectionCombos runs
            ' again.
            If sec.LiningId_Initial = sec.LiningId_final Then
                Dim s As String = "Same section is used for final and TBM shield. Would you like us to add a typical TBM shield section (92mm or 3.62 inches)?"
                If MsgBox(s, MsgBoxStyle.YesNo, MyProgName & ": TBM shield section") = MsgBoxResult.Yes Then
                    Dim sh = New steelplateLining
                    sh.name = "TBM shield"
                    sh.tp = 3.622
                    ' The plate thickness 3.622 is used for unit system 1 or lower. Other unit
                    ' systems use 0.092 scaled by ConvLD.
                    If Project3D.GeneralInfo.UnitSystem > 1 Then
                        sh.tp = Project3D.GeneralInfo.ConvLD * 0.092
                    End If
                    sh.CalculatePropertieS()
                    Project3D.Linings.Add(sh)
                    sec.LiningId_Initial = Project3D.Linings.Count - 1
                End If
            End If

            UpdateCircularAnalysisSection(sec)

            sec.Name = "Circular Tunnel" & TXT_TBM_radius.Text & Project3D.GeneralInfo.UnitL & ", secid " & Project3D.TunnelSections.Count

            Project3D.TunnelSections.Add(sec)
            iSEC = Project3D.TunnelSections.Count - 1
        End If

        Return sec

    End Function


#End Region

End Class

End Namespace
