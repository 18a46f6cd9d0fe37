' Builds tunnel instances from the wizard's inputs and adds them to the staged model, or hands
' back a clone when returnTunnelInstanceModel is set. The HDD path makes two concentric circular
' holes: a pilot hole and a final hole that replaces it one stage later. The SEM path makes one
' generic-section tunnel excavated in one, two or three benches. Each builder first adds stages to
' DSref until every stage index it uses exists. Rock bolts are then laid out along the section's
' arch and walls. addRingTemplateEtc attaches a segmental ring to a circular tunnel, finding or
' generating the ring template it needs.
Imports DeepEx
Imports Clipper2Lib
Imports DevExpress.Charts.Native
Imports DeepEx.PSO_APSO
Imports MathNet.Numerics

Namespace DEEPEX2014
Partial Public Class Tunnel_Wizard
    Inherits Form

    ''' <summary>
    ''' Ring combo: index 0 means no ring and 1 means find or generate a template; index k ≥ 2 picks
    ''' RINGTEMPLATES(k − 2). CalculateCrackWidths is set only when a ring is attached.
    ''' </summary>
    Private Sub addRingTemplateEtc(ByRef t As TunnelInstance, ByRef sec As TunnelSection, ByRef P3 As Project3D_Deep)
        Dim i As Integer = -1
        If CBX_RingTemplate.SelectedIndex = 0 Then
            Exit Sub
        ElseIf CBX_RingTemplate.SelectedIndex = 1 Then
            Dim jj As Integer = -1
            Dim ro As Double = sec.r
            ' The ring must fit inside the initial lining, so that lining's heq is taken off the
            ' radius. Example: r = 3.25 with heq 0.25 gives ro = 3.0.
            If sec.HAS_INITIAL_PROP Then ro = sec.r - P3.Linings(sec.LiningId_Initial).heq
            For Each tm As TunnelRingTemplate In P3.TunnelData.RINGTEMPLATES
                jj = jj + 1
                ' Diameters are compared as radii rounded to 4 decimals, and the first match wins.
                ' A template with D = 6.0 matches ro = 3.0.
                If Math.Round(tm.D / 2.0, 4) = Math.Round(ro, 4) Then
                    i = jj
                    Exit For
                End If
            Next
            ' No stored template fits, so one is generated with diameter 2·ro and thickness equal
            ' to the final lining's heq scaled by ConvLD.
            If i < 0 Then
                Dim heq As Double = P3.Linings(sec.LiningId_final).heq * P3.GeneralInfo.ConvLD
                If P3.Bolts.Count = 0 Then
                    Bolt.SetDefaultAllAstmBolts(P3.Bolts, Project3D.GeneralInfo)
                End If
                ' The new template takes the last gasket in the list. A default gasket is created
                ' only when the list is empty.
                Dim ig As Integer = P3.TunnelData.GASKETS.Count - 1
                If P3.TunnelData.GASKETS.Count = 0 Then
                    Dim maingask As New TunnelGasket(False) With {.Name = "Typical gasket"}
                    maingask.SetDefault(P3.GeneralInfo)
                    P3.TunnelData.GASKETS.Add(maingask)
                    ig = 0
                End If
                Dim tr As TunnelRingTemplate = SegmentalRingGenerator.GenerateStartRingRectWithOneKeyTwoCountersQuickTapper(P3.TunnelData.PANELS, 2.0 * ro, heq, P3.GeneralInfo, P3.TunnelData, P3.Bolts)
                If tr Is Nothing Then
                    ' The generator finds no segment section for this radius: the tunnel is added
                    ' without a ring, as with no template chosen, and the user is told so.
                    MsgBox("No ring template could be generated for a radius of " & Math.Round(ro, 4) & ". The tunnel is added without a ring template; add one in the ring template form.", MsgBoxStyle.Exclamation, MyProgName & ": Ring template")
                    Exit Sub
                End If
                tr.GASKET_TAG = P3.TunnelData.GASKETS(ig).TAG
                ' The number is taken before the Add, so the template is named after its own
                ' 1-based position.
                tr.NAME = "Ring Template " & (P3.TunnelData.RINGTEMPLATES.Count + 1)
                P3.TunnelData.RINGTEMPLATES.Add(tr)
                i = P3.TunnelData.RINGTEMPLATES.Count - 1
            End If
            t.CalculateCrackWidths = CHK_ConsiderCracking.Checked
        Else
            ' Bound by index into RINGTEMPLATES; the −2 skips the two fixed entries at the head of
            ' the combo.
            i = CBX_RingTemplate.SelectedIndex - 2
            t.CalculateCrackWidths = CHK_ConsiderCracking.Checked
        End If

        Dim RT As TunnelRingTemplate = P3.TunnelData.RINGTEMPLATES(i)

        ' The ring keeps both the template index and its TAG, with no rotation.
        Dim TR2D As New TunnelRing2D
        TR2D.THETA_DEG_ROTATE = 0.0
        TR2D.TUNNEL_RING_INDEX = i
        TR2D.TUNNEL_RING_TEMPLATE_TAG = RT.TAG

        t.TBM_PROFILE_TAG = ""
        ' TBM combo index 0 leaves the profile tag empty; index k picks TBMPROFILES(k − 1).
        If CBX_TBM.SelectedIndex > 0 Then
            t.TBM_PROFILE_TAG = P3.TunnelData.TBMPROFILES(CBX_TBM.SelectedIndex - 1).TAG
        End If
        t.Rings.Add(TR2D)
    End Sub

    Public Sub addHDDtunnel()
        Dim as0 As Integer = CBX_TBM_startingstage.SelectedIndex
        ' The For bound is evaluated once, so this adds as0 + 3 − Nstages stages when that is
        ' positive. Example: as0 = 2 and Nstages = 3 adds 2 stages, giving 5, enough for stage as0
        ' + 2 = 4.
        For i = 0 To as0 + 2 - DSref.Nstages
            DSref.AddStage(Project3D, "")
        Next
        ' The instance number comes from the current count, so the pilot hole gets n + 1 and, once
        ' it is added, the final hole gets n + 2.
        Dim name1 As String = "Pilot hole tid:" & DSref.TunnelInstances.Count + 1
        Dim tag1 As Integer = DSref.TunnelInstances.Count + 1
        Dim t As New TunnelInstance
        t.Name = name1
        t.Tag = "TUN_" & tag1
        t.x = TXT_HDD_xc.Text
        t.z = TXT_HDD_zc.Text
        Dim sec As New TunnelSection(True)
        sec.SetDefault(DSref.ProjectInfo)
        sec.r = TXT_HDD_pilotRadius.Text
        sec.LiningId_final = CBX_HDD_pipesection.SelectedIndex
        UpdateCircularAnalysisSection(sec)
        ' The Count is read before the Add, so secid equals the new section's index in
        ' TunnelSections.
        sec.Name = "Pilot Hole " & TXT_HDD_pilotRadius.Text & Project3D.GeneralInfo.UnitL & ", secid " & Project3D.TunnelSections.Count
        Project3D.TunnelSections.Add(sec)
        Dim isec As Integer = Project3D.TunnelSections.Count - 1
        t.SectionTag = Project3D.TunnelSections(isec).Tag
        t.GenerateRegions(Project3D.TunnelSections(isec), DSref.ProjectInfo, Project3D.Linings)
        ' Every stage is switched off first. Afterwards only model 0 of the pilot hole is active,
        ' and only at stage as0 + 1, where it carries the pilot internal pressure.
        t.DeActivateFromStage(0, DSref.Nstages)
        t.Models(0).ActivateFromStage(as0 + 1, as0 + 1)
        Dim tist As New TunnelInstanceStageProperties
        tist.MyN = as0 + 1
        tist.ModelArea = 1
        tist.InternalPressure = TXT_HDD_pilotPre.Text
        t.StageParam.Add(tist)

        ' The pilot hole goes into DSref here, before the returnTunnelInstanceModel check at the
        ' end.
        DSref.TunnelInstances.Add(t)

        Dim name2 As String = "Final Hole tid:" & DSref.TunnelInstances.Count + 1
        Dim tag2 As Integer = DSref.TunnelInstances.Count + 1
        Dim tf As New TunnelInstance
        tf.Name = name2
        tf.Tag = "TUN_" & tag2
        tf.x = TXT_HDD_xc.Text
        tf.z = TXT_HDD_zc.Text
        Dim secf As New TunnelSection(True)
        secf.SetDefault(DSref.ProjectInfo)
        secf.r = TXT_HDD_pipeRadius.Text
        secf.LiningId_final = CBX_HDD_pipesection.SelectedIndex
        UpdateCircularAnalysisSection(secf)
        secf.Name = "Final Hole " & TXT_HDD_pipeRadius.Text & Project3D.GeneralInfo.UnitL & ", secid " & Project3D.TunnelSections.Count
        Project3D.TunnelSections.Add(secf)
        Dim iset2 As Integer = Project3D.TunnelSections.Count - 1
        tf.SectionTag = Project3D.TunnelSections(iset2).Tag
        tf.GenerateRegions(Project3D.TunnelSections(iset2), DSref.ProjectInfo, Project3D.Linings)
        tf.DeActivateFromStage(0, DSref.Nstages)
        ' The final hole takes over at as0 + 2, one stage after the pilot hole. Its model 1 joins
        ' one stage later still and stays to the end.
        tf.Models(0).ActivateFromStage(as0 + 2, DSref.Nstages)
        tf.Models(1).ActivateFromStage(as0 + 3, DSref.Nstages)
        Dim tisf As New TunnelInstanceStageProperties
        tisf.MyN = as0 + 2
        tisf.ModelArea = 1
        tisf.InternalPressure = TXT_HDD_roamPress.Text
        tf.StageParam.Add(tisf)
        ' Only the final hole is cloned into tunnelinstanceref in this mode.
        If returnTunnelInstanceModel Then
            tunnelinstanceref = tf.Clone(True)
        Else
            DSref.TunnelInstances.Add(tf)
        End If
    End Sub
    Public Sub addSEMtunnel()
        ' Only shape selection 0 builds a tunnel; any other selection adds nothing.
        If CBX_SEM_shape.SelectedIndex = 0 Then
            addSEMtunnelHS()
        End If
    End Sub
    Public Sub addSEMtunnelHS()
        ' The step combo index n (0, 1 or 2) means 1, 2 or 3 benches.
        Dim nrings As Integer = CBX_SEM_SH_ExcSteps.SelectedIndex
        Dim as0 As Integer = CBX_TBM_startingstage.SelectedIndex
        ' Makes sure at least as0 + 2 + 2n stages exist, which covers the last stage used, as0 + 1
        ' + 2n. With n = 2 and as0 = 1, that is 7 stages for stage index 6.
        For i = 0 To as0 + 1 + (nrings * 2) - DSref.Nstages
            DSref.AddStage(Project3D, "")
        Next
        Dim name1 As String = "Tunnel " & DSref.TunnelInstances.Count + 1
        Dim tag1 As Integer = DSref.TunnelInstances.Count + 1
        Dim t As New TunnelInstance
        t.Name = name1
        t.Tag = "TUN_" & tag1
        t.x = TXT_SEM_xo.Text
        t.z = TXT_SEM_zo.Text
        Dim sec As New TunnelSection(True)
        sec.SHAPE_TYPE = 4
        sec.Name = "SEM Tunnel, secid " & Project3D.TunnelSections.Count
        SEMcreateGenericSectionHS(sec.GenericSection)
        ' maxs is used below as the section height: maxs/2 − bench depth + t.z gives each bench's
        ' level in model coordinates.
        Dim maxs As Double = GetMaxHsectionHS()
        Project3D.TunnelSections.Add(sec)
        Dim isec As Integer = Project3D.TunnelSections.Count - 1
        t.SectionTag = Project3D.TunnelSections(isec).Tag
        t.GenerateRegions(Project3D.TunnelSections(isec), DSref.ProjectInfo, Project3D.Linings)
        ' The activation comes second, so it wins at any stage both ranges cover, including the
        ' excavation stage as0 + 1.
        t.DeActivateFromStage(0, as0 + 1)
        t.ActivateFromStage(as0 + 1, DSref.Nstages)
        ' Full-face excavation: area 0 is partly deactivated at as0 + 1 by the given percentage,
        ' and model 1 is removed for that stage.
        If CBX_SEM_SH_ExcSteps.SelectedIndex = 0 Then
            Dim tis As New TunnelInstanceStageProperties
            tis.MyN = as0 + 1
            tis.ModelArea = 0
            tis.hasPartialDeactivation = True
            tis.PercentDeactivation = TXT_SEM_partialDeact.Text
            t.StageParam.Add(tis)
            t.Models(1).DeactivateFromStage(as0 + 1, as0 + 1)
        ElseIf CBX_SEM_SH_ExcSteps.SelectedIndex = 1 Then
            For i = 0 To t.Models.Count - 1
                If t.Models(i).Type = 3 Then
                    ' Type-3 models whose centroid is at or above the level are in the top heading
                    ' and are loaded at as0 + 1; lower ones wait until as0 + 3. Example: maxs = 8,
                    ' h1 = 3 and z = −10 give a level of −9.
                    If t.Models(i).getYc >= maxs / 2 - TXT_SEM_Seq_s_h1.Text + t.z Then
                        Dim tis As New TunnelInstanceStageProperties
                        tis.MyN = as0 + 1
                        tis.ModelArea = i
                        tis.hasPartialDeactivation = True
                        tis.PercentDeactivation = TXT_SEM_partialDeact.Text
                        t.StageParam.Add(tis)
                    Else
                        t.Models(i).DeactivateFromStage(as0 + 1, as0 + 2)
                        Dim tis As New TunnelInstanceStageProperties
                        tis.MyN = as0 + 3
                        tis.ModelArea = i
                        tis.hasPartialDeactivation = True
                        tis.PercentDeactivation = TXT_SEM_partialDeact.Text
                        t.StageParam.Add(tis)
                    End If
                End If
            Next
            ' Type-0 and type-1 models above the level are removed only at as0 + 1. Those below
            ' stay removed through as0 + 3, the bench stage. The last model is left out of this
            ' loop and handled next.
            For i = 0 To t.Models.Count - 2
                If t.Models(i).Type = 0 Or t.Models(i).Type = 1 Then
                    Dim ymn As Double = t.Models(i).GetMinY
                    If t.Models(i).getYc > maxs / 2 - TXT_SEM_Seq_s_h1.Text + t.z Then
                        t.Models(i).DeactivateFromStage(as0 + 1, as0 + 1)
                    Else
                        t.Models(i).DeactivateFromStage(as0 + 1, as0 + 3)
                    End If
                End If
            Next
            ' The last model is absent at as0 + 1 and again from as0 + 3 onward, so it is present
            ' only at as0 + 2.
            t.Models(t.Models.Count - 1).DeactivateFromStage(as0 + 1, as0 + 1)
            t.Models(t.Models.Count - 1).DeactivateFromStage(as0 + 3, DSref.Nstages)
        ElseIf CBX_SEM_SH_ExcSteps.SelectedIndex = 2 Then
            For i = 0 To t.Models.Count - 1
                If t.Models(i).Type = 3 Then
                    ' Three benches cut by the levels for h1 and h2: top at as0 + 1, middle at as0
                    ' + 3 and bottom at as0 + 5, each held off until its own stage.
                    If t.Models(i).getYc >= maxs / 2 - TXT_SEM_Seq_d_h1.Text + t.z Then
                        Dim tis As New TunnelInstanceStageProperties
                        tis.MyN = as0 + 1
                        tis.ModelArea = i
                        tis.hasPartialDeactivation = True
                        tis.PercentDeactivation = TXT_SEM_partialDeact.Text
                        t.StageParam.Add(tis)
                    ElseIf t.Models(i).getYc >= maxs / 2 - TXT_SEM_Seq_d_h2.Text + t.z Then
                        t.Models(i).DeactivateFromStage(as0 + 1, as0 + 2)
                        Dim tis As New TunnelInstanceStageProperties
                        tis.MyN = as0 + 3
                        tis.ModelArea = i
                        tis.hasPartialDeactivation = True
                        tis.PercentDeactivation = TXT_SEM_partialDeact.Text
                        t.StageParam.Add(tis)
                    Else
                        t.Models(i).DeactivateFromStage(as0 + 1, as0 + 4)
                        Dim tis As New TunnelInstanceStageProperties
                        tis.MyN = as0 + 5
                        tis.ModelArea = i
                        tis.hasPartialDeactivation = True
                        tis.PercentDeactivation = TXT_SEM_partialDeact.Text
                        t.StageParam.Add(tis)
                    End If
                End If
            Next
            For i = 0 To t.Models.Count - 2
                If t.Models(i).Type = 0 Or t.Models(i).Type = 1 Then
                    Dim miny As Double = t.Models(i).GetMinY
                    If t.Models(i).getYc > maxs / 2 - TXT_SEM_Seq_d_h1.Text + t.z Then
                        t.Models(i).DeactivateFromStage(as0 + 1, as0 + 1)
                    ElseIf t.Models(i).getYc > maxs / 2 - TXT_SEM_Seq_d_h2.Text + t.z Then
                        t.Models(i).DeactivateFromStage(as0 + 1, as0 + 3)
                    Else
                        t.Models(i).DeactivateFromStage(as0 + 1, as0 + 5)
                    End If
                End If
            Next
            ' The second-last model exists only at as0 + 2. The last model is never present from
            ' as0 + 1 on.
            t.Models(t.Models.Count - 2).DeactivateFromStage(as0 + 1, as0 + 1)
            t.Models(t.Models.Count - 2).DeactivateFromStage(as0 + 3, DSref.Nstages)
            t.Models(t.Models.Count - 1).DeactivateFromStage(as0 + 1, DSref.Nstages)
        End If
        If CHK_useRockbolts.Checked Then
            addAllRockbolts(t)
        End If
        ' In return mode the tunnel is cloned into tunnelinstanceref and DSref is left unchanged.
        If returnTunnelInstanceModel Then
            tunnelinstanceref = t.Clone(True)
        Else
            DSref.TunnelInstances.Add(t)
        End If

    End Sub

    ''' <summary>
    ''' Places TXT_SEM_Nrb bolts of length LRB on the section. If the bolt depth db lies within the
    ''' arch height IH, they are spread over the arch alone. Otherwise they are spread over the
    ''' sloped lower walls and the arch, in mirrored pairs.
    ''' </summary>
    Friend Sub addAllRockbolts(ByRef t As TunnelInstance)
        Dim IW As Double = TXT_SEM_HS_W.Text
        Dim IH As Double = TXT_SEM_HS_H.Text
        Dim FW As Double = TXT_SEM_HS_Wb.Text
        Dim FH As Double = TXT_SEM_HS_Hb.Text
        Dim KB As Double = TXT_SEM_HS_Kb.Text
        Dim KI As Double = TXT_SEM_HS_Ki.Text
        Dim LRB As Double = TXT_SEM_Lrb.Text
        Dim R As Double = 0.0
        ' R is the rise of a circular arc of curvature KI over a chord IW. Example: KI = 0.2
        ' (radius 5) and IW = 6 give 5 − √(25 − 9) = 1. With KI = 0 the rise is 0.
        If KI <> 0.0 Then
            R = (1 / KI) - Math.Sqrt((1 / KI ^ 2) - (IW / 2) ^ 2)
        End If
        ' THmax is the full section height. Bolt y values are shifted by THmax/2 − rBoltRadius so
        ' that depth d below the crown lands at THmax/2 − d.
        Dim THmax As Double = IH + FH + R
        Dim db As Double = TXT_SEM_rockboltDepth.Text
        Dim rBoltRadius As Double
        ' The three points are the arch's springings at ±FW/2 and its crown at height IH. The arch
        ' circle passes through all three.
        rBoltRadius = getRfrom3points(-FW / 2, 0.0, 0.0, IH, FW / 2, 0.0)
        If db <= IH Then
            'first point 
            Dim h As Double = (THmax / 2) - db
            Dim w As Double = 0.0
            Dim z As Double = (THmax / 2) - rBoltRadius
            ' x is where the circle meets depth db. That point is the first bolt's position and
            ' one end of the bolted span.
            Dim x As Double = getxFromY(h, rBoltRadius, w, z)
            'theta
            z = rBoltRadius - db
            w = 0.0
            h = 0.0
            Dim Theta As Double = getThetaOverall(x, z, w, rBoltRadius, rBoltRadius, h)
            ' Spacing is arc length: the span 2·Theta·r is split into Nrb − 1 gaps, and each step
            ' is divided by r again to get an angle. Example: Theta = 0.5, r = 6 and Nrb = 4 give
            ' 2 m, that is 0.333 rad.
            Dim deltaTheta As Double = (2 * Theta * rBoltRadius) / Math.Max(TXT_SEM_Nrb.Text - 1, 1.0)
            Dim p0 As Double
            h = rBoltRadius - db
            p0 = getPhiAtPoint(x, h, rBoltRadius)
            ' A single bolt has no spacing; it goes to the middle of the span, the crown.
            If TXT_SEM_Nrb.Text = 1 Then p0 += Theta

            For i As Integer = 0 To TXT_SEM_Nrb.Text - 1
                Dim xc As Double
                Dim nxc As Double
                Dim yc As Double
                Dim nyc As Double
                ' Head and tip share the same angle on radii r and r + LRB, so each bolt is radial
                ' and LRB long.
                getPointAtPhi(xc, yc, rBoltRadius, p0 + (i * deltaTheta) / rBoltRadius)
                h = rBoltRadius + LRB
                getPointAtPhi(nxc, nyc, h, p0 + (i * deltaTheta) / rBoltRadius)
                yc = yc + (THmax / 2) - rBoltRadius 'remember the rock bolt radius is lower to IH
                nyc = nyc + (THmax / 2) - rBoltRadius  'remember the rock bolt radius is lower to IH
                ' h is read from TXT_SEM_Srb before each call and written back after it, so the
                ' text box holds h as it stands after every AddRockbolt.
                h = TXT_SEM_Srb.Text
                AddRockbolt(THmax, t, h, CBX_SEM_rockboltsection.SelectedIndex, xc + TXT_SEM_xo.Text, yc + TXT_SEM_zo.Text, nxc + TXT_SEM_xo.Text, nyc + TXT_SEM_zo.Text)
                TXT_SEM_Srb.Text = h
            Next
        Else
            'DO THETA first
            Dim Theta As Double
            Dim h As Double
            Dim z As Double
            Dim DELTA_IB As Double
            Dim Deltac As Double

            ' Theta here is an arc length, not an angle: the angle from getThetaOverall times
            ' rBoltRadius.
            Theta = rBoltRadius * getThetaOverall(FW / 2, rBoltRadius - IH, 0.0, rBoltRadius, rBoltRadius, 0.0)
            ' With KB nonzero, the bolts cover the arch only and Deltac stays zero, so the first
            ' bolt sits right at the springing.
            If KB <> 0.0 Then
                'theta b
                Dim ThetaB As Double
                ThetaB = rBoltRadius * getThetaOverall(FW / 2, rBoltRadius - IH, 0.0, rBoltRadius, rBoltRadius, 0.0)
                DELTA_IB = Theta / Math.Max(TXT_SEM_Nrb.Text - 1, 1.0) * 2
            Else
                ' ZO_abnormalized is the fraction of the wall height FH that lies below depth db.
                ' db = IH gives 1 and db = IH + FH gives 0.
                Dim ZO_abnormalized As Double = (FH + IH - db) / FH
                Dim DELTA_B As Double
                ' DELTA_B is the slanted wall length from half-width IW/2 at the bottom to FW/2 at
                ' the springing.
                DELTA_B = Math.Sqrt(((FW / 2) - (IW / 2)) ^ 2 + FH ^ 2)
                ' The bolted wall part plus the arch arc is split into Nrb − 1 gaps and then
                ' doubled, because each position is used by a mirrored pair.
                DELTA_IB = ((DELTA_B * (1 - ZO_abnormalized)) + Theta) / Math.Max(TXT_SEM_Nrb.Text - 1, 1.0) * 2
                ' This is the wall direction scaled to LRB. Using (DeltaZ, −DeltaX) as the offset
                ' points the bolt outward, perpendicular to the wall.
                Dim DeltaX As Double = LRB * ((FW / 2) - (IW / 2)) / Math.Sqrt(FH ^ 2 + ((FW / 2) - (IW / 2)) ^ 2)
                Dim DeltaZ As Double = LRB * FH / Math.Sqrt(FH ^ 2 + ((FW / 2) - (IW / 2)) ^ 2)
                ' DELTAn + 1 bolt pairs fit on the wall part. Example: part length 3 with spacing
                ' 2 gives DELTAn = 1, so there are pairs at 0 m and 2 m.
                Dim DELTAn As Integer = Math.Floor((1 - ZO_abnormalized) * DELTA_B / DELTA_IB)
                For i = 0 To DELTAn
                    Dim DELTA_LOC As Double = (i * DELTA_IB) / ((1 - ZO_abnormalized) * DELTA_B)
                    ' With DELTAn = 0 only i = 0 runs, placing one pair at depth db.
                    If Math.Floor((1 - ZO_abnormalized) * DELTA_B / DELTA_IB) = 0 Then
                        DELTA_LOC = 0.0
                    End If
                    ' The wall is followed by a parameter s running from ZO_abnormalized to 1. At
                    ' s = 0 the point is (IW/2, bottom) and at s = 1 it is (FW/2, springing).
                    Dim X_LOC As Double = (IW / 2) + ((ZO_abnormalized + DELTA_LOC * (1 - ZO_abnormalized)) * (((FW / 2) - (IW / 2))))
                    Dim Z_LOC As Double = THmax / 2 - IH - FH + ZO_abnormalized * FH + DELTA_LOC * (1 - ZO_abnormalized) * FH

                    Dim xc As Double = X_LOC + DeltaZ
                    Dim yc As Double = Z_LOC - DeltaX

                    h = TXT_SEM_Srb.Text
                    AddRockbolt(THmax, t, h, CBX_SEM_rockboltsection.SelectedIndex, X_LOC + TXT_SEM_xo.Text, Z_LOC + TXT_SEM_zo.Text, xc + TXT_SEM_xo.Text, yc + TXT_SEM_zo.Text)
                    TXT_SEM_Srb.Text = h
                    ' The mirror bolt keeps its height and flips x for both head and tip.
                    X_LOC = -X_LOC
                    xc = -xc

                    h = TXT_SEM_Srb.Text
                    AddRockbolt(THmax, t, h, CBX_SEM_rockboltsection.SelectedIndex, X_LOC + TXT_SEM_xo.Text, Z_LOC + TXT_SEM_zo.Text, xc + TXT_SEM_xo.Text, yc + TXT_SEM_zo.Text)
                    TXT_SEM_Srb.Text = h

                Next
                ' Deltac is the spacing left over past the last wall bolt, carried onto the arch
                ' so the gap across the corner stays DELTA_IB. In the example, remainder 3 − 2 = 1
                ' gives Deltac = 1.
                Deltac = DELTA_IB - (DELTA_B * (1 - ZO_abnormalized) - (Math.Floor((1 - ZO_abnormalized) * DELTA_B / DELTA_IB) * DELTA_IB))
            End If
            z = rBoltRadius - IH
            ' Arch bolts start Deltac of arc beyond the springing angle. They step by DELTA_IB
            ' until the arch length Theta is used up.
            Dim PX As Double = getPhiAtPoint(FW / 2, z, rBoltRadius) + (Deltac / rBoltRadius)
            For i As Integer = 0 To Math.Floor((Theta - Deltac) / DELTA_IB)
                Dim xc As Double
                Dim nxc As Double
                Dim yc As Double
                Dim nyc As Double
                getPointAtPhi(xc, yc, rBoltRadius, PX + (i * DELTA_IB) / rBoltRadius)
                z = rBoltRadius + LRB
                getPointAtPhi(nxc, nyc, z, PX + (i * DELTA_IB) / rBoltRadius)
                yc = yc + (THmax / 2) - rBoltRadius 'remember the rock bolt radius is lower to IH
                nyc = nyc + (THmax / 2) - rBoltRadius  'remember the rock bolt radius is lower to IH
                h = TXT_SEM_Srb.Text
                AddRockbolt(THmax, t, h, CBX_SEM_rockboltsection.SelectedIndex, xc + TXT_SEM_xo.Text, yc + TXT_SEM_zo.Text, nxc + TXT_SEM_xo.Text, nyc + TXT_SEM_zo.Text)
                TXT_SEM_Srb.Text = h

                ' Each arch bolt is mirrored across x = 0, so the two half-arches are filled
                ' symmetrically.
                xc = -xc
                nxc = -nxc

                h = TXT_SEM_Srb.Text
                AddRockbolt(THmax, t, h, CBX_SEM_rockboltsection.SelectedIndex, xc + TXT_SEM_xo.Text, yc + TXT_SEM_zo.Text, nxc + TXT_SEM_xo.Text, nyc + TXT_SEM_zo.Text)
                TXT_SEM_Srb.Text = h
            Next
        End If
    End Sub
End Class
End Namespace
