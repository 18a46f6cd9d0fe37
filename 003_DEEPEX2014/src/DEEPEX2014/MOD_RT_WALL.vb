' Builds and maintains the cross-section model of a retaining wall: default dimensions, per-stage
' result arrays, deep copies between wall objects, and the closed outline polygon of the wall.
' Set_RT_WallPath picks how the outline is made: from user points, from segmental blocks, or from
' the parametric shape. The parametric builder then rotates the outline for inclined walls,
' derives the wall lines from it and lays shrinkage rebar along its edges. Result arrays are
' indexed by stage with upper bound n, so Redim_RT_Wall_Param must run whenever the stage count
' changes, and it wipes earlier results. Geometry is measured from the wall instance's X and Top.
Imports System.Windows.Forms

Imports System.Runtime.InteropServices
Imports Clipper2Lib
Imports DEEPEX2014.MOD_Footings
Imports DEEPEX2014.MOD_Soil
Imports DEEPEX2014.MOD_SoilMembraneWALL
Imports DEEPEX2014.MOD_SoilREGION
Imports DEEPEX2014.MOD_SoilRLline



Namespace DEEPEX2014

Partial Public Module MOD_RT_WALL




    ''' <summary>
    '''     Dimensiona un muro de sotgegno 
    ''' </summary>
    Public Sub Set_Default_RTwall(ByRef R As RT_Wall, ByRef W As WallInstance, ByRef MyI As ProjectInformation, ByRef p3 As Project3D_Deep)


        ' Assigns the default shape: total height H and base width B of 75, sloped back and front
        ' stem faces, and a shear key; the path built below uses these values.
        R.H = 75
        R.B = 75
        R.UseBackSlope = True
        R.UseFrontSlope = True
        R.Xs = 35
        R.Ys = 15
        R.Ts = 5
        R.UseKey = True
        R.Xk = 19
        R.Yk = 9
        R.Tk = 9
        R.Xh = 15
        R.Th = 15
        R.Tt = 15
        R.Xt = 5
        ' The shrinkage bar is looked up by its label in the Rebars table; it and REB_ShrinkS are
        ' passed straight to SetNormalLine_Reinforcement when the path is built.
        R.REB_Shrink = RebarFrom(Rebars, "#3")
        R.REB_ShrinkS = 6
        R.REB_ShrinkAS = 0
        ' The outline is built here, before GeneralType is assigned below, so the pile-wall branch
        ' in Set_RT_WallPath sees the type R had on entry.
        Set_RT_WallPath(R, W, MyI, p3)
        R.GeneralType = RT_General_WallType.CantilieverWall
        R.WidthH = 1
        R.SpaceH = 1
        R.Sact = 1
        R.Spass = 1
    End Sub

    ''' <summary>
    ''' Sizes every per-stage result array of the wall to upper bound n, that is n + 1 stages. ReDim
    ''' without Preserve discards all earlier results, so call this before a new analysis, not
    ''' between stages. With OptionResetRLlines, each line in R.RL is resized through Redim_RT_Line
    ''' as well.
    ''' </summary>
    Public Sub Redim_RT_Wall_Param(ByRef R As RT_Wall, ByRef n As Integer, OptionResetRLlines As Boolean)
        Dim I As Integer
        If OptionResetRLlines Then
            ' R.RL must already be allocated here, since GetUpperBound on a Nothing array throws.
            Dim ni = R.RL.GetUpperBound(0)
            For I = 0 To ni
                Redim_RT_Line(R.RL(I), n)
            Next


        End If


        ReDim R.Vheel(n)
        ReDim R.Vtoe(n)
        ReDim R.Mheel(n)
        ReDim R.Mtoe(n)
        ReDim R.MheelFactored(n)
        ReDim R.VheelFactored(n)


        ReDim R.MheelNoBase(n)
        ReDim R.VheelNoBase(n)
        ReDim R.MheelFactoredNoBase(n)
        ReDim R.VheelFactoredNoBase(n)

        ReDim R.FXdr(n)
        ReDim R.FXres(n)
        ReDim R.FXres_SUP(n)
        ReDim R.FXres_Key(n)
        ReDim R.FXres_Piles(n)

        ReDim R.Mdr(n)
        ReDim R.Mres(n)
        ReDim R.Nres(n)
        ReDim R.tBase(n)
        ReDim R.BaseShear(n)
        ReDim R.McapHeel(n)
        ReDim R.MCapToe(n)
        ReDim R.VcapHeel(n)
        ReDim R.VcapToe(n)
        ReDim R.Qmax(n)
        ReDim R.Nc(n)
        ReDim R.Nq(n)
        ReDim R.Ng(n)
        ReDim R.Fcs(n)
        ReDim R.Fqs(n)
        ReDim R.Fgs(n)
        ReDim R.Fcd(n)
        ReDim R.Fqd(n)
        ReDim R.Fgd(n)
        ReDim R.Fci(n)
        ReDim R.Fqi(n)
        ReDim R.Fgi(n)
        ReDim R.Qmax_FU(n)
        ReDim R.Mres_FU(n)
        ReDim R.Nrbase(n)
        ReDim R.Nrbase_FU(n)
        ReDim R.QbaseMax(n)
        ReDim R.QbaseMin(n)
        ReDim R.Wsoil(n)


        ReDim R.MyResults.Wwall(n)
        ReDim R.MyResults.Nres_Soil(n)
        ReDim R.MyResults.Nres_SUP(n)
        ReDim R.MyResults.Nres_water(n)
        ReDim R.MyResults.Fuplift_water(n)
        ReDim R.MyResults.Nres_Loads(n)
        ReDim R.MyResults.Ndr_Loads(n)

        ReDim R.MyResults.FZdown_LL(n)
        ReDim R.MyResults.FZup_LL(n)
        ReDim R.MyResults.FZdown_LP(n)
        ReDim R.MyResults.FZup_LP(n)
        ReDim R.MyResults.FY_EQwall(n)
        ReDim R.MyResults.FY_EQsoil(n)
        ReDim R.MyResults.FZdown_FL(n)
        ReDim R.MyResults.FZup_FL(n)
        ReDim R.MyResults.FY_SoilXY(n)
        ReDim R.MyResults.FZdfr_Edge(n)
        ReDim R.MyResults.Nbase(n)
        ReDim R.MyResults.FZdown_LL_U(n)
        ReDim R.MyResults.FZup_LL_U(n)
        ReDim R.MyResults.FZdown_LP_U(n)
        ReDim R.MyResults.FZup_LP_U(n)
        ReDim R.MyResults.FZdown_FL_U(n)
        ReDim R.MyResults.FZup_FL_U(n)

        ReDim R.MyResults.FXres_SoilX(n)
        ReDim R.MyResults.FXres_Sup(n)
        ReDim R.MyResults.FXres_LP(n)
        ReDim R.MyResults.FXres_LL(n)
        ReDim R.MyResults.FXres_LP_U(n)
        ReDim R.MyResults.FXres_LL_U(n)
        ReDim R.MyResults.FXresKey(n)
        ReDim R.MyResults.FXres(n)
        ReDim R.MyResults.FXdr_SoilX(n)
        ReDim R.MyResults.FDR_Edge(n)
        ReDim R.MyResults.FXdr_Water(n)
        ReDim R.MyResults.FXres_Water(n)
        ReDim R.MyResults.FXdr_EQwall(n)
        ReDim R.MyResults.FXdr_EQbackface(n)
        ReDim R.MyResults.FxDR_FL(n)
        ReDim R.MyResults.FxDR_LP(n)
        ReDim R.MyResults.FxDR_LL(n)
        ReDim R.MyResults.FxDR_FL_U(n)
        ReDim R.MyResults.FxDR_LP_U(n)
        ReDim R.MyResults.FxDR_LL_U(n)
        ReDim R.MyResults.FXdr_SUP(n)
        ReDim R.MyResults.FxDR(n)


        ReDim R.MyResults.MresW(n)
        ReDim R.MyResults.Mres_SoilY(n)
        ReDim R.MyResults.Mres_SoilXY(n)
        ReDim R.MyResults.Mres_LoadsX(n)
        ReDim R.MyResults.Mres_LoadsY(n)

        ReDim R.MyResults.Mres_FL(n)
        ReDim R.MyResults.Mres_LL(n)
        ReDim R.MyResults.Mres_LP(n)
        ReDim R.MyResults.Mres_FL_U(n)
        ReDim R.MyResults.Mres_LL_U(n)
        ReDim R.MyResults.Mres_LP_U(n)
        ReDim R.MyResults.MRes_Zfriction(n)
        ReDim R.MyResults.MresTotal(n)


        ReDim R.MyResults.Mdr_SoilX(n)
        ReDim R.MyResults.Mdrive_WaterX(n)
        ReDim R.MyResults.Mdrive_WaterY(n)
        ReDim R.MyResults.Mres_WaterX(n)
        ReDim R.MyResults.Mres_WaterY(n)
        ReDim R.MyResults.M_EQsoil(n)
        ReDim R.MyResults.M_EQwall(n)
        ReDim R.MyResults.M_EQbackface(n)
        ReDim R.MyResults.Mdr_FL(n)
        ReDim R.MyResults.Mdr_LL(n)
        ReDim R.MyResults.Mdr_LP(n)
        ReDim R.MyResults.Mdr_FL_U(n)
        ReDim R.MyResults.Mdr_LL_U(n)
        ReDim R.MyResults.Mdr_LP_U(n)
        ReDim R.MyResults.Mdrive_LoadsX(n)
        ReDim R.MyResults.Mdrive_LoadsY(n)
        ReDim R.MyResults.MDR_Edge(n)
        ReDim R.MyResults.Mdr(n)
        ReDim R.MyResults.Mnet(n)
        ReDim R.MyResults.qMax(n)
        ReDim R.MyResults.qMin(n)

        ReDim R.MyResults.FSrot(n)
        ReDim R.MyResults.FSpas(n)
        ReDim R.MyResults.Nbase_BC(n)
        ReDim R.MyResults.MresTotal_BC(n)

        ReDim R.MyResults.Mdr_BC(n)
        ReDim R.MyResults.B_BC(n)
        ReDim R.MyResults.eXX_BC(n)

        ReDim R.MyResults.qMax_BC(n)
        ReDim R.MyResults.Qu_BC(n)
        ReDim R.MyResults.FSbear_BC(n)


        ReDim R.MyResults.Qu(n)
        ReDim R.MyResults.FSbear(n)
        ReDim R.MyResults.BackRT(n)

        ' Block results are dropped first, so non-segmental walls and segmental walls with no
        ' blocks end up with Nothing rather than stale results.
        R.MyBlockResults = Nothing
        If R.Type = RT_Type.Segmental Then

            ' There is one result group per block, each sized to the same n stages; Count - 1 is
            ' -1 for an empty list, which skips the allocation.
            Dim iBlocks = R.Blocks.Count - 1
            If iBlocks >= 0 Then
                ReDim R.MyBlockResults(iBlocks)
                For I = 0 To iBlocks
                    R.MyBlockResults(I) = New BlockStageGroupResults
                    R.MyBlockResults(I).Resize(n)
                Next
            End If

        End If
    End Sub

    ''' <summary>
    ''' Sizes an RT_Line's arrays. Per-point values use upper bound np (np + 1 points), and
    ''' per-point-per-stage values are two-dimensional (np, n). R.np must already be set, and
    ''' contents are cleared, not preserved.
    ''' </summary>
    Public Sub Redim_RT_Line(ByRef R As RT_Line, ByRef n As Integer, Optional OptResetBasic As Boolean = False)
        Dim np = R.np

        ' Point geometry (coordinates, angles, directions, bottom and key flags) is reset only
        ' when asked, so a stage resize keeps the line's shape.
        If OptResetBasic Then
            ReDim R.xp(np)
            ReDim R.yp(np)
            ReDim R.an(np)
            ReDim R.xDir(np)
            ReDim R.yDir(np)
            ReDim R.xDir(np)
            ReDim R.yDir(np)


            ReDim R.IsAtBot(np)
            ReDim R.IsKey(np)
        End If


        ' Stress, pressure and load arrays are always reset, indexed by (point, stage).
        ReDim R.ecc(n)
        ReDim R.sy(np, n)
        ReDim R.sxi(np, n)
        ReDim R.sxj(np, n)
        ReDim R.sve(np, n)
        ReDim R.sveb(np, n)
        ReDim R.svt(np, n)
        ReDim R.st(np, n)
        ReDim R.up(np, n)
        ReDim R.uWave(np, n)
        ReDim R.uFlow(np, n)
        ReDim R.EQx(np, n)
        ReDim R.EQy(np, n)
        ReDim R.QLx(np, n)
        ReDim R.QLy(np, n)
        ReDim R.qx(np, n)
        ReDim R.qy(np, n)
        ' Per-point soil properties are cleared too, so they must be filled again after any call.
        ReDim R.cj(np)
        ReDim R.ci(np)
        ReDim R.fri(np)
        ReDim R.frj(np)
        ReDim R.EurI(np)
        ReDim R.EurJ(np)
        ReDim R.SoilType(np)
        ReDim R.gd(np)
        ReDim R.gt(np)
        ReDim R.Kx(np)
        ReDim R.v(np)

    End Sub

    ''' <summary>
    ''' Copies RT1 into RT2, creating RT2 when it is Nothing. Scalars are assigned, coordinates and
    ''' user points are copied element by element, and rebar sets, piles, infill zones, blocks and
    ''' galleries are rebuilt from each item's Clone or Copy.
    ''' </summary>
    Public Sub Copy_RT_Wall(ByRef RT1 As RT_Wall, ByRef RT2 As RT_Wall)

        If RT2 Is Nothing Then RT2 = New RT_Wall


        RT2.Type = RT1.Type
        RT2.B = RT1.B
        RT2.H = RT1.H
        RT2.IboTR = RT1.IboTR
        RT2.iKey1 = RT1.iKey1
        RT2.iKey2 = RT1.iKey2
        RT2.iTopL = RT1.iTopL
        RT2.iTopR = RT1.iTopR
        RT2.Th = RT1.Th
        RT2.Tk = RT1.Tk
        RT2.Ts = RT1.Ts
        RT2.TstemExtend = RT1.TstemExtend
        RT2.Tt = RT1.Tt
        RT2.UseBackSlope = RT1.UseBackSlope
        RT2.UseFrontSlope = RT1.UseFrontSlope
        RT2.UseKey = RT1.UseKey
        RT2.Xh = RT1.Xh
        RT2.Xk = RT1.Xk
        RT2.Xs = RT1.Xs
        RT2.Xt = RT1.Xt
        RT2.Yk = RT1.Yk
        RT2.Ys = RT1.Ys
        RT2.REB_Shrink = RT1.REB_Shrink
        RT2.REB_ShrinkS = RT1.REB_ShrinkS
        RT2.REB_ShrinkAS = RT1.REB_ShrinkAS
        RT2.GeneralType = RT1.GeneralType
        RT2.Sact = RT1.Sact
        RT2.SpaceH = RT1.SpaceH
        RT2.Spass = RT1.Spass
        RT2.WidthH = RT1.WidthH
        RT2.AbutmentWidth = RT1.AbutmentWidth
        RT2.UseCap = RT1.UseCap
        RT2.h1_cap = RT1.h1_cap
        RT2.h2_cap = RT1.h2_cap
        RT2.L1_cap = RT1.L1_cap
        RT2.L2_cap = RT1.L2_cap
        RT2.CopeTop = RT1.CopeTop
        RT2.Hcope = RT1.Hcope
        RT2.AngleCope = RT1.AngleCope

        RT2.UserHasKey = RT1.UserHasKey
        RT2.Name = RT1.Name
        Dim I As Integer
        Dim mye As Exception
        Dim ni As Integer

        ' If RT1.x is Nothing, GetUpperBound throws before the ReDim; the exception is swallowed
        ' and RT2 keeps its previous outline.
        Try
            ni = RT1.x.GetUpperBound(0)
            ReDim RT2.x(ni)
            ReDim RT2.y(ni)
            For I = 0 To ni
                RT2.x(I) = RT1.x(I)
                RT2.y(I) = RT1.y(I)
            Next
        Catch ex As Exception
            mye = ex

        End Try

        ' Likewise, a Nothing RebarSets on RT1 fails on Count before RT2's list is replaced, which
        ' leaves RT2.RebarSets as it was.
        Try
            ni = RT1.RebarSets.Count - 1
            RT2.RebarSets = New System.Collections.Generic.List(Of ReinforcementSet)
            For I = 0 To ni
                RT2.RebarSets.Add(RT1.RebarSets(I).clone)
            Next
        Catch ex As Exception
            mye = ex

        End Try
        RT2.UseStem = RT1.UseStem
        RT2.UseToe = RT1.UseToe
        RT2.DrainBackFace = RT1.DrainBackFace
        RT2.UseHeel = RT1.UseHeel
        RT2.UseDriveAtBackEdge = RT1.UseDriveAtBackEdge
        RT2.ConcSteelIndex = RT1.ConcSteelIndex
        RT2.ConcMatIndex = RT1.ConcMatIndex
        RT2.useUserPTS = RT1.useUserPTS
        ' The remaining collections are cleared and refilled rather than replaced, so RT2 must
        ' already hold non-Nothing UserPT, Piles, InfillZones, Blocks and Galleries lists.
        RT2.UserPT.Clear()
        Dim n = RT1.UserPT.Count
        If n > 0 Then
            For I = 0 To n - 1
                Dim pt As New Dpoint
                pt.X = RT1.UserPT(I).X
                pt.Y = RT1.UserPT(I).Y
                RT2.UserPT.Add(pt)
            Next

        End If

        RT2.Piles.Clear()
        RT2.GeneralType = RT1.GeneralType
        RT2.PilesAreFixed = RT1.PilesAreFixed
        ' Each pile is written into a new FootingPile through Copy, so RT2 holds its own pile
        ' objects rather than RT1's.
        For I = 0 To RT1.Piles.Count - 1
            Dim p As New FootingPile
            RT1.Piles(I).Copy(p)
            RT2.Piles.Add(p)
        Next

        RT2.Quay_Nx = RT1.Quay_Nx
        RT2.Quay_Ny = RT1.Quay_Ny
        RT2.Quay_TwallExternal = RT1.Quay_TwallExternal
        RT2.Quay_TwallInternal = RT1.Quay_TwallInternal
        RT2.Quay_Tceiling = RT1.Quay_Tceiling
        RT2.Quay_Tfloor = RT1.Quay_Tfloor


        RT2.InfillZones.Clear()
        For Each iZone In RT1.InfillZones
            RT2.InfillZones.Add(iZone.Clone)
        Next

        RT2.Blocks.Clear()
        For Each iBlock In RT1.Blocks
            RT2.Blocks.Add(iBlock.Clone)
        Next

        RT2.Galleries.Clear()
        For Each iGallery In RT1.Galleries
            RT2.Galleries.Add(iGallery.Clone)
        Next


    End Sub

    ''' <summary>
    ''' Rebuilds the outline from whichever source applies. User points take precedence over
    ''' everything, and segmental walls are stacked from their blocks. Other walls use
    ''' Set_RT_WallPath_BASE, which derives the wall lines itself, whereas the blocks path needs the
    ''' separate Set_RT_Wall_Lines call.
    ''' </summary>
    Public Sub Set_RT_WallPath(ByRef R As RT_Wall, ByRef W As WallInstance, ByRef MyI As ProjectInformation, ByRef P3 As Project3D_Deep)

        If R.useUserPTS Then
            Set_RT_WallPath_USER(R, W, MyI)
        Else
            If R.Type = RT_Type.Segmental Then
                Set_RT_WallPath_Blocks(R, W, MyI)
                Set_RT_Wall_Lines(R, W)
            Else
                Set_RT_WallPath_BASE(R, W, MyI)
            End If
        End If


        'if is pile, keep pile basement toi llevel
        If R.GeneralType = RT_General_WallType.PileWall Then R.ResetPileXYZ(W.X, W.Y, W.Top - R.H, P3, 0)

    End Sub

    ''' <summary>
    ''' Builds the section as a closed polygon in R.x/R.y: up the heel, up the stem back, across the
    ''' top, down the front, out the toe, then back along the base through the optional key. Example
    ''' with W.X = 0, W.Top = 0, the defaults, UseStem/UseHeel/UseToe on and TstemExtend 0:
    ''' (-35,-75), (-35,-60), (-20,-60), (0,-15), (0,0), (5,0), (5,-15), (35,-60), (40,-60),
    ''' (40,-75), key (-7,-75), (-7,-84), (-16,-84), (-16,-75), then (-35,-75).
    ''' </summary>
    Public Sub Set_RT_WallPath_BASE(ByRef R As RT_Wall, ByRef W As WallInstance, ByRef MyI As ProjectInformation)
        Dim I As Integer
        ' The count is eight base vertices, plus one for a sloped stem back, one for a sloped
        ' front and four for the key; with all of them the arrays have 15 entries, indices 0 to
        ' 14, as in the example above.
        Dim MaxSize = 8
        If R.UseBackSlope And R.UseStem Then MaxSize += 1
        If R.UseFrontSlope Then MaxSize += 1
        If R.UseKey Then MaxSize += 4
        ReDim R.x(MaxSize)
        ReDim R.y(MaxSize)
        I = 0
        R.x(I) = W.X - R.Xs
        R.y(I) = W.Top - R.H

        I = I + 1
        R.x(I) = R.x(I - 1)
        R.y(I) = R.y(I - 1) + R.Th

        I = I + 1
        ' Without a back slope the stem back is vertical: this vertex sits Xs right of the heel
        ' edge at heel-top height, and the next vertex goes straight up to W.Top.
        If R.UseBackSlope = False Then
            R.x(I) = R.x(I - 1) + R.Xs
            R.y(I) = R.y(I - 1)
            I = I + 1
        Else
            If R.UseStem Then
                If R.UseHeel = True Then
                    R.x(I) = R.x(I - 1) + R.Xh
                    R.y(I) = R.y(I - 1)
                    I = I + 1
                Else
                    ' No heel vertex is written, so the arrays are shortened by one slot for the
                    ' vertex that is skipped.
                    Dim n1 = R.x.GetUpperBound(0)
                    ReDim Preserve R.x(n1 - 1)
                    ReDim Preserve R.y(n1 - 1)


                End If
                ' This is the foot of the sloped back face, Xs right of the heel edge and Ys below
                ' the top.
                R.x(I) = R.x(0) + R.Xs
                R.y(I) = W.Top - R.Ys
                I = I + 1
            Else
                If R.UseHeel Then
                    R.x(I) = R.x(I - 1) + R.Xh
                    R.y(I) = R.y(I - 1)
                    I = I + 1
                    ' Without a stem the heel vertex was not counted in MaxSize, so the arrays
                    ' grow by one slot here.
                    MaxSize = MaxSize + 1
                    ReDim Preserve R.x(MaxSize)
                    ReDim Preserve R.y(MaxSize)
                End If

            End If
        End If

        ' Without a stem the sloped back face ends directly at the wall top at x(0) + Xs, with no
        ' separate top-back corner.
        If Not R.UseStem And R.UseBackSlope Then
            If Not R.UseHeel Then
                R.x(I) = R.x(I - 1) + R.Xs
                R.y(I) = W.Top
                I = I + 1

                ReDim Preserve R.x(MaxSize - 1)
                ReDim Preserve R.y(MaxSize - 1)
            Else
                R.x(I) = R.x(0) + R.Xs
                R.y(I) = W.Top
                I = I + 1
                ReDim Preserve R.x(MaxSize - 1)
                ReDim Preserve R.y(MaxSize - 1)
            End If

        Else
            ' The top back corner takes the x of the previous vertex. That previous vertex, the
            ' foot of the back face, is then moved left by TstemExtend, so the stem widens below
            ' the top while the top width stays Ts.
            R.x(I) = R.x(I - 1)
            R.x(I - 1) += + (-R.TstemExtend)
            R.y(I) = W.Top
            I = I + 1
        End If


        ' Top front corner, Ts to the right; the top face is always horizontal at W.Top.
        R.x(I) = R.x(I - 1) + R.Ts
        R.y(I) = W.Top
        I = I + 1


        ' A vertical front face drops straight to the toe's top surface at W.Top - H + Tt.
        If Not R.UseFrontSlope Then
            'vertical line
            R.x(I) = R.x(I - 1)
            R.y(I) = W.Top - R.H + R.Tt
            I = I + 1
        Else
            If R.UseStem Then
                'Riprap line
                R.x(I) = R.x(I - 1) + R.TstemExtend
                ' This is the foot of the sloped front face, mirroring the back: TstemExtend right
                ' of the top corner and Ys below the top.
                R.y(I) = W.Top - R.Ys
                I = I + 1

                If R.UseToe Then
                    'toelength

                    R.x(I) = R.x(0) + R.B - R.Xt
                    ' The toe slope ends Xt short of the base's right end, at toe-top height.
                    R.y(I) = W.Top - R.H + R.Tt
                    I = I + 1

                Else
                    ' Without a toe no vertex is written here, so one slot is removed.
                    Dim n1 = R.x.GetUpperBound(0)
                    ReDim Preserve R.x(n1 - 1)
                    ReDim Preserve R.y(n1 - 1)
                End If

            Else
                'Riprap line

                If R.UseToe Then
                    'toelength

                    R.x(I) = R.x(0) + R.B - R.Xt
                    R.y(I) = W.Top - R.H + R.Tt
                    I = I + 1


                Else
                    Dim n1 = R.x.GetUpperBound(0)
                    ReDim Preserve R.x(n1 - 1)
                    ReDim Preserve R.y(n1 - 1)
                End If

                ' Without a stem the front slope has no foot vertex, so one more slot is dropped
                ' whether or not a toe exists.
                Dim n2 = R.x.GetUpperBound(0)
                ReDim Preserve R.x(n2 - 1)
                ReDim Preserve R.y(n2 - 1)
            End If
        End If

        ' This is the right end of the base, B from the heel edge; the next vertex drops to the
        ' base bottom.
        R.x(I) = R.x(0) + R.B
        R.y(I) = R.y(0) + R.Tt
        I = I + 1

        R.x(I) = R.x(I - 1)
        R.y(I) = R.y(0)
        I = I + 1


        ' The key is a rectangular notch Tk wide and Yk deep, with its left side Xk from the heel
        ' edge. It is traced right to left so the outline stays continuous along the base.
        If R.UseKey Then
            R.x(I) = R.x(0) + R.Xk + R.Tk
            R.y(I) = R.y(0)
            I = I + 1


            R.x(I) = R.x(I - 1)
            R.y(I) = R.y(0) - R.Yk
            I = I + 1

            R.x(I) = R.x(0) + R.Xk
            R.y(I) = R.y(0) - R.Yk
            I = I + 1

            R.x(I) = R.x(I - 1)
            R.y(I) = R.y(0)

            I = I + 1
        End If

        ' The closing vertex repeats the start, so the polygon is explicitly closed.
        R.x(I) = R.x(0)
        R.y(I) = R.y(0)

        ' The cap is spliced in before duplicate removal, so coincident vertices it produces are
        ' cleaned along with the rest.
        If R.UseCap Then
            InsertCapToPath(R)
        End If


        ' Consecutive identical vertices are removed, walking from the end so that removals do not
        ' shift indices still to be checked. For example, Xt = 0 puts the toe vertex on the base's
        ' right end, and one copy is dropped. The comparison is exact, so near-duplicates stay.
        For I = R.x.GetUpperBound(0) To 1 Step -1
            If R.x(I) = R.x(I - 1) Then
                If R.y(I) = R.y(I - 1) Then
                    Array_RemoveItem(R.x, I)
                    Array_RemoveItem(R.y, I)

                End If
            End If

        Next

        ''Check Is sloped borders
        If W.WallIsInclined Then
            ' Inclined walls rotate the whole outline about (W.X, W.Top) by BetaWall, converted to
            ' radians. This happens after the shape is final and before the wall lines are derived
            ' from it.
            Rotate_CoordinatesMult(R.x, R.y, W.X, W.Top, RAD(W.BetaWall))
        End If

        ' The wall lines are rebuilt from the final, possibly rotated, outline.
        Set_RT_Wall_Lines(R, W)


        Dim unitF = MyI.UnitSystem
        Try
            If R.RebarSets Is Nothing Then
                Exit Try
            End If
            If R.RebarSets.Count = 0 Then
                Exit Try
            End If

            ' There is one shrinkage line per rebar set; ReDim Preserve keeps existing REB_ShrX
            ' entries when the count is unchanged or grows.
            ReDim Preserve R.REB_ShrX(R.RebarSets.Count - 1)
            Dim n = R.REB_ShrX.GetUpperBound(0)
            Dim J As Integer
            Dim rb As Rebar
            For I = 0 To n
                J = I + 1
                rb = R.REB(I)
                SetNormalLine_Reinforcement(rb, R.REB_Shrink, R.REB_ShrinkS, R.REB_ShrX(I).X, R.REB_ShrX(I).Y, R.x(I), R.x(J), R.y(I), R.y(J), R.REB_C(I), -R.REB_C(I), -R.REB_C(I), unitF, MyI)
            Next
        Catch ex As Exception

        End Try


    End Sub


End Module
End Namespace
