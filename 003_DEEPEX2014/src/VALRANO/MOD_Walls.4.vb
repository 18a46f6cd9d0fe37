' Copies wall data from one object to another, and from one construction stage to another within a
' single wall. CopyWall moves analysis arrays (results, pressures, springs, base lengths) from one
' WallResults to another. It takes its node bound from the source's Nd and its stage bound from
' the upper bound of RES.iExc. CopyWallSection copies the section and material definition of a
' Wall and creates missing sub-objects on both sides. CopyStage_Wall works inside one WallResults
' and overwrites one stage column with another for every node. All three change their ByRef
' arguments in place; CopyWallSection can also write default objects into the source wall.
Imports MathNet.Numerics
Imports GeometryLibNet
Imports Clipper2Lib
Imports System.Text.Json
Imports System.Net.Http
Imports Networker

Namespace DEEPEX2014
Partial Module MOD_Walls


    ''' <summary>
    ''' Copies W1 into W2 group by group, each group behind its own flag; several flags are accepted
    ''' here but not read in this body. Arrays are indexed (node, stage), with nodes 0 to W1.Nd and
    ''' stages 0 to the upper bound of W1.RES.iExc.
    ''' </summary>
    Public Sub CopyWall(ByRef W1 As MOD_WallResults.WallResults, ByRef W2 As MOD_WallResults.WallResults, ByRef MyNST As Integer, ByRef DoCopyName As Boolean, ByRef DoCopyResults As Boolean, ByRef DoCopyCoordinates As Boolean, ByRef DoCopyPressures As Boolean, ByRef DoCopySprings As Boolean, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef CopyRTwall As Boolean, ByRef RTwindex As Integer, ByRef DoCopySettings As Boolean, ByRef DoCopyFriction As Boolean, ByRef CopyRestrains As Boolean, ByRef Windex As Integer, ByRef CopyActive As Boolean, Optional CopyID As Boolean = False, Optional ByRef CopyTag As Boolean = False)
        Dim I, J, K, L, NX1, NY1, NX2, NY2 As Integer

        With W2
            ' These scalars are copied whatever the flags say, so W2 always takes W1's spacing
            ' values even when every flag is False.
            .RES.x = W1.RES.x
            .S = W1.S
            .Spass = W1.Spass
            .Sact = W1.Sact
            .BMSTL_Check = W1.BMSTL_Check


            If DoCopyCoordinates = True Then
                .RES.Top = W1.RES.Top
                .RES.x = W1.RES.x
                .RES.y = W1.RES.y
                .RES.L = W1.RES.L
                .iPass = W1.iPass
            End If

            If DoCopyResults Then
                Try
                    ' NY1 is the last node index and NX1 the last stage index. With Nd = 40 and
                    ' iExc(0 To 5), the loops cover 41 nodes by 6 stages.
                    NY1 = W1.Nd
                    NX1 = W1.RES.iExc.GetUpperBound(0)

                    .Swater = W1.Swater

                    ' W2 is resized to W1's dimensions before any element is written, so the
                    ' results loops cannot run past W2's bounds even when the two walls had
                    ' different meshes or stage counts.
                    .RedimWallResults(NX1, NY1)

                    ' RES.EL is a per-node array, so it runs to NY1, while iExc and iSUR are
                    ' per-stage arrays and run to NX1.
                    For I = 0 To NY1
                        .RES.EL(I) = W1.RES.EL(I)
                    Next
                    For J = 0 To NX1
                        .RES.iExc(J) = W1.RES.iExc(J)
                        .RES.iSUR(J) = W1.RES.iSUR(J)
                    Next

                    For I = 0 To NY1
                        .RES.MenvP(I) = W1.RES.MenvP(I)
                        .RES.MenvN(I) = W1.RES.MenvN(I)
                        .RES.Mcrack(I) = W1.RES.Mcrack(I)
                        For J = 0 To NX1
                            .RES.DoNotUseBaseWall(I, J) = W1.RES.DoNotUseBaseWall(I, J)
                            .RES.P(I, J) = W1.RES.P(I, J)
                            .RES.M(I, J) = W1.RES.M(I, J)
                            .RES.VI(I, J) = W1.RES.VI(I, J)
                            .RES.VJ(I, J) = W1.RES.VJ(I, J)
                            .dx(I, J) = W1.dx(I, J)
                            .dz(I, J) = W1.dz(I, J)
                            .an(I, J) = W1.an(I, J)
                            .EI(I, J) = W1.EI(I, J)
                            .WIL(I, J) = W1.WIL(I, J)
                            .WJL(I, J) = W1.WJL(I, J)
                            .WI(I, J) = W1.WI(I, J)
                            .WJ(I, J) = W1.WJ(I, J)

                            .RES.MultL(I, J) = W1.RES.MultL(I, J)
                            .RES.MultR(I, J) = W1.RES.MultR(I, J)

                            .RES.VultL(I, J) = W1.RES.VultL(I, J)
                            .RES.VultR(I, J) = W1.RES.VultR(I, J)

                            .EIeff(I, J) = W1.EIeff(I, J)
                        Next

                    Next

                    ' The envelope maxima and their locations are copied as whole values after the
                    ' arrays, so they describe the same data just copied.
                    .RES.MmaxP = W1.RES.MmaxP
                    .RES.MmaxN = W1.RES.MmaxN
                    .RES.iMaxP = W1.RES.iMaxP
                    .RES.iMaxN = W1.RES.iMaxN

                Catch ex As Exception
                    ' A failure partway through leaves W2 partly copied; the message box reports
                    ' it, and the remaining groups are still processed.
                    MsgBox(ex.ToString, , "ERROR COPYING WALL RESULTS")
                End Try
            End If ' DO COPY RESUTLS . . . 

            If DoCopyPressures Then


                ' Unlike the results block, nothing is resized here. W2's pressure arrays must
                ' already span W1's nodes and stages, for example from an earlier results copy in
                ' this same call; otherwise the exception below is raised and shown.
                NX1 = W1.RES.iExc.GetUpperBound(0)


                Try
                    NY1 = W1.Nd

                    For I = 0 To NY1
                        .nPoissonI(I) = W1.nPoissonI(I)
                        .nPoissonJ(I) = W1.nPoissonJ(I)

                        For J = 0 To NX1
                            .TpresI(I, J) = W1.TpresI(I, J)
                            .TpresJ(I, J) = W1.TpresJ(I, J)
                            .ArchPressI(I, J) = W1.ArchPressI(I, J)
                            .ArchPressJ(I, J) = W1.ArchPressJ(I, J)
                            .QpresI(I, J) = W1.QpresI(I, J)
                            .QpresJ(I, J) = W1.QpresJ(I, J)
                            .WpresL(I, J) = W1.WpresL(I, J)
                            .WpresR(I, J) = W1.WpresR(I, J)
                            .HTL(I, J) = W1.HTL(I, J)
                            .HTR(I, J) = W1.HTR(I, J)
                            .SvTL(I, J) = W1.SvTL(I, J)
                            .SvTR(I, J) = W1.SvTR(I, J)
                            .SvL(I, J) = W1.SvL(I, J)
                            .SvR(I, J) = W1.SvR(I, J)
                            .Wnet(I, J) = W1.Wnet(I, J)
                            .EQI(I, J) = W1.EQI(I, J)
                            .EQJ(I, J) = W1.EQJ(I, J)
                        Next
                    Next
                Catch ex As Exception
                    MsgBox(ex.ToString, , "ERROR COPYING WALL PRESSURES")
                End Try
            End If 'DoCopyPressures

            ' ReDim Preserve keeps W2's existing spring entries at indices that survive and sets
            ' the node count to W1.Nd + 1.
            If DoCopySprings = True Then
                ReDim Preserve .SpLI(0 To W1.Nd)
                ReDim Preserve .SpLJ(0 To W1.Nd)
                ReDim Preserve .SpRI(0 To W1.Nd)
                ReDim Preserve .SpRJ(0 To W1.Nd)

                NX1 = W1.RES.iExc.GetUpperBound(0)

                For I = 0 To W1.Nd

                    ' Each of the four spring sets per node is sized to NX1 stages before the
                    ' stage loop, so the R and Sp writes below stay in range.
                    MOD_DeepCalculator.Redim_SoilSpringStages(.SpLI(I), NX1)
                    MOD_DeepCalculator.Redim_SoilSpringStages(.SpLJ(I), NX1)
                    MOD_DeepCalculator.Redim_SoilSpringStages(.SpRI(I), NX1)
                    MOD_DeepCalculator.Redim_SoilSpringStages(.SpRJ(I), NX1)

                    ' For springs, only R and Sp are transferred per stage. Other spring fields in
                    ' W2 keep whatever values the resize left in them.
                    For J = 0 To NX1
                        .SpLI(I).R(J) = W1.SpLI(I).R(J)
                        .SpLJ(I).R(J) = W1.SpLJ(I).R(J)
                        .SpRI(I).R(J) = W1.SpRI(I).R(J)
                        .SpRJ(I).R(J) = W1.SpRJ(I).R(J)

                        .SpLI(I).Sp(J) = W1.SpLI(I).Sp(J)
                        .SpLJ(I).Sp(J) = W1.SpLJ(I).Sp(J)
                        .SpRI(I).Sp(J) = W1.SpRI(I).Sp(J)
                        .SpRJ(I).Sp(J) = W1.SpRJ(I).Sp(J)
                    Next

                Next


            End If


            Try

                ' BL and BR are copied only when W1 has a BL array; an empty branch means W2 keeps
                ' its own BL, BR and RT_Istem.
                If W1.BL Is Nothing Then
                Else
                    NX2 = W1.BL.GetUpperBound(0)
                    NX1 = W1.RES.iExc.GetUpperBound(0)

                    ' ReDim without Preserve replaces W2's arrays with fresh ones sized like W1's,
                    ' so any surplus entries in W2 are dropped rather than left behind.
                    ReDim .BL(0 To NX2)
                    For K = 0 To NX2
                        .BL(K) = W1.BL(K)
                    Next


                    ' BR is read only after BL is copied. If W1.BR is Nothing, the swallowed
                    ' exception leaves W2 with the new BL but skips BR and RT_Istem.
                    NX2 = W1.BR.GetUpperBound(0)

                    ReDim .BR(0 To NX2)
                    For K = 0 To NX2
                        .BR(K) = W1.BR(K)
                    Next

                    .RT_Istem = W1.RT_Istem

                End If
            Catch ex As Exception

            End Try

        End With

    End Sub

    ''' <summary>
    ''' this sub is also called by THE WALL EDIT FORM
    ''' to prevent loops, it does not call other forms like CopyBaseWall Of the Form sus nor CopyWallStratigraphy
    ''' </summary>
    Public Sub CopyWallSection(ByRef W1 As Wall, ByRef W2 As Wall, ByRef DoCopyName As Boolean, Optional ByVal CopyID As Boolean = False, Optional ByVal CopyTag As Boolean = False)
        Dim I, J As Integer

        ' W2 is ByRef, so a freshly created Wall is handed back to the caller.
        If W2 Is Nothing Then
            W2 = New Wall
        End If

        If CopyID Then
            W2.ID = W1.ID
        End If

        If CopyTag Then
            ' An empty tag in the source is replaced by a single space before copying. This writes
            ' to W1 as well as W2.
            If W1.Tag = "" Then
                W1.Tag = " "
            End If
            W2.Tag = W1.Tag
        End If
        ' W2 never leaves here with an empty tag, even when CopyTag is False.
        If W2.Tag = "" Then
            W2.Tag = " "
        End If


        ' W1 gets default lagging settings if it has none, so CopyTo always has a source;
        ' W2.Lag_Settings must already exist to receive them.
        If W1.Lag_Settings Is Nothing Then
            W1.Lag_Settings = New MOD_Lagging.LaggingAnalysisSettings
        End If
        W1.Lag_Settings.CopyTo(W2.Lag_Settings)

        If DoCopyName Then
            W2.Name = W1.Name
        End If

        W2.WallType = W1.WallType
        W2.PileType = W1.PileType
        W2.WallTypeClassIndex = W1.WallTypeClassIndex
        W2.PipeIsCustom = W1.PipeIsCustom

        W2.PipesIncludeConcreteCap = W1.PipesIncludeConcreteCap
        W2.PlainConcreteCodeMode = W1.PlainConcreteCodeMode

        W2.Lb = W1.Lb
        W2.W = W1.W
        W2.S = W1.S
        W2.Swater = W1.Swater
        W2.Fc = W1.Fc
        W2.Econc = W1.Econc
        W2.FyRebar = W1.FyRebar
        W2.Esteel = W1.Esteel
        W2.FySteel = W1.FySteel
        W2.vP = W1.vP
        W2.Spass = W1.Spass
        W2.Sact = W1.Sact

        W2.PileOffset = W1.PileOffset
        W2.PileOffsetRigidBehavior = W1.PileOffsetRigidBehavior
        W2.PileOffsetStiffnessFactor = W1.PileOffsetStiffnessFactor
        W2.UsePileOffset = W1.UsePileOffset

        W2.gSteel = W1.gSteel
        W2.gConc = W1.gConc

        W2.UseReinforcement = W1.UseReinforcement
        W2.UsePlainConcrete = W1.UsePlainConcrete
        W2.FcTP = W1.FcTP

        W2.FillWConcrete = W1.FillWConcrete
        W2.UseCover = W1.UseCover
        W2.UsePipeThread = W1.UsePipeThread
        W2.ThreadReduce = W1.ThreadReduce


        W2.ConcreteEffectI = W1.ConcreteEffectI
        W2.LxUnbraced_Subgrade = W1.LxUnbraced_Subgrade


        W2.ConcMatIndex = W1.ConcMatIndex
        W2.ConcSteelIndex = W1.ConcSteelIndex
        W2.SteelMatIndex = W1.SteelMatIndex
        W2.UnreinforcedConcMatIndex = W1.UnreinforcedConcMatIndex
        W2.TimberMatIndex = W1.TimberMatIndex

        W2.UseGFRP = W1.UseGFRP
        W2.GFRPmatIndex = W1.GFRPmatIndex

        W2.Sheet = W1.Sheet
        W2.Beam = W1.Beam
        W2.CombinedSheet = W1.CombinedSheet
        W2.CombinedSheetData = W1.CombinedSheetData
        ' Both sides get a default box sheet pile if missing, and W1's is then copied into W2's
        ' existing instance rather than shared.
        If W1.MyBoxSheet Is Nothing Then
            W1.MyBoxSheet = New MOD_BoxSheetPiles.BoxSheetPile
        End If
        If W2.MyBoxSheet Is Nothing Then
            W2.MyBoxSheet = New MOD_BoxSheetPiles.BoxSheetPile
        End If
        W1.MyBoxSheet.Copy(W2.MyBoxSheet)


        W2.UseDoubleChannel = W1.UseDoubleChannel
        W2.ChannelOffset = W1.ChannelOffset

        W2.SP_ClaysIgnore = W1.SP_ClaysIgnore
        W2.SP_ClaysM = W1.SP_ClaysM

        W2.Secant_EmptyPile_Different = W1.Secant_EmptyPile_Different
        W2.Secant_EmptyPile_Size = W1.Secant_EmptyPile_Size
        W2.Secant_MultipleEmptyPiles = W1.Secant_MultipleEmptyPiles
        W2.Secant_NemptyPiles = W1.Secant_NemptyPiles
        ' The number of empty secant piles is kept at least 1: a source value of 0 or negative
        ' becomes 1 in W2.
        W2.Secant_NemptyPiles = Math.Max(W2.Secant_NemptyPiles, 1)

        W2.UseMultipleSlabs = W1.UseMultipleSlabs
        W2.SoldierPileIsDrilled = W1.SoldierPileIsDrilled
        Dim JD As Integer

        ' W1's Diaphragm length sets the size of both W2.Diaphragm and W2.Lslabsection, so the two
        ' W2 arrays always match in length.
        JD = W1.Diaphragm.GetUpperBound(0)
        ReDim W2.Diaphragm(0 To JD)
        ReDim W2.Lslabsection(0 To JD)
        For I = 0 To JD
            ' Each W2 slot gets its own new ConcreteSection before Copy fills it, so W2 does not
            ' hold W1's section objects.
            W2.Diaphragm(I) = New MOD_ConcreteSections.ConcreteSection(0)
            Try
                W2.Lslabsection(I) = W1.Lslabsection(I)
            Catch ex As Exception
                ' When W1.Lslabsection is shorter or missing, the out-of-range slot defaults to
                ' 1.0. With Diaphragm(0 To 2) and Lslabsection(0 To 0), W2 gets (W1 value, 1.0,
                ' 1.0).
                W2.Lslabsection(I) = 1.0
            End Try

            Try
                W1.Diaphragm(I).Copy(W2.Diaphragm(I))
            Catch ex As Exception
                ' If copying a section fails, W1's Diaphragm is cut down to one element and that
                ' element is copied into W2's slot 0. W2 keeps its full length.
                ReDim Preserve W1.Diaphragm(0 To 0)
                W1.Diaphragm(0).Copy(W2.Diaphragm(0))

            End Try
        Next

        Dim Jx As Integer

        ' A missing UserBeams array in W1 is replaced with a one-element array, so W2.UserBeams
        ' always has at least one slot.
        If W1.UserBeams Is Nothing Then
            Jx = 0
            ReDim W1.UserBeams(0 To Jx)
        Else
            Jx = W1.UserBeams.GetUpperBound(0)
        End If

        ReDim W2.UserBeams(0 To Jx)
        For I = 0 To Jx
            W2.UserBeams(I) = W1.UserBeams(I)
        Next

        W2.LagIndex_Conc = W1.LagIndex_Conc
        W2.LagIndex_Timber = W1.LagIndex_Timber

        W2.LagPosition = W1.LagPosition
        W2.LagType = W1.LagType
        W2.Lag_SteelFy = W1.Lag_SteelFy
        W2.Lag_SteelT = W1.Lag_SteelT

        W2.HasReinforcedSecondaryPile = W1.HasReinforcedSecondaryPile

        If W1.SecondaryPile Is Nothing Then
            W1.SecondaryPile = New MOD_ConcreteSections.ConcreteSection(0)
        End If

        ' W2 always receives a new SecondaryPile instance, filled from W1's (defaulted if absent),
        ' so later edits to one wall do not reach the other through this object.
        W2.SecondaryPile = New MOD_ConcreteSections.ConcreteSection(0)
        W1.SecondaryPile.Copy(W2.SecondaryPile)


        ' Clone is called directly on W1's vinyl sheet, corrugated sheet and user plate, so these
        ' three must be set in W1 before this sub runs.
        W2.MyVinylSheet = W1.MyVinylSheet.Clone
        W2.CorrugatedSheet = W1.CorrugatedSheet.Clone
        W2.Permeability = W1.Permeability

        W2.FEM3DMODE = W1.FEM3DMODE
        W2.USERPLATE = W1.USERPLATE.Clone
        W2.IncludeReinforcementEI = W1.IncludeReinforcementEI

        W2.FEM3D_RATIOA13 = W1.FEM3D_RATIOA13
        W2.FEM3D_RATIOA23 = W1.FEM3D_RATIOA23
        W2.FEM3D_RATIOI2 = W1.FEM3D_RATIOI2
        W2.FEM3D_RATIOI12 = W1.FEM3D_RATIOI12


        W2.HasFillerPile = W1.HasFillerPile

    End Sub

    ''' <summary>
    ''' Overwrites stage MyN2 with the data of stage MyN1 for every node of one wall. For example,
    ''' MyN1 = 2 and MyN2 = 3 make stage 3 a duplicate of stage 2.
    ''' </summary>
    Public Sub CopyStage_Wall(ByRef MyW As MOD_WallResults.WallResults, ByVal MyN1 As Integer, ByVal MyN2 As Integer)

        Dim I, J, NY1, NXE2, NXE1, NX1, NY2, NX2, I0, J0 As Integer

        ' NY1 is the last node index; J is the target stage and J0 the source stage used
        ' throughout.
        NY1 = MyW.Nd
        J = MyN2
        J0 = MyN1

        ' Each group sits in its own Try, so an out-of-range stage index only skips that group. If
        ' MyN2 is beyond the arrays, every write fails quietly and the wall is left unchanged.
        Try
            MyW.RES.iExc(J) = MyW.RES.iExc(J0)
            MyW.RES.iSUR(J) = MyW.RES.iSUR(J0)
        Catch ex As Exception

        End Try

        For I = 0 To NY1

            Try
                ' EI has its own Try so a failure here does not stop the pressure and force copies
                ' for the same node.
                MyW.EI(I, J) = MyW.EI(I, J0)
            Catch ex As Exception
            End Try

            ' Inside one Try, the first failing line skips the rest of the block for that node. A
            ' short MultL array, for instance, would also skip VultL and VultR.
            Try
                MyW.TpresI(I, J) = MyW.TpresI(I, J0)
                MyW.TpresJ(I, J) = MyW.TpresJ(I, J0)
                MyW.WpresL(I, J) = MyW.WpresL(I, J0)
                MyW.WpresR(I, J) = MyW.WpresR(I, J0)
                MyW.QpresI(I, J) = MyW.QpresI(I, J0)
                MyW.QpresJ(I, J) = MyW.QpresJ(I, J0)
                MyW.SvL(I, J) = MyW.SvL(I, J0)
                MyW.SvR(I, J) = MyW.SvR(I, J0)
                MyW.SvTL(I, J) = MyW.SvTL(I, J0)
                MyW.SvTR(I, J) = MyW.SvTR(I, J0)
                MyW.HTL(I, J) = MyW.HTL(I, J0)
                MyW.HTR(I, J) = MyW.HTR(I, J0)

                MyW.RES.MultL(I, J) = MyW.RES.MultL(I, J0)
                MyW.RES.MultR(I, J) = MyW.RES.MultR(I, J0)

                MyW.RES.VultL(I, J) = MyW.RES.VultL(I, J0)
                MyW.RES.VultR(I, J) = MyW.RES.VultR(I, J0)

            Catch ex As Exception

            End Try

            Try

                ' Forces and displacements are copied as a separate group, so they still transfer
                ' when the pressure group above fails.
                MyW.RES.P(I, J) = MyW.RES.P(I, J0)

                MyW.RES.VI(I, J) = MyW.RES.VI(I, J0)
                MyW.RES.VJ(I, J) = MyW.RES.VJ(I, J0)
                MyW.RES.M(I, J) = MyW.RES.M(I, J0)

                MyW.dx(I, J) = MyW.dx(I, J0)
                MyW.dz(I, J) = MyW.dz(I, J0)
                MyW.an(I, J) = MyW.an(I, J0)
            Catch ex As Exception

            End Try
        Next


        ' All four spring sets for a node share one Try, so a failure on the left I-side springs
        ' also skips the LJ, RI and RJ sets for that node.
        For I = 0 To NY1
            Try

                MyW.SpLI(I).b(J) = MyW.SpLI(I).b(J0)
                MyW.SpLI(I).bA(J) = MyW.SpLI(I).bA(J0)
                MyW.SpLI(I).bP(J) = MyW.SpLI(I).bP(J0)
                MyW.SpLI(I).IsActive(J) = MyW.SpLI(I).IsActive(J0)
                MyW.SpLI(I).IsSubmerged(J) = MyW.SpLI(I).IsSubmerged(J0)
                MyW.SpLI(I).R(J) = MyW.SpLI(I).R(J0)
                MyW.SpLI(I).Rmin(J) = MyW.SpLI(I).Rmin(J0)
                MyW.SpLI(I).R0(J) = MyW.SpLI(I).R0(J0)
                MyW.SpLI(I).Rmax(J) = MyW.SpLI(I).Rmax(J0)
                MyW.SpLI(I).Sa(J) = MyW.SpLI(I).Sa(J0)
                MyW.SpLI(I).So(J) = MyW.SpLI(I).So(J0)
                MyW.SpLI(I).Sp(J) = MyW.SpLI(I).Sp(J0)
                MyW.SpLI(I).Sv(J) = MyW.SpLI(I).Sv(J0)
                MyW.SpLI(I).x(J) = MyW.SpLI(I).x(J0)
                MyW.SpLI(I).x0(J) = MyW.SpLI(I).x0(J0)
                MyW.SpLI(I).xMin(J) = MyW.SpLI(I).xMin(J0)
                MyW.SpLI(I).xMax(J) = MyW.SpLI(I).xMax(J0)
                MyW.SpLI(I).OCR(J) = MyW.SpLI(I).OCR(J0)

                MyW.SpLJ(I).b(J) = MyW.SpLJ(I).b(J0)
                MyW.SpLJ(I).bA(J) = MyW.SpLJ(I).bA(J0)
                MyW.SpLJ(I).bP(J) = MyW.SpLJ(I).bP(J0)
                MyW.SpLJ(I).IsActive(J) = MyW.SpLJ(I).IsActive(J0)
                MyW.SpLJ(I).IsSubmerged(J) = MyW.SpLJ(I).IsSubmerged(J0)
                MyW.SpLJ(I).R(J) = MyW.SpLJ(I).R(J0)
                MyW.SpLJ(I).Rmin(J) = MyW.SpLJ(I).Rmin(J0)
                MyW.SpLJ(I).R0(J) = MyW.SpLJ(I).R0(J0)
                MyW.SpLJ(I).Rmax(J) = MyW.SpLJ(I).Rmax(J0)
                MyW.SpLJ(I).Sa(J) = MyW.SpLJ(I).Sa(J0)
                MyW.SpLJ(I).So(J) = MyW.SpLJ(I).So(J0)
                MyW.SpLJ(I).Sp(J) = MyW.SpLJ(I).Sp(J0)
                MyW.SpLJ(I).Sv(J) = MyW.SpLJ(I).Sv(J0)
                MyW.SpLJ(I).x(J) = MyW.SpLJ(I).x(J0)
                MyW.SpLJ(I).x0(J) = MyW.SpLJ(I).x0(J0)
                MyW.SpLJ(I).xMin(J) = MyW.SpLJ(I).xMin(J0)
                MyW.SpLJ(I).xMax(J) = MyW.SpLJ(I).xMax(J0)
                MyW.SpLJ(I).OCR(J) = MyW.SpLJ(I).OCR(J0)

                MyW.SpRI(I).b(J) = MyW.SpRI(I).b(J0)
                MyW.SpRI(I).bA(J) = MyW.SpRI(I).bA(J0)
                MyW.SpRI(I).bP(J) = MyW.SpRI(I).bP(J0)
                MyW.SpRI(I).IsActive(J) = MyW.SpRI(I).IsActive(J0)
                MyW.SpRI(I).IsSubmerged(J) = MyW.SpRI(I).IsSubmerged(J0)
                MyW.SpRI(I).R(J) = MyW.SpRI(I).R(J0)
                MyW.SpRI(I).Rmin(J) = MyW.SpRI(I).Rmin(J0)
                MyW.SpRI(I).R0(J) = MyW.SpRI(I).R0(J0)
                MyW.SpRI(I).Rmax(J) = MyW.SpRI(I).Rmax(J0)
                MyW.SpRI(I).Sa(J) = MyW.SpRI(I).Sa(J0)
                MyW.SpRI(I).So(J) = MyW.SpRI(I).So(J0)
                MyW.SpRI(I).Sp(J) = MyW.SpRI(I).Sp(J0)
                MyW.SpRI(I).Sv(J) = MyW.SpRI(I).Sv(J0)
                MyW.SpRI(I).x(J) = MyW.SpRI(I).x(J0)
                MyW.SpRI(I).x0(J) = MyW.SpRI(I).x0(J0)
                MyW.SpRI(I).xMin(J) = MyW.SpRI(I).xMin(J0)
                MyW.SpRI(I).xMax(J) = MyW.SpRI(I).xMax(J0)
                MyW.SpRI(I).OCR(J) = MyW.SpRI(I).OCR(J0)

                MyW.SpRJ(I).b(J) = MyW.SpRJ(I).b(J0)
                MyW.SpRJ(I).bA(J) = MyW.SpRJ(I).bA(J0)
                MyW.SpRJ(I).bP(J) = MyW.SpRJ(I).bP(J0)
                MyW.SpRJ(I).IsActive(J) = MyW.SpRJ(I).IsActive(J0)
                MyW.SpRJ(I).IsSubmerged(J) = MyW.SpRJ(I).IsSubmerged(J0)
                MyW.SpRJ(I).R(J) = MyW.SpRJ(I).R(J0)
                MyW.SpRJ(I).Rmin(J) = MyW.SpRJ(I).Rmin(J0)
                MyW.SpRJ(I).R0(J) = MyW.SpRJ(I).R0(J0)
                MyW.SpRJ(I).Rmax(J) = MyW.SpRJ(I).Rmax(J0)
                MyW.SpRJ(I).Sa(J) = MyW.SpRJ(I).Sa(J0)
                MyW.SpRJ(I).So(J) = MyW.SpRJ(I).So(J0)
                MyW.SpRJ(I).Sp(J) = MyW.SpRJ(I).Sp(J0)
                MyW.SpRJ(I).Sv(J) = MyW.SpRJ(I).Sv(J0)
                MyW.SpRJ(I).x(J) = MyW.SpRJ(I).x(J0)
                MyW.SpRJ(I).x0(J) = MyW.SpRJ(I).x0(J0)
                MyW.SpRJ(I).xMin(J) = MyW.SpRJ(I).xMin(J0)
                MyW.SpRJ(I).xMax(J) = MyW.SpRJ(I).xMax(J0)
                MyW.SpRJ(I).OCR(J) = MyW.SpRJ(I).OCR(J0)

            Catch ex As Exception
            End Try
        Next

    End Sub


End Module
End Namespace
