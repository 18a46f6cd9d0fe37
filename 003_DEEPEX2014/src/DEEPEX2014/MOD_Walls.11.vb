' Serializes one wall definition and its instance placement into a delimited text block appended
' to e, with the layout chosen by the target format version MyVER. Values on one line are
' separated by DIVS, and each record ends with vbNewLine. Slab, sheet pile, steel beam, user beam,
' box sheet and lagging data are written by helper routines, so the block also depends on their
' layouts. The routine changes the objects it is given: it remaps wall types, resizes arrays and
' fills missing names and objects with defaults. A reader must take fields in the same order and
' under the same version thresholds.
Option Explicit On
Option Strict On
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_Lagging
Imports DEEPEX2014.MOD_Slabs
Imports DEEPEX2014.MOD_WallTemplate
Imports DEEPEX2014.MOD_SheetPiles
Imports DEEPEX2014.MOD_ConcreteSections
Imports DEEPEX2014.MOD_BoxSheetPiles
Imports DEEPEX2014.MOD_SteelBeams
Namespace DEEPEX2014
Partial Module MOD_Walls


    Sub WallToString(ByRef e As String, ByRef W As Wall, ByRef DIVS As String, ByRef MyVER As Double, ByRef Wi As WallInstance, ByRef ST As List(Of MOD_StageClass.Stage))
        ' A Nothing name becomes a single space, so the first line of the block always has text.
        If W.Name Is Nothing Then W.Name = " "
        Dim I As Integer, NB As Integer
        Dim SPs As SheetPile = W.Sheet
        ' For formats older than 10.004, type 8 is written as type 1 with class index 7. The sheet
        ' pile section written below then comes from CombinedSheet instead of Sheet. W itself is
        ' changed, not just the output.
        If W.WallType = 8 And MyVER < 10.004 Then
            W.WallType = 1
            W.WallTypeClassIndex = 7
            SPs = W.CombinedSheet
        End If
        ' Both values are read after the downgrade above. So the type and class written later
        ' match the remapped ones.
        Dim WType_Select As Integer = W.WallType
        Dim Wtypeclass_Select As Integer = W.WallTypeClassIndex
        e &= W.Name & vbNewLine
        e &= Wi.X & DIVS & Wi.Top & DIVS & W.Econc & DIVS & W.Esteel & DIVS
        e &= W.Fc & DIVS & W.FyRebar & DIVS & W.FySteel & DIVS
        e &= Wi.ELpass & DIVS & Wi.Nd & DIVS & Wi.L & DIVS & W.Lb & DIVS
        e &= W.S & DIVS & W.Sact & DIVS & W.Spass & DIVS
        e &= Wi.UseElPass & DIVS & WType_Select & DIVS & W.W & vbNewLine
        e &= Wi.DFrictionType & DIVS & Wi.DFR & DIVS & Wi.DFRP & vbNewLine
        e &= Wi.Y & vbNewLine
        e &= W.UseReinforcement & vbNewLine
        ' Formats up to 8.136 hold exactly one slab, with no slab count and no section lengths.
        If MyVER <= 8.136 Then
            Try
                ' ReDim drops any extra slabs and sections on W itself. The
                ' section length is fixed at 10.
                ReDim Preserve W.Diaphragm(0)
                ReDim W.Lslabsection(0)
                W.Lslabsection(0) = 10.0#
                If W.Diaphragm(0).Name = "" Then W.Diaphragm(0).Name = " "
                SlabToString(e, W.Diaphragm(0), DIVS, MyVER)
            Catch ex As Exception
                ' Reached when Diaphragm is Nothing or slab 0 fails to write. Slab 0 is rebuilt
                ' from the wall's concrete modulus and strengths, and then written again.
                ReDim Preserve W.Diaphragm(0)
                W.Diaphragm(0).Name = " "
                W.Diaphragm(0).E = W.Econc
                W.Diaphragm(0).Fy = W.FyRebar
                W.Diaphragm(0).Fc = W.Fc
                SlabToString(e, W.Diaphragm(0), DIVS, MyVER)
            End Try
            e &= W.Diaphragm(0).IsSpiral & DIVS & W.Diaphragm(0).Rv.Name & DIVS & W.Diaphragm(0).Rv.Ast & DIVS & W.Diaphragm(0).Rv.D & DIVS & W.Diaphragm(0).Sh & DIVS & W.Diaphragm(0).Sv & vbNewLine
        Else
            ' Newer formats write the slab upper bound, then one block per slab. Lslabsection is
            ' resized to match Diaphragm so that every slab has a length, and added entries start
            ' at 0. For example, three slabs give NB = 2, and "2" is written.
            NB = W.Diaphragm.GetUpperBound(0)
            ReDim Preserve W.Lslabsection(NB)
            e &= NB & DIVS & W.UseMultipleSlabs & vbNewLine
            For I = 0 To NB
                e &= W.Lslabsection(I) & vbNewLine
                Try
                    If W.Diaphragm(I).Name = "" Then W.Diaphragm(I).Name = " "
                    SlabToString(e, W.Diaphragm(I), DIVS, MyVER)
                Catch ex As Exception
                    ReDim Preserve W.Diaphragm(NB)
                    W.Diaphragm(I).Name = " "
                    W.Diaphragm(I).E = W.Econc
                    W.Diaphragm(I).Fy = W.FyRebar
                    W.Diaphragm(I).Fc = W.Fc
                    SlabToString(e, W.Diaphragm(I), DIVS, MyVER)
                End Try
                e &= W.Diaphragm(I).IsSpiral & DIVS & W.Diaphragm(I).Rv.Name & DIVS & W.Diaphragm(I).Rv.Ast & DIVS & W.Diaphragm(I).Rv.D & DIVS & W.Diaphragm(I).Sh & DIVS & W.Diaphragm(I).Sv & vbNewLine
            Next
        End If
        SheetPileToString(e, SPs, DIVS)
        SteelBeamToString(e, W.Beam, DIVS, MyVER)
        Try
            ' A Nothing UserBeams array throws here. The catch then creates a one-element array,
            ' so one default user beam record is written. An empty array gives NB = -1, which is
            ' written as -1 with no records after it.
            NB = W.UserBeams.GetUpperBound(0)
        Catch ex As Exception
            ReDim Preserve W.UserBeams(0) : NB = 0
        End Try
        e &= NB & vbNewLine
        If NB >= 0 Then
            For I = 0 To NB
                UserBeamToString(e, W.UserBeams(I), DIVS, MyVER)
            Next
        End If

        e &= W.SP_ClaysIgnore & DIVS & W.SP_ClaysM & vbNewLine
        ' A constant field that is always written as the text 0.25.
        e &= "0.25" & vbNewLine
        e &= W.gConc & DIVS & W.gSteel & vbNewLine
        e &= Wi.adhesionPer & vbNewLine
        e &= W.FcTP & DIVS & W.UsePlainConcrete & vbNewLine
        e &= W.FillWConcrete & vbNewLine
        e &= W.UsePipeThread & DIVS & W.ThreadReduce & vbNewLine
        e &= W.SteelMatIndex & DIVS & W.ConcMatIndex & DIVS & W.ConcSteelIndex & vbNewLine
        e &= Wi.FIX_ROT_bot & DIVS & Wi.FIX_ROT_top & DIVS & Wi.FIX_TR_bot & DIVS & Wi.FIX_TR_top & vbNewLine
        e &= W.LagType & DIVS & W.LagPosition & DIVS & W.LagIndex_Conc & DIVS & W.LagIndex_Timber & DIVS & W.LagPositionUser & vbNewLine
        e &= W.ConcreteEffectI & vbNewLine
        e &= W.LxUnbraced_Subgrade & vbNewLine
        ' Each later block is appended only once MyVER reaches its threshold. Older formats
        ' therefore get a shorter block with the same leading fields.
        If MyVER >= 8.144 Then
            e &= W.UsePileOffset & DIVS & W.PileOffset & DIVS & W.PileOffsetRigidBehavior & DIVS & W.PileOffsetStiffnessFactor & vbNewLine
        End If
        If MyVER >= 8.145 Then
            e &= Wi.adhesionPerSu & vbNewLine
        End If
        If MyVER >= 8.147 Then
            e &= W.UseCover & vbNewLine
        End If
        If MyVER >= 8.161 Then
            Try
                ' A Nothing stage list makes Count throw, so NB becomes -1. That value is written,
                ' and no per-stage flags follow.
                NB = ST.Count - 1
            Catch
                NB = -1
            End Try
            e &= NB & vbNewLine
            If NB >= 0 Then
                For I = 0 To NB
                    e &= ST(I).BaseWallIsActive & vbNewLine
                Next
            End If
        End If
        If MyVER >= 8.165 Then
            e &= W.UseDoubleChannel & DIVS & W.ChannelOffset & vbNewLine
        End If
        If MyVER >= 8.183 Then e &= Wi.IsSlave & vbNewLine
        If MyVER < 12.01 Then
            ' Before 12.01, class indexes 29 and 30 are written as 20. Only the local copy
            ' changes; W keeps its index.
            If Wtypeclass_Select = 29 Or Wtypeclass_Select = 30 Then Wtypeclass_Select = 20
        End If
        If MyVER >= 9.046 Then
            e &= Wtypeclass_Select & DIVS & W.PipeIsCustom & DIVS & W.PileType & vbNewLine
        End If
        If MyVER >= 9.047 Then
            e &= W.Swater & vbNewLine
        End If
        If MyVER >= 9.057 Then
            e &= W.PipesIncludeConcreteCap & vbNewLine
        End If
        If MyVER >= 10.004 Then
            SheetPileToString(e, W.CombinedSheet, DIVS)
            e &= CombinedSheetPileAdditionalData_ToString(W.CombinedSheetData, MyVER, DIVS)
        Else

        End If
        ' The check is strictly greater than 10.013, so version 10.013 itself leaves out the
        ' tolerance limits.
        If MyVER > 10.013 Then e &= ToleranceLimitsToString(Wi.CIRC_TOL, DIVS, MyVER)

        ' Default settings are created before the version check. W therefore holds settings
        ' afterwards even when they are not written.
        If W.Lag_Settings Is Nothing Then W.Lag_Settings = New LaggingAnalysisSettings
        If MyVER >= 10.1 Then e &= W.Lag_Settings.ToString(DIVS)
        If MyVER >= 11.007 Then
            e &= W.Secant_EmptyPile_Different & DIVS & W.Secant_EmptyPile_Size & vbNewLine
        End If
        If MyVER >= 11.07 Then
            e &= W.UnreinforcedConcMatIndex & vbNewLine
        End If
        If MyVER >= 12.04 Then
            e &= W.Secant_MultipleEmptyPiles & DIVS & W.Secant_NemptyPiles & vbNewLine
        End If
        If MyVER >= 12.06 Then
            e &= Wi.OptUseDifferentActiveDelta & DIVS & Wi.DFR_A & DIVS & Wi.DFR_AP & vbNewLine
        End If
        If MyVER >= 12.3 Then
            e &= W.CutWallFace & vbNewLine
        End If
        If MyVER >= 12.58 Then
            If MyVER >= 12.58 Then
                e &= W.Lag_SteelFy & DIVS & W.Lag_SteelT & vbNewLine
            End If

        End If
        If MyVER >= 12.73 Then
            ' A missing box sheet pile gets a default instance, and it is stored on W as well as
            ' written.
            If W.MyBoxSheet Is Nothing Then W.MyBoxSheet = New BoxSheetPile
            e &= W.MyBoxSheet.ToString(DIVS, MyVER)
        End If
        If MyVER >= 12.74 Then
            e &= W.TimberMatIndex & vbNewLine
        End If
        If MyVER >= 12.88 Then
            e &= W.ID & vbNewLine
        End If
        If MyVER >= 17.01 Then
            e &= W.HasReinforcedSecondaryPile & vbNewLine
            ' The secondary pile is created with index 0 when it is missing, and an empty name
            ' becomes "Secondary pile" before the slab is written.
            If W.SecondaryPile Is Nothing Then W.SecondaryPile = New ConcreteSection(0)
            If W.SecondaryPile.Name = "" Then W.SecondaryPile.Name = "Secondary pile"
            SlabToString(e, W.SecondaryPile, DIVS, MyVER)

        End If

        If MyVER >= 17.02 Then
            e &= Wi.BaseDeltaPercent & vbNewLine
        End If
        If MyVER >= 17.09 Then
            e &= Wi.WallIsInclined & DIVS
            e &= Wi.BetaWall & vbNewLine
        End If
        If MyVER >= 17.16 Then
            ' An empty tag is written as a single space, so the tag line always has text.
            If W.Tag = "" Then W.Tag = " "
            e &= W.Tag & vbNewLine
        End If
        If MyVER >= 20.04 Then
            ' The highest threshold in this routine, so these are the last fields in the block.
            e &= W.UseGFRP & DIVS & W.GFRPmatIndex & vbNewLine
        End If
    End Sub

End Module
End Namespace
