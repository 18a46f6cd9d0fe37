' Builds the two-column table of label and value strings that sums up, for stage MyN, the design
' codes, the water regime, the seismic settings and each wall's earth-pressure assumptions. The
' work runs in two passes over the same project state. A counting pass raises IMAXc once for each
' row it expects to write. S is then re-dimensioned to (1, IMAXc), and a filling pass writes the
' label to column 0 and the value to column 1 at an index temp that is advanced before each row.
' Both passes read the shared Staging data, the analysis-mode flags and ModMain.LangNumber, so a
' row added or removed in one pass must be mirrored in the other to keep every write inside S.
Imports DEEPEX2014.MOD_Stages
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MOD_3D_Project

Namespace DEEPEX2014
Partial Module MOD_DesignSectionClass

    Partial Public Class DesignSection


        ''' <summary>
        ''' S is handed back through ByRef, and the ReDim further down replaces whatever array the
        ''' caller passed in; MyN selects the stage inside each Staging(n).S list. WallSections and
        ''' P3 are read only to decide whether the timber and GFRP code rows appear. Both passes
        ''' index Staging(n) and Staging(n).S(MyN) for every wall index up to GetNumberOfWalls
        ''' without checks, so those entries must exist before this is called.
        ''' </summary>
        Public Sub Generate_AssumptionsQuickTable(ByRef S(,) As String, ByRef MyN As Integer, ByRef WallSections() As Wall, ByRef P3 As Project3D_Deep)
            Dim e As Integer
            Dim GC_Size As SizeF
            ' Rows that describe the first wall, or the whole stage, read MyStage, which comes
            ' from wall 0 at stage MyN. Rows for the walls after the first read Staging(n).S(MyN)
            ' directly.
            Dim MyStage As Stage = Staging(0).S(MyN)
            Dim info As ProjectInformation = ProjectInfo
            Dim GWunitweight, GWName As String
            GWName = ""
            GWunitweight = ""
            Dim g As GroundWater = Staging(0).Water
            ' The result of GetNumberOfWalls is used as the highest wall index, not as a count.
            ' Loops that run 0 To nWalls cover every wall, while loops that run 1 To nWalls cover
            ' only the walls after the first. When nWalls is 0 the second kind of loop does not
            ' run, so only wall 0 is described.
            Dim nWalls As Integer = GetNumberOfWalls()
            Dim iB As Integer
            Dim MyBrush As SolidBrush = New SolidBrush(Color.Black)
            Dim tempString As String = ""
            Dim tempString3 As String = ""
            Dim StageString As String = ""
            Dim StageWater As String = ""
            Dim temp As Integer
            ' IMAXc starts at -1 because it becomes the upper bound given to ReDim, not a length.
            ' For example, if only the two code rows and the shape row are counted, IMAXc ends at
            ' 2 and S holds rows 0 to 2.
            Dim IMAXc As Integer = -1
            Dim temp2 As String
            Dim tempString2 As String
            Dim UseGFRP As Boolean
            Dim UseTimber As Boolean
            Dim TempEQaX As String = ""
            Dim tempEQaY As String = ""
            Dim S_EQMethod As String = ""
            Dim S_EQWater As String = ""
            Dim S_EQH As String = ""
            Dim MyStringEQ As String = ""
            ' With custom layer lines active and LayerLines present, the suffix "-Wedge" is added
            ' to the Drive and Resist labels of the spring and classic sections. The classic
            ' resist block later overwrites MyStringEQ, so every label that should carry the
            ' suffix is written before that point.
            If UseCustomLineMode Then
                If LayerLines Is Nothing = False Then MyStringEQ = "-Wedge"
            End If

            ' The counting pass begins here. The timber, GFRP, corrosion and lagging options each
            ' add exactly one row, matching the single row each of them writes in the filling
            ' pass.
            UseTimber = UsesTimberMaterials(WallSections)
            If UseTimber Then IMAXc += 1
            UseGFRP = UsesGFRP(WallSections, MyN, P3)
            If UseGFRP Then IMAXc += 1
            If Staging(0).S(MyN).SheetPileCorrosionSettings.ExamineCorrosion Then IMAXc += 1
            If DontUseWalls = False Then
                If UseConventional Or UseSprings Then
                    If Staging(0).S(MyN).WallModelAsLaggingBetweenWalers Then IMAXc += 1
                End If
            End If
            ' Finite element analysis adds two fixed rows, the FE header and the clay drainage
            ' row, plus one row when a minimum cohesion is applied.
            If UseFE Then
                IMAXc += 2
                If FE_UseMinimumCohesion Then IMAXc += 1
            End If
            ' Spring analysis adds five fixed rows: header, clay drainage, water, Drive Ka and
            ' Resist Kp. The strip surcharge option adds one more; both passes read it from stage
            ' 0, not from stage MyN.
            If UseSprings Then
                IMAXc += 5
                If Staging(0).S(0).STRIP_UseParatie Then IMAXc += 1
            End If
            ' Each wall that is inclined and is not an RT wall adds one row. The inclined-wall
            ' rows in the filling pass use the same test over the same 0 To nWalls range.
            For iB = 0 To nWalls
                If Staging(iB).MyWall.UseRT_Wall = False And Staging(iB).MyWall.WallIsInclined = True Then IMAXc += 1
            Next
            ' Each included roller compaction entry on any wall adds one row, and an empty
            ' RollerCompact list adds nothing. The compaction rows written later walk the same
            ' walls and entries with the same Include test.
            If DontUseWalls = False Then
                Dim nextWall As Integer = GetNumberOfWalls()
                For n As Integer = 0 To nextWall
                    If Staging(n).S(MyN).RollerCompact.Count > 0 Then
                        For iteration As Integer = 0 To Staging(n).S(MyN).RollerCompact.Count - 1
                            If Staging(n).S(MyN).RollerCompact(iteration).Include Then IMAXc += 1
                        Next
                    End If
                Next
            End If
            ' FS_Heelblock also serves as a flag. It stays at -1 unless heel blocks exist and
            ' neither a soil code nor multiple codes apply, and the FS.res.Heelblock row is
            ' written only when it is zero or more. Example: with FS_RES_HeelBlocks = 1.5 and no
            ' soil code, one row with value 1.5 is counted and written; with a soil code active,
            ' the empty Then branch leaves the row out of both passes.
            Dim FS_Heelblock As Double = -1
            If HeelBlocks.Count > 0 Then
                If Staging(0).S(MyN).SoilCode_Use Or Staging(0).S(0).UseMultipleCodes Then
                Else
                    IMAXc += 1
                    FS_Heelblock = Staging(0).S(MyN).FS_RES_HeelBlocks
                End If
            End If

            ' Per wall, an RT wall adds a bearing capacity row and a cantilever shear limit adds
            ' one. Under MSE drive (method 17), every reinforcement method adds the coherent row.
            If UseConventional And DontUseWalls = False Then
                Dim nextWall As Integer = GetNumberOfWalls()
                For n As Integer = 0 To nextWall
                    If Staging(n).MyWall.UseRT_Wall = True Then IMAXc += 1
                    If Staging(n).S(MyN).Drive_PressureMethod = 17 Then
                        Select Case Staging(n).S(MyN).MSE_REINF_METHOD
                            Case 0
                                IMAXc += 1
                            Case 1
                                IMAXc += 1
                            Case 2
                                IMAXc += 1
                            Case 3
                                IMAXc += 1
                        End Select
                    End If
                    ' The cantilever shear limit row is counted for every wall here, and the RT
                    ' bearing capacity row is counted once per RT wall. Both are written later in
                    ' the first-wall section and in the per-wall loop.
                    If Staging(n).S(MyN).LimitCantileverShear Then IMAXc += 1
                Next
            End If
            ' The classic limit-equilibrium block for the first wall always writes the header,
            ' water, Drive and Resist rows. It adds the clay drainage row only when springs are
            ' off, because the spring section has already shown that row. That is why springs
            ' count 4 rows and the classic analysis alone counts 5.
            If UseConventional And DontUseWalls = False Then
                If UseSprings Then
                    IMAXc += 4
                Else
                    IMAXc += 5
                End If
                ' The surcharge-method row and the tip-resistance row for the first wall each add
                ' one when enabled. Passive softening is counted for every wall, 0 To nWalls.
                If OptUseDistributionSurchargeApproachLEM >= 1 Then IMAXc += 1
                If MyStage.UseBaseResistanceInToeFS Then IMAXc += 1
                For n As Integer = 0 To nWalls
                    If Staging(n).S(MyN).RES_UsePassiveSofteningCohesion Then IMAXc += 1
                Next
            End If

            If DontUseWalls = False Then
                ' The filling pass writes the elastic-loads row under exactly this condition: a
                ' multiplier above 1, or rigidity equations switched on.
                If MyStage.mElasticLoads > 1 Or MyStage.UseElasticityRigidityEquations Then IMAXc += 1
            End If

            'LOAD COMBINATIONS
            Dim UBound_Comb As Integer = -1
            Dim ICOMB As Integer = -1

            ' The load-combination row is counted only when LoadCombinationIndex lies within
            ' LoadCombinations. If the array is missing, GetUpperBound throws and the Catch leaves
            ' ICOMB at -1. Since ICOMB >= 0 is what gates the row later, no row is then counted or
            ' written.
            If UseLoadCombination And LoadCombinationIndex >= 0 Then
                Try
                    UBound_Comb = LoadCombinations.GetUpperBound(0)
                    If LoadCombinationIndex <= UBound_Comb Then
                        ICOMB = LoadCombinationIndex
                        IMAXc += 1
                    End If
                Catch ex As Exception
                    UBound_Comb = -1
                End Try
            End If
            'Factores de seguridad
            If UseConventional And nWalls > 0 And DontUseWalls = False Then
                ' Each wall after the first counts three fixed rows: the wall header, Drive and
                ' Resist. The passive interaction test uses index WCOUNT - 1, so it covers walls 0
                ' to nWalls - 1, which is the same range the impact-load rows use later.
                For WCOUNT As Integer = 1 To nWalls
                    IMAXc += 3
                    'Count only if the criteria is assigned to any wall, otherwise do not count
                    If Staging(WCOUNT - 1).S(MyN).UsePassiveInteractionFactor Then IMAXc += 1
                Next
            End If
            ' The unsaturated-soil row depends only on the first wall's stage in both passes.
            If Staging(0).S(MyN).UnsatSettings.AnalysisMode > 0 Then
                IMAXc += 1
            End If


            ' These rows come from pressure-method choices, first for wall 0 and then for walls 1
            ' To nWalls. Drive method 7 adds the pressure-shape row, ignoring passive adds one
            ' row, resist method 5 adds the two passive-slope rows, and below-grade type 3 adds
            ' the Pao row and two active-slope rows. Example: a wall with resist method 5 and
            ' below-grade type 3 adds 2 + 3 = 5 rows.
            If UseConventional And DontUseWalls = False Then
                If MyStage.Drive_PressureMethod = 7 Then IMAXc += 1
                If nWalls > 0 Then
                    For n As Integer = 1 To nWalls
                        If Staging(n).S(MyN).Drive_PressureMethod = 7 Then IMAXc += 1
                    Next
                End If
                If MyStage.Resist_IgnorePassiveForEmbedmentDepth Then IMAXc += 1
                If MyStage.Resist_PressureMethod = 5 Then IMAXc += 2
                If MyStage.DriveType_PressuresBelowGrade = 3 Then IMAXc += 3

                If nWalls > 0 Then
                    For n As Integer = 1 To nWalls
                        If Staging(n).S(MyN).Resist_IgnorePassiveForEmbedmentDepth Then IMAXc += 1
                        If Staging(n).S(MyN).Resist_PressureMethod = 5 Then IMAXc += 2
                        If Staging(n).S(MyN).DriveType_PressuresBelowGrade = 3 Then IMAXc += 3
                    Next
                End If
                'Add 1 to the number of rows as water modelling on drive above GWT.
                For n As Integer = 0 To nWalls
                    If Staging(n).S(MyN).Drive_PressureMethod = 6 Then
                        If Staging(n).S(MyN).FHWA_UseWaterThrustInTrapezoid Then IMAXc += 1
                    End If
                Next
                ' The minimum-pressure row is counted from the first wall's stage only, matching
                ' the single row written in the first-wall classic block.
                If Staging(0).S(MyN).MinPressureOpts.Type > 0 Then IMAXc += 1
            End If
            'FE
            If UseSprings And ShapeType = 2 Then
                If UseRightWall = False Then
                    If IgnoreWallHoopAction = False Then IMAXc += 1
                End If
            End If
            'EQ
            If MyStage.EQ_Use Then
                If UseFE = False Then
                    IMAXc += 5
                Else
                    IMAXc += 2
                End If
                ' The accelerations are rounded to three decimals and turned into strings once.
                ' The FE, spring and classic sections therefore show the same text. Example: EQ_ax
                ' = 0.15678 becomes "0.157".
                TempEQaX = Math.Round(MyStage.EQ_ax, 3)
                tempEQaY = Math.Round(MyStage.EQ_ay, 3)
                ' The method, water and height descriptions are built only when FE is off, because
                ' only the non-FE seismic rows show them. With FE on they stay empty.
                If UseFE = False Then
                    If MyStage.EQ_WallIsRigid = False Then
                        ' Each EQ_Method index maps to one label. Semirigid appends B, the two
                        ' Wood methods append Ru only in spring analyses, and Mononobe appends the
                        ' top percentage when a custom trapezoid is used. Example: method 0 with
                        ' EQ_B = 0.6667 gives "Semirigid, B= 0.667". An index outside 0 to 8
                        ' leaves S_EQMethod empty.
                        Select Case MyStage.EQ_Method
                            Case 0
                                S_EQMethod = "Semirigid"
                                S_EQMethod += ", B= " & Math.Round(MyStage.EQ_B, 3)
                            Case 1
                                S_EQMethod = "Richards-Shi"
                            Case 2
                                S_EQMethod = "Building code"
                                If ModMain.LangNumber = 1 Then S_EQMethod = "Normativa"
                            Case 3
                                S_EQMethod = "User"
                            Case 4
                                S_EQMethod = "Wood-Auto"
                                If UseSprings Then S_EQMethod += ", Ru= " & Math.Round(MyStage.EQ_Ru, 3)
                            Case 5
                                S_EQMethod = "Mononobe"
                                If MyStage.EQ_UseCustomTrapezoid Then S_EQMethod += "(Top " & Math.Round(MyStage.EQ_TrapTopPercent, 2) & "%)"
                            Case 6
                                S_EQMethod = "Wood-Manual"
                                If UseSprings Then S_EQMethod += ", Ru= " & Math.Round(MyStage.EQ_Ru, 3)
                            Case 7
                                S_EQMethod = "Custom"
                            Case 8
                                S_EQMethod = "Machairas-Iskander"
                        End Select
                        ' When EQ_Rmethod is 1, a response-factor code is named. Index 1 gives
                        ' "ITA 08", and every other index keeps "None".
                        If MyStage.EQ_Rmethod = 1 Then
                            tempString = "None"
                            Select Case MyStage.EQ_CodeIndex
                                Case 0
                                Case 1
                                    tempString = "ITA 08"
                                Case 2
                            End Select
                            S_EQMethod += ", R= " & tempString
                        End If
                    Else
                        ' A rigid wall replaces the whole method text, so none of the method
                        ' suffixes above appear.
                        S_EQMethod = "Rigid (Wall)"
                        If ModMain.LangNumber = 1 Then S_EQMethod = "Paratia rigida"
                    End If
                    ' EQ_kFlag chooses the water label. Any value other than -1, 0 or 1 leaves
                    ' S_EQWater empty before the optional hydrodynamic-ignore suffix is appended.
                    Select Case MyStage.EQ_kFlag
                        Case -1
                            S_EQWater = "Automatic EC8"
                            If ModMain.LangNumber = 1 Then S_EQWater = "Automatico EC8"
                        Case 0
                            S_EQWater = "Impervious"
                            If ModMain.LangNumber = 1 Then S_EQWater = "Impervio"
                        Case 1
                            S_EQWater = "Pervious"
                            If ModMain.LangNumber = 1 Then S_EQWater = "Pervio"
                    End Select
                    If MyStage.EQ_IgnoreFreeWaterHydrodynamic Then S_EQWater += " (Westegaard Ignore)"
                    ' EQ_Hexc chooses whether the seismic height is shown as the excavation height
                    ' or the wall height.
                    If MyStage.EQ_Hexc = True Then
                        S_EQH = "H excavation"
                        If ModMain.LangNumber = 1 Then S_EQH = "H scavo"
                    Else
                        S_EQH = "H wall"
                        If ModMain.LangNumber = 1 Then S_EQH = "H paratia"
                    End If
                End If
            End If

            ' The concrete and steel code rows are always written, so two rows are counted without
            ' condition. A non-zero ShapeType adds the shape row, and statistical analysis adds
            ' one row plus one more for the confidence level.
            IMAXc += 2
            If ShapeType <> 0 Then IMAXc += 1
            If STAT_Use Then
                IMAXc += 1
                If STAT_AutoSTRconfidence Then IMAXc += 1
            End If


            If UseConventional And DontUseWalls = False Then
                ' Adhesion rows are counted only when undrained analysis applies, and that test
                ' always reads the first wall's stage. After that, each wall with a positive
                ' adhesionPerSu and KaC or KpC in use adds one row.
                If Staging(0).S(MyN).UndrainedAnalysis >= 1 Then

                    If Staging(0).MyWall.adhesionPerSu > 0 Then
                        If Staging(0).S(MyN).UseWallKaC = True Or Staging(0).S(MyN).UseWallKpC = True Then IMAXc += 1
                    End If
                    If nWalls >= 0 Then
                        For n As Integer = 1 To nWalls
                            If Staging(n).MyWall.adhesionPerSu > 0 Then
                                If Staging(n).S(MyN).UseWallKaC = True Or Staging(n).S(MyN).UseWallKpC = True Then IMAXc += 1
                            End If
                        Next
                    End If
                End If
                ' Tip-resistance rows for walls after the first are counted here; the row for wall
                ' 0 was counted with the other first-wall options.
                For n As Integer = 1 To nWalls
                    If Staging(n).S(MyN).UseBaseResistanceInToeFS Then IMAXc += 1
                Next

                'CALTRANS'
                If MyStage.WallBeamAnalysisType = 3 Then
                    If MyStage.CALTRANS_Settings.OptModifyWL2 = False Then
                        If MyStage.WallBeam_NegativeMomentPercent > 0 Then IMAXc += 1
                    Else
                        IMAXc += 1
                    End If

                    If MyStage.CALTRANS_Settings.MultiplyTopStrutForce Then IMAXc += 1
                End If
            End If

            ' Any wave design method adds three rows, and a fourth when either low-wave base
            ' option is set.
            If MyStage.WaveSettings.DesignMethod > 0 Then
                IMAXc += 3
                If MyStage.WaveSettings.LowWaveBaseAssumeUplift Or MyStage.WaveSettings.UseLowWaveAdjustment Then IMAXc += 1
            End If

            ' S gets its size only after all counting is done. Column 0 holds labels, column 1
            ' holds values, and rows run from 0 to IMAXc. ReDim without Preserve discards earlier
            ' contents, and every later write must stay at or below IMAXc.
            ReDim S(1, IMAXc)

            'WATER
            GWunitweight = "Water"
            If ModMain.LangNumber = 1 Then GWunitweight = "Acqua"

            ' GWunitweight becomes the label of the water rows in the spring and classic sections.
            ' Example: with g.g = 9.81 it reads "Water", then GREEK_GAMMA, then "= 9.81" and
            ' UnitDS, followed by " (no net)" when the net water force method is off and "
            ' (tidal)" for tidal water.
            GWunitweight = GWunitweight & " " & GREEK_GAMMA & "= " & Math.Round(g.g, 3) & " " & info.UnitDS
            If MyStage.UseNetWaterForceMethod = False Then GWunitweight += " (no net)"
            If MyStage.Water.IsTidal Then GWunitweight += " (tidal)"

            ' GWName names the water regime. Lining changes the label only for modes 1 to 4; modes
            ' 5 to 8 have one label for both languages. Mode 8 shows the duration, so 2.5 gives
            ' "Transient 2.5 days". Any other mode leaves GWName empty.
            Select Case MyStage.Water.Mode
                Case 1 'HYDROSTATIC
                    If ModMain.LangNumber = 1 Then
                        GWName = "Idrostatico"
                        If MyStage.Water.UseLining Then GWName = "Idrost.+tampone"
                    Else
                        GWName = "Hydrostatic"
                        If MyStage.Water.UseLining Then GWName = "Hydrost.+lining"
                    End If
                Case 2
                    If ModMain.LangNumber = 1 Then
                        GWName = "Flusso 1D"
                        If MyStage.Water.UseLining Then GWName = "No flusso, usare tampone"
                    Else
                        GWName = "Simple flow"
                        If MyStage.Water.UseLining Then GWName = "No flow, lining used."
                    End If
                Case 3
                    If ModMain.LangNumber = 1 Then
                        GWName = "Flownet"
                        If MyStage.Water.UseLining Then GWName = "Flownet (no tampone in an. classica)"
                    Else
                        GWName = "Flownet"
                        If MyStage.Water.UseLining Then GWName = "Flownet (No lining-classic)"
                    End If

                Case 4
                    If ModMain.LangNumber = 1 Then
                        GWName = "Pressioni utente"
                        If MyStage.Water.UseLining Then GWName = "Press. utente, tampone"
                    Else
                        GWName = "User-Tab"
                        If MyStage.Water.UseLining Then GWName = "User press., lining"
                    End If
                Case 5
                    GWName = "Balanced"
                Case 6
                    GWName = "Balanced+T (DB33/T 1008-2014)"
                Case 7
                    GWName = "Unconfined"
                Case 8
                    GWName = "Transient " & Math.Round(MyStage.Water.TransientDuration, 3) & " days"
            End Select
            ' temp starts at -1, and each row is claimed by temp += 1 before its two cells are
            ' written. When both passes agree, temp equals IMAXc after the last row.
            temp = -1

            If ShapeType <> 0 Then
                temp += 1
                S(0, temp) = "Excavation shape"
                S(1, temp) = "N/A"
                ' ShapeType 1 appends the excavation length rounded to two decimals. Any non-zero
                ' type other than 1, 2 or 3 keeps the "N/A" value set just before.
                Select Case ShapeType
                    Case 1
                        S(1, temp) = "Box, L= " & Math.Round(ExcavationLength, 2) & ProjectInfo.UnitL
                    Case 2
                        S(1, temp) = "Circular"
                    Case 3
                        S(1, temp) = "Corner"
                End Select
                If UseSprings And ShapeType = 2 Then
                    If UseRightWall = False Then
                        If IgnoreWallHoopAction = False Then
                            temp += 1
                            S(0, temp) = "Verticality tolerance"
                            S(1, temp) = "Max. " & Math.Round(Staging(0).MyWall.CIRC_TOL.TOL_MIN, ProjectInfo.RoundDX) & ProjectInfo.UnitD & ", " & Math.Round(Staging(0).MyWall.CIRC_TOL.TOL_PERCENT, 2) & "%"
                        End If
                    End If
                End If
            End If
            ' The row index and name come from the combination chosen during counting, so a
            ' combination index that failed the bounds check never reaches LoadCombinations here.
            If ICOMB >= 0 Then
                temp += 1
                S(0, temp) = "Load Combination " & ICOMB
                If ModMain.LangNumber = 1 Then S(0, temp) = "Comb. Carico" & ICOMB
                StageString = LoadCombinations(ICOMB).Name
                S(1, temp) = StageString
            End If
            'STAT ANALYSIS'
            If STAT_Use Then
                temp += 1
                S(0, temp) = "Statistical analysis"
                S(1, temp) = "Max. Iterations " & STAT_nITER

                ' The confidence row follows the statistical row directly and is written only with
                ' automatic confidence, matching the two increments in the counting pass.
                If STAT_AutoSTRconfidence Then
                    temp += 1
                    S(0, temp) = "Confidence level"
                    S(1, temp) = Math.Round(STAT_Confidence, 2) & " %"
                End If
            End If

            ' The concrete row is unconditional. The Try catches a bad ConcCodeIndex, or a failure
            ' while getting the safety factor, and writes "Not found" instead. The safety factor
            ' suffix is added only when it exceeds 1 and WallSafetyFactorUsed reports it as used.
            ' Example: a factor of 1.15 gives the code name followed by "/1.15".
            temp += 1
            S(0, temp) = "Concrete Code:"
            If ModMain.LangNumber = 1 Then S(0, temp) = "Codice CA:"
            Try
                S(1, temp) = ConcreteCodes(ConcCodeIndex).Name
                Dim WallSafetyfactor As Double = 1
                Dim UsedSafetyFactor As Boolean = False
                WallSafetyfactor = WallSafetyFactorUsed(MyN, UsedSafetyFactor)
                If WallSafetyfactor > 1 And UsedSafetyFactor Then
                    S(1, temp) &= "/" & Math.Round(WallSafetyfactor, 3)
                End If
                If DoNotPerformStructuralDesign Then S(1, temp) &= " (NO Wall Design)"
            Catch ex As Exception
                S(1, temp) = "Not found"
            End Try

            'STEEL'
            temp += 1
            S(0, temp) = "Steel Code:"
            If ModMain.LangNumber = 1 Then S(0, temp) = "Codice Acciaio:"
            ' The steel row follows the same pattern, but service-level steel codes never show the
            ' safety factor suffix. A failed lookup writes "Not found", or "N/A" when LangNumber
            ' is 1.
            Try
                S(1, temp) = SteelCodes(MySteelCode).Name
                If SteelCodes(MySteelCode).IsService = False Then
                    Dim WallSafetyfactor As Double = 1
                    Dim UsedSafetyFactor As Boolean = False
                    WallSafetyfactor = WallSafetyFactorUsed(MyN, UsedSafetyFactor)
                    If WallSafetyfactor > 1 And UsedSafetyFactor Then
                        S(1, temp) &= "/" & Math.Round(WallSafetyfactor, 3)
                    End If
                End If
                If DoNotPerformStructuralDesign Then S(1, temp) &= " (NO Wall Design)"
            Catch ex As Exception
                S(1, temp) = "Not found"
                If ModMain.LangNumber = 1 Then S(1, temp) = "N/A"
            End Try

            'CORROSION
            'LIFE AND CORR RATE
            If Staging(0).S(MyN).SheetPileCorrosionSettings.ExamineCorrosion Then
                temp += 1
                S(0, temp) = "Des. life " & Staging(0).S(MyN).SheetPileCorrosionSettings.DesignLife & " yr"
                S(1, temp) = "Loss@soil: " & Math.Round(Staging(0).S(MyN).SheetPileCorrosionSettings.CorrosionRateSoil, ProjectInfo.RoundDX + 3) & ProjectInfo.UnitD & "/yr"
            End If

            'TIMBER'
            If UseTimber Then
                temp += 1
                S(0, temp) = "Timber Code:"
                S(1, temp) = TimberCodes(TimberCodeIndex).Name
                Dim ns As Double = 1
                ' Timber codes that are not service-level show the wall safety factor under the
                ' same rule as concrete: above 1 and reported as used.
                If TimberCodes(TimberCodeIndex).IsService = False Then
                    Dim usedf As Boolean = False
                    ns = WallSafetyFactorUsed(MyN, usedf)
                    If ns > 1 And usedf Then S(1, temp) &= "/" & Math.Round(ns, 3)
                End If
            End If

            'GFRP'
            If UseGFRP Then
                temp += 1
                ' The GFRP label carries Ce, and the value carries the code name.
                ' Return_TempUserCode fills MyGFRPSpecificSoil for stage MyN. When its first code
                ' is service-level, Cc is added to the label. Otherwise a factor other than 1 is
                ' added to the value, for example FS_LRFD = 1.25 gives "/(FS=1.25)".
                S(0, temp) = "GFRP Code: Ce= " & GFRPcodes(GFRPCodeIndex).Ce_Earth
                S(1, temp) = GFRPcodes(GFRPCodeIndex).CodeName
                Dim MyGFRPSpecificSoil As New General_SoilCode
                Return_TempUserCode(MyN, MyGFRPSpecificSoil)
                If MyGFRPSpecificSoil.S(0).IsService Then
                    S(0, temp) &= ", Cc= " & GFRPcodes(GFRPCodeIndex).Cc
                Else
                    If GFRPcodes(GFRPCodeIndex).FS_LRFD <> 1 Then
                        S(1, temp) &= "/(FS=" & Math.Round(GFRPcodes(GFRPCodeIndex).FS_LRFD, 3) & ")"
                    End If
                End If
            End If

            If DontUseWalls = False Then
                If MyStage.mElasticLoads > 1 Or MyStage.UseElasticityRigidityEquations Then
                    temp += 1
                    S(0, temp) = "mElastic.Loads"
                    ' The multiplier is rounded to three decimals, and ", Equations w rigidity" is
                    ' added when the rigidity equations are in use.
                    S(1, temp) = Math.Round(MyStage.mElasticLoads, 3)
                    If MyStage.UseElasticityRigidityEquations Then S(1, temp) &= ", Equations w rigidity"
                End If
                Dim nextWall As Integer = GetNumberOfWalls()
                For n As Integer = 0 To nextWall
                    If Staging(n).S(MyN).RollerCompact.Count > 0 Then
                        For iteration As Integer = 0 To Staging(n).S(MyN).RollerCompact.Count - 1
                            If Staging(n).S(MyN).RollerCompact(iteration).Include Then
                                temp += 1
                                ' Walls are numbered from 1 in the label, so wall index 0 shows as
                                ' "Compaction wall 1". Each included entry shows its start x1,
                                ' width L and load W.
                                S(0, temp) = "Compaction wall " & (n + 1)
                                S(1, temp) = "x1= " & Math.Round(Staging(n).S(MyN).RollerCompact(iteration).x1, 3) & ", L=" & Math.Round(Staging(n).S(MyN).RollerCompact(iteration).Width, 3) & ProjectInfo.UnitL & ", W= " & Math.Round(Staging(n).S(MyN).RollerCompact(iteration).W, ProjectInfo.RoundF) & ProjectInfo.UnitF
                            End If
                        Next
                    End If
                Next
            End If
            ' Only a factor captured during counting, that is zero or more, produces this row, so
            ' the soil-code rules applied there also decide it here.
            If FS_Heelblock >= 0 Then
                temp += 1
                S(0, temp) = "FS.res.Heelblock"
                S(1, temp) = Math.Round(FS_Heelblock, 3)
            End If

            If DontUseWalls = False Then
                If UseConventional Or UseSprings Then
                    If Staging(0).S(MyN).WallModelAsLaggingBetweenWalers Then
                        temp += 1
                        S(0, temp) = "Wall bending"
                        S(1, temp) = "Treat as lagging"
                    End If
                End If
            End If

            ' The value text comes entirely from ReturnDecriptionLine on the first wall's
            ' unsaturated settings.
            If Staging(0).S(MyN).UnsatSettings.AnalysisMode > 0 Then
                temp += 1
                S(0, temp) = "Unsaturated"
                S(1, temp) = Staging(0).S(MyN).UnsatSettings.ReturnDecriptionLine
            End If

            ' The three fixed wave rows are the method, the design height with UnitL, and the wave
            ' side for the current WaveType. In the optional fourth row, the label shows the
            ' adjustment factor when it is used. The value reports uplift when
            ' LowWaveBaseAssumeUplift is set, and otherwise the base-pressure reduction.
            If MyStage.WaveSettings.DesignMethod > 0 Then
                temp += 1
                S(0, temp) = "Wave pressures"
                S(1, temp) = MyStage.WaveSettings.ReturnDesignMethod
                temp += 1
                S(0, temp) = "Design wave H"
                S(1, temp) = MyStage.WaveSettings.ReturnHDesign & ProjectInfo.UnitL
                temp += 1
                S(0, temp) = "Wave side"
                S(1, temp) = MyStage.WaveSettings.ReturnWaveSideDescription(MyStage.WaveSettings.WaveType)
                If MyStage.WaveSettings.LowWaveBaseAssumeUplift Or MyStage.WaveSettings.UseLowWaveAdjustment Then
                    temp += 1
                    S(0, temp) = "Base wave u"
                    If MyStage.WaveSettings.UseLowWaveAdjustment Then S(0, temp) = "Base wave u x " & Math.Round(MyStage.WaveSettings.lowWaveAdjust, 3)
                    If MyStage.WaveSettings.LowWaveBaseAssumeUplift Then
                        S(1, temp) = "Uplift for low waves"
                    Else
                        S(1, temp) = "- base u for low waves"
                    End If
                End If
            End If

            ' The FE section resets the shared text variables first, so an UndrainedAnalysis value
            ' outside 0 to 3 leaves the drainage value empty instead of showing text from an
            ' earlier section. When strength reduction is performed, the header label and value
            ' are replaced by the reduction mode.
            If UseFE Then
                tempString = ""
                StageString = ""
                StageWater = ""
                temp += 1
                S(0, temp) = "Finite Element"
                S(1, temp) = "Assumptions: "
                If ModMain.LangNumber = 1 Then
                    S(0, temp) = "FEM"
                    S(1, temp) = "Impostazioni: "
                End If
                If myStage.PerformStrengthReductionAnalysis Then
                    S(0, temp) = "Mode"
                    S(1, temp) = "c-" & GREEK_PHI & " reduction"
                End If
                temp += 1
                'Undrained'
                Select Case myStage.UndrainedAnalysis
                    Case 0
                        StageWater = "Drained"
                        If ModMain.LangNumber = 1 Then StageWater = "Drenato"
                    Case 1
                        StageWater = "Undrained"
                        If ModMain.LangNumber = 1 Then StageWater = "Non drenato"
                    Case 2
                        StageWater = "Default"
                    Case 3
                        StageWater = "Undrained"
                End Select
                S(0, temp) = "Drain State Clays"
                If ModMain.LangNumber = 1 Then S(0, temp) = "Cond. Argille"
                S(1, temp) = StageWater
                ' Inside the FE section only Ax and Az are shown, matching the two seismic rows
                ' counted when FE is on.
                If MyStage.EQ_Use Then
                    'EQ      Ax      Az'
                    temp += 1
                    S(0, temp) = "EQ. Ax (g)="
                    If ModMain.LangNumber = 1 Then S(0, temp) = "Sisma Ax (g)="
                    S(1, temp) = TempEQaX
                    temp += 1
                    S(0, temp) = "EQ. Az (g) +Up = "
                    If ModMain.LangNumber = 1 Then S(0, temp) = "Sisma Az(g) +Su="
                    S(1, temp) = tempEQaY
                End If
                'Min c prime'
                If FE_UseMinimumCohesion Then
                    temp += 1
                    ' The minimum cohesion is rounded to one decimal more than RoundF, and the
                    ' unit is shown in the label.
                    S(0, temp) = "Min c' (" & ProjectInfo.UnitC & ")"
                    S(1, temp) = Math.Round(FE_MinCohesion, ProjectInfo.RoundF + 1)
                End If
            End If
            'Inclined walls'
            For iB = 0 To nWalls
                ' The same test as in the counting pass: inclined walls that are not RT walls. The
                ' label numbers the wall from 1 and appends the matching GREEK_BETA index.
                ' Example: BetaWall = 5.126 on wall 0 gives "5.13 deg. from vert".
                If Staging(iB).MyWall.UseRT_Wall = False And Staging(iB).MyWall.WallIsInclined = True Then
                    temp += 1
                    S(0, temp) = "Inclined wall " & iB + 1 & " " & GREEK_BETA & "." & iB + 1
                    S(1, temp) = Math.Round(Staging(iB).MyWall.BetaWall, 2) & " deg. from vert"
                End If
            Next
            If nWalls > 0 And UseConventional And DontUseWalls = False Then
                For NPW As Integer = 0 To nWalls - 1
                    'Count only if the criteria is assigned to any wall, otherwise do not count
                    If Staging(NPW).S(MyN).UsePassiveInteractionFactor Then
                        temp += 1
                        S(0, temp) = "Impact loads x " & GREEK_ALPHA & ".wall." & NPW + 1
                        S(1, temp) = Math.Round(Staging(NPW).S(MyN).DeadManInteractionFactor, 3)
                    End If
                Next
            End If

            ' The spring header value starts with "Assumptions: ", then adds TSP when ControlESP
            ' is true and ESP otherwise. It adds ", CN-LEM" when NL_ANALYSIS_TYPE is 1.
            If UseSprings Then
                tempString = ""
                StageString = ""
                StageWater = ""
                temp += 1
                S(0, temp) = "Non linear"
                S(1, temp) = "Assumptions: "
                If ModMain.LangNumber = 1 Then
                    S(0, temp) = "Non lineare"
                    S(1, temp) = "Impostazioni: "
                End If
                'ESP / TSP
                If ControlESP Then
                    S(1, temp) &= "TSP"
                Else
                    S(1, temp) &= "ESP"
                End If
                If NL_ANALYSIS_TYPE = 1 Then
                    S(1, temp) &= ", CN-LEM"
                End If
                temp += 1
                'Undrained'
                Select Case myStage.UndrainedAnalysis
                    Case 0
                        StageWater = "Drained"
                        If ModMain.LangNumber = 1 Then StageWater = "Drenato"
                    Case 1
                        StageWater = "Undrained"
                        If ModMain.LangNumber = 1 Then StageWater = "Non drenato"
                    Case 2
                        StageWater = "Default"
                    Case 3
                        StageWater = "Undrained"
                End Select
                S(0, temp) = "Drain State Clays"
                If ModMain.LangNumber = 1 Then S(0, temp) = "Cond. Argille"
                S(1, temp) = StageWater
                'WATER'
                temp += 1
                ' The water row reuses the label and regime text built before the filling pass, so
                ' it matches the classic section's water row.
                S(0, temp) = GWunitweight
                S(1, temp) = GWName


                'surcharge methods
                If Staging(0).S(0).STRIP_UseParatie = True Then
                    temp += 1

                    tempString = "Adv. NL surcharge method"
                    If ModMain.LangNumber = 1 Then tempString = "Metodo carico winkler"
                    tempString3 = "Beta= " & Math.Round(Staging(0).S(0).STRIP_BETA, 3) & " deg"
                    S(0, temp) = tempString
                    S(1, temp) = tempString3
                End If

                ' The spring section shows all five seismic rows, using the method, water and
                ' height text that was built only when FE is off.
                If MyStage.EQ_Use Then
                    'EQ      Ax      Az'
                    temp += 1
                    S(0, temp) = "EQ. Ax (g)="
                    If ModMain.LangNumber = 1 Then S(0, temp) = "Sisma Ax (g)="
                    S(1, temp) = TempEQaX
                    temp += 1
                    S(0, temp) = "EQ. Az (g) +Up = "
                    If ModMain.LangNumber = 1 Then S(0, temp) = "Sisma Az(g) +Su="
                    S(1, temp) = tempEQaY

                    temp += 1
                    S(0, temp) = "EQ. Method"
                    If ModMain.LangNumber = 1 Then S(0, temp) = "Sisma Met."
                    S(1, temp) = S_EQMethod

                    temp += 1
                    S(0, temp) = "EQ. Water"
                    If ModMain.LangNumber = 1 Then S(0, temp) = "Sisma Acqua"
                    S(1, temp) = S_EQWater


                    temp += 1
                    S(0, temp) = "EQ. Height"
                    If ModMain.LangNumber = 1 Then S(0, temp) = "Sisma Altezza"
                    S(1, temp) = S_EQH

                End If 'EQ

                'DRIVE'
                temp += 1
                ' When EnableWallFrictionAdjust is set and the drive method is not 4, the value
                ' becomes Ka with the Coulomb friction suffix if UseWallFRA is on, or the Rankine
                ' text if it is off. Method 4 keeps the user-defined label in both cases.
                S(0, temp) = "Drive Ka" & MyStringEQ
                If ModMain.LangNumber = 1 Then S(0, temp) = "Agente Ka" & MyStringEQ
                tempString = "Ka"
                If MyStage.Drive_PressureMethod = 4 Then
                    tempString = "User Def."
                    If ModMain.LangNumber = 1 Then tempString = "Utente"
                End If

                If EnableWallFrictionAdjust Then
                    If MyStage.UseWallFRA And MyStage.Drive_PressureMethod <> 4 Then
                        tempString &= ", + " & GREEK_DELTA & "-Coul"
                    Else
                        If MyStage.UseWallFRA = False And MyStage.Drive_PressureMethod <> 4 Then
                            tempString = "Rankine (Coul. " & GREEK_DELTA & "=0)"
                        End If
                    End If
                End If
                S(1, temp) = tempString


                'RESISTANCE'
                temp += 1
                StageString = "Kp"
                S(0, temp) = "Resist Kp" & MyStringEQ
                If ModMain.LangNumber = 1 Then S(0, temp) = "Resistente Kp" & MyStringEQ

                StageString = "Kp"
                ' With friction adjustment enabled, UseWallFRP appends the short Kp description,
                ' and without it the value becomes the Rankine text. With adjustment disabled, the
                ' value stays "Kp".
                If EnableWallFrictionAdjust Then
                    If MyStage.UseWallFRP Then
                        StageString &= ",+ " & GREEK_DELTA & "-" & MyStage.ReturnKpShortString
                    Else
                        StageString = "Rankine (Coul. d=0)"
                    End If
                End If
                S(1, temp) = StageString
            End If

            ' The classic section starts with the first wall's header. A WallBeamAnalysisType
            ' outside 0 to 4 keeps the generic "Assumptions" value, or "Impostazioni" when
            ' LangNumber is 1.
            If UseConventional And DontUseWalls = False Then
                'LEM CONV'
                temp += 1

                'ASSUMPTIONS'
                If ModMain.LangNumber = 1 Then
                    S(0, temp) = "Paratia 1 an. classica"
                    S(1, temp) = "Impostazioni"
                    Select Case MyStage.WallBeamAnalysisType
                        Case 0
                            S(1, temp) = "Impostazioni (Blum's method)"
                        Case 1
                            S(1, temp) = "Impostazioni (FHWA hinge beam)"
                        Case 2
                            S(1, temp) = "Impostazioni (hinge beam - neg. moments)"
                        Case 3
                            S(1, temp) = "California Trench-Shoring Manual 2011"
                        Case 4
                            S(1, temp) = "WMATA ACM 2015"
                    End Select
                Else
                    S(0, temp) = "1st Wall Limit Equilibrium"
                    S(1, temp) = "Assumptions"
                    Select Case MyStage.WallBeamAnalysisType
                        Case 0 : S(1, temp) = "Assume: Blum's method"
                        Case 1 : S(1, temp) = "Assume: FHWA simple span"
                        Case 2 : S(1, temp) = "Assume: Simple span -moments"
                        Case 3 : S(1, temp) = "California Shoring Manual-11"
                        Case 4 : S(1, temp) = "WMATA ACM 2015"
                    End Select
                End If

                ' These rows mirror the CALTRANS count. Examples: NegativeMomentPercent = 20 gives
                ' "20%:", WLbyVAL = 10 gives "M= wL^2/10", and mTopStrut = 1.15 gives "x 1.15,
                ' (DM7.2-103)".
                If MyStage.WallBeamAnalysisType = 3 Then
                    If MyStage.CALTRANS_Settings.OptModifyWL2 = False Then
                        If MyStage.WallBeam_NegativeMomentPercent > 0 Then
                            temp += 1
                            S(0, temp) = "Negative moment"
                            S(1, temp) = Math.Round(MyStage.WallBeam_NegativeMomentPercent, 3) & "%:"
                        End If
                    Else
                        temp += 1
                        S(0, temp) = "Clear spans"
                        S(1, temp) = "M= wL^2/" & Math.Round(MyStage.CALTRANS_Settings.WLbyVAL, 3)
                    End If
                    If MyStage.CALTRANS_Settings.MultiplyTopStrutForce Then
                        temp += 1
                        S(0, temp) = "Mult. supports, top support F"
                        S(1, temp) = "x " & Math.Round(MyStage.CALTRANS_Settings.mTopStrut, 3) & ", (DM7.2-103)"
                    End If
                End If

                ' The clay drainage row appears here only without springs, because the spring
                ' section has already written it. Type 3 has a longer label here than in the other
                ' sections.
                If UseSprings = False Then
                    'Drained/undrained clays'
                    temp += 1
                    Select Case myStage.UndrainedAnalysis
                        Case 0
                            StageWater = "Drained"
                            If ModMain.LangNumber = 1 Then StageWater = "Drenato"
                        Case 1
                            StageWater = "Undrained"
                            If ModMain.LangNumber = 1 Then StageWater = "Non drenato"
                        Case 2
                            StageWater = "Default"
                        Case 3
                            StageWater = "Undrained-Total stress (clays)"
                    End Select
                    S(0, temp) = "Drain State Clays"
                    If ModMain.LangNumber = 1 Then S(0, temp) = "Cond. Argille"
                    S(1, temp) = StageWater
                End If

                'WATER'
                temp += 1
                S(0, temp) = GWunitweight
                S(1, temp) = GWName
                ' The bearing capacity row appears only for an RT first wall, and its text comes
                ' from LEMmethods for the stage's equation index.
                If Staging(0).MyWall.UseRT_Wall Then
                    temp += 1
                    S(0, temp) = "Bearing Capacity"
                    S(1, temp) = LEMmethods.ReturnBCequation(MyStage.Bearing_Capacity_Equation)
                End If

                If UseConventional Then
                    ' Each surcharge option maps to one label, and Select Case matches by value,
                    ' so listing 11 before 10 changes nothing. Example: option 1 with STRIP_BETA =
                    ' 30 gives "2-way distribution 30deg". An option above 11 claims the row but
                    ' leaves its value cell unset.
                    If OptUseDistributionSurchargeApproachLEM >= 1 And DontUseWalls = False Then
                        temp += 1
                        S(0, temp) = "Surcharges method"
                        Select Case OptUseDistributionSurchargeApproachLEM
                            Case 1 : S(1, temp) = "2-way distribution " & Math.Round(MyStage.STRIP_BETA, 2) & "deg"
                            Case 2 : S(1, temp) = "1-way distribution " & Math.Round(MyStage.STRIP_BETA, 2) & "deg"
                            Case 3 : S(1, temp) = "1-way distribution 45-" & GREEK_PHI & "/2"
                            Case 4 : S(1, temp) = "Elastic to " & GREEK_Sigma & ".v x Kh"
                            Case 5 : S(1, temp) = "CIRIA SP 95, 1993 (triang.)"
                            Case 6 : S(1, temp) = "WMATA ACM 2015"
                            Case 7 : S(1, temp) = "New York City DEP"
                            Case 8 : S(1, temp) = "AREMA (Hwall)"
                            Case 9 : S(1, temp) = "AASHTO Wedge (surch. wedge)"
                            Case 11 : S(1, temp) = "AASHTO Wedge (difference)"
                            Case 10 : S(1, temp) = "AASHTO Wedge (soil wedge)"
                        End Select
                    End If
                End If
                'EQ
                If MyStage.EQ_Use Then
                    ' With springs on, the seismic rows were already written in the spring
                    ' section, so they are skipped here to avoid showing them twice.
                    If UseSprings = False Then
                        'EQ      Ax      Az'
                        temp += 1
                        S(0, temp) = "EQ. Ax (g)="
                        If ModMain.LangNumber = 1 Then S(0, temp) = "Sisma Ax(g)="
                        S(1, temp) = TempEQaX
                        temp += 1
                        S(0, temp) = "EQ. Az (g) +Up = "
                        If ModMain.LangNumber = 1 Then S(0, temp) = "Sisma Az(g) +Su="
                        S(1, temp) = tempEQaY

                        temp += 1
                        S(0, temp) = "EQ. Method"
                        If ModMain.LangNumber = 1 Then S(0, temp) = "Sisma Met."
                        S(1, temp) = S_EQMethod

                        temp += 1
                        S(0, temp) = "EQ. Water"
                        If ModMain.LangNumber = 1 Then S(0, temp) = "Sisma Acqua"
                        S(1, temp) = S_EQWater

                        temp += 1
                        S(0, temp) = "EQ. Height"
                        If ModMain.LangNumber = 1 Then S(0, temp) = "Sisma Altezza"
                        S(1, temp) = S_EQH
                    End If
                End If '.EQ

                ' Both cells come from MinPressureOpts, and the value uses the project units in
                ' info.
                If myStage.MinPressureOpts.Type > 0 Then
                    temp += 1
                    S(0, temp) = myStage.MinPressureOpts.ReturnTitleDescribeString
                    S(1, temp) = myStage.MinPressureOpts.ReturnDescribeString(info)
                End If

                'DRIVE'
                tempString = ""
                If MyStage.Drive_PressureMethod = 0 Then tempString = "Ka"
                If MyStage.Drive_PressureMethod = 8 Then tempString = "Ka" & " + " & Math.Round(MyStage.Drive_KaKoRat, 3) & "(Ko-Ka)"
                If MyStage.Drive_PressureMethod = 9 Then tempString = "Ka" & " x " & Math.Round(MyStage.Drive_Ka_Mult, 3)
                If MyStage.Drive_PressureMethod = 3 Then
                    tempString = "Ka-Trap"
                    If MyStage.Drive_KaTrap_UseHdefinition = False Then
                        tempString += "Km= " & Math.Round(MyStage.Drive_Ka_Mult, 3)
                        tempString += "Htr(%)= " & Math.Round(MyStage.Drive_Ka_Htri, 0) & "/" & Math.Round(MyStage.Drive_Ka_HtriBot, 0)
                    Else
                        tempString += " " & Math.Round(MyStage.Drive_TwoStep_RM1, 5) & " Hexc"
                    End If
                End If
                If MyStage.Drive_PressureMethod = 15 Then tempString = "CTA-17, 1.4 Fact, Htr= 0.2H"
                If MyStage.Drive_PressureMethod = 6 Then
                    tempString = "FHWA"
                    If MyStage.Drive_KaTrap_UseHdefinition = False Then
                        Select Case MyStage.FHWA_PECK_SOFT_CLAY_METHOD
                            Case 1
                                tempString += " " & GREEK_GAMMA & ".t "
                            Case 2
                                tempString += " " & GREEK_GAMMA & "'/t "
                        End Select
                        tempString += ", Km= " & Math.Round(MyStage.Drive_Ka_Mult, 3)
                        tempString += ", m= " & Math.Round(MyStage.mClay, 3)
                    Else
                        tempString += " " & Math.Round(MyStage.Drive_TwoStep_RM1, 5) & " Hexc"
                    End If
                End If
                If MyStage.Drive_PressureMethod = 14 Then
                    tempString = "AASHTO-17 GSBWT2"
                    tempString += ", m= " & Math.Round(MyStage.mClay, 3)
                End If

                If MyStage.Drive_PressureMethod = SurchargeMethod_Wedge_SoilThrustFirst Then
                    tempString = "German EAB"
                    If MyStage.Drive_AdaptiveApparent_PressureMethod = 3 Then
                        tempString = "EAB: " & Math.Round(1 - MyStage.Drive_KaKoRat, 2) & GREEK_Sigma & ".Ka + " & Math.Round(MyStage.Drive_KaKoRat, 2) & GREEK_Sigma & ".Ko"
                    End If
                End If
                If MyStage.Drive_PressureMethod = SurchargeMethod_Wedge_Difference Then
                    tempString = "WMATA ACM 2015"
                End If

                If MyStage.Drive_PressureMethod = 17 Then
                    tempString = "MSE-"
                    Select Case MyStage.MSE_REINF_METHOD
                        Case 0 : tempString &= "Auto"
                        Case 1 : tempString &= "Coherent"
                        Case 2 : tempString &= "Stiffness AASHTO"
                        Case 3 : tempString &= "Stiffness Allen-18"
                    End Select
                End If
                If MyStage.Drive_PressureMethod = 16 Then tempString = "Schnabel 1982 (25H)"
                If MyStage.Drive_PressureMethod = 13 Then tempString = "NYC DEP"

                If MyStage.Drive_PressureMethod = 1 Then tempString = "Ko"
                If MyStage.Drive_PressureMethod = 2 Then
                    tempString = "Peck 1969"
                    Select Case MyStage.FHWA_PECK_SOFT_CLAY_METHOD
                        Case 1
                            tempString += " " & GREEK_GAMMA & ".t "
                        Case 2
                            tempString += " " & GREEK_GAMMA & "'/t "
                    End Select
                    tempString += ", m= " & Math.Round(MyStage.mClay, 3)
                End If
                If MyStage.Drive_PressureMethod = 5 Then
                    tempString = "2 Step Rect"
                    tempString += ", RM1= " & Math.Round(MyStage.Drive_TwoStep_RM1, 3) & "x H"
                    tempString += ", RM2= " & Math.Round(MyStage.Drive_TwoStep_RM2, 3) & "x H"
                End If
                If MyStage.Drive_PressureMethod = 12 Then
                    tempString = "2-step@ " & Math.Round(MyStage.Drive_TwoStep_PERCENT, 1) & "%H"
                    tempString += ", RM1= " & Math.Round(MyStage.Drive_TwoStep_RM1, 3) & "x H"
                    tempString += ", RM2= " & Math.Round(MyStage.Drive_TwoStep_RM2, 3) & "x H"
                End If
                If MyStage.Drive_PressureMethod = 4 Then
                    tempString = "User Def."
                    If ModMain.LangNumber = 1 Then tempString = "Utente"
                End If
                ' The Coulomb friction suffix is appended before the method 7 and method 18 blocks
                ' run. Those blocks build tempString again from scratch, so the suffix appears
                ' only for the other methods.
                If MyStage.UseWallFRA Then
                    tempString = tempString & ", + " & GREEK_DELTA & "-Coul"
                End If

                If MyStage.Drive_PressureMethod = 7 Then 'Adaptive Apparent'
                    tempString = "Adapt. Apparent"
                    ' For the adaptive apparent method, the sub-method picks the detail. Example:
                    ' sub-method 3 with Drive_KaKoRat = 0.25 gives "Adapt. Apparent F= 0.75",
                    ' GREEK_Sigma, ".Ka + 0.25", GREEK_Sigma, ".Ko", so the two weights always add
                    ' up to 1.
                    Select Case MyStage.Drive_AdaptiveApparent_PressureMethod
                        Case 0 : tempString = tempString & " kA x " & Math.Round(MyStage.Drive_AdaptiveApparent_mKa, 3)
                        Case 1 : tempString &= ": m soils"
                        Case 2 : tempString = tempString & " F= " & Math.Round(MyStage.Drive_AdaptiveApparent_mHthrust, 4) & "H^2"
                        Case 3 : tempString = tempString & " F= " & Math.Round(1 - MyStage.Drive_KaKoRat, 2) & GREEK_Sigma & ".Ka + " & Math.Round(MyStage.Drive_KaKoRat, 2) & GREEK_Sigma & ".Ko"
                    End Select
                End If
                If MyStage.Drive_PressureMethod = 18 Then
                    tempString = "Fluid m=" & Math.Round(MyStage.mDriveFluid_AboveGWT, info.RoundF + 2) & " m.GWT= " & Math.Round(MyStage.mDriveFluid_GWT, info.RoundF + 2) & info.UnitF & "/" & info.UnitL & "3"
                End If
                temp += 1
                ' The drive label gets the "-Wedge" suffix when it is set. The row claims its
                ' index before the optional detail rows that follow.
                S(0, temp) = "Drive" & MyStringEQ
                If ModMain.LangNumber = 1 Then S(0, temp) = "Agente" & MyStringEQ
                S(1, temp) = tempString

                ' The FHWA water row is written only when water thrust is included in the
                ' trapezoid. Its value shows the Ka multiplier when FHWA_MultiplyWaterByKaMult is
                ' set.
                If MyStage.Drive_PressureMethod = 6 Then 'FHWA WATER'
                    If MyStage.FHWA_UseWaterThrustInTrapezoid Then
                        temp += 1
                        S(0, temp) = "FHWA water"
                        S(1, temp) = "+ in trap. press."
                        S(1, temp) = "+ trap. press."
                        If MyStage.FHWA_MultiplyWaterByKaMult Then S(1, temp) = "+ trap. press. x " & Math.Round(MyStage.Drive_Ka_Mult, 3)
                    End If

                End If

                If MyStage.Drive_PressureMethod = 7 Then 'Adaptive Apparent'
                    tempString = ""
                    ' HtriangType 0 gives the top and bottom heights as fractions of Hexc, and
                    ' type 1 gives them as fractions of Hsup. Any other type writes an empty shape
                    ' row.
                    Select Case MyStage.Drive_AdaptiveApparent_HtriangType
                        Case 0
                            tempString &= "Top: " & Math.Round(MyStage.Drive_AdaptiveApparent_HsupTop, 3) & " Hexc"
                            tempString &= ", Bot: " & Math.Round(MyStage.Drive_AdaptiveApparent_HsupBot, 3) & " Hexc"
                        Case 1
                            tempString = tempString & "Top: " & Math.Round(MyStage.Drive_AdaptiveApparent_HsupTop, 3) & " Hsup"
                            tempString = tempString & ", Bot: " & Math.Round(MyStage.Drive_AdaptiveApparent_HsupBot, 3) & " Hsup"
                    End Select
                    temp += 1
                    S(0, temp) = "  Pressure shape"
                    S(1, temp) = tempString
                End If


                If MyStage.Drive_PressureMethod = 17 Then 'coherent'
                    temp += 1
                    S(0, temp) = "Coherent Press:"
                    ' Diagram 0 and diagram 1 have named descriptions; any other value writes a
                    ' single space so the cell is not empty.
                    Select Case MyStage.MSE_CoherentPressureDiagram
                        Case 0
                            S(1, temp) = "Kr x Ko@top & Kr x Ka@Ref"
                        Case 1
                            S(1, temp) = "AASHTO Kr x Ka"
                        Case Else
                            S(1, temp) = " "
                    End Select
                End If

                ' For the fluid method, this replaces the value of the Drive row written just
                ' above, because temp has not moved since then. Mode 0 describes a
                ' horizontal-stress fluid and any other mode adds pore pressure; both show the
                ' above-water and below-water rates in force per length cubed.
                If MyStage.Drive_PressureMethod = 18 Then
                    Select Case MyStage.Drive_FluidPressureMode
                        Case 0
                            tempString = "Fluid " & GREEK_Sigma & ".h  m=" & Math.Round(MyStage.mDriveFluid_AboveGWT, info.RoundF + 2) & " m.GWT= " & Math.Round(MyStage.mDriveFluid_GWT, info.RoundF + 2) & info.UnitF & "/" & info.UnitL & "3"
                        Case Else
                            tempString = GREEK_Sigma & ".h+u : m=" & Math.Round(MyStage.mDriveFluid_AboveGWT, info.RoundF + 2) & " m.GWT= " & Math.Round(MyStage.mDriveFluid_GWT, info.RoundF + 2) & info.UnitF & "/" & info.UnitL & "3"
                    End Select
                    S(1, temp) = tempString
                End If

                ' Below-grade type 3 writes three rows. The Pao start pressure is shown either as
                ' a multiple of Hexc or as an absolute pressure, and the two active slopes are
                ' shown above and below the water table.
                If MyStage.DriveType_PressuresBelowGrade = 3 Then
                    temp += 1
                    S(0, temp) = "At excavation active press. Pao"
                    If MyStage.Drive_ActiveSlopeSettingsBelowGrade.UseH Then
                        S(1, temp) = Math.Round(MyStage.Drive_ActiveSlopeSettingsBelowGrade.mH, 3) & " x Hexc (" & info.UnitS & ")"
                    Else
                        S(1, temp) = Math.Round(MyStage.Drive_ActiveSlopeSettingsBelowGrade.PressureStart, 3) & info.UnitS
                    End If
                    If MyStage.Drive_ActiveSlopeSettingsBelowGrade.UseH Then
                        S(1, temp) = Math.Round(MyStage.Drive_ActiveSlopeSettingsBelowGrade.mH, 3) & " x Hexc (" & info.UnitS & ")"
                    Else
                        S(1, temp) = Math.Round(MyStage.Drive_ActiveSlopeSettingsBelowGrade.PressureStart, 3) & info.UnitS
                    End If

                    temp += 1
                    S(0, temp) = " +active slope above gwt ma1"
                    S(1, temp) = Math.Round(MyStage.Drive_ActiveSlopeSettingsBelowGrade.ActiveSlope, 3) & info.UnitF & "/" & info.UnitL & "3"
                    temp += 1
                    S(0, temp) = " +active slope below gwt ma1"
                    S(1, temp) = Math.Round(MyStage.Drive_ActiveSlopeSettingsBelowGrade.ActiveSlopeBelowGWT, 3) & info.UnitF & "/" & info.UnitL & "3"
                End If

                'RESISTANCE'
                StageString = ""
                ' The resist text starts from Resist_PressureMethod 0 to 3. The friction suffix is
                ' added before method 5 replaces the text with its start pressure po and before
                ' method 4 sets "User". The maximum-pressure note is appended after all of these,
                ' so it shows with every method; for example, PassiveMaxPressure = 200 adds "
                ' (Max= 200 " and UnitS.
                Select Case MyStage.Resist_PressureMethod
                    Case 0
                        StageString = "Ko"
                    Case 2
                        StageString = "Ko x " & Math.Round(MyStage.Resist_Ko_M, 3)
                    Case 1
                        StageString = "Kp"
                    Case 3
                        StageString = "Kp/" & Math.Round(MyStage.Resist_KpDIV, 3)
                End Select
                If MyStage.UseWallFRP Then
                    StageString = StageString & ",+ " & GREEK_DELTA & "-" & MyStage.ReturnKpShortString
                End If
                ' The user method drops the "-Wedge" suffix from the resist label. Method 5
                ' replaces it with the start depth, so DepthToStart = 1.5 gives "Resist from 1.5"
                ' and UnitL.
                If MyStage.Resist_PressureMethod = 4 Then
                    MyStringEQ = ""
                End If

                If MyStage.Resist_PressureMethod = 5 Then
                    MyStringEQ = " from " & Math.Round(MyStage.RES_PassiveSlopeSettings.DepthToStart, 3) & info.UnitL
                    StageString = "po= " & Math.Round(MyStage.RES_PassiveSlopeSettings.PressureStart, 3) & info.UnitS
                End If
                temp += 1
                S(0, temp) = "Resist" & MyStringEQ
                If ModMain.LangNumber = 1 Then S(0, temp) = "Resistente" & MyStringEQ
                If MyStage.Resist_PressureMethod = 4 Then StageString = "User"
                If MyStage.UseMaxPassivePressure Then StageString &= " (Max= " & Math.Round(MyStage.PassiveMaxPressure, 3) & " " & info.UnitS & ")"
                S(1, temp) = StageString
                If MyStage.Resist_PressureMethod = 5 Then
                    temp += 1
                    S(0, temp) = "Pass. slope above water m1"
                    S(1, temp) = Math.Round(MyStage.RES_PassiveSlopeSettings.PassiveSlope, 3) & info.UnitF & "/" & info.UnitL & "3"
                    temp += 1
                    S(0, temp) = "Pass. slope below water m2"
                    S(1, temp) = Math.Round(MyStage.RES_PassiveSlopeSettings.PassiveSlopeBelowGWT, 3) & info.UnitF & "/" & info.UnitL & "3"
                End If
                If MyStage.Resist_IgnorePassiveForEmbedmentDepth Then
                    temp += 1
                    S(0, temp) = "Ignore passive"
                    S(1, temp) = "From exc. + " & Math.Round(MyStage.Resist_IgnorePasssiveDepth, 3) & ProjectInfo.UnitL
                End If

                If MyStage.RES_UsePassiveSofteningCohesion Then
                    temp += 1
                    S(0, temp) = "Passive softening c', Su"
                    S(1, temp) = "0 to 100% at exc.+" & Math.Round(MyStage.RES_PassiveSofteningDepth, 3) & ProjectInfo.UnitL
                End If
                ' The adhesion row shows adhesionPerSu as a percentage. KaC and KpC each become
                ' 2·sqrt(1 + adhesionPerSu/100) when enabled, or stay 2 otherwise. Example: 50%
                ' adhesion with only KaC on gives "50%, KaC= 2.449, KpC= 2".
                If Staging(0).S(MyN).UndrainedAnalysis >= 1 Then
                    If Staging(0).MyWall.adhesionPerSu > 0 Then
                        If Staging(0).S(MyN).UseWallKaC = True Or Staging(0).S(MyN).UseWallKpC = True Then
                            temp += 1
                            S(0, temp) = "Vert. adhesion Su(%)"
                            S(1, temp) = Staging(0).MyWall.adhesionPerSu & "%, "
                            If Staging(0).S(MyN).UseWallKaC Then
                                S(1, temp) = S(1, temp) & "KaC= " & Math.Round(2 * Math.Sqrt(1 + Staging(0).MyWall.adhesionPerSu / 100), 3)
                            Else
                                S(1, temp) = S(1, temp) & "KaC= 2"
                            End If
                            If Staging(0).S(MyN).UseWallKpC Then
                                S(1, temp) = S(1, temp) & ", KpC= " & Math.Round(2 * Math.Sqrt(1 + Staging(0).MyWall.adhesionPerSu / 100), 3)
                            Else
                                S(1, temp) = S(1, temp) & ", KpC= 2"
                            End If
                        End If
                    End If
                End If

                ' The tip resistance row combines the cohesive adhesion percentage and the base
                ' friction percentage of the first wall, each rounded to two decimals.
                If MyStage.UseBaseResistanceInToeFS Then
                    temp += 1
                    S(0, temp) = "Tip resist from axial"
                    S(1, temp) = Math.Round(Staging(0).MyWall.adhesionPer, 2) & "% (c',Su) + " & Math.Round(Staging(0).MyWall.BaseDeltaPercent, 2) & "% " & GREEK_PHI
                End If


                If MyStage.LimitCantileverShear Then
                    temp += 1
                    S(0, temp) = "Cant. shear limit"
                    S(1, temp) = Math.Round(MyStage.ShearLimitCantileveFactor, 3)
                End If
                ' Each wall after the first gets its own classic block. Labels number the wall NW
                ' + 1, so Staging(1) shows as wall 2, and every row here corresponds to the
                ' per-wall increments made during counting.
                If nWalls > 0 Then
                    For NW As Integer = 1 To nWalls
                        'basic LEM
                        temp += 1
                        If ModMain.LangNumber = 1 Then
                            S(0, temp) = "Paratia " & NW + 1 & "an. classica"
                            S(1, temp) = "Impostazioni"
                        Else
                            S(0, temp) = "Wall " & NW + 1 & " classic"
                            S(1, temp) = "Assumptions"
                        End If

                        Select Case Staging(NW).S(MyN).WallBeamAnalysisType
                            Case 0 : S(1, temp) = "Assume: Blum's method"
                            Case 1 : S(1, temp) = "Assume: FHWA simple span"
                            Case 2 : S(1, temp) = "Assume: Simple span -moments"
                            Case 3 : S(1, temp) = "California Shoring Manual-11"
                            Case 4 : S(1, temp) = "WMATA ACM 2015"
                        End Select

                        If Staging(NW).MyWall.UseRT_Wall Then
                            temp += 1
                            S(0, temp) = "Bearing Capacity"
                            S(1, temp) = LEMmethods.ReturnBCequation(Staging(NW).S(MyN).Bearing_Capacity_Equation)
                        End If

                        'DRIVE'
                        temp2 = ""
                        If Staging(NW).S(MyN).Drive_PressureMethod = 0 Then temp2 = "Ka"
                        If Staging(NW).S(MyN).Drive_PressureMethod = 8 Then temp2 = "Ka" & " + " & Math.Round(Staging(NW).S(MyN).Drive_KaKoRat, 3) & "(Ko-Ka)"
                        If Staging(NW).S(MyN).Drive_PressureMethod = 9 Then temp2 = "Ka" & " x " & Math.Round(Staging(NW).S(MyN).Drive_Ka_Mult, 3)
                        If Staging(NW).S(MyN).Drive_PressureMethod = 3 Then
                            temp2 = "Ka-Trap"
                            If Staging(NW).S(MyN).Drive_KaTrap_UseHdefinition = False Then
                                temp2 &= "Km= " & Math.Round(Staging(NW).S(MyN).Drive_Ka_Mult, 3)
                                temp2 &= "Htr(%)= " & Math.Round(Staging(NW).S(MyN).Drive_Ka_Htri, 0) & "/" & Math.Round(Staging(NW).S(MyN).Drive_Ka_HtriBot, 0)
                            Else
                                temp2 &= " " & Math.Round(Staging(NW).S(MyN).Drive_TwoStep_RM1, 5) & " Hexc"
                            End If
                        End If
                        If Staging(NW).S(MyN).Drive_PressureMethod = 15 Then temp2 = "CTA-17, 1.4 Fact"
                        If Staging(NW).S(MyN).Drive_PressureMethod = 6 Then
                            temp2 = "FHWA"
                            Select Case Staging(NW).S(MyN).FHWA_PECK_SOFT_CLAY_METHOD
                                Case 1
                                    temp2 = temp2 & " " & GREEK_GAMMA & ".t "
                                Case 2
                                    temp2 = temp2 & " " & GREEK_GAMMA & "'/t "
                            End Select
                            temp2 = temp2 & ", Km= " & Math.Round(Staging(NW).S(MyN).Drive_Ka_Mult, 3)
                            temp2 = temp2 & ", m= " & Math.Round(Staging(NW).S(MyN).mClay, 3)
                        End If

                        If Staging(NW).S(MyN).Drive_PressureMethod = 14 Then
                            temp2 = "AASHTO-17, Temp Works"
                            temp2 = temp2 & ", m= " & Math.Round(Staging(NW).S(MyN).mClay, 3)
                        End If

                        If Staging(NW).S(MyN).Drive_PressureMethod = SurchargeMethod_Wedge_SoilThrustFirst Then
                            temp2 = "German EAB"
                            If Staging(NW).S(MyN).Drive_AdaptiveApparent_PressureMethod = 3 Then
                                temp2 = "EAB: " & Math.Round(1 - Staging(NW).S(MyN).Drive_KaKoRat, 2) & GREEK_Sigma & ".Ka + " & Math.Round(Staging(NW).S(MyN).Drive_KaKoRat, 2) & GREEK_Sigma & ".Ko"
                            End If
                        End If
                        If Staging(NW).S(MyN).Drive_PressureMethod = SurchargeMethod_Wedge_Difference Then
                            temp2 = "WMATA ACM 2015"
                        End If

                        If Staging(NW).S(MyN).Drive_PressureMethod = 17 Then
                            temp2 = "MSE-"
                            Select Case Staging(NW).S(MyN).MSE_REINF_METHOD
                                Case 0 : temp2 &= "Auto"
                                Case 1 : temp2 &= "Coherent"
                                Case 2 : temp2 &= "Stiffness AASHTO"
                                Case 3 : temp2 &= "Stiffness Allen-18"
                            End Select
                        End If
                        If Staging(NW).S(MyN).Drive_PressureMethod = 16 Then temp2 = "Schnabel 1982 (25H)"
                        If Staging(NW).S(MyN).Drive_PressureMethod = 13 Then temp2 = "NYC DEP"
                        If Staging(NW).S(MyN).Drive_PressureMethod = 1 Then temp2 = "Ko"
                        If Staging(NW).S(MyN).Drive_PressureMethod = 2 Then
                            temp2 = "Peck 1969"
                            Select Case Staging(NW).S(MyN).FHWA_PECK_SOFT_CLAY_METHOD
                                Case 1
                                    temp2 = temp2 & " " & GREEK_GAMMA & ".t "
                                Case 2
                                    temp2 = temp2 & " " & GREEK_GAMMA & "'/t "
                            End Select
                            temp2 = temp2 & ", m= " & Math.Round(Staging(NW).S(MyN).mClay, 3)
                        End If

                        If Staging(NW).S(MyN).Drive_PressureMethod = 5 Then
                            temp2 = "2 Step Rect"
                            temp2 = temp2 & ", RM1= " & Math.Round(Staging(NW).S(MyN).Drive_TwoStep_RM1, 3) & "x H"
                            temp2 = temp2 & ", RM2= " & Math.Round(Staging(NW).S(MyN).Drive_TwoStep_RM2, 3) & "x H"
                        End If
                        If Staging(NW).S(MyN).Drive_PressureMethod = 12 Then
                            temp2 = "2-step@ " & Math.Round(Staging(NW).S(MyN).Drive_TwoStep_PERCENT, 1) & "%H"
                            temp2 = temp2 & ", RM1= " & Math.Round(Staging(NW).S(MyN).Drive_TwoStep_RM1, 3) & "x H"
                            temp2 = temp2 & ", RM2= " & Math.Round(Staging(NW).S(MyN).Drive_TwoStep_RM2, 3) & "x H"
                        End If
                        If Staging(NW).S(MyN).Drive_PressureMethod = 4 Then
                            temp2 = "User Def."
                            If ModMain.LangNumber = 1 Then temp2 = "Utente"
                        End If
                        If Staging(NW).S(MyN).UseWallFRA Then
                            temp2 = temp2 & ", + " & GREEK_DELTA & "-Coul"
                        End If

                        If Staging(NW).S(MyN).Drive_PressureMethod = 7 Then 'Adaptive Apparent'
                            temp2 = "Adapt. Apparent"
                            Select Case Staging(NW).S(MyN).Drive_AdaptiveApparent_PressureMethod
                                Case 0 : temp2 = temp2 & " kA x " & Math.Round(Staging(NW).S(MyN).Drive_AdaptiveApparent_mKa, 3)
                                Case 1 : temp2 &= ": m soils"
                                Case 2 : temp2 = temp2 & " F= " & Math.Round(Staging(NW).S(MyN).Drive_AdaptiveApparent_mHthrust, 4) & "H^2"
                                Case 3 : temp2 = temp2 & " F= " & Math.Round(1 - Staging(NW).S(MyN).Drive_KaKoRat, 2) & GREEK_Sigma & ".Ka + " & Math.Round(Staging(NW).S(MyN).Drive_KaKoRat, 2) & GREEK_Sigma & ".Ko"
                            End Select
                        End If

                        ' For the fluid method, the final text is placed in temp2 before the Drive
                        ' row is written, so no later overwrite is needed.
                        If Staging(NW).S(MyN).Drive_PressureMethod = 18 Then
                            Select Case Staging(NW).S(MyN).Drive_FluidPressureMode
                                Case 0
                                    temp2 = "Fluid " & GREEK_Sigma & ".h  m=" & Math.Round(Staging(NW).S(MyN).mDriveFluid_AboveGWT, info.RoundF + 2) & " m.GWT= " & Math.Round(Staging(NW).S(MyN).mDriveFluid_GWT, info.RoundF + 2) & info.UnitF & "/" & info.UnitL & "3"
                                Case Else
                                    temp2 = GREEK_Sigma & ".h+u : m=" & Math.Round(Staging(NW).S(MyN).mDriveFluid_AboveGWT, info.RoundF + 2) & " m.GWT= " & Math.Round(Staging(NW).S(MyN).mDriveFluid_GWT, info.RoundF + 2) & info.UnitF & "/" & info.UnitL & "3"
                            End Select
                        End If
                        temp += 1
                        S(0, temp) = "Drive"
                        If ModMain.LangNumber = 1 Then S(0, temp) = "Agente"
                        S(1, temp) = temp2

                        If Staging(NW).S(MyN).Drive_PressureMethod = 6 Then 'FHWA WATER'
                            If Staging(NW).S(MyN).FHWA_UseWaterThrustInTrapezoid Then
                                temp += 1
                                S(0, temp) = "FHWA water"
                                S(1, temp) = "+ trap. press."
                                If Staging(NW).S(MyN).FHWA_MultiplyWaterByKaMult Then S(1, temp) = "+ trap. press. x " & Math.Round(Staging(NW).S(MyN).Drive_Ka_Mult, 3)
                            End If

                        End If
                        If Staging(NW).S(MyN).Drive_PressureMethod = 7 Then 'Adaptive Apparent'
                            tempString = ""
                            Select Case Staging(NW).S(MyN).Drive_AdaptiveApparent_HtriangType
                                Case 0
                                    tempString &= "Top: " & Math.Round(Staging(NW).S(MyN).Drive_AdaptiveApparent_HsupTop, 3) & " Hexc"
                                    tempString &= ", Bot: " & Math.Round(Staging(NW).S(MyN).Drive_AdaptiveApparent_HsupBot, 3) & " Hexc"
                                Case 1
                                    tempString = tempString & "Top: " & Math.Round(Staging(NW).S(MyN).Drive_AdaptiveApparent_HsupTop, 3) & " Hsup"
                                    tempString = tempString & ", Bot: " & Math.Round(Staging(NW).S(MyN).Drive_AdaptiveApparent_HsupBot, 3) & " Hsup"
                            End Select
                            temp += 1
                            S(0, temp) = "  Pressure shape"
                            S(1, temp) = tempString
                        End If

                        If Staging(NW).S(MyN).Drive_PressureMethod = 17 Then 'coherent'
                            temp += 1
                            S(0, temp) = "Coherent Press:"
                            Select Case Staging(NW).S(MyN).MSE_CoherentPressureDiagram
                                Case 0
                                    S(1, temp) = "Kr x Ko@top & Kr x Ka@Ref"
                                Case 1
                                    S(1, temp) = "AASHTO Kr x Ka"
                                Case Else
                                    S(1, temp) = " "
                            End Select
                        End If
                        'ACTIVE PRESS BELOW GWT AT EXC.'
                        If Staging(NW).S(MyN).DriveType_PressuresBelowGrade = 3 Then
                            temp += 1
                            S(0, temp) = "At excavation active press. Pao"
                            If Staging(NW).S(MyN).Drive_ActiveSlopeSettingsBelowGrade.UseH Then
                                S(1, temp) = Math.Round(Staging(NW).S(MyN).Drive_ActiveSlopeSettingsBelowGrade.mH, 3) & " x Hexc (" & info.UnitS & ")"
                            Else
                                S(1, temp) = Math.Round(Staging(NW).S(MyN).Drive_ActiveSlopeSettingsBelowGrade.PressureStart, 3) & info.UnitS
                            End If
                            temp += 1
                            S(0, temp) = " +active slope above gwt ma1"
                            S(1, temp) = Math.Round(Staging(NW).S(MyN).Drive_ActiveSlopeSettingsBelowGrade.ActiveSlope, 3) & info.UnitF & "/" & info.UnitL & "3"
                            temp += 1
                            S(0, temp) = " +active slope below gwt ma1"
                            S(1, temp) = Math.Round(Staging(NW).S(MyN).Drive_ActiveSlopeSettingsBelowGrade.ActiveSlopeBelowGWT, 3) & info.UnitF & "/" & info.UnitL & "3"

                        End If

                        tempString2 = ""
                        If Staging(NW).S(MyN).Resist_PressureMethod = 0 Then tempString2 = "Ko"
                        If Staging(NW).S(MyN).Resist_PressureMethod = 2 Then tempString2 = "Ko x " & Math.Round(Staging(NW).S(MyN).Resist_Ko_M, 3)
                        If Staging(NW).S(MyN).Resist_PressureMethod = 1 Then
                            tempString2 = "Kp"
                        End If

                        If Staging(NW).S(MyN).Resist_PressureMethod = 3 Then tempString2 = "Kp/" & Math.Round(Staging(NW).S(MyN).Resist_KpDIV, 3)
                        If Staging(NW).S(MyN).UseWallFRP Then
                            tempString2 = tempString2 & ",+ " & GREEK_DELTA & "-" & Staging(NW).S(MyN).ReturnKpShortString
                        End If

                        ' e_Depth_String is reset for each wall and is the only suffix on the
                        ' per-wall resist label, so these labels never carry "-Wedge". For resist
                        ' method 5 it holds the start depth.
                        Dim e_Depth_String As String = ""
                        If Staging(NW).S(MyN).Resist_PressureMethod = 5 Then
                            e_Depth_String = " from " & Math.Round(Staging(NW).S(MyN).RES_PassiveSlopeSettings.DepthToStart, 3) & info.UnitL
                            tempString2 = "po= " & Math.Round(Staging(NW).S(MyN).RES_PassiveSlopeSettings.PressureStart, 3) & info.UnitS
                        End If

                        temp += 1
                        S(0, temp) = "Resist" & e_Depth_String
                        If ModMain.LangNumber = 1 Then S(0, temp) = "Resistente" & e_Depth_String
                        If Staging(NW).S(MyN).Resist_PressureMethod = 4 Then tempString2 = "User"
                        If Staging(NW).S(MyN).UseMaxPassivePressure Then tempString2 &= " (Max= " & Math.Round(Staging(NW).S(MyN).PassiveMaxPressure, 3) & " " & info.UnitS & ")"
                        S(1, temp) = tempString2

                        If Staging(NW).S(MyN).Resist_IgnorePassiveForEmbedmentDepth Then
                            temp += 1
                            S(0, temp) = "Ignore passive"
                            S(1, temp) = "From exc. + " & Math.Round(Staging(NW).S(MyN).Resist_IgnorePasssiveDepth, 3) & ProjectInfo.UnitL
                        End If

                        If Staging(NW).S(MyN).RES_UsePassiveSofteningCohesion Then
                            temp += 1
                            S(0, temp) = "Passive softening c', Su"
                            S(1, temp) = "0 to 100% at exc.+" & Math.Round(Staging(NW).S(MyN).RES_PassiveSofteningDepth, 3) & ProjectInfo.UnitL
                        End If

                        If Staging(NW).S(MyN).Resist_PressureMethod = 5 Then
                            temp += 1
                            S(0, temp) = "Pass. slope above water m1"
                            S(1, temp) = Math.Round(Staging(NW).S(MyN).RES_PassiveSlopeSettings.PassiveSlope, 3) & info.UnitF & "/" & info.UnitL & "3"
                            temp += 1
                            S(0, temp) = "Pass. slope below water m2"
                            S(1, temp) = Math.Round(Staging(NW).S(MyN).RES_PassiveSlopeSettings.PassiveSlopeBelowGWT, 3) & info.UnitF & "/" & info.UnitL & "3"
                        End If
                        'USE KaC'
                        If Staging(0).S(MyN).UndrainedAnalysis >= 1 Then
                            If Staging(NW).MyWall.adhesionPerSu > 0 Then
                                If Staging(NW).S(MyN).UseWallKaC = True Or Staging(NW).S(MyN).UseWallKpC = True Then
                                    temp += 1
                                    S(0, temp) = "Vert. adhesion Su(%)"
                                    S(1, temp) = Staging(NW).MyWall.adhesionPerSu & "%, "
                                    If Staging(NW).S(MyN).UseWallKaC Then
                                        S(1, temp) = S(1, temp) & "KaC= " & Math.Round(2 * Math.Sqrt(1 + Staging(NW).MyWall.adhesionPerSu / 100), 3)
                                    Else
                                        S(1, temp) = S(1, temp) & "KaC= 2"
                                    End If
                                    If Staging(NW).S(MyN).UseWallKpC Then
                                        S(1, temp) = S(1, temp) & ", KpC= " & Math.Round(2 * Math.Sqrt(1 + Staging(NW).MyWall.adhesionPerSu / 100), 3)
                                    Else
                                        S(1, temp) = S(1, temp) & ", KpC= 2"
                                    End If
                                End If
                            End If
                        End If

                        If Staging(NW).S(MyN).UseBaseResistanceInToeFS Then
                            temp += 1
                            S(0, temp) = "Tip resist from axial"
                            S(1, temp) = Math.Round(Staging(NW).MyWall.adhesionPer, 2) & "% (c',Su) + " & Math.Round(Staging(NW).MyWall.BaseDeltaPercent, 2) & "% " & GREEK_PHI
                        End If

                        ' The last optional per-wall row is the cantilever shear factor, rounded
                        ' to three decimals and counted per wall in the counting pass.
                        If Staging(NW).S(MyN).LimitCantileverShear Then
                            temp += 1
                            S(0, temp) = "Cant. shear limit"
                            S(1, temp) = Math.Round(Staging(NW).S(MyN).ShearLimitCantileveFactor, 3)
                        End If
                    Next
                End If
            End If
            e = e + GC_Size.Width

            'WATER'
            tempString = "Water"
            If ModMain.LangNumber = 1 Then tempString = "Acqua"
            tempString = tempString & " g= " & Math.Round(g.g, 3) & " " & info.UnitDS & vbNewLine
            If ModMain.LangNumber = 1 Then
                tempString = tempString & "Tipo: "
            Else
                tempString = tempString & "Mode: "
            End If
            Select Case MyStage.Water.Mode
                Case 1 'HYDROSTATIC
                    If ModMain.LangNumber = 1 Then
                        StageString = "Idrostatico"
                        If MyStage.Water.UseLining Then StageString = "Idrost.+tampone"
                    Else
                        StageString = "Hydrostatic"
                        If MyStage.Water.UseLining Then StageString = "Hydrost.+lining"
                    End If
                Case 2
                    If ModMain.LangNumber = 1 Then
                        StageString = "Flusso 1D"
                        If MyStage.Water.UseLining Then StageString = "No flusso, usare tampone"
                    Else
                        StageString = "Simple flow"
                        If MyStage.Water.UseLining Then StageString = "No flow, lining used."
                    End If
                Case 3
                    If ModMain.LangNumber = 1 Then
                        StageString = "Flownet"
                        If MyStage.Water.UseLining Then StageString = "Flownet (no tampone in an. classica)"
                    Else
                        GWName = "Flownet"
                        If MyStage.Water.UseLining Then StageString = "Flownet (No lining-classic)"
                    End If

                Case 4
                    If ModMain.LangNumber = 1 Then
                        StageString = "Pressioni utente"
                        If MyStage.Water.UseLining Then StageString = "Press. utente, tampone"
                    Else
                        StageString = "User-Tab"
                        If MyStage.Water.UseLining Then StageString = "User press., lining"
                    End If
                Case 5 : StageString = "Balanced"
                Case 6 : StageString = "Balanced+T (DB33/T 1008-2014)"
                Case 7 : StageString = "Unconfined flow"
                Case 8 : StageString = "Transient " & Math.Round(MyStage.Water.TransientDuration, 3) & " days"
            End Select
            tempString = tempString & StageString & vbNewLine

            StageWater = "EL_L= " & Math.Round(MyStage.Water.Z, 3) & " EL_R= " & Math.Round(MyStage.Water.Zexc, 3)
            tempString += StageWater
            MyBrush.Dispose()
        End Sub

    End Class

End Module
End Namespace
