' Three routines keep design sections and supports consistent. Delete_RT_WallSection removes an
' entry from a retaining-wall list and renumbers the wall index stored in each design-section
' stage. Examine_WallSections renumbers those stage indexes against a caller-supplied index map,
' rechecks each section's stages and finally clamps any index that falls outside the wall array.
' CopySupport copies a support's scalar settings and its per-stage arrays onto another support,
' resizing the arrays of both supports so the per-stage loop stays within bounds.
Option Strict Off

Imports DEEPEX2014.MOD_DesignSectionClass

Namespace DEEPEX2014
Partial Module MOD_DesignSections

    Public Sub Delete_RT_WallSection(ByRef WL As List(Of MOD_RT_WALL.RT_Wall), ByRef DS() As DesignSection, ByVal nDEL As Integer, ByRef P3 As Project3D_Deep)
        Dim oW() As Integer
        Dim i, j, k As Integer
        Try
            ' NWall is the upper bound of the list, not its count; oW starts as the identity map
            ' 0..NWall, holding the old index at each position.
            Dim NWall As Integer = WL.Count - 1
            ReDim Preserve oW(NWall)
            For i = 0 To NWall
                oW(i) = i
            Next
            ' With a single wall there is nothing to renumber, so nothing is removed.
            If NWall = 0 Then Exit Sub
            If nDEL < NWall Then WL.RemoveAt(nDEL)
            Array_RemoveItem(oW, nDEL)
            ' After Array_RemoveItem, the position at which a stage's old index is found in oW
            ' becomes its new index. For example, if oW then holds 0,2,3, an old index 2 is found
            ' at position 1 and becomes 1.
            For j = 0 To DS.GetUpperBound(0) ' update the wall indexes in all design sections
                For k = 0 To DS(j).GetNumberOfWalls
                    ' Stages whose wall has WallType 7 are left untouched.
                    If Not DS(j).Staging(k).MyWall.WallType = 7 Then
                        For i = 0 To oW.GetUpperBound(0)
                            ' A match jumps to L0, which moves straight on to the next design
                            ' section.
                            If oW(i) = DS(j).MyWallIndex(k) Then DS(j).Staging(k).MyWall.MyWallIndex = i : GoTo L0
                        Next
                        ' When the old index is no longer in oW, the stage falls back to wall 0
                        ' and takes a copy of that wall's data and path.
                        DS(j).Staging(k).MyWall.MyWallIndex = 0
                        Copy_RT_Wall(WL(0), DS(j).Staging(k).RT_Wal)
                        Set_RT_WallPath(DS(j).Staging(k).RT_Wal, DS(j).Staging(k).MyWall, DS(j).ProjectInfo, P3)
                    End If
                Next
L0:
            Next
        Catch ex As Exception
        End Try
    End Sub

    'After deleting a wall, or reordering the wall index in Wall Designer, repair the design section wall index
    'this really should be automatic now, however at some point a wall was disjointed from the design section making program generate a crash
    Public Sub Examine_WallSections(ByRef WL() As Wall, ByRef DS() As DesignSection, WLindex() As Integer, ByRef P3 As Project3D_Deep)
        ' nWallEnd is the last valid position in WL and is the upper limit for the clamp below.
        Dim i, j, k, nWall, nWallEnd As Integer
        Try
            ' The shear-reinforcement check runs before the reindexing, and any error it raises is
            ' ignored so that the repair still runs.
            Call CheckWallShearReinforcementRequired(WL, P3.GeneralInfo, True)
        Catch ex As Exception
        End Try
        Try

            nWallEnd = WL.GetUpperBound(0)
            ' With only one wall, Exit Try skips the remapping and Recheck_Stages; only the range
            ' check after the Try runs.
            If nWallEnd = 0 Then Exit Try
            For j = 0 To DS.GetUpperBound(0)
                For k = 0 To DS(j).GetNumberOfWalls
                    If Not DS(j).Staging(k).MyWall.WallType = 7 Then
                        For i = 0 To WLindex.GetUpperBound(0)
                            ' WLindex(i) holds the old index of the wall now at position i, so
                            ' position i becomes the stage's new index; a match jumps to L0.
                            If WLindex(i) = DS(j).MyWallIndex(k) Then DS(j).Staging(k).MyWall.MyWallIndex = i : GoTo L0
                        Next
                        ' An old index that is not found in WLindex is reset to wall 0.
                        DS(j).Staging(k).MyWall.MyWallIndex = 0
                    End If
                    For i = 0 To WLindex.GetUpperBound(0)
                        ' Every stage, including WallType 7 stages, is forced into the range
                        ' 0..nWallEnd.
                        DS(j).Staging(k).MyWall.MyWallIndex = Math.Max(DS(j).Staging(k).MyWall.MyWallIndex, 0) ' make sure it is not <0
                        DS(j).Staging(k).MyWall.MyWallIndex = Math.Min(DS(j).Staging(k).MyWall.MyWallIndex, nWallEnd) ' make sure it is not beyond the last wall
                    Next
                Next
L0:
                ' Recheck_Stages runs once for each section, after its stage loop ends or after a
                ' match jumps here.
                Recheck_Stages(DS(j).ProjectInfo, DS(j), P3)
            Next
        Catch ex As Exception
        End Try
        ' This runs outside the Try, so it still applies when the loop above failed or was
        ' skipped: any index outside WL's bounds becomes 0.
        For Each aSection In DS
            For k = 0 To aSection.GetNumberOfWalls
                Dim Wi As Integer
                Wi = aSection.Staging(k).MyWall.MyWallIndex
                If Wi > WL.GetUpperBound(0) Or Wi < 0 Then aSection.Staging(k).MyWall.MyWallIndex = 0
            Next
        Next
    End Sub ' Copy all parameters from one support to another

    Public Sub CopySupport(ByRef SP1 As Support, ByRef SP2 As Support, ByRef CheckMinN As Boolean, ByVal CopyStageStatus As Boolean, ByVal CopyTag As Boolean)
        Dim n1, y As Integer
        ' Tag is copied only on request; every other scalar below is always copied.
        If CopyTag Then SP2.Tag = SP1.Tag
        SP2.Angle = SP1.Angle
        SP2.AnglePlane = SP1.AnglePlane
        SP2.AutoLength = SP1.AutoLength
        SP2.AllowTension = SP1.AllowTension
        SP2.StrutSectionType = SP1.StrutSectionType
        SP2.ReleaseSlabVerticalEnds = SP1.ReleaseSlabVerticalEnds
        SP2.ReleaseEndReaction = SP1.ReleaseEndReaction
        SP2.EA = SP1.EA
        SP2.EI = SP1.EI
        SP2.ename = SP1.ename
        SP2.BaseSpringMethod = SP1.BaseSpringMethod
        SP2.BaseSubgradeReaction = SP1.BaseSubgradeReaction
        SP2.FSP_MAX = SP1.FSP_MAX
        SP2.FSP_MIN = SP1.FSP_MIN
        SP2.Index = SP1.Index
        SP2.IsPile = SP1.IsPile
        SP2.IsPermanent = SP1.IsPermanent
        SP2.IsSlave = SP1.IsSlave
        SP2.IsHelicalAnchor = SP1.IsHelicalAnchor
        SP2.kROT = SP1.kROT
        SP2.kT = SP1.kT
        SP2.Kx = SP1.Kx
        SP2.Lfix = SP1.Lfix
        SP2.Lfree = SP1.Lfree
        SP2.LuH = SP1.LuH
        SP2.LuV = SP1.LuV
        SP2.Rmax = SP1.Rmax
        SP2.Rmin = SP1.Rmin
        SP2.S = SP1.S
        SP2.Type = SP1.Type
        SP2.UseCustomUnbraced = SP1.UseCustomUnbraced
        SP2.UseElastoPlastic = SP1.UseElastoPlastic
        SP2.WallIndex = SP1.WallIndex
        SP2.WallIndexEnd = SP1.WallIndexEnd
        SP2.X = SP1.X
        SP2.Z = SP1.Z
        SP2.Rfix = SP1.Rfix
        SP2.MomentEffective = SP1.MomentEffective
        SP2.IsHelicalAnchor = SP1.IsHelicalAnchor
        SP2.WaleBeamIndex = SP1.WaleBeamIndex
        SP2.WaleBeamIndexEnd = SP1.WaleBeamIndexEnd
        SP2.MatIndex = SP1.MatIndex
        SP2.UseMaterialStiff = SP1.UseMaterialStiff
        SP2.MatType = SP1.MatType
        SP2.ELPL_stiff = SP1.ELPL_stiff
        SP2.Position = SP1.Position
        SP2.IsConnectedToHeelBlock = SP1.IsConnectedToHeelBlock
        SP2.HeelBlockConnectionIndex = SP1.HeelBlockConnectionIndex
        SP2.BetaTemp = SP1.BetaTemp
        SP2.AdjustStiffness = SP1.AdjustStiffness
        SP2.SharedSupportIndex = SP1.SharedSupportIndex
        SP2.ShareReactionload = SP1.ShareReactionload
        SP2.StiffAdjustPercent = SP1.StiffAdjustPercent
        SP2.MinEccentricity = SP1.MinEccentricity
        SP2.MinEccentricityY = SP1.MinEccentricityY
        SP2.IncludeSecondaryPY = SP1.IncludeSecondaryPY
        SP2.MyWidth = SP1.MyWidth
        SP2.IsContinuous = SP1.IsContinuous
        Try
            ' The upper bound of SP1's IsActive sets the stage count. If IsActive is Nothing this
            ' throws, and all stage-array work is skipped.
            n1 = SP1.IsActive.GetUpperBound(0)
            y = n1
            Try
                ' With CheckMinN, SP2 keeps the larger of the two sizes. For example, if SP1 has
                ' upper bound 4 and SP2 has 7, y is 7. If SP2 has no IsActive array, y stays n1.
                If CheckMinN Then y = Math.Max(SP2.IsActive.GetUpperBound(0), n1)
            Catch ex As Exception
            End Try
            ' ReDim without Preserve resets these SP2 arrays to default values. Only IsActive,
            ' Prestress and wL keep their existing contents at size y.
            ReDim SP2.Flat(y)
            ReDim SP2.Fx(y)
            ReDim SP2.RmaxDYNAMIC(y)
            ReDim SP2.RminDYNAMIC(y)
            ReDim SP2.FxBasic(y)
            ReDim SP2.FxEND(y)
            ReDim Preserve SP2.IsActive(y)
            ReDim SP2.IsFixedatEnd(y)
            ReDim SP2.IsFixedatWall(y)
            ReDim SP2.IsPrestressed(y)
            ReDim SP2.Pall(y)
            ReDim SP2.Pthermal(y)
            ReDim SP2.PallGEO(y)
            ReDim SP2.PallSTR(y)
            ReDim Preserve SP2.Prestress(y)
            ReDim SP2.Pult(y)
            ReDim SP2.PultGEO(y)
            ReDim SP2.PultSTR(y)
            ReDim SP2.ResultsExist(y)
            ReDim SP2.StressCheck(y)
            ' These SP2 arrays are sized to n1 rather than y, with their contents preserved.
            ReDim Preserve SP2.StressCheckGEO(n1)
            ReDim Preserve SP2.StressCheckSTR(n1)
            ReDim Preserve SP2.ThermalE(n1)
            ReDim Preserve SP2.Temperature(n1)
            ReDim Preserve SP2.PaccidentH(n1)
            ReDim Preserve SP2.PaccidentY(n1)
            ReDim Preserve SP2.TreatSlabAsPlug(n1)
            ReDim Preserve SP2.uBottom(n1)
            ReDim Preserve SP2.wL(y)
            ' SP1's arrays are resized with Preserve to n1, so each one the loop reads has at
            ' least n1 + 1 entries even if it was shorter before.
            ReDim Preserve SP1.Flat(n1)
            ReDim Preserve SP1.Fx(n1)
            ReDim Preserve SP1.FxEND(n1)
            ReDim Preserve SP1.FxBasic(n1)
            ReDim Preserve SP1.RmaxDYNAMIC(n1)
            ReDim Preserve SP1.RminDYNAMIC(n1)
            ReDim Preserve SP1.IsActive(n1)
            ReDim Preserve SP1.IsFixedatEnd(n1)
            ReDim Preserve SP1.IsFixedatWall(n1)
            ReDim Preserve SP1.IsPrestressed(n1)
            ReDim Preserve SP1.Pall(n1)
            ReDim Preserve SP1.Pthermal(n1)
            ReDim Preserve SP1.PallGEO(n1)
            ReDim Preserve SP1.PallSTR(n1)
            ReDim Preserve SP1.Prestress(n1)
            ReDim Preserve SP1.Pult(n1)
            ReDim Preserve SP1.PultGEO(n1)
            ReDim Preserve SP1.PultSTR(n1)
            ReDim Preserve SP1.ResultsExist(n1)
            ReDim Preserve SP1.StressCheck(n1)
            ReDim Preserve SP1.StressCheckGEO(n1)
            ReDim Preserve SP1.StressCheckSTR(n1)
            ReDim Preserve SP1.wL(n1)
            ' Without CopyStageStatus, SP2's reset arrays keep their default values. With it,
            ' stages 0..n1 are overwritten and any extra stages kept because of CheckMinN stay at
            ' their defaults, or at their preserved values for IsActive, Prestress and wL.
            If CopyStageStatus = True Then
                For y = 0 To n1
                    SP2.Flat(y) = SP1.Flat(y)
                    SP2.Fx(y) = SP1.Fx(y)
                    SP2.FxBasic(y) = SP1.FxBasic(y)
                    SP2.FxEND(y) = SP1.FxEND(y)
                    SP2.IsActive(y) = SP1.IsActive(y)
                    SP2.IsFixedatEnd(y) = SP1.IsFixedatEnd(y)
                    SP2.IsFixedatWall(y) = SP1.IsFixedatWall(y)
                    SP2.IsPrestressed(y) = SP1.IsPrestressed(y)
                    SP2.Pall(y) = SP1.Pall(y)
                    SP2.Pthermal(y) = SP1.Pthermal(y)
                    SP2.PallGEO(y) = SP1.PallGEO(y)
                    SP2.PallSTR(y) = SP1.PallSTR(y)
                    SP2.Prestress(y) = SP1.Prestress(y)
                    SP2.Pult(y) = SP1.Pult(y)
                    SP2.PultGEO(y) = SP1.PultGEO(y)
                    SP2.PultSTR(y) = SP1.PultSTR(y)
                    SP2.ResultsExist(y) = SP1.ResultsExist(y)
                    SP2.StressCheck(y) = SP1.StressCheck(y)
                    SP2.StressCheckGEO(y) = SP1.StressCheckGEO(y)
                    SP2.StressCheckSTR(y) = SP1.StressCheckSTR(y)
                    SP2.wL(y) = SP1.wL(y)
                    SP2.ThermalE(y) = SP1.ThermalE(y)
                    SP2.Temperature(y) = SP1.Temperature(y)
                    SP2.PaccidentH(y) = SP1.PaccidentH(y)
                    SP2.PaccidentY(y) = SP1.PaccidentY(y)
                    SP2.TreatSlabAsPlug(y) = SP1.TreatSlabAsPlug(y)
                Next
            End If
        Catch ex As Exception
        End Try
        ' These settings, and the MyPile.Copy call below, are outside the Try, so they run even
        ' when stage copying failed.
        SP2.MSE_ConnectionStrengthType = SP1.MSE_ConnectionStrengthType
        SP2.MSE_ConnectionPercent = SP1.MSE_ConnectionPercent
        SP2.MSE_ConnectionStrengthUser = SP1.MSE_ConnectionStrengthUser
        SP1.MyPile.Copy(SP2.MyPile)
    End Sub


End Module
End Namespace
