' Turns the quay-wall wizard inputs into a complete design section: soil layer lines, model
' extents, four analysis stages, wall friction settings and an optional mooring line load. Values
' come from the form's text boxes and combo boxes, and slopes become gradients. A set of break
' points (x1 to x5, xqTt, yQb) is derived once and reused by several layer lines, so reassigning
' x2, y2 or x5 changes every later line that reads them. Layer lines are built as indices 0 to 4
' in order, and the wave-barrier case then removes and reinserts layers, so the index-based code
' after it depends on that order. The user is asked about wave and seismic options before
' Recheck_Stages runs, and the mooring load is added last.
Namespace DEEPEX2014
Partial Public Class FRM_Wizard
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' DS receives the layers, stages and loads, while p3 supplies the wall section sizes and also
    ''' receives the seismic flags for the section at nDesignSection. DS must already have a stage-0
    ''' wall and an RT_Wal(0) outline, since both are read before anything is built.
    ''' </summary>
    Private Sub Wiz_Quay_CustomLines(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef p3 As Project3D_Deep)
        'First create the stages PLaceholders, layerlines, etc
        Dim Top As Double = TXT_Top.Text
        ' H and w come from the RT wall section selected by the stage-0 wall's MyRT_WallIndex. H
        ' caps D below, and w sizes the model margins, the default pile location and the
        ' right-hand corners.
        Dim H As Double = p3.RT_WallSections(DS.Staging(0).MyWall.MyRT_WallIndex).H

        Dim f As RT_WALL = DS.RT_Wal(0)

        Dim w As Double = p3.RT_WallSections(DS.Staging(0).MyWall.MyRT_WallIndex).B

        ' SelectedIndex is zero-based but the soil indices stored here are one-based, so the first
        ' list entry becomes soil 1 and no selection (-1) gives 0.
        Dim MyFill As Integer = CBX_FILL.SelectedIndex + 1
        Dim MyReliefSoil As Integer = CBX_RELIEF_SOIL.SelectedIndex + 1
        Dim MyBaseSoil As Integer = CBX_BASE_SOIL.SelectedIndex + 1
        Dim MyNaturalSoil As Integer = CBX_NATURAL_SOIL.SelectedIndex + 1

        Dim ls As Double = DS.ProjectInfo.Left
        Dim RS As Double = DS.ProjectInfo.Right

        DS.LayerLines.Clear()


        DS.LayerLines.Add(New SurfaceLine)
        ' With the wall fixed at X = 0, the layer lines below place their wall points at X = 0,
        ' w/2 and w relative to it.
        DS.Staging(0).MyWall.X = 0


        Dim BaseGroundEL As Double = TXT_BASE_GROUND_EL.Text
        Dim D As Double = TXT_D.Text


        ' Capping D at H keeps yQb = Top - D from lying below Top - H.
        D = Math.Min(D, H)

        DS.Supports.Clear()
        DS.SupportElements.Clear()
        DS.Surcharges.Clear()


        Dim l1 As Double = TXT_L1.Text
        Dim l2 As Double = TXT_L2.Text
        Dim L3 As Double = TXT_L3.Text
        Dim L4 As Double = TXT_L4.Text


        Dim m1 As Double = TXT_m1.Text
        Dim m2 As Double = TXT_m2.Text
        Dim m3 As Double = TXT_m3.Text
        Dim m4 As Double = TXT_m4.Text

        ' Slope entries are horizontal run per unit rise, and the reciprocal turns them into dy/dx
        ' gradients. m2 and m4 are made negative so those lines fall to the right. Example: TXT_m3
        ' = 2 gives m3 = 0.5, so a drop of 6 moves x5 twelve units left. A zero entry gives an
        ' infinite gradient rather than an exception, because this is Double division.
        m1 = 1.0 / m1
        m2 = -1 / m2
        m3 = 1 / m3
        m4 = -1 / m4

        Dim h1 As Double = TXT_h1.Text


        Dim x1 As Double
        Dim y1 As Double

        Dim x2 As Double
        Dim y2 As Double

        Dim x3 As Double
        Dim y3 As Double

        Dim x4 As Double

        Dim x5 As Double

        Dim Xs1() As Double
        Dim Xs2() As Double

        ' LinesInfiniteIntersect gets two point-and-gradient pairs: (-l1, Top - h1) with m1, and
        ' (-l2, Top - H) with m2. It returns x3 and y3, which layers 1 and 2 use as their outer
        ' break point and which also set the left extent.
        x1 = -l1
        y1 = Top - h1
        y2 = Top - H
        x2 = -l2


        Mod_Math.LinesInfiniteIntersect(x1, y1, m1, False, x2, y2, m2, x3, y3)


        ' x2 is reused for a new point (-L3, y2), and x5 is where the m3 line from there reaches
        ' BaseGroundEL. Example: L3 = 10, y2 = 2, BaseGroundEL = -4 and m3 = 0.5 give x5 = -10 +
        ' (-6)/0.5 = -22.
        x2 = -L3

        x5 = x2 + (BaseGroundEL - y2) / m3
        ' yQb is an elevation (Top minus D) and is used as a Y value below.
        Dim yQb As Double = (Top - D)
        ' xqTt is the right-hand corner L4 beyond w at elevation yQb, and x4 follows the m4 slope
        ' from it down to BaseGroundEL. Example: w = 5, L4 = 3, Top = 10, D = 6, BaseGroundEL = -4
        ' and m4 = -0.5 give x4 = 8 + (-8)/(-0.5) = 24.
        Dim xqTt As Double = w + L4
        Dim HapronExtend As Double = 0
        Dim HapronHorz As Double = 0
        Dim MyLoadOffset As Double = 0
        If CHK_QUAY_EXTEND_APRON.Checked Then
            HapronExtend = TXT_QuayHapr.Text
            HapronHorz = TXT_QuayApronExtend.Text
            ' MyLoadOffset is the horizontal run needed to rise HapronExtend along the m4 slope.
            ' For example, HapronExtend = 2 and m4 = -0.5 give 4.
            MyLoadOffset = HapronExtend / Math.Abs(m4)
        End If
        ' With m4 negative and BaseGroundEL below yQb, x4 lies right of xqTt.
        x4 = xqTt + (BaseGroundEL - yQb) / m4
        ' Extents only grow. ls moves left to cover x5 less one width and three widths beyond x3,
        ' and RS moves right to three widths beyond x4, each rounded to whole units. Example: x3 =
        ' -15 and w = 5 put ls at -30 or less. Existing values further out are kept.
        ls = Math.Min(ls, x5 - w)
        ls = Math.Min(ls, Math.Round(x3 - (3 * w), 0))
        RS = Math.Max(RS, Math.Round(x4 + (3 * w), 0))

        DS.ProjectInfo.Left = ls
        DS.ProjectInfo.Right = RS
        ' Bottom only moves down, to half a width below BaseGroundEL, while Top is always reset to
        ' half a width above the wizard's Top.
        DS.ProjectInfo.Bottom = Math.Min(Math.Round(BaseGroundEL - w / 2, 0), DS.ProjectInfo.Bottom)
        DS.ProjectInfo.Top = Math.Round(Top + w / 2, 0)
        ' MyInfo is assigned after all four extents are set, so it sees the final values.
        DS.MyInfo = DS.ProjectInfo

        '* Surface
        ReDim DS.LayerLines(0).PT(1)
        ' Layer 0 is a flat fill surface across the whole model at Top, with exactly the two
        ' points given by the ReDim above.
        DS.LayerLines(0).Index = MyFill
        DS.LayerLines(0).PT(0) = New Dpoint With {.X = ls, .Y = Top}
        DS.LayerLines(0).PT(1) = New Dpoint With {.X = RS, .Y = Top}
        ' Each layer is appended and then addressed by a fixed index, so these Add calls must stay
        ' in this order after the Clear above.
        DS.LayerLines.Add(New SurfaceLine)
        DS.LayerLines(1).PT = New Dpoint(6) {}
        DS.LayerLines(1).Index = MyReliefSoil
        Dim CuLoc As Double = 0

        ' For segmental walls and problem type 16, the break point moves to the smallest X
        ' returned for the wall outline at elevation y1, shifted by block 0's offset times ConvDX.
        ' If the call returns False, CuLoc stays 0.
        If MyProblemType = FRM_Wizard.ProblemType_QuayWallSegmental Or MyProblemType = 16 Then
            If Mod_Math.Inter_ClosedPath_MultiYatX(f.y, f.x, Xs1, y1, False) Then
                CuLoc = Mod_Math.Array_FindMin(Xs1) + (f.Blocks(0).Offset * DS.ProjectInfo.ConvDX)
            End If
        End If

        ' The relief-soil line runs flat at y3 to the intersection point, up to (x1, y1), along y1
        ' to CuLoc, then down to BaseGroundEL at mid-width and across to RS.
        DS.LayerLines(1).PT(0) = New Dpoint With {.X = ls, .Y = y3}
        DS.LayerLines(1).PT(1) = New Dpoint With {.X = x3, .Y = y3}
        DS.LayerLines(1).PT(2) = New Dpoint With {.X = x1, .Y = y1}
        DS.LayerLines(1).PT(3) = New Dpoint With {.X = CuLoc, .Y = y1}
        DS.LayerLines(1).PT(4) = New Dpoint With {.X = w / 2, .Y = BaseGroundEL}
        DS.LayerLines(1).PT(5) = New Dpoint With {.X = w, .Y = BaseGroundEL}
        DS.LayerLines(1).PT(6) = New Dpoint With {.X = RS, .Y = BaseGroundEL}

        DS.LayerLines.Add(New SurfaceLine)
        DS.LayerLines(2).PT = New Dpoint(6) {}
        DS.LayerLines(2).Index = MyFill
        ' The fill line shares its left part with layer 1 but drops from the intersection to (x1,
        ' y2), runs along y2 to mid-width, and steps down at w.
        DS.LayerLines(2).PT(0) = New Dpoint With {.X = ls, .Y = y3}
        DS.LayerLines(2).PT(1) = New Dpoint With {.X = x3, .Y = y3}
        DS.LayerLines(2).PT(2) = New Dpoint With {.X = x1, .Y = y2}
        CuLoc = 0
        If MyProblemType = FRM_Wizard.ProblemType_QuayWallSegmental Or MyProblemType = 16 Then
            If Mod_Math.Inter_ClosedPath_MultiYatX(f.y, f.x, Xs2, y2, False) Then
                CuLoc = Mod_Math.Array_FindMin(Xs2) + (f.Blocks(0).Offset * DS.ProjectInfo.ConvDX)
            End If
        End If


        DS.LayerLines(2).PT(3) = New Dpoint With {.X = CuLoc, .Y = y2}
        DS.LayerLines(2).PT(4) = New Dpoint With {.X = w / 2, .Y = y2}
        DS.LayerLines(2).PT(5) = New Dpoint With {.X = w, .Y = BaseGroundEL}
        DS.LayerLines(2).PT(6) = New Dpoint With {.X = RS, .Y = BaseGroundEL}

        DS.LayerLines.Add(New SurfaceLine)
        'This next layer is the concrete block
        CuLoc = 0
        Dim pileLoc As Double = w / 2
        ' CuLoc and pileLoc are the left and right wall points used on layer 3. They are block 0's
        ' first point for segmental walls, or the outline's first and largest X for the wave
        ' barrier; otherwise they are 0 and w/2.
        If MyProblemType = FRM_Wizard.ProblemType_QuayWallSegmental Or MyProblemType = 16 Then
            CuLoc = DS.RT_Wal(0).Blocks(0).pt(0).X
        End If
        If MyProblemType = FRM_Wizard.ProblemType_QuayWall_WaveBarrier Then
            CuLoc = DS.RT_Wal(0).x(0)
            pileLoc = Mod_Math.Array_FindMax(DS.RT_Wal(0).x)
        End If
        ' Without an apron the base-soil line has 8 points. With one it gains raised apron steps:
        ' 12 points for the wave barrier, with aprons on both sides, and 10 points otherwise, with
        ' the apron on the right side only.
        If CHK_QUAY_EXTEND_APRON.Checked = False Then
            DS.LayerLines(3).PT = New Dpoint(7) {}
            DS.LayerLines(3).Index = MyBaseSoil
            DS.LayerLines(3).PT(0) = New Dpoint With {.X = ls, .Y = BaseGroundEL}
            If MyProblemType = FRM_Wizard.ProblemType_QuayWall_WaveBarrier Then
                ' From here y2 holds the yQb elevation for the wave barrier.
                y2 = yQb
                ' For the wave barrier the left side mirrors the right: the distances of x4 and
                ' xqTt from pileLoc are laid off to the left of CuLoc. Example: CuLoc = 0, pileLoc
                ' = 5, x4 = 24 and xqTt = 8 give x5 = -19 and x2 = -3. Layer 4 below reads these
                ' overwritten values.
                x5 = CuLoc - (x4 - pileLoc)
                DS.LayerLines(3).PT(1) = New Dpoint With {.X = x5, .Y = BaseGroundEL}
                x2 = CuLoc - (xqTt - pileLoc)
                DS.LayerLines(3).PT(2) = New Dpoint With {.X = x2, .Y = y2}

            Else
                DS.LayerLines(3).PT(1) = New Dpoint With {.X = x5, .Y = BaseGroundEL}
                DS.LayerLines(3).PT(2) = New Dpoint With {.X = x2, .Y = y2}
            End If
            DS.LayerLines(3).PT(3) = New Dpoint With {.X = CuLoc, .Y = y2}
            DS.LayerLines(3).PT(4) = New Dpoint With {.X = pileLoc, .Y = yQb}
            DS.LayerLines(3).PT(5) = New Dpoint With {.X = xqTt, .Y = yQb}
            DS.LayerLines(3).PT(6) = New Dpoint With {.X = x4, .Y = BaseGroundEL}
            DS.LayerLines(3).PT(7) = New Dpoint With {.X = RS, .Y = BaseGroundEL}
        Else

            If MyProblemType = FRM_Wizard.ProblemType_QuayWall_WaveBarrier Then
                DS.LayerLines(3).PT = New Dpoint(11) {}
                DS.LayerLines(3).Index = MyBaseSoil
                DS.LayerLines(3).PT(0) = New Dpoint With {.X = ls, .Y = BaseGroundEL}
                y2 = yQb
                x5 = CuLoc - (x4 - pileLoc)
                ' The apron climbs HapronExtend over MyLoadOffset horizontally and stays level for
                ' HapronHorz before running to (x2, y2). PT(8) to PT(10) repeat the same shape on
                ' the right, falling back to BaseGroundEL at x4 + HapronHorz.
                DS.LayerLines(3).PT(1) = New Dpoint With {.X = x5 - HapronHorz, .Y = BaseGroundEL}
                DS.LayerLines(3).PT(2) = New Dpoint With {.X = x5 - HapronHorz + MyLoadOffset, .Y = BaseGroundEL + HapronExtend}
                DS.LayerLines(3).PT(3) = New Dpoint With {.X = x5 + MyLoadOffset, .Y = BaseGroundEL + HapronExtend}
                x2 = CuLoc - (xqTt - pileLoc)
                DS.LayerLines(3).PT(4) = New Dpoint With {.X = x2, .Y = y2}
                DS.LayerLines(3).PT(5) = New Dpoint With {.X = CuLoc, .Y = y2}
                DS.LayerLines(3).PT(6) = New Dpoint With {.X = pileLoc, .Y = yQb}
                DS.LayerLines(3).PT(7) = New Dpoint With {.X = xqTt, .Y = yQb}
                DS.LayerLines(3).PT(8) = New Dpoint With {.X = x4 - MyLoadOffset, .Y = BaseGroundEL + HapronExtend}
                DS.LayerLines(3).PT(9) = New Dpoint With {.X = x4 + HapronHorz - MyLoadOffset, .Y = BaseGroundEL + HapronExtend}
                DS.LayerLines(3).PT(10) = New Dpoint With {.X = x4 + HapronHorz, .Y = BaseGroundEL}
                DS.LayerLines(3).PT(11) = New Dpoint With {.X = RS, .Y = BaseGroundEL}
            Else

                DS.LayerLines(3).PT = New Dpoint(9) {}
                DS.LayerLines(3).Index = MyBaseSoil
                DS.LayerLines(3).PT(0) = New Dpoint With {.X = ls, .Y = BaseGroundEL}
                DS.LayerLines(3).PT(1) = New Dpoint With {.X = x5, .Y = BaseGroundEL}
                DS.LayerLines(3).PT(2) = New Dpoint With {.X = x2, .Y = y2}
                DS.LayerLines(3).PT(3) = New Dpoint With {.X = CuLoc, .Y = y2}
                DS.LayerLines(3).PT(4) = New Dpoint With {.X = pileLoc, .Y = yQb}
                DS.LayerLines(3).PT(5) = New Dpoint With {.X = xqTt, .Y = yQb}
                DS.LayerLines(3).PT(6) = New Dpoint With {.X = x4 - MyLoadOffset, .Y = BaseGroundEL + HapronExtend}
                DS.LayerLines(3).PT(7) = New Dpoint With {.X = x4 + HapronHorz - MyLoadOffset, .Y = BaseGroundEL + HapronExtend}
                DS.LayerLines(3).PT(8) = New Dpoint With {.X = x4 + HapronHorz, .Y = BaseGroundEL}
                DS.LayerLines(3).PT(9) = New Dpoint With {.X = RS, .Y = BaseGroundEL}
            End If
        End If

        DS.LayerLines.Add(New SurfaceLine)
        Dim BaseExtend, Hexc As Double

        'Now I need to figure out how far out this should go

        If CHK_QUAY_EXTEND_BASE.Checked = False Then
            DS.LayerLines(4).PT = New Dpoint(6) {}
            DS.LayerLines(4).Index = MyNaturalSoil
            DS.LayerLines(4).PT(0) = New Dpoint With {.X = ls, .Y = BaseGroundEL}
            DS.LayerLines(4).PT(1) = New Dpoint With {.X = x5, .Y = BaseGroundEL}
            DS.LayerLines(4).PT(2) = New Dpoint With {.X = x2, .Y = BaseGroundEL}
            DS.LayerLines(4).PT(3) = New Dpoint With {.X = 0, .Y = BaseGroundEL}
            DS.LayerLines(4).PT(4) = New Dpoint With {.X = w, .Y = BaseGroundEL}
            DS.LayerLines(4).PT(5) = New Dpoint With {.X = x4, .Y = BaseGroundEL}
            DS.LayerLines(4).PT(6) = New Dpoint With {.X = RS, .Y = BaseGroundEL}


        Else
            DS.LayerLines(4).PT = New Dpoint(8) {}
            ' With base extension, an excavation Hexc deep is cut below BaseGroundEL. It reaches
            ' BaseExtend, plus any apron width, past x5 and x4, with sides running 2 horizontal
            ' per 1 vertical. Example: x5 = -22, BaseExtend = 3, HapronHorz = 0 and Hexc = 1 give
            ' PT(1) X = -25 and PT(2) X = -23 at BaseGroundEL - 1.
            BaseExtend = TXT_QuayBaseExtend.Text
            Hexc = TXT_QuayHexc.Text
            BaseExtend = BaseExtend + HapronHorz
            DS.LayerLines(4).Index = MyNaturalSoil
            DS.LayerLines(4).PT(0) = New Dpoint With {.X = ls, .Y = BaseGroundEL}
            DS.LayerLines(4).PT(1) = New Dpoint With {.X = x5 - BaseExtend, .Y = BaseGroundEL}
            DS.LayerLines(4).PT(2) = New Dpoint With {.X = DS.LayerLines(4).PT(1).X + 2 * Hexc, .Y = BaseGroundEL - Hexc}
            DS.LayerLines(4).PT(3) = New Dpoint With {.X = x2, .Y = BaseGroundEL - Hexc}
            DS.LayerLines(4).PT(4) = New Dpoint With {.X = 0, .Y = BaseGroundEL - Hexc}
            DS.LayerLines(4).PT(5) = New Dpoint With {.X = w, .Y = BaseGroundEL - Hexc}
            DS.LayerLines(4).PT(6) = New Dpoint With {.X = x4 + BaseExtend - 2 * Hexc, .Y = BaseGroundEL - Hexc}
            DS.LayerLines(4).PT(7) = New Dpoint With {.X = x4 + BaseExtend, .Y = BaseGroundEL}
            DS.LayerLines(4).PT(8) = New Dpoint With {.X = RS, .Y = BaseGroundEL}

        End If


        'Set them all to be part of the original stage
        For i = 0 To DS.LayerLines.Count - 1
            DS.LayerLines(i).GeneralType = 1

        Next

        '* Staging
        Dim MyStages As Integer = 3


        ' S is cleared first so that the i-th Add lands at index i, which the S(i) writes inside
        ' the loop rely on. MyStages = 3 yields four stages, 0 through 3.
        DS.Staging(0).S.Clear()
        For i = 0 To MyStages
            Dim mys As New Stage
            mys.SetDefaultStageMethods(DS, i, 0)


            mys.Name = "Stage " & i

            mys.IsCalculated = False
            mys.SlopeStabIsCalculated = False
            mys.CostIsCalculated = False
            mys.Multi_Fixed = True

            ' Every stage starts with flat ground at BaseGroundEL to the left of X = 0 and to the
            ' right of w. Stages 1 to 3 have these surfaces replaced further down.
            ReDim mys.SurfaceL(1)
            mys.SurfaceL(0).X = ls
            mys.SurfaceL(0).Y = BaseGroundEL
            mys.SurfaceL(1).X = 0
            mys.SurfaceL(1).Y = BaseGroundEL

            ReDim mys.SurfaceR(1)
            mys.SurfaceR(0).X = w
            mys.SurfaceR(0).Y = BaseGroundEL
            mys.SurfaceR(1).X = RS
            mys.SurfaceR(1).Y = BaseGroundEL

            mys.Water.Z = 0
            mys.Water.Zexc = 0
            mys.Water.Mode = 0
            mys.Water.Type = 2
            DS.Staging(0).S.Add(mys)
            ' Water.Mode ends as 1 for each stage, since this write after Add replaces the 0 set
            ' before it.
            DS.Staging(0).S(i).Water.Mode = 1
            DS.Staging(0).S(i).Water.IsTidal = False


        Next

        DS.Staging(0).MyWall.DFrictionType = 1
        DS.Staging(0).MyWall.DFRP = 0
        DS.Staging(0).MyWall.DFR_AP = 50
        DS.Staging(0).MyWall.OptUseDifferentActiveDelta = True
        '* Rename stages
        DS.Staging(0).S(0).Name = "Initial"

        DS.SlopeSR(0).DX = 10
        If DS.ProjectInfo.UnitSystem > 1 Then
            DS.SlopeSR(0).DX = 3
        End If


        DS.SlopeSR(0).UseWavePressures = False

        Select Case MyProblemType
            Case ProblemType_QuayWall_WaveBarrier
                DS.SlopeSR(0).UseWavePressures = True
                ' Layers 2, 1 and 0 are removed highest index first, so each lower index is still
                ' valid when it is reached. Afterwards the former base-soil layer is index 0 and
                ' the natural-soil layer is index 1.
                DS.LayerLines.RemoveAt(2)
                DS.LayerLines.RemoveAt(1)
                DS.LayerLines.RemoveAt(0)
                ' tdelta is y(1) - y(0) of the wall outline, capped at removeMax (5, or 15 when
                ' UnitSystem is above 1). When it is positive, a relief-soil copy of the base-soil
                ' line goes on top, and the base-soil line beneath is lowered by tdelta between
                ' its toes.
                Dim tdelta As Double = DS.RT_Wal(0).y(1) - DS.RT_Wal(0).y(0)
                Dim removeMax As Double = 5
                If DS.ProjectInfo.UnitSystem > 1 Then
                    removeMax = 15
                End If
                If tdelta > 0 Then
                    tdelta = Math.Min(tdelta, removeMax)
                    Dim newSL As New SurfaceLine
                    ' After Insert(0, ...), the copy is index 0 and the original base-soil line is
                    ' index 1, which is the line newpts rebuilds.
                    DS.LayerLines(0).Copy(newSL)
                    newSL.Index = MyReliefSoil
                    DS.LayerLines.Insert(0, newSL)
                    Dim newpts As New List(Of Dpoint)
                    If CHK_QUAY_EXTEND_APRON.Checked Then
                        Dim ptleft As New Dpoint With {.X = newSL.PT(1).X + tdelta, .Y = newSL.PT(1).Y}
                        Dim ptRight As New Dpoint With {.X = newSL.PT(10).X - tdelta, .Y = newSL.PT(10).Y}
                        For i = 0 To DS.LayerLines(1).PT.GetUpperBound(0)
                            newpts.Add(New Dpoint With {.X = DS.LayerLines(1).PT(i).X, .Y = DS.LayerLines(1).PT(i).Y})
                        Next
                        ' Points 2 to 9 lie between the two apron bases, so they are lowered.
                        ' ptRight is inserted at 10 before ptleft at 2, so the second insert does
                        ' not shift the first one's position. The 12 points become 14.
                        For i = 2 To 9
                            newpts(i) = New Dpoint With {.X = newpts(i).X, .Y = newpts(i).Y - tdelta}
                        Next
                        newpts.Insert(10, ptRight)
                        newpts.Insert(2, ptleft)
                    Else
                        Dim ptleft As New Dpoint With {.X = newSL.PT(1).X + tdelta, .Y = newSL.PT(1).Y}
                        Dim ptRight As New Dpoint With {.X = newSL.PT(6).X - tdelta, .Y = newSL.PT(6).Y}
                        For i = 0 To DS.LayerLines(1).PT.GetUpperBound(0)
                            newpts.Add(New Dpoint With {.X = DS.LayerLines(1).PT(i).X, .Y = DS.LayerLines(1).PT(i).Y})
                        Next
                        ' Without an apron, points 2 to 5 lie between the toes at PT(1) and PT(6),
                        ' and the same insert order turns 8 points into 10.
                        For i = 2 To 5
                            newpts(i) = New Dpoint With {.X = newpts(i).X, .Y = newpts(i).Y - tdelta}
                        Next
                        newpts.Insert(6, ptRight)
                        newpts.Insert(2, ptleft)
                    End If
                    DS.LayerLines(1).ResetFromPointList(newpts)
                End If

                ' For stages 1 to 3, the left ground is copied from the first 6 points (apron) or
                ' first 4 points of layer 0. These counts fit the 12-point and 8-point lines built
                ' above, whether or not the relief copy was inserted. The right ground starts at
                ' the (w, yQb) corner. Stage 0 keeps its flat surfaces and its default EQ
                ' settings.
                If CHK_QUAY_EXTEND_APRON.Checked Then
                    For i = 1 To MyStages
                        ReDim DS.Staging(0).S(i).SurfaceL(5)
                        For j = 0 To 5
                            DS.Staging(0).S(i).SurfaceL(j) = New Dpoint With {.X = DS.LayerLines(0).PT(j).X, .Y = DS.LayerLines(0).PT(j).Y}
                        Next
                        ReDim DS.Staging(0).S(i).SurfaceR(5)
                        DS.Staging(0).S(i).SurfaceR(0) = New Dpoint With {.X = w, .Y = yQb}
                        DS.Staging(0).S(i).SurfaceR(1) = New Dpoint With {.X = xqTt, .Y = yQb}
                        DS.Staging(0).S(i).SurfaceR(2) = New Dpoint With {.X = x4 - MyLoadOffset, .Y = BaseGroundEL + HapronExtend}
                        DS.Staging(0).S(i).SurfaceR(3) = New Dpoint With {.X = x4 - MyLoadOffset + HapronHorz, .Y = BaseGroundEL + HapronExtend}
                        DS.Staging(0).S(i).SurfaceR(4) = New Dpoint With {.X = x4 + HapronHorz, .Y = BaseGroundEL}
                        DS.Staging(0).S(i).SurfaceR(5) = New Dpoint With {.X = RS, .Y = BaseGroundEL}
                        DS.Staging(0).S(i).EQ_Method = 5
                        DS.Staging(0).S(i).EQ_kFlag = 1
                    Next
                Else
                    For i = 1 To MyStages
                        ReDim DS.Staging(0).S(i).SurfaceL(3)
                        For j = 0 To 3
                            DS.Staging(0).S(i).SurfaceL(j) = New Dpoint With {.X = DS.LayerLines(0).PT(j).X, .Y = DS.LayerLines(0).PT(j).Y}
                        Next
                        ReDim DS.Staging(0).S(i).SurfaceR(3)
                        DS.Staging(0).S(i).SurfaceR(0) = New Dpoint With {.X = w, .Y = yQb}
                        DS.Staging(0).S(i).SurfaceR(1) = New Dpoint With {.X = xqTt, .Y = yQb}
                        DS.Staging(0).S(i).SurfaceR(2) = New Dpoint With {.X = x4, .Y = BaseGroundEL}
                        DS.Staging(0).S(i).SurfaceR(3) = New Dpoint With {.X = RS, .Y = BaseGroundEL}
                        DS.Staging(0).S(i).EQ_Method = 5
                        DS.Staging(0).S(i).EQ_kFlag = 1
                    Next
                End If


            Case Else
                For i = 1 To MyStages
                    ' Other problem types get SetLevelSurface for each stage 1 to 3. Their right
                    ' surface is then overwritten with the same quay profile used in the
                    ' wave-barrier branch.
                    DS.SetLevelSurface(Top, -1, 0, i, i, p3)
                    If CHK_QUAY_EXTEND_APRON.Checked = False Then
                        ReDim DS.Staging(0).S(i).SurfaceR(3)
                        DS.Staging(0).S(i).SurfaceR(0) = New Dpoint With {.X = w, .Y = yQb}
                        DS.Staging(0).S(i).SurfaceR(1) = New Dpoint With {.X = xqTt, .Y = yQb}
                        DS.Staging(0).S(i).SurfaceR(2) = New Dpoint With {.X = x4, .Y = BaseGroundEL}
                        DS.Staging(0).S(i).SurfaceR(3) = New Dpoint With {.X = RS, .Y = BaseGroundEL}
                    Else
                        ReDim DS.Staging(0).S(i).SurfaceR(5)
                        DS.Staging(0).S(i).SurfaceR(0) = New Dpoint With {.X = w, .Y = yQb}
                        DS.Staging(0).S(i).SurfaceR(1) = New Dpoint With {.X = xqTt, .Y = yQb}
                        DS.Staging(0).S(i).SurfaceR(2) = New Dpoint With {.X = x4 - MyLoadOffset, .Y = BaseGroundEL + HapronExtend}
                        DS.Staging(0).S(i).SurfaceR(3) = New Dpoint With {.X = x4 - MyLoadOffset + HapronHorz, .Y = BaseGroundEL + HapronExtend}
                        DS.Staging(0).S(i).SurfaceR(4) = New Dpoint With {.X = x4 + HapronHorz, .Y = BaseGroundEL}
                        DS.Staging(0).S(i).SurfaceR(5) = New Dpoint With {.X = RS, .Y = BaseGroundEL}
                    End If

                    DS.Staging(0).S(i).EQ_Method = 5
                    DS.Staging(0).S(i).EQ_kFlag = 1
                Next
        End Select
        DS.Staging(0).S(1).Name = "Operating"
        DS.Staging(0).S(2).Name = "Low wave"
        DS.Staging(0).S(3).Name = "Seismic"

        '* Base wall
        DS.Staging(0).S(0).BaseWallIsActive = False

        If DS.ProjectInfo.UnitSystem > 1 Then
            ' The loop runs 0 To GetNumberOfWalls inclusive, touching Staging(0) through
            ' Staging(GetNumberOfWalls). When UnitSystem is above 1, 10.4 is scaled by
            ' UnitConvert(1).g over the entry for the current system; otherwise 64 is used.
            For i = 0 To DS.GetNumberOfWalls

                DS.Staging(i).Water.g = 10.4 * UnitConvert(1).g / UnitConvert(DS.ProjectInfo.UnitSystem - 1).g

            Next
        Else
            For i = 0 To DS.GetNumberOfWalls

                DS.Staging(i).Water.g = 64

            Next
        End If

        Dim MyTidal As Double = TXT_TIDAL.Text
        ' A nonzero tidal entry lowers stage 1's Zexc by that amount and flags stage 1 as tidal;
        ' for example, Zexc 0 and tidal 2 give -2. The other stages keep the water values set in
        ' the stage loop.
        If MyTidal <> 0 Then
            DS.Staging(0).S(1).Water.Zexc -= MyTidal
            DS.Staging(0).S(1).Water.IsTidal = True
        End If


        Dim Msg As String = "When the waves are low, seaward pressures reduce hydrostatic and increase destabilizing moments." & vbCrLf &
            "Would you like to edit the wave analysis pressures for seaward pressures?"
        ' A Yes answer constructs FRM_WaveOptions on stage 2's WaveSettings.
        If MsgBox(Msg, MsgBoxStyle.YesNo, MyProgName & ":  Wave analysis options") = MsgBoxResult.Yes Then
            Dim MyWaveForm As New FRM_WaveOptions(DS.Staging(0).S(2).WaveSettings)
        End If

        Msg = "Seismic pressures should be considered for permanent seawalls and quay walls." + vbCrLf
        Msg += "Would you like to edit the seismic analysis settings for the last stage?"
        If MsgBox(Msg, MsgBoxStyle.YesNo, MyProgName & ":  Seismic") = MsgBoxResult.Yes Then
            ' The seismic flag and EQ_ax = 0.1 for stage 3 are written both to DS and to p3's
            ' section at nDesignSection, so both carry them whether or not they are the same
            ' object. Stage 2's EQ_Use is cleared afterwards whatever the answer.
            DS.StageCur = 3
            DS.Staging(0).S(MyStages).EQ_Use = True
            DS.Staging(0).S(MyStages).EQ_ax = 0.1
            p3.DesignSections(nDesignSection).Staging(0).S(MyStages).EQ_Use = True
            p3.DesignSections(nDesignSection).Staging(0).S(MyStages).EQ_ax = 0.1
            Dim SeismicParameterForm = New FRM_SeismicNew(MyStages, False, True, nDesignSection)
        End If
        DS.Staging(0).S(2).EQ_Use = False

        ' Recheck_Stages runs after every stage edit above and before the mooring load is added.
        Recheck_Stages(DS.ProjectInfo, DS, p3)

        DS.LineLoads.Clear()

        ' ProjectInfo already holds its own copies of ls and RS, so whatever Find_RT_Xlimits_AtEL
        ' leaves in them only affects where the load goes. The load is placed at RS, 0.01 below
        ' Top.
        If CHK_MOORING_IGNORE.Checked = False Then
            Dim midPt As Double = Top - 0.01
            MOD_RT_WALL.Find_RT_Xlimits_AtEL(DS.Staging(0).RT_Wal, midPt, ls, RS)
            Dim MyLL As New MOD_LineLoads.LineLoad
            Dim Px As Double = TXT_Mooring_Load_Normal.Text
            ' StageCur is set to 1 before AddNewWallLineLoad. Because LineLoads was cleared above,
            ' the new load is LineLoads(0), and its Px entries 2 and 3 take the high-wave and
            ' seismic mooring values.
            DS.StageCur = 1
            DS.AddNewWallLineLoad(RS, Top - 0.01, 0, Px, 1)
            DS.LineLoads(0).Px(2) = TXT_Mooring_Load_HighWave.Text
            DS.LineLoads(0).Px(3) = TXT_Mooring_Load_EQK.Text
            DS.LineLoads(0).Type = 34

        End If
        ' UseWallFRA and UseWallFRP are set on all four stages, stage 0 included, whether or not a
        ' mooring load was added.
        For Each MyStage In DS.Staging(0).S
            MyStage.UseWallFRA = True
            MyStage.UseWallFRP = True
        Next
    End Sub
End Class
End Namespace
