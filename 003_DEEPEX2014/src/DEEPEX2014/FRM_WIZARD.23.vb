' Rebuilds a design section as a staged MSE block wall from the wizard's inputs. It deletes the
' existing stages and checks the wall section, prompting the user when the current one is not type
' 4. It then fixes the first panel and the stage 0 ground and water, and adds stage 1. Next it
' climbs from the wall top to the upper soil elevation one panel height at a time, adding a wall
' element and a reinforcement group for each panel. Finally it adds a last stage, applies the MSE
' methods, and adds the optional backfill zone, the base footing, the slope-search limits and the
' optional traffic barrier. The order matters: reinforcement groups read the wall top set earlier,
' and the backfill width reads the first support's lengths.
Namespace DEEPEX2014
Partial Public Class FRM_Wizard
    Inherits System.Windows.Forms.Form

    'NOTES:

    'problemType = integer value representing a soil structure case
    ' if problemTye is negative then no wall elements are defined.
    ' if problemTye  positive then wall elements are defined.
    ' if problemTye is negative abs value of problemType is used in internal calculations (especially MOD_ElementLoadsNew)

#Region "SUBS"

    ''' <summary>
    ''' Text box values are converted implicitly to Double. Panel height, the wall-section combo box
    ''' and the reinforcement method are read through FRM; every other control is read from this
    ''' instance.
    ''' </summary>
    Private Sub WizardSetMSEwallWithElementsAndStages(ByRef FRM As FRM_Wizard, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep, ByRef INF As ProjectInformation)


        Dim SameWallSectionBF As Boolean = False
        Dim useSprings As Boolean = False
        Dim useConventional As Boolean = True
        Dim useFE As Boolean = False

        Dim problemType As Integer = ProblemType_MSE_BlockWall

        DS.UseSprings = useSprings   'typically not used to define loading (Es argument in FIHD)
        DS.UseConventional = useConventional 'typically used to define loading (Ko argument in FIHR)
        DS.UseFE = useFE      'typically not used to define loading (constrained modulus of subgrade)

        Dim wingL As Double
        Dim wingR As Double
        Dim wallTopEL As Double
        Dim GWTsourceEL As Double
        Dim NumberofStages As Integer




        wingL = INF.Left
        wingR = INF.Right
        wallTopEL = DS.Staging(0).MyWall.Top
        GWTsourceEL = TXT_InitialGroundEL.Text

        NumberofStages = DS.GetNumberOfStages()
        'delete all stages 
        If (NumberofStages > 0) Then
            ' Stages are removed from the highest index down to 1, so each deletion leaves the
            ' lower indices valid; stage 0 is kept and reused below.
            For jj As Integer = NumberofStages To 1 Step -1
                DS.DeleteStageDS(jj, P3)
            Next
        End If


        Dim x1body As Double
        Dim x2body As Double

        Dim y1Wall As Double


        Dim y1Soil As Double
        Dim y2Soil As Double
        Dim Lfix As Double


        'stage 0....inducing stage for geotechnical method
        Dim NS As Integer = 0 'stage index
        Dim WI As Integer
        WI = DS.MyWallIndex(0)

        Dim Hwall1 As Double
        Dim Lrein As Double

        y1Wall = DS.Staging(0).MyWall.Top
        Hwall1 = TXT_InitialGroundEL.Text
        Lrein = TXT_MSE_Embed.Text
        y1Soil = Hwall1

        Dim Hwall2 As Double
        Hwall2 = TXT_Hwall2.Text
        ' y2Soil is the final ground elevation, for example 10 + 6 = 16.
        y2Soil = Hwall1 + Hwall2

        Dim panelH As Double

        panelH = FRM.TXT_MSE_PanelH.Text


        'CREATE WALL ELEMENTS

        DS.WallElements.Clear()

        'determine wall section
        Dim wsIndex As Integer = -1
        ' Only when the current section is not type 4 is the first type-4 section offered;
        ' accepting it jumps past the next prompt. If the user declines or none exists, the user
        ' may add a new diaphragm section whose thickness depends on the unit system. Declining
        ' both keeps WI unchanged.
        If (P3.WallSections(WI).WallType <> 4) Then
            Dim m As Integer = P3.WallSections.GetUpperBound(0)
            For kk As Integer = 0 To m
                If (P3.WallSections(kk).WallType = 4) Then
                    wsIndex = kk
                    Exit For
                End If
            Next
            If (wsIndex >= 0) Then
                Dim mess1 As String
                mess1 = "It is recommended that wall section " & P3.WallSections(wsIndex).Name & " is used." & vbNewLine
                mess1 &= "Would you like to use this section?"
                If MsgBox(mess1, MsgBoxStyle.YesNo, ModMain.MyProgName & ":  Wall section") = MsgBoxResult.Yes Then
                    WI = wsIndex
                    GoTo skip1
                End If
            End If
            Dim mess As String
            mess = "For MSE reinforced panel concrete sections are used (diaphragm wall)." & vbNewLine
            mess &= "Would you like add and edit a new wall section?"

            If MsgBox(mess, MsgBoxStyle.YesNo, ModMain.MyProgName & ":  Warning") = MsgBoxResult.Yes Then
                Dim t As Double = 0.458
                If P3.GeneralInfo.UnitSystem > 1 Then t = 0.25
                P3.AddNewDiaphragmWallSection(t, "Panel ")
                ' The new section is appended, so the upper bound is its index; it is also added
                ' to and selected in the combo box so the form matches WI.
                wsIndex = P3.WallSections.GetUpperBound(0)

                Dim frmWall As New FRM_Wall(False, wsIndex, False, True)
                frmWall.Dispose()
                FRM.CBX_WallSections.Items.Add(P3.WallSections(wsIndex).Name)
                FRM.CBX_WallSections.SelectedIndex = FRM.CBX_WallSections.Items.Count - 1
                WI = wsIndex
            End If
skip1:
        End If
        ' The chosen section WI gives the width used below. Its tag is assigned only after the
        ' first reinforcement group.
        DS.Staging(0).MyWall.MyWallIndex = WI

        ' Example: Hwall1 10, panelH 1.5 and Lrein 0.6 give top 10.9 and length 1.5, so the first
        ' panel's bottom is 9.4, the same value y1Soil gets next.
        DS.Staging(0).MyWall.Top = Hwall1 + panelH - Lrein
        DS.Staging(0).MyWall.L = panelH
        '
        y1Soil = Hwall1 - Lrein
        x1body = DS.Staging(0).MyWall.X
        ' x1body and x2body are the wall's left and right faces, using the selected section's
        ' width.
        x2body = DS.Staging(0).MyWall.X + P3.WallSections(DS.Staging(0).MyWall.MyWallIndex).GetSectionWidth


        ' Stage 0 receives a new Stage with default methods only if it has none.
        If DS.Staging(0).S.Count = 0 Then
            DS.Staging(0).S.Add(New Stage())
            'set stage properties
            '
            DS.Staging(0).S(0).SetDefaultStageMethods(DS, 0, 0)

        End If


        ' Each surface is resized to two points; the left runs from wingL to the left face and the
        ' right from the right face to wingR, both level at Hwall1.
        ReDim Preserve DS.Staging(0).S(0).SurfaceL(1)
        ReDim Preserve DS.Staging(0).S(0).SurfaceR(1)
        '
        'left most body
        DS.Staging(0).S(0).SurfaceL(0).X = wingL
        DS.Staging(0).S(0).SurfaceL(0).Y = Hwall1
        DS.Staging(0).S(0).SurfaceL(1).X = x1body
        DS.Staging(0).S(0).SurfaceL(1).Y = Hwall1

        ' right most body
        '
        DS.Staging(0).S(0).SurfaceR(0).X = x2body
        DS.Staging(0).S(0).SurfaceR(0).Y = Hwall1
        DS.Staging(0).S(0).SurfaceR(1).X = wingR
        DS.Staging(0).S(0).SurfaceR(1).Y = Hwall1

        '
        'define water pressure 

        NS = 0
        DS.Staging(0).S(0).BaseWallIsActive = False
        DS.Staging(0).S(0).Water.Z = TXT_GWT.Text
        DS.Staging(0).S(0).Water.Zexc = DS.Staging(0).S(0).Water.Z
        DS.Staging(0).S(0).Water.Mode = 1

        ' Stage 1 activates the base wall. Its level surface is the full height y2Soil when only
        ' the last stage is modeled, otherwise the first panel's top.
        DS.AddStage(P3, "")

        DS.Staging(0).S(1).BaseWallIsActive = True

        If (CHK_MSE_ModelOnlyLastStage.Checked) Then
            DS.SetLevelSurface(y2Soil, -1, 0, 1, 1, P3)
        Else
            DS.SetLevelSurface(DS.Staging(0).MyWall.Top, -1, 0, 1, 1, P3)
        End If

        DS.Staging(0).S(1).AnalyzeSlopeStability = True
        DS.SlopeSR(0).Type = 1
        DS.SlopeSR(0).UseAvailableNailShearMethod = True

        'add std reinforcement groups
        Dim vSpacing As Double
        Dim yRfin As Double
        Dim yRstart As Double
        Dim rType As Integer

        vSpacing = TXT_MSE_R_SPACE.Text
        ' Both values are elevations. yRfin is half a spacing above the bottom
        ' and yRstart is a quarter spacing below the top. Example: bottom 9.4, top 10.9, spacing
        ' 0.75 gives 9.775 and 10.7125.
        yRfin = y1Soil + vSpacing / 2.0
        yRstart = DS.Staging(0).MyWall.Top - vSpacing / 4.0
        Lfix = TXT_Lfix.Text
        rType = CBX_MSE_R_TYPE.SelectedIndex
        ' The combo index is offset by 8, so the first entry gives type 8, the only case that sets
        ' block capacity further down.
        rType += 8
        ' The first group spans yRfin to yRstart at the face x1body with length Lfix and is placed
        ' in stage 1.
        DeepCommandCenter.AddNewMSEreinforcementGroup(DS.Supports, yRfin, yRstart, vSpacing, x1body, Lfix, 0.0, 0, -1, 1, DS, P3, rType)


        y1Wall = DS.Staging(0).MyWall.Top

        DS.Staging(0).MyWall.MyWallIndex = WI
        DS.Staging(0).MyWall.MyWallIndexTag = P3.WallSections(DS.Staging(0).MyWall.MyWallIndex).Tag

        Dim x As Double
        'define body mesh
        Dim STG As Integer
        Dim y1 As Double
        Dim y2 As Double
        Dim yINC As Double
        Dim yA As Double
        Dim yB As Double
        Dim PD As WallElement

        STG = 1

        ' NS is 0, so this loop runs once, for wall 0.
        For ii As Integer = 0 To NS
            y1 = y1Wall
            y2 = y2Soil
            yINC = panelH

            ' Example: top 10.9, y2Soil 16, panelH 1.5 give yA = 10.9, 12.4, 13.9 and 15.4, and
            ' the last segment is clipped to yB = 16. The test x < y2Soil skips a zero-height
            ' segment when yA lands exactly on y2Soil.
            For yA = y1 To y2 Step yINC
                yB = Math.Min(y2Soil, yA + panelH)
                x = yA
                If (yB <= y2Soil And x < y2Soil) Then
                    ' Unless only the last stage is modeled, each segment gets its own stage whose
                    ' surface is the segment top; otherwise every element and group stays in stage
                    ' 1.
                    If (CHK_MSE_ModelOnlyLastStage.Checked = False) Then
                        DS.AddStage(P3, "")
                        STG += 1
                        DS.SetLevelSurface(yB, -1, 0, STG, STG, P3)
                    End If
                    PD = New WallElement(CStr(ii) & "_SEG_" & CStr(STG), ii, DS, DS.Staging(ii).MyWall.X, yB, x)
                    Dim NstagesLoadedProperly As Integer = STG
                    PD.ResetStages(NstagesLoadedProperly)
                    ' Because NstagesLoadedProperly equals STG, this runs once and activates the
                    ' element only in stage STG.
                    For jj As Integer = Math.Min(STG, NstagesLoadedProperly) To NstagesLoadedProperly
                        PD.IsActive(jj) = True
                    Next

                    PD.PassSameWallSectionIndex(WI, P3.WallSections)
                    DS.WallElements.Add(PD)
                    ' Each segment's group uses the same quarter- and half-spacing offsets as the
                    ' first group, measured from this element's top and bottom.
                    yRstart = PD.Top - vSpacing / 4.0
                    yRfin = PD.Bottom + vSpacing / 2.0
                    DeepCommandCenter.AddNewMSEreinforcementGroup(DS.Supports, yRfin, yRstart, vSpacing, x1body, Lfix, 0.0, 0, -1, STG, DS, P3, rType)
                End If
            Next
        Next

        ' The permanent flag applies to every support, including the first group.
        For Each S As Support In DS.Supports

            S.IsPermanent = CHK_PermanentMSE.Checked

        Next


        'define MSE analysis method
        DS.AddStage(P3, "")
        Dim jjj As Integer
        Dim N As Integer = DS.GetNumberOfStages()
        ' After the final stage is added, every index from 0 to the stage count gets the MSE
        ' pressure method, simplified-analysis forces, sliding and bearing method 1, the chosen
        ' reinforcement method, FS_GEO 1.5 and PHI 0.5, and the passive, rotation and embedment
        ' checks are turned off.
        For jjj = 0 To N
            DS.Staging(0).S(jjj).Drive_PressureMethod = ProblemType_MSE_BlockWall
            DS.Staging(0).S(jjj).SoilReinforcementOpts.UseForceFromSimplifiedAnalysis = True
            DS.Staging(0).S(jjj).MSE_Sliding_METHOD = 1
            DS.Staging(0).S(jjj).MSE_Bearing_METHOD = 1
            DS.Staging(0).S(jjj).MSE_REINF_METHOD = FRM.CBX_MSE_REINF_METHOD.SelectedIndex
            DS.Staging(0).S(jjj).Use_FS_PAS = False
            DS.Staging(0).S(jjj).Use_FS_ROT = False
            DS.Staging(0).S(jjj).Use_FS_Embed = False
            DS.Staging(0).S(jjj).SoilReinforcementOpts.FS_GEO = 1.5
            DS.Staging(0).S(jjj).PHI_MSE_REINF_STR = 0.5
        Next

        'Set MSE Block Reinforcement Struct Capacity in (compression)
        ' note: this in an ultimate capacity 
        If (rType = 8) Then
            Dim FU_MASONARY_BLOCK As Double = 1.613
            If (P3.GeneralInfo.UnitSystem > 1) Then FU_MASONARY_BLOCK = 0.5
            For Each S As Support In DS.Supports
                S.S = FU_MASONARY_BLOCK
            Next
        End If

        'add backfill zone
        If (CHK_MSE_BACKFILL.Checked) Then
            Dim BF As New SoilZone
            'determine bottom of wall left side to add the backfillzone
            Dim stgNO As Integer = DS.GetNumberOfStages()
            ' The backfill is a rectangle behind the wall's left face, from just above the last
            ' stage's left ground down to the wall bottom y1Soil. Its width is Lfix, or the first
            ' support's Lfix + Lfree when supports exist; for example x1 0, Lfix 5 and Lfree 0.5
            ' give x3 = -5.49.
            Dim x1 As Double = DS.Staging(0).S(stgNO).GetSurfaceELleftX
            Dim x3 As Double = x1 - Lfix + 0.01
            If (DS.Supports.Count > 0) Then
                x3 = x1 - DS.Supports(0).Lfix - DS.Supports(0).Lfree + 0.01
            End If
            Dim yGround As Double = DS.Staging(0).S(stgNO).GetSurfaceELleft()
            ' With no selection, SelectedIndex -1 gives 0, so the Max keeps the zone index at
            ' least 1.
            Dim SZ As Integer = CBX_MSE_BACK.SelectedIndex + 1
            SZ = Math.Max(SZ, 1)
            BF.Name = "MSE Backfill"

            BF.PT.Add(New Dpoint() With {.X = x3, .Y = yGround + 0.001})
            BF.PT.Add(New Dpoint() With {.X = x1, .Y = yGround + 0.001})
            BF.PT.Add(New Dpoint() With {.X = x1, .Y = y1Soil})
            BF.PT.Add(New Dpoint() With {.X = x3, .Y = y1Soil})

            BF.SetFromExistingPTS(1, stgNO, SZ)

            DS.SoilZones.Add(BF)
        End If


        ' The base footing's width and thickness are fixed per unit system, with case 1 being SI.
        DS.Staging(0).MyWall.HasBaseFooting = True

        DS.SlopeSR(0).IncludeAct = True
        DS.SlopeSR(0).IncludePas = True

        DS.SlopeSR(0).Sweep_Act = -1.0
        DS.SlopeSR(0).Sweep_Pas = -1.0

        ' The slope search's lower and upper limits are both lowered by the wall length.
        DS.SlopeSR(0).yB += -DS.MyWall(0).L
        DS.SlopeSR(0).yT += -DS.MyWall(0).L

        Select Case DS.ProjectInfo.UnitSystem
            Case 1 'eXD_SI
                'foot print
                DS.Staging(0).MyWall.BaseFoot.Width = 3.0
                DS.Staging(0).MyWall.BaseFoot.T = 1.0
            Case Else 'US customary
                'foot print
                DS.Staging(0).MyWall.BaseFoot.Width = 1.0
                DS.Staging(0).MyWall.BaseFoot.T = 0.35
        End Select

        ' Index 0 adds no barrier. Index 1 builds one from the given height and base thickness.
        ' Higher indices pass XP = index − 2 with -1 for height and thickness. Each barrier case
        ' then starts the search's radii points at the new wall, MyWall(1), below its bottom by
        ' twice its footing thickness.
        Select Case CBX_MSE_TrafficBarrier.SelectedIndex
            Case 0
            Case 1
                Dim Xo As Double = TXT_Barrier_Xclear.Text
                Dim XP As Integer = -1
                Dim YoStickup As Double = TXT_BarrierStickup.Text
                Dim HBarrier As Double = TXT_BarrierH.Text
                Dim TBarrierBasewall As Double = TXT_BarrierBase.Text

                DeepCommandCenters.ADD_GenerateGravityWallOnLeftAtTopSurface(-1, DS, Xo, P3, XP, HBarrier, YoStickup, TBarrierBasewall)
                DS.SlopeSR(0).UseRadiiPoints = True
                DS.SlopeSR(0).RPstart.Y = DS.MyWall(1).Top - DS.MyWall(1).L - DS.MyWall(1).BaseFoot.T * 2
                DS.SlopeSR(0).RPstart.X = DS.MyWall(1).X
                DS.SlopeSR(0).RPfinish.X = DS.MyWall(1).X
            Case Else

                Dim Xo As Double = TXT_Barrier_Xclear.Text
                Dim XP As Integer = CBX_MSE_TrafficBarrier.SelectedIndex - 2
                Dim YoStickup As Double = TXT_BarrierStickup.Text

                DeepCommandCenters.ADD_GenerateGravityWallOnLeftAtTopSurface(-1, DS, Xo, P3, XP, -1.0, YoStickup, -1.0)
                DS.SlopeSR(0).UseRadiiPoints = True
                DS.SlopeSR(0).RPstart.Y = DS.MyWall(1).Top - DS.MyWall(1).L - DS.MyWall(1).BaseFoot.T * 2
                DS.SlopeSR(0).RPstart.X = DS.MyWall(1).X
                DS.SlopeSR(0).RPfinish.X = DS.MyWall(1).X
        End Select

    End Sub

#End Region 'SUBS

End Class
End Namespace
