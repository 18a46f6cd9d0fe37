' Builds, as one string, the complete input deck for the nonlinear (NL) wall engine for one design
' section. The section has a left wall and, optionally, a right wall. The function first works out
' driving sides, soil-code factors and per-stage soil parameters. It then writes global settings,
' walls, surfaces, soil layers, materials, wall sections, supports and loads, and finally loops
' over the construction stages writing one step each. Helpers return text fragments that are
' appended to the running string S1, most of them only when non-empty. The right wall gets its own
' boring only in custom layer-line mode; otherwise both walls share MyB.
Namespace DEEPEX2014
Partial Module MOD_PARATIE
    ''' <summary>
    ''' Returns the deck text and writes no file itself. Several ByRef arguments change as side
    ''' effects: MyXML is reallocated, MyB may be regenerated from layer lines, every soil's
    ''' SpringType is overwritten and right-wall stage soil-code settings are copied from the left
    ''' wall. ST supplies left-wall surfaces, cuts and stage names and is read with the same stage
    ''' index as DS.Staging(0).S.
    ''' </summary>
    Function Generate_PARAGEN_FILE_CN(ByRef ST As List(Of MOD_StageClass.Stage),
        ByRef SP As List(Of MOD_Supports.Support), MyI As MODprojectInfo.ProjectInformation, MyB As MOD_BoringClass.Boring,
                                   UseZeroStage As Boolean, ByRef MySoils As List(Of MODsoils.Soil), SoilCodeIndex1 As Integer,
                                   ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef UseIB() As Boolean, ByRef LoadWindexB() As Integer,
                                  ByRef ZItop As Double(), ByRef ZIbot As Double(), ByRef PIbot As Double(),
                                  ByRef MC As MOD_Materials.StructuralMaterial(), ByRef MST As MOD_Materials.StructuralMaterial(),
                                      ByRef MREB As MOD_Materials.StructuralMaterial(), ByRef MUSER As MOD_Materials.StructuralMaterial(),
                                  ByRef DS_index As Integer, ByRef qBase As Double(), ByRef xBase As Double(), ByRef ImpactF As Double(),
                                      ByRef OptionIgnoreComments As Boolean, ByRef UseCustomLineMode As Boolean, ByRef MyXML As MOD_XmlResults.MyXML_Result(),
                                  ByRef ELwall1 As Double(), ByRef ELwall2 As Double(), ByRef MyScratch As MOD_ScratchWriter.ScratchWriter, ByRef P3 As MOD_3D_Project.Project3D_Deep) As String

        'Modifications in December 2016 to allow user to use the new "*VIEW" & Paratie modification of "*CNSTR, & *CFRICT commands*
        '
        'IMPORTANT THIS ROUTINE IS CALLED BY "Generate_File_PARATIE"

        'Great simplification of original Paratie NL generation file now is possible because of improvements in Paratie 2017
        'In general, Paratie commands are now used as user intended with intended comments
        'Eliminated output subroutines for Paratie XTR, export files, Head & TCL modifications....
        'Eliminated ERATIO iteration for Paratie so this allows user to run NL simulations with defined ERATIO.
        'Eliminated NL iterations for Paratie BCZINIT and Unloading yield limit iterations are therefore no longer considered.
        'Eliminated errors and dialogs from the generation process
        'IMPORTANT this sub checks matching of user selected boring and checks for the best match or manual coding of the NL model.
        'Moved WALL SLAVE geometry from "rigid" boundary to the soil adjacent to the wall
        'since initial stresses are no longer applied to slaves.

        Dim F, I, J, L, II As Integer
        ' Scratch soil code that DS.Return_TempUserCode reloads for each stage. The factors in its
        ' S(0) (F_LP, F_DriveEarth, F_EQ and the global-multiplier flag) set the load factors and
        ' the earthquake check in the stage loop.
        Dim Soilcode0 As MOD_SoilCodes.General_SoilCode
        ' S1 accumulates the whole deck and is the value returned. S1R is a second buffer reused
        ' for the right-wall layer text, for wall-element and wall-reduction descriptions and for
        ' the previous stage's surcharge string, so its content depends on whichever section wrote
        ' it last.
        Dim S1, S1R As String ' OUTPUT STRING
        ' Driving side codes are -1 or 1. They are first guessed from last-stage surface heights
        ' and water levels, then passed through PARATIE_DrivingSide, whose return value is the one
        ' used.
        Dim DrivingSide, DrivingSideR As Integer
        ' Side code handed to the layer, change and stiffness helpers. L_or_RR becomes "R" only
        ' when the right wall gets its own generated boring.
        Dim L_or_R, L_or_RR As String           'DEFINE LEFT & RIGHT SIDE CODES

        ' Set only for an axisymmetric circular shaft, where it holds the wall x location passed
        ' to PAR_ADD_WALLgeneral; in every other case it stays at its default of 0.
        Dim TopstructureElevation As Double
        ' Filled by WINPARA_SetDefaultWallMaterial for the left and right base walls and reused
        ' for wall beams and for every support group.
        Dim StructuralMaterialString, StructuralMaterialStringR As String        'returns a structural material string based on wall type
        Dim StructuralMaterialUnitWeight, StructuralMaterialUnitWeightR As Double       'define structural material
        ' Holds the excavation level used to write a zero surcharge when a surcharge present in
        ' the previous stage disappears in the current one.
        Dim ImposedSurchargeLeft As Double
        Dim HSsmall As MOD_HSsmall.HSsmall_Calculator
        Dim CondL1, CondR1 As Boolean
        Dim UseZeroStageSU, EQuse, IsSubStage As Boolean
        Dim L_SHAPE As Boolean
        ' True only when custom layer-line mode is on, a right wall is used and layer lines exist.
        ' It selects MyBR, ARRAY_SoilLayers1, ELXR and L_or_RR for right-wall layers, parameters,
        ' Eratios and change commands.
        Dim UseR As Boolean
        ' Boring generated at the right wall's x location; it is only populated when UseR is set.
        Dim MyBR As MOD_BoringClass.Boring
        ' Counts support removals within one stage so that a single setwall line is written before
        ' the first REMOve of each group.
        Dim KeyA As Integer
        Dim SideID, SideIDR As Integer
        ' Set when the base wall is inactive in at least one stage. Only then are per-stage beam
        ' add/remove commands generated for that wall.
        Dim Beam_Removed_CNSTR, Beam_Removed_CNSTR_R As Boolean
        Dim UseCut As Boolean
        ' Flag that the automatic driving side differs from the side recorded for stage 0. It is
        ' passed to PAR_ADD_SOILgeneral.
        Dim UserDrivingChangedL, UserDrivingChangedR As Boolean
        ' One entry per wall, left at zero unless the automatic driving side differs from the
        ' stage-0 side in Y1 or Y2. It feeds surface generation and uphill strip loads.
        Dim DrivingSides() As Integer
        ' Per-stage integer arrays handed by reference to MOD_LoadCombinations.LoadFactor_LineLoad
        ' for the left and right walls.
        Dim QLIP(), QLIPR() As Integer
        ' Per-stage driving sides of the left (Y1) and right (Y2) walls, as returned by
        ' PARATIE_DetermineDrivingSidesAndSurfaceAnglesStage. They are copied into each stage's
        ' DR_Side and passed to the surcharge and parameter helpers.
        Dim Y1() As Integer
        Dim Y2() As Integer
        ' Per-stage flags and values filled by the driving-side helper. Of these, only
        ' UseInclinometersR is read here, to decide whether right-wall uphill strips are written
        ' for a stage.
        Dim UseInclinometersL(), UseImpactL() As Boolean
        Dim UseInclinometersR(), UseImpactR() As Boolean
        Dim qBaseL(), ImpactFL() As Double
        Dim qBaseR(), ImpactFR() As Double
        Dim TopEL1, TopEL2, BotEL1, BotEL2 As Double
        Dim LoadFactor As Double
        Dim Bnstages As Integer
        ' Indentation prefix for deck lines. Nested blocks use it twice.
        Dim TABstring As String
        Dim UseActualKp As Boolean
        Dim SOLNAME As String
        ' Single-character fixity codes for beam ends, concatenated into the two-character
        ' POS_BEAM strings given to PAR_GEN_BEAM.
        Dim Fix_TRx_Top, Fix_ROTz_Top, Fix_TRx_Bot, Fix_ROTz_Bot As String
        Dim POS_BEAM_TOP, POS_BEAM_BOTTOM As String
        ' Material name lists filled by PAR_AddGeneralMaterials. They are reused by support
        ' generation and by weak-material change commands, so the names must stay consistent
        ' across those calls.
        Dim PAR_MNAME_C(), PAR_MNAME_st(), PAR_MNAME_reb(), PAR_MNAME_USER(), PAR_MNAME_TIMBER() As String
        ' Per wall element arrays indexed like DS.WallElements. They hold the material name, unit
        ' weight, first active stage and a lambda-type value used later for variable-thickness
        ' commands.
        Dim STRUCTURAL_MATERIAL_Name() As String
        Dim STRUCTURAL_MaterialUnitWeight() As Double
        Dim STRUCTURAL_MaterialIndex() As Integer
        Dim UseLampd() As Double
        ' Layer index lists produced by PAR_ADD_LAYERS for the left boring and, when UseR is set,
        ' for the right boring. They are consumed by the stiffness and soil-change command
        ' generators.
        Dim ARRAY_SoilLayers(), ARRAY_SoilLayers1() As Integer
        ' Per layer and stage stiffness ratios filled by HSsmall.SetEratiosForAllStages, then read
        ' each stage by SetNLengineSTIFFACcommands.
        Dim EratioL(,), EratioLR(,) As Double
        ' Layer-line indices of each wall's equivalent boring, used by the layer-line variant of
        ' the soil-change command generator.
        Dim ELX(), ELXR() As Integer
        Dim WriteScratch As Boolean
        Dim GWLtop, GWLbot, SP_Ztop, SP_ZBot As Double

        'SOIL PARAMETERS FOR LEFT WALL
        Dim AA1_temp() As Boolean
        Dim AA2_temp(,), ApplyUnloadingYieldLimit(,), ApplyCuspYieldLimit(,) As Boolean
        ' Left-wall soil parameter arrays. They are not allocated here:
        ' PARATIE_SetKpKaFrCSuForAllStages fills them, and PAR_GEN_CHANGES reads them back each
        ' stage. Both calls must keep the same argument order.
        Dim Ka_temp(), PhiR_Temp(), SoikCU_temp(), eSU_OCR_Temp(), Fr_Temp(), HSSU_tempx(), Ko(), sou(), Pa(), PicTu_stiff(), eY2D_temp() As Double
        Dim Eupper(,), EL_sp_temp(,), Kp_temp(,), SLOPE_temp(,), eSU(,), eSU_OCR(,), FrT(,), CuT(,), eSUB(,), Su_Temp(,), SkRm(,), PeakSu(,) As Double
        Dim Drain(,), eph2X(,), ph1X(,), eSU_OCR_Ko(,), dr(,), nh(,), Pp(,), Dr_Side(,), DeltaU(,), F2D_Temp(,), CUSP_TRANS(,), EL_Cusp_zt(,) As Double
        ' Descriptive text per layer and stage that is written into section 10.a. TS1 to TS4 are
        ' indexed (layer, stage), while TS1K and TS2K are indexed (stage, layer).
        Dim TS1(,), TS2(,), TS2B(,), TS3(,), TS4(,), TS1K(,), TS2K(,) As String

        'SOIL PARAMETERS FOR RIGHT WALL
        Dim AA1_tempR() As Boolean
        Dim AA2_tempR(,), ApplyUnloadingYieldLimitR(,), ApplyCuspYieldLimitR(,) As Boolean
        ' Right-wall counterparts of the left-wall parameter arrays, filled by the second call to
        ' PARATIE_SetKpKaFrCSuForAllStages and read in section 14.b.
        Dim Ka_tempR(), PhiR_TempR(), SoikCU_tempR(), eSU_OCR_TempR(), Fr_TempR(), HSSU_tempR(), KoR(), souR(), PaR(), PicTu_stiffR(), eY2D_tempR() As Double
        Dim EupperR(,), EL_sp_tempR(,), Kp_tempR(,), SLOPE_tempR(,), eSUR(,), eSU_OCRR(,), FrTR(,), CuTR(,), eSUBR(,), Su_TempR(,), SkRmR(,), PeakSuR(,) As Double
        Dim DrainR(,), eph2XR(,), ph1XR(,), eSU_OCR_KoR(,), drR(,), nhR(,), PpR(,), Dr_SideR(,), DeltaUR(,), F2D_TempR(,), CUSP_TRANSR(,), EL_Cusp_ztR(,) As Double
        Dim TS1R(,), TS2R(,), TS2RB(,), TS3R(,), TS4R(,), TS1KR(,), TS2KR(,) As String

        'temp
        Dim dbl_temp1 As Double

        'ERROR MANAGEMENT
        Dim Errormsg, Errormsg2 As String

        ' Creates one result object for each stage from 0 to GetNumberOfStages, giving
        ' GetNumberOfStages + 1 entries. Because MyXML is ByRef, the caller receives this new
        ' array, which is then passed to the parameter and surcharge helpers.
        ReDim MyXML(DS.GetNumberOfStages)
        For F = 0 To DS.GetNumberOfStages
            MyXML(F) = New MOD_XmlResults.MyXML_Result
        Next

        'INITIALIZATION
        Soilcode0 = New MOD_SoilCodes.General_SoilCode(0)
        S1 = ""
        L_or_R = "L"
        L_or_RR = "L"

        ' With multiple soil codes, the favourable load factor of the scratch code is set to 1.0
        ' before any stage code is loaded.
        If (DS.Staging(0).S(0).UseMultipleCodes = True) Then
            Soilcode0.S(0).F_LPfavor = 1.0
        End If

        ' Header lines starting with an asterisk are comments in the deck. The time stamp makes
        ' each run's output differ even for identical input.
        S1 = S1 & "**" & vbCrLf
        S1 = S1 & "* NL ANALYSIS FOR DESIGN SECTION:" & DS.Name & vbCrLf
        S1 = S1 & "* file name: " & MyProjectFilename & vbCrLf
        S1 = S1 & "* Time: " & Now.ToString & vbCrLf

        ' Only one of the three thrust-mode notes is written; if auto mode is off and
        ' ThrustUserMode is neither 0 nor 1, no note appears.
        If (ThrustModeAuto = True) Then
            S1 = S1 & "* Automatic thrust mode used: Program automatically selects Ka Kp equation based on settings and defined friction angles" & vbCrLf
        ElseIf (ThrustUserMode = 0) Then
            S1 = S1 & "* Manual thrust mode: User defined Ka and Kp equations with approximate update of initial Ka and Kp values is soils dialog." & vbCrLf
        ElseIf (ThrustUserMode = 1) Then
            S1 = S1 & "* Fully manual thrust mode, Ka and Kp used directly from soils dialog (Thrust tab)" & vbCrLf
        End If

        ' Shape type 3 is written out as a corner excavation; L_SHAPE is later passed to every
        ' PAR_GEN_SUPPORTS call.
        If (DS.ShapeType = 3) Then
            L_SHAPE = True
            S1 = S1 & "* Excavation shape is defined as corner: Out-of-plane support angle is considered when appropriate." & vbCrLf
        End If

        If (DS.ShapeType = 2) Then
            If (DS.IgnoreWallHoopAction = False) Then
                S1 = S1 & "* CIRCULAR SHAFT ANALYSIS TO BE PERFORMED WITH ONLY ONE WALL: CHECK OTHER LIMITATIONS." & vbCrLf
                S1 = S1 & "option axisymm" & vbCrLf
                ' The x location is the midpoint between the wall x and the first right surface
                ' point, measured from the project's left edge. For example, a wall x of 12,
                ' SurfaceR(0).X of 20 and Left of 0 give (12 + 20) / 2 - 0 = 16.
                TopstructureElevation = (DS.Staging(0).MyWall.X + DS.Staging(0).S(0).SurfaceR(0).X) / 2 - DS.ProjectInfo.Left
                TopstructureElevation = Math.Round(TopstructureElevation, 3)
                S1 = S1 & "* Xlocation of wall set at wall center line from left to wall center x= " & Math.Round(TopstructureElevation, 3) & vbCrLf
            Else
                S1 = S1 & "* CIRCULAR SHAFT ANALYSIS WALL HOOP ACTION IGNORED. MODEL AS 2D." & vbCrLf
            End If
        End If

        'modify wall types
        MOD_HeelBlocks.HeelBlocks_SetActivations(DS)

        'put here another code if custom mode
        If (UseCustomLineMode = True) Then
            ' Both flags are forced True in custom mode, which later makes the uphill strip-load
            ' loops skip every stage for both walls.
            CondL1 = True
            CondR1 = True

            If (DS.LayerLines Is Nothing) Then

            Else
                ' Replaces MyB with an equivalent boring taken from the layer lines at the left
                ' wall's x. The top of MyLayers(1) is then moved to the top surface elevation of
                ' the left stages.
                DS.LayerLines(0).GenerateEquivalentBoringAtX(0, DS.Staging(0).MyWall.X, DS, MyB, MySoils, P3)
                MyB.MyLayers(1).EL = PAR_GetTopSurfaceEL(DS.Staging(0).S, MyB.MyLayers(1).EL)
            End If

        End If

        If (UseCustomLineMode = True And DS.UseRightWall = True And DS.LayerLines IsNot Nothing) Then
            UseR = True
            ' Same regeneration for the right wall into MyBR, at the right wall's x and with the
            ' right wall's stage surfaces.
            DS.LayerLines(0).GenerateEquivalentBoringAtX(0, DS.Staging(1).MyWall.X, DS, MyBR, MySoils, P3)
            MyBR.MyLayers(1).EL = PAR_GetTopSurfaceEL(DS.Staging(1).S, MyBR.MyLayers(1).EL)
            L_or_RR = "R"
        End If

        Try
            If (UseR = False) Then
                J = DS.Supports.Count - 1
            End If
        Catch ex As Exception

        End Try

        ' Mesh spacing written with the delta command.
        Dim STdev As Double = DS.PARATIE_Mesh
        Dim TonTypeCorrection As Double = 1.0
        Dim TOTdis As Double = 1000.0

        HSsmall = New MOD_HSsmall.HSsmall_Calculator
        UseZeroStageSU = False
        EQuse = False
        IsSubStage = False
        TABstring = "    "
        Dim BaseTempI As Integer = 0
        ' Index of the last stage. It picks the stage used to guess driving sides and later bounds
        ' the uphill strip loops; UseZeroStage resets it to 0.
        Bnstages = ST.Count - 1
        J = ST.Count - 1
        ReDim QLIP(J)
        ReDim QLIPR(J)
        ' Entries stay 0 ("no override") unless the automatic driving side differs from the
        ' stage-0 side.
        ReDim DrivingSides(DS.GetNumberOfWalls)

        If (DS.UserDrivingSide = True) Then
            S1 = S1 & "* USER SPECIFIED PROBLEM TYPE: " & DS.ProblemType & vbCrLf
        End If

        'DETERMINE DRIVING SIDE FROM THE LAST STAGE
        dbl_temp1 = DS.Stages(Bnstages).SurfaceL(DS.Stages(Bnstages).SurfaceL.GetUpperBound(0)).Y
        ' Compares the excavation-side surface with the retained-side surface in the last stage.
        ' For example, left end Y 10 and SurfaceR(0).Y 5 give -1; left 5 and right 10 give 1.
        If (DS.Stages(Bnstages).SurfaceR(0).Y < dbl_temp1) Then
            DrivingSide = -1
        ElseIf (DS.Stages(Bnstages).SurfaceR(0).Y > dbl_temp1) Then
            DrivingSide = 1
        Else
            ' For equal surfaces, a water level Z at or above Zexc selects -1; otherwise 1 is
            ' used.
            If (DS.Water(0, Bnstages).Z >= DS.Water(0, Bnstages).Zexc) Then
                DrivingSide = -1
            Else
                DrivingSide = 1
            End If
        End If
        DrivingSide = PARATIE_DrivingSide(0, DS, DrivingSide)

        If (DS.UseRightWall = True) Then
            dbl_temp1 = DS.Staging(1).S(Bnstages).SurfaceL(DS.Staging(1).S(Bnstages).SurfaceL.GetUpperBound(0)).Y
            ' Right wall uses the same height test on its own stages. Its tie rule differs: water
            ' above Zexc gives -1, below gives 1, and exactly equal water copies the left wall's
            ' side.
            If (DS.Staging(1).S(Bnstages).SurfaceR(0).Y < dbl_temp1) Then
                DrivingSideR = -1
            ElseIf (DS.Staging(1).S(Bnstages).SurfaceR(0).Y > dbl_temp1) Then
                DrivingSideR = 1
            ElseIf (DS.Water(1, Bnstages).Z > DS.Water(1, Bnstages).Zexc) Then
                DrivingSideR = -1
            ElseIf (DS.Water(1, Bnstages).Z < DS.Water(1, Bnstages).Zexc) Then
                DrivingSideR = 1
            Else
                DrivingSideR = DrivingSide
            End If
            DrivingSideR = PARATIE_DrivingSide(1, DS, DrivingSideR)
        End If

        'CHECK IF BASE WALLS ARE NOT ACTIVE IN SOME STAGE
        Try
            ' The scan stops at the first stage where the base wall is inactive. An exception
            ' inside the loop leaves the flag at whatever value it already had.
            For F = 0 To DS.GetNumberOfStages
                If (DS.BaseWallIsActive(0, F) = False) Then
                    Beam_Removed_CNSTR = True
                    Exit For
                End If
            Next
        Catch ex As Exception
        End Try

        If (DS.UseRightWall = True) Then
            Try
                For F = 0 To DS.GetNumberOfStages
                    If (DS.BaseWallIsActive(1, F) = False) Then
                        Beam_Removed_CNSTR_R = True
                        Exit For
                    End If
                Next
            Catch ex As Exception
            End Try
        End If

        ' Every soil's spring type is reset to its model before any parameters are generated; this
        ' change stays on the caller's soil list.
        For F = 0 To MySoils.Count - 1
            MySoils(F).SpringType = MySoils(F).Model
        Next

        ' The ton-type correction and distributed-load divisor depend on the unit system. Codes
        ' other than 1 and 2 take both from the project's conversion factors.
        If (MyI.UnitSystem = 1) Then
            TonTypeCorrection = 144
        ElseIf (MyI.UnitSystem = 2) Then
            TonTypeCorrection = 1.0
            TOTdis = 1.0    'distributed load in Tonnes/m
        Else
            TonTypeCorrection = MyI.ConvE * MyI.ConvEL
            TOTdis = MyI.ConvC  'distributed load must be put in TON/m instead of Kn/m
        End If

        Try
            ' Fills Y1 and the per-stage inclinometer and impact arrays for the left wall. Any
            ' exception is swallowed, so later stages rely on Y1 having one entry per stage.
            Call PARATIE_DetermineDrivingSidesAndSurfaceAnglesStage(DS.Staging(0).S, DS.Staging(0).S, DS.Staging(0).Wres,
                                                     DS.Staging(0).Water, DS, MySoils, MyB, MyI, Soilcode0,
                                                     UseInclinometersL, qBaseL, UseImpactL, ImpactFL, Y1, 0, UseCustomLineMode, DrivingSide, P3)

        Catch ex As Exception
        End Try

        If (DS.UseRightWall = True) Then
            Try
                ' The right-wall call receives the left wall's stages as its second argument along
                ' with its own stages, water and results.
                Call PARATIE_DetermineDrivingSidesAndSurfaceAnglesStage(DS.Staging(1).S, DS.Staging(0).S, DS.Staging(1).Wres,
                                                         DS.Staging(1).Water, DS, MySoils, MyB, MyI, Soilcode0,
                                                         UseInclinometersR, qBaseR, UseImpactR, ImpactFR, Y2, 1, UseCustomLineMode, DrivingSideR, P3)
            Catch ex As Exception
            End Try
        End If

        Dim F1 As Integer
        ' Stores each stage's driving side back into the stage objects, so helpers that read
        ' DR_Side see the value chosen here.
        For F1 = 0 To DS.GetNumberOfStages
            DS.Staging(0).S(F1).DR_Side = Y1(F1)
            If (DS.UseRightWall = True) Then
                DS.Staging(1).S(F1).DR_Side = Y2(F1)
            End If
        Next

        Dim DS_String() As String
        ' Wall labels used in every setwall, beam and load command. Index 0 is the left wall and
        ' index 1 the right wall, matching DS.Staging indices.
        ReDim DS_String(1)
        DS_String(0) = "Leftwall"
        DS_String(1) = "Rightwall"

        '***************************************************
        '1: GENERAL CALCULATION SETTINGS
        '***************************************************

        If (OptionIgnoreParatieCommentsB = False) Then
            S1 = S1 & "*1: Define General Calculation Settings" & vbCrLf
        End If

        If (ST(0).STRIP_UseParatie = True) Then
            S1 = S1 & "delta " & STdev & vbCrLf
        Else
            S1 = S1 & "delta " & STdev & vbCrLf
        End If

        S1 = S1 & "unit " & MyI.UnitL & " " & MyI.UnitF & vbCrLf
        ' The iteration count written is never below 2. For example, DS.PARATIE_Iterations = 0
        ' writes itemax 2, and 5 writes itemax 5.
        S1 = S1 & "option param itemax " & Math.Max(DS.PARATIE_Iterations, 2) & vbCrLf
        S1 = S1 & vbCrLf

        If (DS.ControlESP = True) Then
            S1 = S1 & "option control TSPonly" & vbCrLf
        End If

        If (DS.OptionSolveUntilStage = True) Then
            S1 = S1 & vbCrLf
            S1 = S1 & "* User has selected to solve the solution only until stage " & DS.OptionSolveUntilStageNumber & vbCrLf
            ' The stage number is written one-based: stopping after zero-based stage 3 writes
            ' "Option Solve Until 4".
            F = DS.OptionSolveUntilStageNumber + 1
            S1 = S1 & "Option Solve Until " & F & vbCrLf & vbCrLf
        End If

        ' UseCut becomes True if either wall uses a Z cut in any stage. It only affects the solver
        ' options written next.
        For F = 0 To DS.GetNumberOfStages
            If (DS.Staging(0).S(F).Use_Zcut = True) Then
                UseCut = True
                Exit For
            End If
            If (DS.UseRightWall = True) Then
                If (DS.Staging(1).S(F).Use_Zcut = True) Then
                    UseCut = True
                    Exit For
                End If
            End If
        Next

        ' Without the no-tension option, a cut anywhere requires "Option Find Safety". With it,
        ' NOTENSION is written and find safety is left out, with a note if cuts exist.
        If (DS.OptionNoTension = False) Then
            If (OptionIgnoreComments = False) Then
                S1 = S1 & "* User assumes that no tension behavior for slave elements can develop." & vbCrLf
            End If
            If (UseCut = True) Then
                S1 = S1 & vbCrLf
                If (OptionIgnoreComments = False) Then
                    S1 = S1 & "* User is applying CUT command in atleast one stage #" & F & vbCrLf
                    S1 = S1 & "* Option find safety is specified here in order to enable the cut command" & vbCrLf
                End If
                S1 = S1 & "Option Find Safety" & vbCrLf & vbCrLf
            End If
        Else
            If (OptionIgnoreComments = False) Then
                S1 = S1 & "* User assumes tension behavior for slave elements." & vbCrLf
            End If
            S1 = S1 & "OPTION CONTROL NOTENSION" & vbCrLf
            If (UseCut = True) Then
                S1 = S1 & "* OPTION FIND SAFETY IS IGNORED BECAUSE TENSION BEHAVIOR IS SPECIFIED FOR SLAVE ELEMENTS." & vbCrLf
            End If
        End If

        '***************************************************
        '2: GENERAL WALLS
        '***************************************************

        S1 = S1 & "*2. ADD GENERAL WALLS & DIMESIONS" & vbCrLf

        ' One wall block per wall; wall 0 gets the left driving side and every later wall gets
        ' DrivingSideR.
        For F = 0 To DS.GetNumberOfWalls
            If (F = 0) Then
                Errormsg = PAR_ADD_WALLgeneral(DS.Staging(F).MyWall, F, DS_String(F), DS, DrivingSide, TopstructureElevation)
            Else
                Errormsg = PAR_ADD_WALLgeneral(DS.Staging(F).MyWall, F, DS_String(F), DS, DrivingSideR, TopstructureElevation)
            End If
            S1 = S1 & Errormsg
        Next
        S1 = S1 & vbCrLf

        '***************************************************
        '3: SURFACES
        '***************************************************

        S1 = S1 & "*3.1 DEFINE SURFACE FOR LEFT WALL " & vbCrLf

        TopEL1 = DS.Staging(0).MyWall.Top
        ' The active wall bottom comes from the design section, not from the wall length. The top
        ' may be raised below by wall elements that rise above the wall.
        BotEL1 = DS.ReturnActiveWallBottom(0)

        Try
            ' If wall elements reach higher than the base wall, the higher top is used. On an
            ' exception, the wall top is kept.
            dbl_temp1 = DS.WallElements(0).WallElementsTopEL(DS.Staging(0).MyWall, DS.WallElements, 0)
            TopEL1 = Math.Max(dbl_temp1, TopEL1)
        Catch ex As Exception
        End Try

        ' Only when the driving side is automatic are DrivingSides entries set, and only for walls
        ' whose computed side differs from their stage-0 side.
        If (DS.UserDrivingSide = False) Then
            If Not (Y1(0) = DrivingSide) Then
                UserDrivingChangedL = True
                DrivingSides(0) = DrivingSide
            End If
            If (DS.UseRightWall = True) Then
                If Not (Y2(0) = DrivingSideR) Then
                    UserDrivingChangedR = True
                    DrivingSides(1) = DrivingSideR
                End If
            End If
        End If

        ' Surface commands for the left wall, using labels "0_L" and "0_R" for its two sides.
        Errormsg = PAR_ADD_SOILgeneral(ST, BotEL1, TopEL1, DS_String(0), 0, "0_L", "0_R", DrivingSides(0), DS, UserDrivingChangedL)
        S1 = S1 & Errormsg
        S1 = S1 & vbCrLf

        If (DS.UseRightWall = True) Then
            If (OptionIgnoreParatieCommentsB = False) Then
                S1 = S1 & "*3.2 DEFINE SURFACE FOR RIGHT WALL " & vbCrLf
            End If

            If (DS.UseRightWall = True) Then
                ' When the right wall received no override, it takes the opposite of the left
                ' wall's value. For example, a left override of 1 gives -1; a left value of 0
                ' stays 0.
                If (DrivingSides(1) = 0) Then
                    DrivingSides(1) = -DrivingSides(0)
                End If
            End If

            TopEL2 = DS.Staging(1).MyWall.Top

            Try
                dbl_temp1 = DS.WallElements(0).WallElementsTopEL(DS.Staging(1).MyWall, DS.WallElements, 1)
                TopEL2 = Math.Max(dbl_temp1, TopEL2)
            Catch ex As Exception
            End Try

            BotEL2 = DS.ReturnActiveWallBottom(1)

            ' The right-wall surface call also receives the left wall's stages and the right
            ' wall's water, unlike the left-wall call.
            Errormsg = PAR_ADD_SOILgeneral(DS.Staging(1).S, BotEL2, TopEL2, DS_String(1), 1, "1_L", "1_R", DS.Staging(0).S, DS.Staging(1).Water, DrivingSides(1), DS, UserDrivingChangedR)
            S1 = S1 & Errormsg
            S1 = S1 & vbCrLf
        End If

        ' Elevation where the soil layer column starts: the top of the left wall, or the higher of
        ' the two wall tops. For example, tops of 10 and 12 start the layers at 12.
        If (DS.GetNumberOfWalls = 0) Then
            dbl_temp1 = TopEL1
        ElseIf (DS.GetNumberOfWalls > 0) Then
            dbl_temp1 = Math.Max(TopEL1, TopEL2)
        End If

        Dim Auto_SoilCode_Used As Boolean
        Dim SoilCodeLEFT As MOD_SoilCodes.SoilCodeCase

        ' Default strength factors of 1.0 apply when no soil code is selected in stage 0.
        SoilCodeLEFT = New MOD_SoilCodes.SoilCodeCase
        Auto_SoilCode_Used = False

        SoilCodeLEFT.F_Fr = 1.0
        SoilCodeLEFT.F_Su = 1.0
        SoilCodeLEFT.F_C = 1.0

        If (ST(0).SoilCode_Use = True) Then
            Auto_SoilCode_Used = True
            ' A clone of the stage-0 code case is used, so later changes to SoilCodeLEFT do not
            ' alter the shared code table.
            SoilCodeLEFT = MOD_SoilCodes.SoilCodes(ST(0).SoilCode_Index).S(ST(0).SoilCode_Case).Clone
        End If

        'MOD 12/13/21 Associate Soil code with driving side
        'MOD 11/11/21 Add option to use mult soil codes
        If (ST(0).UseMultipleCodes = True) Then
            Auto_SoilCode_Used = True
            ' Checked after the single-code case, so the multiple-code selection overrides it when
            ' both flags are set.
            SoilCodeLEFT = MOD_SoilCodes.UserSoilCodes(SoilCodeIndex1).S(0).Clone
        End If

        '***************************************************
        '4: DEFINE SOIL LAYER ELEVATIONS
        '***************************************************

        If (OptionIgnoreParatieCommentsB = False) Then
            S1 = S1 & "*4: DEFINE SOIL LAYER ELEVATIONS & STRENGTHS" & vbCrLf
        End If

        If (UseR = False) Then

            '11/8/23  Change for Paratie 2024
            Call PAR_AdjustBoringKoOCRforSuProfiles(MyB, DS, P3, MySoils)

            Errormsg = PAR_ADD_LAYERS(MyB, DS.Staging(0).Water.g,
                MySoils, dbl_temp1, MyI.Bottom, "L", ARRAY_SoilLayers, MyI.UnitSystem, SoilCodeLEFT, Auto_SoilCode_Used, MyI, DS.Auto_SoikKo_Paratie,
                False, DS_String(0),
                DS.Staging(0).S(0), DS.Staging(0).MyWall, DS, P3.SuProfiles)

        Else

            '11/8/23  Change for Paratie 2024
            Call PAR_AdjustBoringKoOCRforSuProfiles(MyB, DS, P3, MySoils)

            Errormsg = PAR_ADD_LAYERS(MyB, DS.Staging(0).Water.g,
                MySoils, dbl_temp1, MyI.Bottom, "L", ARRAY_SoilLayers, MyI.UnitSystem,
                SoilCodeLEFT, Auto_SoilCode_Used, MyI, DS.Auto_SoikKo_Paratie,
                True, DS_String(0),
                DS.Staging(0).S(0), DS.Staging(0).MyWall, DS, P3.SuProfiles)

            Call PAR_AdjustBoringKoOCRforSuProfiles(MyBR, DS, P3, MySoils)

            ' The right wall gets its own layer block from MyBR with side "R". It is appended
            ' after the left block, separated by a line break, and shares the same top elevation.
            S1R = PAR_ADD_LAYERS(MyBR, DS.Staging(0).Water.g,
             MySoils, dbl_temp1, MyI.Bottom, "R", ARRAY_SoilLayers1, MyI.UnitSystem,
             SoilCodeLEFT, Auto_SoilCode_Used, MyI, DS.Auto_SoikKo_Paratie,
             True, DS_String(1),
             DS.Staging(1).S(0), DS.Staging(1).MyWall, DS, P3.SuProfiles)

            Errormsg = Errormsg & vbCrLf & S1R
        End If

        S1 = S1 & Errormsg
        S1 = S1 & vbCrLf

        '***************************************************
        ' MOD 2DPROBREV   NEW ROUTINE TO DETERMINE KO, Ka  Kp2021
        '         Set Final Ka & Kp using Rignkine friction angle
        ' Note Ko remains the same throughout stages because user is assumed to update this between stages.
        '***************************************************

        UseActualKp = DS.UseActualKpEquationsInParatie

        Try
            Errormsg2 = ""

            ' Fills all left-wall parameter and description arrays for every stage and returns
            ' notes in Errormsg2. The notes are written only when deck comments are enabled. On
            ' failure, a message box appears and generation continues with whatever the arrays
            ' hold.
            Call PARATIE_SetKpKaFrCSuForAllStages(MyB,
                 MySoils, DS.Staging(0).S, DS.Staging(0).Wres, SoilCodeIndex1, MyI, DS, DS.Staging(0).Water,
                AA1_temp, AA2_temp, Ka_temp, Eupper, EL_sp_temp, PhiR_Temp, Kp_temp, SLOPE_temp, SoikCU_temp,
                eSU, eSU_OCR, FrT, CuT, eSUB, Su_Temp, eSU_OCR_Temp, Fr_Temp,
                TS2B, TS4, TS3, TS2, TS1K, TS2K, TS1, SkRm, PeakSu,
                UseActualKp, False, "Generate Parameters for 1st Wall in NL Engine",
                ApplyUnloadingYieldLimit, ApplyCuspYieldLimit, UseCustomLineMode, CondL1, 0,
                Drain, eph2X, ph1X, eSU_OCR_Ko, HSSU_tempx, Ko, dr, nh, Pp, Dr_Side, sou, Pa, Errormsg2, TABstring,
                PicTu_stiff, DeltaU, F2D_Temp, eY2D_temp, CUSP_TRANS, EL_Cusp_zt, Y1, MyXML, DS_index, DS.Staging(0).MyWall, MyScratch, P3)

            If (OptionIgnoreParatieCommentsB = False) Then
                S1 = S1 & Errormsg2
            End If

        Catch ex45 As Exception
            MsgBox("ERROR setting ka Kp for all stages in NL Engine.", MsgBoxStyle.OkOnly, "ERROR: Error Generating Soil parameters")
        End Try

        'Temp code 3/24/21 copy left wall soil code settings to the right wall
        If (DS.UseRightWall = True) Then
            ' Right-wall stages get the left wall's soil-code settings for every stage before
            ' their parameters are computed, so both walls use the same strength code.
            For F = 0 To DS.GetNumberOfStages
                DS.Staging(1).S(F).SoilCode_Case = DS.Staging(0).S(F).SoilCode_Case
                DS.Staging(1).S(F).SoilCode_Index = DS.Staging(0).S(F).SoilCode_Index
                DS.Staging(1).S(F).SoilCode_Use = DS.Staging(0).S(F).SoilCode_Use
                DS.Staging(1).S(F).UseMultipleCodes = DS.Staging(0).S(F).UseMultipleCodes
            Next

            Errormsg2 = ""
            If (UseR = False) Then

                ' Both right-wall variants pass the left wall's water (DS.Staging(0).Water) and
                ' differ only in the boring: MyB when UseR is False, MyBR otherwise.
                Call PARATIE_SetKpKaFrCSuForAllStages(MyB,
                                    MySoils, DS.Staging(1).S, DS.Staging(1).Wres, SoilCodeIndex1, MyI, DS, DS.Staging(0).Water,
                                AA1_tempR, AA2_tempR, Ka_tempR, EupperR, EL_sp_tempR, PhiR_TempR, Kp_tempR, SLOPE_tempR, SoikCU_tempR,
                                eSUR, eSU_OCRR, FrTR, CuTR, eSUBR, Su_TempR, eSU_OCR_TempR, Fr_TempR,
                                TS2RB, TS4R, TS3R, TS2R, TS1KR, TS2KR, TS1R, SkRmR, PeakSuR,
                                    UseActualKp, False, "Generate Parameters for 2nd Wall in NL",
                                    ApplyUnloadingYieldLimitR, ApplyCuspYieldLimitR, UseCustomLineMode, CondR1, 1,
                                    DrainR, eph2XR, ph1XR, eSU_OCR_KoR, HSSU_tempR, KoR, drR, nhR, PpR, Dr_SideR, souR, PaR, Errormsg2, TABstring,
                                    PicTu_stiffR, DeltaUR, F2D_TempR, eY2D_tempR, CUSP_TRANSR, EL_Cusp_ztR, Y2, MyXML, DS_index, DS.Staging(1).MyWall, MyScratch, P3)
            Else
                Call PARATIE_SetKpKaFrCSuForAllStages(MyBR,
                    MySoils, DS.Staging(1).S, DS.Staging(1).Wres, SoilCodeIndex1, MyI, DS, DS.Staging(0).Water,
                                AA1_tempR, AA2_tempR, Ka_tempR, EupperR, EL_sp_tempR, PhiR_TempR, Kp_tempR, SLOPE_tempR, SoikCU_tempR,
                                eSUR, eSU_OCRR, FrTR, CuTR, eSUBR, Su_TempR, eSU_OCR_TempR, Fr_TempR,
                                TS2RB, TS4R, TS3R, TS2R, TS1KR, TS2KR, TS1R, SkRmR, PeakSuR,
                                    UseActualKp, False, "Generate Parameters for 2nd Wall in NL",
                                    ApplyUnloadingYieldLimitR, ApplyCuspYieldLimitR, UseCustomLineMode, CondR1, 1,
                                    DrainR, eph2XR, ph1XR, eSU_OCR_KoR, HSSU_tempR, KoR, drR, nhR, PpR, Dr_SideR, souR, PaR, Errormsg2, TABstring,
                                    PicTu_stiffR, DeltaUR, F2D_TempR, eY2D_tempR, CUSP_TRANSR, EL_Cusp_ztR, Y2, MyXML, DS_index, DS.Staging(1).MyWall, MyScratch, P3)
            End If

            If (OptionIgnoreParatieCommentsB = False) Then
                S1 = S1 & Errormsg2
            End If
        End If

        ' Tested on the section's own UseCustomLineMode property rather than the argument of the
        ' same name; ELX and ELXR are only read in the UseR branch of the stiffness section.
        If (DS.UseCustomLineMode = True) Then

            'Determine Layer line index of boring for each wall
            DS.LayerLines(0).GenerateEquivalentBoringLayerLineIndexesAtX(0, DS.Staging(0).MyWall.X, DS, MySoils, ELX)

            If (DS.UseRightWall = True) Then
                DS.LayerLines(0).GenerateEquivalentBoringLayerLineIndexesAtX(0, DS.Staging(1).MyWall.X, DS, MySoils, ELXR)
            End If
        End If

        '***************************************************
        '5.1: DEFINE STRUCTURAL MATERIALS
        '***************************************************

        If (OptionIgnoreParatieCommentsB = False) Then
            S1 = S1 & "*5.1: DEFINE STRUCTURAL MATERIALS " & vbCrLf
        End If

        Dim GenerateTimber As Boolean

        ' Timber materials are generated only for a circular shaft whose hoop action is
        ' considered.
        If (DS.ShapeType = 2) Then
            If (DS.IgnoreWallHoopAction = False) Then
                GenerateTimber = True
            End If
        End If

        'Define materials from user for ALL Walls in ALL Stages
        Errormsg = PAR_AddGeneralMaterials(MC, MST, MREB, MyI, PAR_MNAME_C, PAR_MNAME_st, PAR_MNAME_reb, MUSER, PAR_MNAME_USER, GenerateTimber, P3.Timber, PAR_MNAME_TIMBER)

        S1 = S1 & Errormsg
        S1 = S1 & vbCrLf

        ' Picks the default material name and unit weight for each base wall from its wall
        ' section.
        Call WINPARA_SetDefaultWallMaterial(DS.GetWallSection(0, P3), 0, StructuralMaterialString, StructuralMaterialUnitWeight,
                                        MC, MST, DS.ShapeType, P3.Timber, P3.RebarSteel)

        If (DS.GetNumberOfWalls > 0) Then
            Call WINPARA_SetDefaultWallMaterial(DS.GetWallSection(1, P3), 1, StructuralMaterialStringR, StructuralMaterialUnitWeightR,
                                            MC, MST, DS.ShapeType, P3.Timber, P3.RebarSteel)
        End If

        '***************************************************
        '5.2  GENERATE DEFINITION OF A PROPERTY TO BE ASSOCIATED WITH RIGID SUPPORTS
        '***************************************************

        If (OptionIgnoreParatieCommentsB = False) Then
            S1 = S1 & "* 5.2 Define a very stiff material for rigid supports " & vbCrLf
        End If

        'MOD   STIFF BEAM FOR RIGID ANCH AS PER PICTURE DETAIL 2010

        Dim Modu_temp As Double
        ' Stiffness for the rigid-support material is 0.1 * 10^12 = 1e11, scaled by 0.01 to 1e9
        ' for unit system 1 or above 2; other unit systems keep 1e11.
        Modu_temp = 0.1 * 10 ^ 12
        If (MyI.UnitSystem > 2) Then Modu_temp = Modu_temp * 0.01
        If (MyI.UnitSystem = 1) Then Modu_temp = Modu_temp * 0.01

        S1 = S1 & TABstring & "mate stiffMAT " & Modu_temp & vbCrLf
        S1 = S1 & vbCrLf

        '***************************************************
        'NOW ADD CONCRETE WALL TYPE:
        '***************************************************

        '**LEFT WALL ******

        If (OptionIgnoreParatieCommentsB = False) Then
            S1 = S1 & "* 6.1 LEFT WALL STRUCTURAL PROPERTIES" & vbCrLf
        End If

        'GENERATE WALL THICKNESS & ELASTIC MODULUS

        If (DS.Staging(0).MyWall.WallType() < 6 Or DS.Staging(0).MyWall.WallType() = 9 Or DS.Staging(0).MyWall.WallType() = 10 Or DS.Staging(0).MyWall.WallType() = 11) Then
            dbl_temp1 = PAR_GEN_WALL_TH(DS.GetWallSection(0, P3), StructuralMaterialUnitWeight, MyI.UnitSystem, MyI, SOLNAME, TABstring, False, DS.ShapeType, DS.Staging(0).MyWall, P3, DS.IgnoreWallHoopAction)
            ' A fixity code is "1" when the corresponding FIX flag is False. For example,
            ' FIX_TR_top False and FIX_ROT_top True give POS_BEAM_TOP = "10".
            Fix_TRx_Top = "0" : Fix_ROTz_Top = "0" : Fix_TRx_Bot = "0" : Fix_ROTz_Bot = "0"

            If (DS.Staging(0).MyWall.FIX_ROT_bot = False) Then Fix_ROTz_Bot = "1"
            If (DS.Staging(0).MyWall.FIX_ROT_top = False) Then Fix_ROTz_Top = "1"
            If (DS.Staging(0).MyWall.FIX_TR_bot = False) Then Fix_TRx_Bot = "1"
            If (DS.Staging(0).MyWall.FIX_TR_top = False) Then Fix_TRx_Top = "1"

            POS_BEAM_TOP = Fix_TRx_Top & Fix_ROTz_Top
            POS_BEAM_BOTTOM = Fix_TRx_Bot & Fix_ROTz_Bot

            ' The beam runs from Top - L to Top of the wall; SOLNAME, set by PAR_GEN_WALL_TH, is
            ' written just before it.
            Errormsg = PAR_GEN_BEAM(DS_String(0) & "_BEAM", DS_String(0), DS.Staging(0).MyWall.Top - DS.Staging(0).MyWall.L, DS.Staging(0).MyWall.Top,
                 StructuralMaterialString, dbl_temp1, POS_BEAM_BOTTOM, POS_BEAM_TOP, DS.Staging(0).MyWall.IsSlave)
            S1 = S1 & SOLNAME
            S1 = S1 & TABstring & Errormsg
        ElseIf (DS.Staging(0).MyWall.WallType() = 6) Then

            If (OptionIgnoreParatieCommentsB = False) Then
                S1 = S1 & "* USER DEFINED DATA - MULTIPLE BEAMS STANDARDIZED FROM E OF FIRST BEAM" & vbCrLf
            End If

            Errormsg = PAR_GENERATE_CustomWall(DS.GetWallSection(0, P3), StructuralMaterialString, StructuralMaterialUnitWeight, DS_String(0), MyI.UnitSystem, DS.Staging(0).MyWall)
            S1 = S1 & TABstring & Errormsg
        ElseIf (DS.Staging(0).MyWall.WallType() = 7) Then

            If (OptionIgnoreParatieCommentsB = False) Then
                S1 = S1 & "* GRAVITY WALL SIMULATED WITH MULTIPLE BEAMS STANDARDIZED FROM E OF FIRST BEAM" & vbCrLf
            End If

            Errormsg = PAR_GENERATE_RTWall(DS.GetWallSection(0, P3), StructuralMaterialString, StructuralMaterialUnitWeight, DS_String(0), MyI.UnitSystem, DS.Staging(0).RT_Wal)
            S1 = S1 & TABstring & Errormsg

        ElseIf (DS.Staging(0).MyWall.WallType() = 8) Then

            If (OptionIgnoreParatieCommentsB = False) Then
                S1 = S1 & "* COMBINED SHEET PILE WALL WITH KING PILES" & vbCrLf
            End If

            Errormsg = PAR_GENERATE_COMBINEDWALL(DS.GetWallSection(0, P3), StructuralMaterialString, StructuralMaterialUnitWeight, DS_String(0), MyI.UnitSystem, MyI, TABstring, DS.ShapeType, DS.Staging(0).MyWall, P3)
            S1 = S1 & TABstring & Errormsg
        End If

        S1 = S1 & vbCrLf

        'RIGHT WALL WALL PROPERTIES

        If (DS.GetNumberOfWalls > 0) Then

            If (OptionIgnoreParatieCommentsB = False) Then
                S1 = S1 & "* 6.2 RIGHT WALL STRUCTURAL PROPERTIES" & vbCrLf
            End If

            ' The right wall uses the same single-beam rule. Its custom and gravity branches test
            ' the wall section's type and UseRT_Wall instead of the wall's WallType.
            If (DS.Staging(1).MyWall.WallType() < 6 Or DS.Staging(1).MyWall.WallType() = 9 Or DS.Staging(1).MyWall.WallType() = 10 Or DS.Staging(1).MyWall.WallType() = 11) Then
                dbl_temp1 = PAR_GEN_WALL_TH(DS.GetWallSection(1, P3), StructuralMaterialUnitWeightR, MyI.UnitSystem, MyI, SOLNAME, TABstring, False, DS.ShapeType, DS.Staging(1).MyWall, P3, DS.IgnoreWallHoopAction)

                Fix_TRx_Top = "0" : Fix_ROTz_Top = "0" : Fix_TRx_Bot = "0" : Fix_ROTz_Bot = "0"

                If (DS.Staging(1).MyWall.FIX_ROT_bot = False) Then Fix_ROTz_Bot = "1"
                If (DS.Staging(1).MyWall.FIX_ROT_top = False) Then Fix_ROTz_Top = "1"
                If (DS.Staging(1).MyWall.FIX_TR_bot = False) Then Fix_TRx_Bot = "1"
                If (DS.Staging(1).MyWall.FIX_TR_top = False) Then Fix_TRx_Top = "1"

                POS_BEAM_TOP = Fix_TRx_Top & Fix_ROTz_Top
                POS_BEAM_BOTTOM = Fix_TRx_Bot & Fix_ROTz_Bot

                Errormsg = PAR_GEN_BEAM(DS_String(1) & "_BEAM", DS_String(1), DS.Staging(1).MyWall.Top - DS.Staging(1).MyWall.L,
                    DS.Staging(1).MyWall.Top, StructuralMaterialStringR, dbl_temp1, POS_BEAM_BOTTOM, POS_BEAM_TOP, DS.Staging(1).MyWall.IsSlave)
                S1 = S1 & SOLNAME
                S1 = S1 & TABstring & Errormsg

            ElseIf (DS.GetWallSection(1, P3).WallType = 6) Then

                If (OptionIgnoreParatieCommentsB = False) Then
                    S1 = S1 & "* USER DEFINED DATA - MULTIPLE BEAMS STANDARDIZED FROM E OF FIRST BEAM" & vbCrLf
                End If

                Errormsg = PAR_GENERATE_CustomWall(DS.GetWallSection(1, P3), StructuralMaterialStringR, StructuralMaterialUnitWeightR, DS_String(1), MyI.UnitSystem, DS.Staging(1).MyWall)
                S1 = S1 & TABstring & Errormsg
            ElseIf (DS.Staging(1).MyWall.UseRT_Wall = True) Then

                If (OptionIgnoreParatieCommentsB = False) Then
                    S1 = S1 & "* GRAVITY WALL SIMULATED WITH MULTIPLE BEAMS STANDARDIZED FROM E OF FIRST BEAM" & vbCrLf
                End If

                Errormsg = PAR_GENERATE_RTWall(DS.GetWallSection(1, P3), StructuralMaterialStringR, StructuralMaterialUnitWeightR, DS_String(1), MyI.UnitSystem, DS.Staging(1).RT_Wal)
                S1 = S1 & TABstring & Errormsg

                '12/18 new
            ElseIf (DS.Staging(1).MyWall.WallType() = 8) Then

                If (OptionIgnoreParatieCommentsB = False) Then
                    S1 = S1 & "* COMBINED SHEET PILE WALL WITH KING PILES" & vbCrLf
                End If

                Errormsg = PAR_GENERATE_COMBINEDWALL(DS.GetWallSection(1, P3), StructuralMaterialStringR, StructuralMaterialUnitWeightR, DS_String(1), MyI.UnitSystem, MyI, TABstring, DS.ShapeType, DS.Staging(1).MyWall, P3)
                S1 = S1 & TABstring & Errormsg

            End If

            S1 = S1 & vbCrLf

        End If

        '***************************************************
        'NOW ADD ELEMENTS WHICH ARE NOT DEFINED AS PART OF THE WALL
        '***************************************************

        Try

            If (OptionIgnoreParatieCommentsB = False) Then
                S1 = S1 & "* GENERATE BEAMS FROM ADDITIONAL WALL ELEMENTS" & vbCrLf
            End If

            ' Each wall element gets a material taken from its first active stage.
            J = DS.WallElements.Count - 1    'J is number of wall elements
            I = DS.GetNumberOfStages 'I is number of stages

            ReDim STRUCTURAL_MATERIAL_Name(J)
            ReDim STRUCTURAL_MaterialUnitWeight(J)
            ReDim STRUCTURAL_MaterialIndex(J)
            ReDim UseLampd(J)

            'Paratie to EL mod 4/3/24
            For F = 0 To J
                ' -1 means no active stage found. For example, an element first active in stage 2
                ' gets index 2, and its WallProperty at stage 2 selects the section.
                STRUCTURAL_MaterialIndex(F) = -1 'find index in wall elements that have a structural material defined

                For L = 0 To I
                    If (DS.WallElements(F).IsActive(L) = True) Then
                        STRUCTURAL_MaterialIndex(F) = L
                        Exit For
                    End If
                Next

                'skip wall elements that are never active
                If (STRUCTURAL_MaterialIndex(F) = -1) Then Continue For

                Call WINPARA_SetDefaultWallMaterial(P3.WallSections(DS.WallElements(F).WallProperty(STRUCTURAL_MaterialIndex(F))),
                                                DS.WallElements(F).WallIndex, STRUCTURAL_MATERIAL_Name(F),
                                                STRUCTURAL_MaterialUnitWeight(F), MC, MST, DS.ShapeType, P3.Timber, P3.RebarSteel)

                ' Beam names are "WEL_" or "WER_" plus the element index, matching the names used
                ' by the per-stage add and variable-thickness commands. Elements of the right wall
                ' are written only when a right wall is used.
                If (DS.WallElements(F).WallIndex = 0) Then
                    If (OptionIgnoreParatieCommentsB = False) Then
                        S1 = S1 & TABstring & "*WALL ELEMENTS " & F & ": " & DS.WallElements(F).Name & ", left wall designated WEL_" & F & vbCrLf
                    End If
                    Errormsg = DS.WallElements(F).GenerateParatieBeam("WEL_" & F, DS_String,
                                P3.WallSections, STRUCTURAL_MaterialUnitWeight(F), STRUCTURAL_MATERIAL_Name(F), MyI, SOLNAME, TABstring,
                                STRUCTURAL_MaterialIndex(F), UseLampd(F), DS.ShapeType, DS.Staging(0).MyWall, P3, DS.IgnoreWallHoopAction)
                    S1 = S1 & Errormsg

                ElseIf (DS.UseRightWall = True And DS.WallElements(F).WallIndex = 1) Then
                    If (OptionIgnoreParatieCommentsB = False) Then
                        S1 = S1 & TABstring & "*WALL ELEMENTS " & F & ": " & DS.WallElements(F).Name & ", right wall designated WER_" & F & vbCrLf
                    End If
                    Errormsg = DS.WallElements(F).GenerateParatieBeam("WER_" & F, DS_String,
                            P3.WallSections, STRUCTURAL_MaterialUnitWeight(F), STRUCTURAL_MATERIAL_Name(F), MyI, SOLNAME, TABstring,
                            STRUCTURAL_MaterialIndex(F), UseLampd(F), DS.ShapeType, DS.Staging(1).MyWall, P3, DS.IgnoreWallHoopAction)
                    S1 = S1 & Errormsg

                End If
            Next

        Catch ex As Exception
        End Try

        '***************************************************
        ' LOOP TO GENERATE SUPPORT PROPERTIES AS NEEDED: find max number of supports and calculate index
        '***************************************************

        Dim K1(), K1R(), K1B() As String
        Dim SUPPORT_POINTS_A(), SUPPORT_INDEX_A(), SUPPORT_POINTS_P() As Integer
        Dim SUPPORT_POINTS_R(), SUPPORT_INDEX_R(), SUPPORT_POINTS_PR() As Integer
        Dim SUPPORT_POINTS_B(), SUPPORT_INDEX_B(), SUPPORT_POINTS_PB() As Integer
        Dim PointsSupportTotal, PointsSupportTotalR, PointsSupportTotalB As Integer

        ' A total of -1 means that support group has no entries, and every section that depends on
        ' it is skipped.
        PointsSupportTotal = -1
        PointsSupportTotalR = -1
        PointsSupportTotalB = -1
        J = ST.Count - 1

        Try
            ' Fills, per support group, the command names (K1) plus the stage each is added
            ' (SUPPORT_INDEX_A) and removed (SUPPORT_POINTS_P), as the stage loop compares them
            ' with the stage number. Wall index -1 collects supports connecting both walls.
            Call PAR_DET_SUPPORTS(SP, 0, K1, SUPPORT_POINTS_A, SUPPORT_INDEX_A, SUPPORT_POINTS_P, J)
        Catch ex As Exception
            PointsSupportTotal = -1
        End Try

        If (DS.GetNumberOfWalls > 0) Then
            Try
                Call PAR_DET_SUPPORTS(SP, 1, K1R, SUPPORT_POINTS_R, SUPPORT_INDEX_R, SUPPORT_POINTS_PR, J)
            Catch ex As Exception
                PointsSupportTotalR = -1
            End Try

            Try
                Call PAR_DET_SUPPORTS(SP, -1, K1B, SUPPORT_POINTS_B, SUPPORT_INDEX_B, SUPPORT_POINTS_PB, J)
            Catch ex As Exception
                PointsSupportTotalB = -1
            End Try

        End If

        'FIND THE NUMBER OF MAX SUPPORTS IN EACH CASE
        Try
            ' If a group's name array was never filled, GetUpperBound throws and the total stays
            ' -1. Three names give a total of 2.
            PointsSupportTotal = K1.GetUpperBound(0)
        Catch ex1 As Exception
            PointsSupportTotal = -1
        End Try

        Try
            PointsSupportTotalR = K1R.GetUpperBound(0)
        Catch ex2 As Exception
            PointsSupportTotalR = -1
        End Try

        Try
            PointsSupportTotalB = K1B.GetUpperBound(0)
        Catch ex3 As Exception
            PointsSupportTotalB = -1
        End Try

        ' Initial side identifiers for support generation. For the left wall, SideID becomes 1
        ' below when the final left surface is lower than the right.
        SideID = 0
        SideIDR = 1

        '***************************************************
        '6.3 ROTATIONAL SPRINGS AT BASE OF GRAVITY WALLS
        '***************************************************

        If (DS.Staging(0).MyWall.UseRT_Wall = True) Then
            ' Gravity walls get a rotational spring at their base; the right wall reads element 1
            ' of its y array where the left reads element 0.
            Errormsg = PAR_GEN_CELA_RTbaseROT("RTL_Base", DS_String(0), MyI, DS.Staging(0).RT_Wal.y(0))
            S1 = S1 & Errormsg
            S1 = S1 & vbCrLf
        End If

        If (DS.UseRightWall = True) Then
            If (DS.Staging(1).MyWall.UseRT_Wall = True) Then
                Errormsg = PAR_GEN_CELA_RTbaseROT("RTR_Base", DS_String(1), MyI, DS.Staging(1).RT_Wal.y(1))
                S1 = S1 & Errormsg
                S1 = S1 & vbCrLf
            End If
        End If

        '***************************************************
        '7: GENERATE SUPPORTS
        '***************************************************

        If (PointsSupportTotal >= 0) Then
            J = DS.GetNumberOfStages
            dbl_temp1 = ST(J).SurfaceL(ST(J).SurfaceL.GetUpperBound(0)).Y
            If (dbl_temp1 < ST(J).SurfaceR(0).Y) Then
                SideID = 1
            End If

            If (OptionIgnoreParatieCommentsB = False) Then
                S1 = S1 & "*7.1: GENERATE SUPPORTS FOR LEFT WALL " & vbCrLf
            End If

            Errormsg = PAR_GEN_SUPPORTS(SP, SideID, DS_String(0), K1, SUPPORT_POINTS_A, SUPPORT_INDEX_A, StructuralMaterialString, MyI.UnitSystem, MyI,
                PAR_MNAME_C, PAR_MNAME_st, PAR_MNAME_reb, StructuralMaterialUnitWeight, PAR_MNAME_USER, TABstring, DS, L_SHAPE, PAR_MNAME_TIMBER, MySoils, P3)
            S1 = S1 & Errormsg
            S1 = S1 & vbCrLf
        End If

        If (PointsSupportTotalR >= 0) Then
            J = DS.GetNumberOfStages
            dbl_temp1 = DS.Staging(1).S(J).SurfaceL(DS.Staging(1).S(J).SurfaceL.GetUpperBound(0)).Y
            If (dbl_temp1 > ST(J).SurfaceR(0).Y) Then
                SideID = 0
            End If

            If (OptionIgnoreParatieCommentsB = False) Then
                S1 = S1 & "*7.2: GENERATE SUPPORTS FOR RIGHT WALL " & vbCrLf
            End If

            ' Right supports are written with SideIDR and the left wall's default material string
            ' and unit weight.
            Errormsg = PAR_GEN_SUPPORTS(SP, SideIDR, DS_String(1), K1R, SUPPORT_POINTS_R, SUPPORT_INDEX_R, StructuralMaterialString, MyI.UnitSystem, MyI,
                PAR_MNAME_C, PAR_MNAME_st, PAR_MNAME_reb, StructuralMaterialUnitWeight, PAR_MNAME_USER, TABstring, DS, L_SHAPE, PAR_MNAME_TIMBER, MySoils, P3)
            S1 = S1 & Errormsg
            S1 = S1 & vbCrLf
        End If

        If (PointsSupportTotalB >= 0) Then
            If (OptionIgnoreParatieCommentsB = False) Then
                S1 = S1 & "*7.3: GENERATE SUPPORTS THAT CONNECT BOTH WALLS " & vbCrLf
            End If

            ' Supports bracing both walls use side -1 and the label "B".
            Errormsg = PAR_GEN_SUPPORTS(SP, -1, "B", K1B, SUPPORT_POINTS_B, SUPPORT_INDEX_B, StructuralMaterialString, MyI.UnitSystem, MyI,
                PAR_MNAME_C, PAR_MNAME_st, PAR_MNAME_reb, StructuralMaterialUnitWeight, PAR_MNAME_USER, TABstring, DS, L_SHAPE, PAR_MNAME_TIMBER, MySoils, P3)
            S1 = S1 & Errormsg
            S1 = S1 & vbCrLf
        End If

        '***************************************************
        '8: WALL LOADS & PRESCRIBED CONDITIONS
        '***************************************************

        If (OptionIgnoreParatieCommentsB = False) Then
            S1 = S1 & "*8.1: ADD WALL LOADS & PRESCRIBED CONDITIONS FOR LEFT WALL" & vbCrLf
        End If

        ' Node definitions for surcharges, line loads and prescribed loads on each wall are
        ' written before any stage refers to those nodes.
        Errormsg = PAR_GEN_NODES(DS.Surcharges, DS.LineLoads, ST.Count - 1, DS.PrescribedLoads, 0, DS_String(0), DS.Staging(0).MyWall)
        S1 = S1 & TABstring & Errormsg

        If (DS.UseRightWall = True And DS.GetNumberOfWalls > 0) Then
            If (OptionIgnoreParatieCommentsB = False) Then
                S1 = S1 & "*8.2: ADD WALL LOADS AND PRESCRIBED CONDITIONS FOR RIGHT WALL" & vbCrLf
            End If

            Errormsg = PAR_GEN_NODES(DS.Surcharges, DS.LineLoads, ST.Count - 1, DS.PrescribedLoads, 1, DS_String(1), DS.Staging(1).MyWall)
            S1 = S1 & TABstring & Errormsg
        End If

        If (OptionIgnoreParatieCommentsB = False) Then
            S1 = S1 & "* END OF NODE ADDITION" & vbCrLf
        End If

        S1 = S1 & vbCrLf

        KeyA = -1

        ' With UseZeroStage, only stage 0 is written and the prescribed-conditions block is left
        ' out.
        If (UseZeroStage = True) Then
            Bnstages = 0
        End If

        WriteScratch = True
        GWLtop = -1.0
        GWLbot = -1.0
        SP_Ztop = -1.0
        SP_ZBot = -1.0

        If (UseZeroStage = False) Then
            ' The section heading is written only when the helper returns commands.
            Errormsg = PAR_ADD_PRESCRIBED(DS.PrescribedLoads, DS_String, MyI.UnitSystem, MyI)
            If (Errormsg <> "") Then
                If (OptionIgnoreParatieCommentsB = False) Then
                    S1 = S1 & "* 9.2 ADD PRESCRIBED CONDITIONS FOR ALL WALLS" & vbCrLf
                End If
                S1 = S1 & TABstring & Errormsg
                S1 = S1 & vbCrLf
            End If
        End If

        '***************************************************
        '9.3: IRREGULAR UPHILL SURFACES MODELED AS STRIP LOADS
        '***************************************************

        If (UseCustomLineMode = True And CondL1 = True) Then
        Else
            For F = 0 To Bnstages
                Try
                    ' Loads the stage's soil code into Soilcode0 before its load factor is read;
                    ' on failure, the previous stage's code remains.
                    Call DS.Return_TempUserCode(F, SoilCodeIndex1, Soilcode0)
                Catch ex As Exception
                End Try

                Try
                    Errormsg = ""
                    LoadFactor = 1.0
                    ' With the global multiplier flag set, F_LP is divided by F_DriveEarth. For
                    ' example, 1.5 / 1.25 = 1.2, which avoids applying the earth factor twice.
                    LoadFactor = Soilcode0.S(0).F_LP
                    If (Soilcode0.S(0).UseGlobalMultiplierInParatie = True) Then
                        LoadFactor = Soilcode0.S(0).F_LP / Soilcode0.S(0).F_DriveEarth
                    End If

                    ' Irregular uphill ground at the excavation base is turned into strip loads
                    ' for this stage.
                    Errormsg = PAR_GenerateUphillStripsForSurfaceAtExcavationBase(F, DS_String(0), DrivingSides(0), DS.Staging(0).S(F), DS.Staging(0).MyWall,
                        DS.Staging(0).Water, DS, MyB, MySoils, 4, 1.0, LoadFactor, P3)

                    If (Errormsg <> "") Then
                        S1 = S1 & vbCrLf
                        S1 = S1 & "*9.3.a: The uphill surface for the left wall is irregular and has been modeled as a series of strip loads" & vbCrLf
                        If (Soilcode0.S(0).UseGlobalMultiplierInParatie = True) Then
                            S1 = S1 & "*   a load factor of " & LoadFactor & "  is applied for the irregular surface since results are multiplied by " & Soilcode0.S(0).F_DriveEarth & vbCrLf
                        End If
                        S1 = S1 & Errormsg
                        S1 = S1 & vbCrLf
                    End If
                Catch ex As Exception
                End Try
            Next
        End If

        If (DS.UseRightWall = True) Then
            Errormsg = ""
            For F = 0 To Bnstages
                Try
                    Call DS.Return_TempUserCode(F, SoilCodeIndex1, Soilcode0)
                Catch ex As Exception
                End Try

                ' Custom layer-line mode skips every right-wall stage here, because CondR1 is
                ' always True in that mode.
                If (UseCustomLineMode = True And CondR1 = True) Then Continue For

                Try
                    Errormsg = ""
                    LoadFactor = 1.0
                    ' Stages flagged with inclinometers in UseInclinometersR get no uphill strips
                    ' for the right wall.
                    If (UseInclinometersR(F) = False) Then
                        LoadFactor = 1.0
                        LoadFactor = Soilcode0.S(0).F_LP
                        If (Soilcode0.S(0).UseGlobalMultiplierInParatie = True) Then
                            LoadFactor = Soilcode0.S(0).F_LP / Soilcode0.S(0).F_DriveEarth
                        End If

                        Errormsg = PAR_GenerateUphillStripsForSurfaceAtExcavationBase(F, DS_String(1), DrivingSides(1), DS.Staging(1).S(F), DS.Staging(1).MyWall,
                            DS.Staging(1).Water, DS, MyB, MySoils, 4, 1.0, LoadFactor, P3)

                        If (Errormsg <> "") Then
                            S1 = S1 & "*9.3.b: The uphill surface for right wall is irregular and has been modeled as a series of strip loads" & vbCrLf
                            If (Soilcode0.S(0).UseGlobalMultiplierInParatie = True) Then
                                S1 = S1 & "*   a load factor of " & LoadFactor & "  is applied for the irregular surface since results are multiplied by " & Soilcode0.S(0).F_DriveEarth & vbCrLf
                            End If
                            S1 = S1 & Errormsg
                        End If
                    End If
                Catch ex As Exception
                End Try
            Next
        End If

        '*************************************************************
        '10: GENERATE CONSTRUCTION STEPS
        '*************************************************************

        'SET FINAL Eratios FOR ALL STAGES

        HSsmall.SetEratiosForAllStages(DS.Staging(0).S, EratioL, MySoils, DS.Staging(0).Wres, DS, 0, MyB, SoilCodeIndex1, DS.Staging(0).MyWall, P3)

        ' Right-wall stiffness ratios use MyBR when a separate right boring exists, otherwise MyB.
        ' The left-wall ratios were computed just above, and both are read in section 23 of each
        ' step.
        If (DS.UseRightWall = True) Then
            If (UseR = True) Then
                HSsmall.SetEratiosForAllStages(DS.Staging(1).S, EratioLR, MySoils, DS.Staging(1).Wres, DS, 1, MyBR, SoilCodeIndex1, DS.Staging(1).MyWall, P3)

            Else
                HSsmall.SetEratiosForAllStages(DS.Staging(1).S, EratioLR, MySoils, DS.Staging(1).Wres, DS, 1, MyB, SoilCodeIndex1, DS.Staging(1).MyWall, P3)

            End If
        End If

        S1 = S1 & "****************************************************************" & vbCrLf
        S1 = S1 & "* 10: GENERATE ALL STEP/STAGES" & vbCrLf

        ' One step per stage from 0 to Bnstages. Everything for a stage must be written between
        ' its "step" line and "ENDSTEP".
        For F1 = 0 To Bnstages

            If (OptionIgnoreComments = False) Then
                S1 = S1 & "*****************************************************************" & vbCrLf
            End If

            S1 = S1 & "*START DATA FOR STAGE: " & F1 & " Name: " & ST(F1).Name & vbCrLf
            ' The stage number and name label the step; the stage names come from ST.
            S1 = S1 & "step " & F1 & " : " & ST(F1).Name & vbCrLf

            '***************************************************
            '10.0:  ADD WALL BEAM
            '***************************************************

            If (OptionIgnoreComments = False) Then
                S1 = S1 & vbCrLf
            End If

            S1 = S1 & "setwall " & DS_String(0) & vbCrLf

            ' Beam add/remove commands are produced only for walls whose base becomes inactive in
            ' some stage; an empty result means no change from the previous stage.
            If (Beam_Removed_CNSTR = True) Then
                Errormsg = ""
                Errormsg = AddParatieWallBeam(DS.Staging(0).S, DS_String(0) & "_BEAM", F1, TABstring)
                If (Errormsg <> "") Then
                    If (OptionIgnoreComments = False) Then
                        S1 = S1 & TABstring & "*Left base wall beam added or removed, change from previous stage" & vbCrLf
                    End If
                    S1 = S1 & Errormsg & vbCrLf
                End If
            End If

            Try
                ' The stage soil code feeds the earthquake check and the moment and line-load
                ' factors later in this step.
                Call DS.Return_TempUserCode(F1, SoilCodeIndex1, Soilcode0)
            Catch ex As Exception
            End Try

            '***************************************************
            '10.1  EARTHQUAKE EFFECTS

            EQuse = False
            EQuse = DS.Staging(0).S(F1).EQ_Use
            ' A stage asks for earthquake effects, but a zero F_EQ in its soil code turns them
            ' off, with a comment line explaining why.
            If (DS.Staging(0).S(F1).EQ_Use = True) Then
                If (Soilcode0.S(0).F_EQ = 0.0) Then
                    S1 = S1 & "*     Earthquake effects are ignored in the selected design approach because earthquake factor is 0" & vbCrLf
                    EQuse = False
                End If
            End If

            If (OptionIgnoreParatieCommentsB = False) Then
                S1 = S1 & vbCrLf
            End If

            'MOD CT2019 9/24/16  ADD SUPPORT IF THEY CONNECT BOTH WALLS

            If (DS.GetNumberOfWalls > 0) Then

                If (PointsSupportTotalB >= 0) Then

                    If (OptionIgnoreParatieCommentsB = False) Then
                        S1 = S1 & TABstring & "*10.0.A: ADD SUPPORTS THAT BRACE BOTH WALLS" & vbCrLf
                    End If

                    For II = 0 To PointsSupportTotalB
                        ' Both-wall supports are added in the stage given by SUPPORT_INDEX_B,
                        ' before either wall's own data.
                        If (SUPPORT_INDEX_B(II) = F1) Then
                            S1 = S1 & TABstring & TABstring & "ADD " & K1B(II) & vbCrLf
                        End If
                    Next

                    If (OptionIgnoreParatieCommentsB = False) Then
                        S1 = S1 & vbCrLf
                    End If

                End If

            End If

            'Mod  CNSTR NO CONSTRUCTION SET UP, ALL BEAMS
            If (DS.BaseWallIsActive(0, F1) = False) Then
                ' An inactive left base wall skips only its element beams here. Geometry, water
                ' and surface loads are still written later in the step.
                If (OptionIgnoreComments = False) Then
                    S1 = S1 & "* LEFT WALL IS NOT ACTIVE SOME INPUT SKIPPED FOR THIS WALL, GEOMETRY AND SURFACE LOADS TO BE GENERATED" & vbCrLf
                End If
            Else
                If (OptionIgnoreComments = False) Then
                    S1 = S1 & "* DATA FOR LEFT WALL" & vbCrLf
                End If

                S1 = S1 & "setwall " & DS_String(0) & vbCrLf

                'ADD WALL ELEMENT BEAMS- ONLY FOR LEFT WALL
                Try

                    Errormsg = ""
                    For II = 0 To DS.WallElements.Count - 1
                        If (DS.WallElements(II).WallIndex = 0) Then
                            Errormsg = ""
                            ' An element whose activity changes in this stage gets add or remove
                            ' commands; an unchanged element returns an empty string.
                            Errormsg = DS.WallElements(II).AddParatieBeam("WEL_" & II, F1, TABstring)

                            If (Errormsg <> "") Then
                                If (OptionIgnoreComments = False) Then
                                    S1 = S1 & TABstring & "* LEFT WALL ELEMENT " & II & " ADDED OR REMOVED" & vbCrLf
                                End If
                                S1 = S1 & Errormsg
                            End If

                            Errormsg = ""
                            S1R = ""

                            ' The description in S1R is written only when comments are enabled,
                            ' while the property change command is always written.
                            Errormsg = DS.WallElements(II).GenerateVariableThicknessCommand("WEL_" & II, F1, STRUCTURAL_MaterialIndex(II), STRUCTURAL_MaterialUnitWeight(II), UseLampd(II),
                                    P3.WallSections, MyI, S1R, TABstring, MC, MST, DS, P3)

                            If (Errormsg <> "") Then
                                If (OptionIgnoreComments = False) Then
                                    S1 = S1 & S1R & vbCrLf
                                End If

                                S1 = S1 & TABstring & Errormsg       'ADD STRING CHANGE SECTION PROPERTIES
                            End If

                        End If

                    Next
                Catch ex As Exception
                End Try
            End If

            '***************************************************
            '10.a:  GENERATE PARAMETER CHANGES IN SOIL PROPERTIES or layer for this stage
            '***************************************************

            Try

                '**********************************************
                'DEFINE PROGRESSIVE USER CHANGES IN SOIL PROPERTIES
                'INCLUDES EQUATION CORRECTION FOR THRUST MODE
                '**********************************************

                If (OptionIgnoreParatieCommentsB = False) Then
                    S1 = S1 & "*10.a: DESCRIBE Kp, Ka Changes for this stage due to Defined Wall Friction, Slope or Strength Code Changes " & vbCrLf
                    ' Layers are numbered from 1. Note the swapped index order: TS1 to TS4 take
                    ' (layer, stage), while TS1K and TS2K take (stage, layer).
                    For J = 1 To Eupper.GetUpperBound(0)
                        S1 = S1 & "* LAYER " & J & " Stage " & F1 & vbCrLf
                        If (TS1(J, F1) <> "") Then S1 = S1 & TS1(J, F1)
                        If (TS3(J, F1) <> "") Then
                            S1 = S1 & TS3(J, F1)
                            S1 = S1 & TS4(J, F1)
                        End If
                        If (TS2(J, F1) <> "") Then
                            S1 = S1 & TS2(J, F1)
                            S1 = S1 & TS2B(J, F1)
                        End If
                        If (TS1K(F1, J) <> "") Then S1 = S1 & TS1K(F1, J)
                        If (TS2K(F1, J) <> "") Then S1 = S1 & TS2K(F1, J)

                        S1 = S1 & "* END LAYER " & J & " Stage : " & F1 & vbCrLf

                    Next
                    S1 = S1 & "* If Section 10.b is not specified then parameters are same as in previous stage." & vbCrLf
                    S1 = S1 & "*END 10.a" & vbCrLf
                    S1 = S1 & vbCrLf
                End If

            Catch ex8 As Exception
            End Try

            ' Builds this stage's soil-property change commands from the arrays filled before the
            ' loop. An empty result means parameters stay as in the previous stage.
            Errormsg = PAR_GEN_CHANGES(F1, AA1_temp, AA2_temp, MyB, Eupper, EL_sp_temp, Ka_temp, Kp_temp, SLOPE_temp, PhiR_Temp, SoikCU_temp, eSU, eSU_OCR, MySoils,
                Su_Temp, Fr_Temp, eSUB, eSU_OCR_Temp, CuT, FrT, TABstring & TABstring, DS_String(0), eSU_OCR_Ko, Ko, ph1X, eph2X, HSSU_tempx,
                Drain, Dr_Side, Pa, Pp, nh, sou, dr, L_or_R)

            If (Errormsg <> "") Then
                S1 = S1 & TABstring & "*10b: START GENERATE SOIL PROPERTY CHANGE COMMANDS FOR STAGE" & vbCrLf
                If (DS.UseRightWall = True) Then
                    If (OptionIgnoreParatieCommentsB = False) Then
                        S1 = S1 & TABstring & "*    Data for right wall will be specified in a different section" & vbCrLf
                    End If
                End If

                If (OptionIgnoreParatieCommentsB = False) Then
                    S1 = S1 & TABstring & "*    These changes might be associated with the use of a Strength reduction code such as EUR 7" & vbCrLf
                End If

                If (OptionIgnoreParatieCommentsB = False) Then
                    S1 = S1 & TABstring & "*    or with the user changing from drained to undrained in this stage etc." + vbCrLf
                End If

                S1 = S1 & Errormsg

                If (OptionIgnoreParatieCommentsB = False) Then
                    S1 = S1 & TABstring & "*10a: END GENERATING CHANGES FOR STAGE." + vbCrLf
                End If

                S1 = S1 & vbCrLf    'Mod NL 2DPROB 6.7.21
            End If

            'ADD SOIL CHANGE AND MATERIAL CHANGES
            Try

                ' Adds material weakening commands scheduled for this stage in DS.MAT_Changes.
                Errormsg = PAR_AddWeakMaterialCommand(F1, PAR_MNAME_st, PAR_MNAME_C, PAR_MNAME_reb, PAR_MNAME_USER, DS.MAT_Changes, MyI)
                If (Errormsg <> "") Then
                    S1 = S1 & Errormsg & vbCrLf
                End If

            Catch ex As Exception
            End Try

            'ASSIGN LEFT WALL SURFACE & WATER TABLES

            If (DS.BaseWallIsActive(0, F1) = False) Then
                If (OptionIgnoreComments = False) Then
                    S1 = S1 & "* LEFT WALL IS NOT ACTIVE GEOMETRY AND SURFACE LOADS TO BE GENERATED" & vbCrLf
                End If
            Else

                Try
                    ' The cut command uses ST's stage record, so it follows the left wall stage
                    ' list.
                    If (ST(F1).Use_Zcut = True) Then
                        S1 = S1 & "* User is using Zcut" & vbCrLf
                        S1 = S1 & "CUT " & ST(F1).Zcut & vbCrLf & vbCrLf
                    End If
                Catch ex As Exception
                End Try

                ' Stage-specific wall reductions for the left wall; the description in S1R
                ' precedes the command.
                Try

                    'MULTIPLE SOIL CODE PROPERTY CHANGES.
                    Errormsg = PAR_Generate_DRED_WALL(DS.GetWallSection(0, P3), DS.Staging(0).S(F1), F1, S1R, TABstring, DS.Staging(0).MyWall, MyI)
                    If (Errormsg <> "") Then
                        S1 = S1 & S1R
                        S1 = S1 & Errormsg & vbCrLf
                    End If

                Catch ex9 As Exception
                End Try

            End If

            If (OptionIgnoreComments = False) Then
                S1 = S1 & vbCrLf
            End If

            'GENERATE GEOMETRY COMMANDS & WATER FOR LEFT WALL
            If (OptionIgnoreParatieCommentsB = False) Then
                S1 = S1 + TABstring + "*10.1 Generate left wall water elevations for stage " & F1 & vbCrLf
            End If

            ' Writes the left wall's geometry and water elevations for this stage, using the left
            ' driving side.
            Errormsg = PAR_ADD_GEOM_WATER_CN(F1, DS.Staging(0).S, True, DS.ProjectInfo, DS.Staging(0).Wres, DrivingSide, DS)
            S1 = S1 & Errormsg

            'MOD NL 2DCTRL  PUT IN WATER PRESSURES
            If (OptionIgnoreParatieCommentsB = False) Then
                S1 = S1 & "* PASS WATER PRESSURE FROM FULL FLOW NET TO LEFT WALL" & vbCrLf
            End If

            ' Water pressures from the full flow net are written as a pressure table for the left
            ' wall.
            Errormsg = PAR_ADD_UTAB_FromWallPressures(F1, DS.Staging(0).Wres, ST, DS_String(0), DrivingSide, DS, True)
            S1 = S1 & Errormsg & vbCrLf

            '***************************************************
            '11 ADD LEFT WALL SUPPORTS
            '***************************************************

            If (DS.BaseWallIsActive(0, F1) = False) Then
            Else
                If (PointsSupportTotal >= 0) Then
                    If (OptionIgnoreParatieCommentsB = False) Then
                        S1 = S1 & TABstring & "*11: ADD LEFT WALL SUPPORTS " & vbCrLf
                    End If

                    For II = 0 To PointsSupportTotal
                        ' Adds each left support whose add stage equals this stage.
                        If (SUPPORT_INDEX_A(II) = F1) Then
                            S1 = S1 & TABstring & TABstring & "ADD " & K1(II) & vbCrLf
                        End If
                    Next

                    S1 = S1 & vbCrLf
                    Errormsg = ""
                    ' Writes capacity changes for left supports in this stage.
                    Errormsg = PAR_GenerateVariableCapacityForSupports(F1, K1, SUPPORT_INDEX_A, SUPPORT_POINTS_P, SUPPORT_POINTS_A, DS.Supports, TABstring, P3)

                    If (Errormsg <> "") Then
                        S1 = S1 & Errormsg & vbCrLf
                    End If

                End If
            End If

            '***************************************************
            '13.1: ADD SOIL PRESSURES ABOVE THE EXCAVATION -FROM LEM
            '***************************************************

            If (OptionIgnoreParatieCommentsB = False) Then
                S1 = S1 + TABstring + "*13.1: ADD LEFT WALL SOIL PRESSURES ABOVE THE EXCAVATION FROM LEM" + vbCrLf
            End If

            'MOD 2019.20 add surface line equivalent to that used for the CN logic 2019
            Errormsg = PAR_SetNetLoadingForCNmethod(DS, F1, DS_String, 0, TABstring)

            ' Net soil loading above the excavation for the left wall, from the limit-equilibrium
            ' results.
            If (Errormsg <> "") Then
                S1 = S1 & Errormsg & vbCrLf
            End If

            'MOD MULTI-STAGE 6/2022
            'USE CODE TO PROPERLY ASSIGN SURCHARGES TO WALL & NOT REPEAT

            If (F1 >= 1) Then
                ' Builds the previous stage's surcharge text only for comparison, so the same
                ' surcharge is not written again.
                S1R = PAR_FieldSurcharges_CN(DS.Surcharges, DS.Staging(0).S(F1 - 1), F1 - 1, DS.Staging(0).Wres, 0, DrivingSide, DS, SoilCodeIndex1, Y1(F1 - 1), TABstring, False, MyXML(0), P3)
            End If

            Errormsg = PAR_FieldSurcharges_CN(DS.Surcharges, DS.Staging(0).S(F1), F1, DS.Staging(0).Wres, 0, DrivingSide, DS, SoilCodeIndex1, Y1(F1), TABstring, False, MyXML(0), P3)

            ' Writes surcharges when they differ from the previous stage, and always in stage 0.
            ' For example, if stage 2 repeats stage 1, nothing is written; if stage 3 has none
            ' where stage 2 had one, a zero surcharge at the excavation level cancels it.
            If (Errormsg <> S1R Or F1 = 0) Then

                If (S1R <> "" And Errormsg = "") Then
                    ImposedSurchargeLeft = DS.Staging(0).S(F1).GetExcavationLevel
                    S1R = PARATIE_ADD_Surcharge(0.0, ImposedSurchargeLeft, 0.0, ImposedSurchargeLeft)
                    S1 = S1 & TABstring & S1R
                Else
                    S1 = S1 & TABstring & TABstring & Errormsg
                End If

            End If

            If (DS.BaseWallIsActive(0, F1) = False) Then
                'NOTHING TO ADD
            Else

                '***************************************************
                '14.1:  DESCRIBE LOADS TO BE APPLIED IN THIS STEP
                '***************************************************

                'ADD INSTALLATION FORCES IF THERE IS A USER ENTERD MOMENT
                Try
                    ' Installation moments assigned to the left wall are added for this stage
                    ' using the stage's soil code factors.
                    If (DS.MomentLoads.Count <> 0) Then
                        For II = 0 To DS.MomentLoads.Count - 1
                            If (DS.MomentLoads(II).WallIndex = 0) Then
                                Errormsg = ""
                                'Mod DSG 5/22/15 added Ulcs for asd

                                Errormsg = DS.MomentLoads(II).Return_ParatieString(F1, DS_String, Soilcode0.S(0), DS.ProjectInfo)

                                If (Errormsg <> "") Then
                                    S1 = S1 & Errormsg
                                End If
                            End If
                        Next
                    End If

                Catch ex8 As Exception
                End Try

                If (OptionIgnoreComments = False) Then
                    S1 = S1 & TABstring & "* END DATA FOR LEFT WALL  " & vbCrLf
                    S1 = S1 & vbCrLf
                End If

            End If

            '***************************************************
            '14: START DATA FOR RIGHT WALL WALL
            '***************************************************

            If (DS.GetNumberOfWalls > 0) Then

                If (OptionIgnoreParatieCommentsB = False) Then
                    S1 = S1 & TABstring & "*********************************************************" & vbCrLf
                    S1 = S1 & TABstring & "*14: DATA FOR RIGHT WALL WALL" & vbCrLf
                End If

                S1 = S1 & "setwall " & DS_String(1) & vbCrLf

                ' The right wall's activity is tested with AnyWallIsActive on its stage, whereas
                ' the left wall uses BaseWallIsActive.
                If (DS.Staging(1).S(F1).AnyWallIsActive = False) Then
                    If (OptionIgnoreComments = False) Then
                        S1 = S1 & "* RIGHT WALL IS NOT ACTIVE, ALL BEAM INPUT SKIPPED FOR THIS WALL, GEOM & WATER GENERATED" & vbCrLf
                    End If
                Else

                    If (Beam_Removed_CNSTR_R = True) Then
                        Errormsg = ""
                        Errormsg = AddParatieWallBeam(DS.Staging(1).S, DS_String(1) & "_BEAM", F1, TABstring)

                        If (Errormsg <> "") Then
                            If (OptionIgnoreComments = False) Then
                                S1 = S1 & TABstring & "*Right base wall beam added or removed, change from previous stage" & vbCrLf
                            End If

                            S1 = S1 & Errormsg & vbCrLf
                        End If
                    End If
                End If

                '***************************************************
                '14.2:  START DESCRIBING COMMANDS TO CHANGE SOIL PROPERTIES FOR THIS STAGE FOR RIGHT WALL

                Try

                    If (OptionIgnoreParatieCommentsB = False) Then
                        S1 = S1 & "*14.a: DESCRIBE Kp, Ka Changes for this stage due to Defined Wall Friction, Slope or Strength Code Changes for the 2nd wall" & vbCrLf

                        For J = 1 To EupperR.GetUpperBound(0)
                            S1 = S1 & "* LAYER " & J & " Stage " & F1 & vbCrLf

                            If (TS1R(J, F1) <> "") Then S1 = S1 & TS1R(J, F1)
                            If (TS3R(J, F1) <> "") Then
                                S1 = S1 & TS3R(J, F1)
                                S1 = S1 & TS4R(J, F1)
                            End If
                            If (TS2R(J, F1) <> "") Then
                                S1 = S1 & TS2R(J, F1)
                                S1 = S1 & TS2RB(J, F1)
                            End If

                            If (TS1KR(F1, J) <> "") Then S1 = S1 & TS1KR(F1, J)
                            If (TS2KR(F1, J) <> "") Then S1 = S1 & TS2KR(F1, J)

                            S1 = S1 & "* END LAYER " & J & " Stage : " & F1 & vbCrLf

                        Next

                        S1 = S1 & "* If Section 14.b is not specified then parameters are same as in previous stage for the 2nd wall." & vbCrLf
                        S1 = S1 & "*END 14.a" & vbCrLf
                        S1 = S1 & vbCrLf
                    End If

                Catch ex8 As Exception
                End Try

                '14.b GENERATE SOIL PROPERTY CHANGE COMMANDS FOR STAGE, FOR 2ND WALL

                If (UseR = False) Then
                    ' Right-wall change commands read MyB or MyBR depending on UseR, paired with
                    ' the right-wall parameter arrays.
                    Errormsg = PAR_GEN_CHANGES(F1, AA1_tempR, AA2_tempR, MyB, EupperR, EL_sp_tempR, Ka_tempR, Kp_tempR, SLOPE_tempR, PhiR_TempR, SoikCU_tempR, eSUR, eSU_OCRR, MySoils,
                        Su_TempR, Fr_TempR, eSUBR, eSU_OCR_TempR, CuTR, FrTR, TABstring & TABstring, DS_String(1), eSU_OCR_KoR, KoR, ph1XR, eph2XR, HSSU_tempR,
                        DrainR, Dr_SideR, PaR, PpR, nhR, souR, drR, L_or_RR)
                Else
                    Errormsg = PAR_GEN_CHANGES(F1, AA1_tempR, AA2_tempR, MyBR, EupperR, EL_sp_tempR, Ka_tempR, Kp_tempR, SLOPE_tempR, PhiR_TempR, SoikCU_tempR, eSUR, eSU_OCRR, MySoils,
                        Su_TempR, Fr_TempR, eSUBR, eSU_OCR_TempR, CuTR, FrTR, TABstring & TABstring, DS_String(1), eSU_OCR_KoR, KoR, ph1XR, eph2XR, HSSU_tempR,
                        DrainR, Dr_SideR, PaR, PpR, nhR, souR, drR, L_or_RR)
                End If

                If (Errormsg <> "") Then
                    If (OptionIgnoreParatieCommentsB = False) Then
                        S1 = S1 & TABstring & "*14b: START GENERATE SOIL PROPERTY CHANGE COMMANDS FOR STAGE, FOR 2nd WALL" & vbCrLf
                        S1 = S1 & TABstring & "*    These changes might be associated with the use of a Strength reduction code such as EUR 7" & vbCrLf
                        S1 = S1 & TABstring & "*    or with the user changing from drained to undrained in this stage etc." + vbCrLf
                    End If

                    S1 = S1 & Errormsg

                    If (OptionIgnoreParatieCommentsB = False) Then
                        S1 = S1 & TABstring & "*14a: END GENERATING CHANGES FOR STAGE." + vbCrLf
                    End If

                    S1 = S1 & vbCrLf
                End If

                ' Variable slab and strut commands for both-wall supports are written only when
                ' both walls are active in this stage.
                If (DS.Staging(1).S(F1).AnyWallIsActive = False Or DS.BaseWallIsActive(0, F1) = False) Then
                    'NOTHING TO ADD
                Else
                    'VARIABLE COMMANDS FOR SLABS AND STRUTS THAT CONNECT BOTH WALLS
                    Try
                        ' An unfilled K1B makes GetUpperBound throw, and the catch skips this
                        ' block.
                        If (K1B.GetUpperBound(0) >= 0) Then
                            Errormsg = ""
                            Errormsg = PAR_GenerateVariableForSlabsStruts(F1, K1B, SUPPORT_INDEX_B, SUPPORT_POINTS_PB, SUPPORT_POINTS_B, DS.Supports, TABstring)
                            If (Errormsg <> "") Then
                                If (OptionIgnoreParatieCommentsB = False) Then
                                    S1 = S1 & TABstring & "*14c: Generate variable commands for slabs and trus elements that connect both walls" & vbCrLf
                                End If
                                S1 = S1 & Errormsg & vbCrLf
                            End If
                        End If
                    Catch ex As Exception
                    End Try
                End If

                If (DS.Staging(1).S(F1).AnyWallIsActive = False) Then
                Else
                    'ADD WALL ELEMENT BEAMS- ONLY FOR RIGHT WALL
                    Try
                        Errormsg = ""
                        For II = 0 To DS.WallElements.Count - 1
                            If (DS.WallElements(II).WallIndex = 1) Then
                                Errormsg = ""
                                Errormsg = DS.WallElements(II).AddParatieBeam("WER_" & II, F1, TABstring)

                                If (Errormsg <> "") Then
                                    If (OptionIgnoreComments = False) Then
                                        S1 = S1 & TABstring & "* RIGHT WALL ELEMENT " & II & " ADDED OR REMOVED" & vbCrLf
                                    End If
                                    S1 = S1 & Errormsg
                                End If

                                Errormsg = ""
                                S1R = ""

                                ' Right elements use the same first-active-stage material data as
                                ' the left elements, indexed by element position.
                                Errormsg = DS.WallElements(II).GenerateVariableThicknessCommand("WER_" & II, F1, STRUCTURAL_MaterialIndex(II), STRUCTURAL_MaterialUnitWeight(II), UseLampd(II),
                                        P3.WallSections, MyI, S1R, TABstring, MC, MST, DS, P3)

                                If (Errormsg <> "") Then
                                    If (OptionIgnoreComments = False) Then
                                        S1 = S1 & S1R & vbCrLf
                                    End If

                                    S1 = S1 & TABstring & Errormsg
                                End If
                            End If
                        Next
                    Catch ex As Exception
                    End Try

                    Try
                        Errormsg = PAR_Generate_DRED_WALL(DS.GetWallSection(1, P3), DS.Staging(1).S(F1), F1, S1R, TABstring, DS.Staging(1).MyWall, DS.ProjectInfo)
                        If (Errormsg <> "") Then
                            S1 = S1 & S1R
                            S1 = S1 & Errormsg & vbCrLf
                        End If
                    Catch ex As Exception
                    End Try
                End If

                S1 = S1 & vbCrLf

                'GENERATE GEOMETRY COMMANDS & WATER FOR RIGHT WALL
                If (OptionIgnoreParatieCommentsB = False) Then
                    S1 = S1 & TABstring & "*14.1 Generate right wall water elevations for stage " & F1 & vbCrLf
                End If

                ' Writes the right wall's geometry, water and flow-net pressures with DrivingSideR
                ' and the right wall's own stages.
                Errormsg = PAR_ADD_GEOM_WATER_CN(F1, DS.Staging(1).S, False, DS.ProjectInfo, DS.Staging(1).Wres, DrivingSideR, DS)
                S1 = S1 & Errormsg

                If (OptionIgnoreParatieCommentsB = False) Then
                    S1 = S1 & "* PASS WATER PRESSURE FROM FULL FLOW NET TO RIGHT WALL" & vbCrLf
                End If

                Errormsg = PAR_ADD_UTAB_FromWallPressures(F1, DS.Staging(1).Wres, DS.Staging(1).S, DS_String(1), DrivingSideR, DS, True)
                S1 = S1 & Errormsg
                S1 = S1 & vbCrLf

                If (DS.Staging(1).S(F1).AnyWallIsActive = False) Then
                Else
                    'SUPPORT MOD CT2019 9/24/16
                    If (PointsSupportTotalR >= 0) Then

                        If (OptionIgnoreParatieCommentsB = False) Then
                            S1 = S1 & TABstring & "*15.1: ADD RIGHT WALL SUPPORTS " & vbCrLf
                        End If

                        For II = 0 To PointsSupportTotalR
                            ' Adds each right support whose add stage equals this stage, then
                            ' writes its capacity changes.
                            If (SUPPORT_INDEX_R(II) = F1) Then
                                S1 = S1 & TABstring & TABstring & "ADD " & K1R(II) & vbCrLf
                            End If
                        Next

                        S1 = S1 & vbCrLf

                        Errormsg = ""

                        Errormsg = PAR_GenerateVariableCapacityForSupports(F1, K1R, SUPPORT_INDEX_R, SUPPORT_POINTS_PR, SUPPORT_POINTS_R, DS.Supports, TABstring, P3)

                        If (Errormsg <> "") Then
                            S1 = S1 & Errormsg & vbCrLf
                        End If
                    End If

                    UseZeroStageSU = False
                End If

                'GENERATE SOIL PRESSURES ABOVE THE EXCAVATION

                If (OptionIgnoreParatieCommentsB = False) Then
                    S1 = S1 & TABstring & "*17.1: ADD RIGHT WALL SOIL PRESSURES ABOVE THE EXCAVATION FROM LEM" + vbCrLf
                End If

                Errormsg = PAR_SetNetLoadingForCNmethod(DS, F1, DS_String, 1, TABstring)

                If (Errormsg <> "") Then
                    S1 = S1 & Errormsg & vbCrLf
                End If

                'MOD 2022   ADD STRIP SURCHARGE FROM R WALL BACKFILL
                'MOD MULTI-STAGE 6/2022

                If (F1 >= 1) Then
                    ' Same previous-versus-current surcharge comparison as the left wall, using
                    ' the right wall's stages and driving sides.
                    S1R = PAR_FieldSurcharges_CN(DS.Surcharges, DS.Staging(1).S(F1 - 1), F1 - 1, DS.Staging(1).Wres, 1, DrivingSideR, DS, SoilCodeIndex1, Y2(F1 - 1), TABstring, False, MyXML(0), P3)
                End If

                Errormsg = PAR_FieldSurcharges_CN(DS.Surcharges, DS.Staging(1).S(F1), F1, DS.Staging(1).Wres, 1, DrivingSideR, DS, SoilCodeIndex1, Y2(F1), TABstring, False, MyXML(0), P3)

                If (Errormsg <> S1R Or F1 = 0) Then
                    If (S1R <> "" And Errormsg = "") Then
                        ImposedSurchargeLeft = DS.Staging(1).S(F1).GetExcavationLevel
                        S1R = PARATIE_ADD_Surcharge(0.0, ImposedSurchargeLeft, 0.0, ImposedSurchargeLeft)
                        S1 = S1 & TABstring & S1R
                    Else
                        S1 = S1 & TABstring & TABstring & Errormsg
                    End If
                End If

                'ADD INSTALLATION FORCES IF THERE IS A USER ENTERD MOMENT
                If (DS.Staging(1).S(F1).AnyWallIsActive = False) Then
                    'NOTHING TO ADD
                Else

                    Try
                        If (DS.MomentLoads.Count <> 0) Then
                            For II = 0 To DS.MomentLoads.Count - 1
                                If (DS.MomentLoads(II).WallIndex = 1) Then
                                    Errormsg = ""
                                    Errormsg = DS.MomentLoads(II).Return_ParatieString(F1, DS_String, Soilcode0.S(0), DS.ProjectInfo)

                                    If (Errormsg <> "") Then
                                        S1 = S1 & Errormsg
                                    End If
                                End If
                            Next
                        End If

                    Catch ex8 As Exception
                    End Try

                End If

            End If

            '***************************************************
            '19.1: EXAMINE IF SUPPORTS ARE REMOVED FOR THE LEFT WALL
            '***************************************************
            If (OptionIgnoreParatieCommentsB = False) Then
                S1 = S1 & TABstring & "*19.1 EXAMINE IF SUPPORTS ARE REMOVED FOR LEFT WALL" & vbCrLf
            End If

            If (PointsSupportTotal >= 0) Then
                KeyA = -1
                ' KeyA resets per group, so "setwall" is written once before the first removal.
                ' For example, two left supports removed in stage 4 give one setwall line and two
                ' REMOve lines.
                For II = 0 To PointsSupportTotal
                    If (SUPPORT_POINTS_P(II) = F1) Then
                        KeyA = KeyA + 1
                        If (KeyA = 0) Then
                            S1 = S1 & TABstring & TABstring & "setwall " & DS_String(0) & vbCrLf
                        End If
                        S1 = S1 & TABstring & TABstring & "REMOve " & K1(II) & vbCrLf
                    End If

                Next

            End If

            '***************************************************
            '19.2.1:EXAMINE IF RIGHT SUPPORTS ARE REMOVED FOR THE RIGHT WALL
            '***************************************************

            If (DS.GetNumberOfWalls > 0) Then
                If (OptionIgnoreParatieCommentsB = False) Then
                    S1 = S1 & TABstring & "*19.2.1 EXAMINE IF SUPPORTS ARE REMOVED FOR RIGHT WALL" & vbCrLf
                End If

                If (PointsSupportTotalR >= 0) Then

                    KeyA = -1

                    For II = 0 To PointsSupportTotalR
                        If (SUPPORT_POINTS_PR(II) = F1) Then
                            KeyA = KeyA + 1
                            If (KeyA = 0) Then
                                S1 = S1 & TABstring & TABstring & "setwall " & DS_String(1) & vbCrLf
                            End If

                            S1 = S1 & TABstring & TABstring & "REMOve " & K1R(II) & vbCrLf
                        End If
                    Next
                End If

                ' REMOVE SUPPORTS THAT BRACE BOTH WALLS

                If (OptionIgnoreParatieCommentsB = False) Then
                    S1 = S1 & TABstring & "*19.2.2 EXAMINE IF SUPPORTS ARE REMOVED FOR BOTH WALLS" & vbCrLf
                End If

                If (PointsSupportTotalB >= 0) Then

                    KeyA = -1

                    For II = 0 To PointsSupportTotalB
                        If (SUPPORT_POINTS_PB(II) = F1) Then
                            KeyA = KeyA + 1
                            If (KeyA = 0) Then
                                ' Removals of supports bracing both walls are written under the
                                ' right wall's label.
                                S1 = S1 & TABstring & TABstring & "setwall " & DS_String(1) & vbCrLf
                            End If

                            S1 = S1 & TABstring & TABstring & "REMOve " & K1B(II) & vbCrLf
                        End If
                    Next
                End If

            End If

            '***************************************************
            '19: END SUPPORT REMOVAL
            '***************************************************

            If (OptionIgnoreParatieCommentsB = False) Then
                S1 = S1 & TABstring + "* 19: END SUPPORT REMOVAL" + vbCrLf
            End If

            S1 = S1 & vbCrLf

            '**************************************************
            '20.1: LATERAL LINE LOADS PLACED DIRECTLY ON WALL
            '***************************************************

            If (OptionIgnoreParatieCommentsB = False) Then
                S1 = S1 & TABstring & "*20: ADD LATERAL LINE LOADS PLACED DIRECTLY ON WALL" & vbCrLf
            End If

            Try
                If (DS.LineLoads.Count <> 0) Then
                    For II = 0 To DS.LineLoads.Count - 1
                        ' Only line loads that act on the wall and are active in this stage are
                        ' written; LoadFactor_LineLoad may also append text to S1.
                        If (DS.LineLoads(II).IsActive(F1) = True And DS.LineLoads(II).IsOnWall = True) Then
                            LoadFactor = 1.0

                            If (DS.LineLoads(II).WallIndex <= 0) Then   '0 is left hand side
                                LoadFactor = MOD_LoadCombinations.LoadFactor_LineLoad(F1, DS.LineLoads(II), II, DS, DS.Staging(0).S(F1), Soilcode0, 0, S1, QLIP(F1), Soilcode0.S(0).UseGlobalMultiplierInParatie,
                                   Soilcode0.S(0).F_DriveEarth, TABstring)   ' MOD LL COMBO 10/13/18
                            ElseIf (DS.LineLoads(II).WallIndex = 1) Then
                                LoadFactor = MOD_LoadCombinations.LoadFactor_LineLoad(F1, DS.LineLoads(II), II, DS, DS.Staging(1).S(F1), Soilcode0, 0, S1, QLIPR(F1), Soilcode0.S(0).UseGlobalMultiplierInParatie,
                                   Soilcode0.S(0).F_DriveEarth, TABstring)   ' MOD LL COMBO 10/13/18
                            End If

                            ' Wall index 0 or negative maps to the left label. For example, Px of
                            ' 10 with a factor of 1.2 at depth Z writes "load step Leftwall Z 1
                            ' 12".
                            S1 = S1 & TABstring & TABstring & "load step " & DS_String(Math.Max(DS.LineLoads(II).WallIndex, 0)) & " " & DS.LineLoads(II).Z(F1) & " 1 " & DS.LineLoads(II).Px(F1) * LoadFactor & vbCrLf
                        End If
                    Next
                End If
            Catch ex10 As Exception
            End Try

            S1 = S1 & vbCrLf

            '******************************************************
            '23.1: Generate soil properties if degradation of E modulus with increasing load is used.
            '******************************************************
            Try
                ' Without a separate right boring, both walls use MyB, ARRAY_SoilLayers and the
                ' left user soil-change data; only the stiffness ratios differ per wall.
                If (UseR = False) Then
                    Errormsg = ""
                    ' The stiffness commands are appended once directly, and again after a setwall
                    ' line when non-empty.
                    Errormsg = HSsmall.SetNLengineSTIFFACcommands(F1, ARRAY_SoilLayers, EratioL, MySoils, TABstring, MyB, L_or_R)
                    If (Errormsg <> "") Then
                        S1 = S1 & Errormsg & vbCrLf
                    End If

                    If (Errormsg <> "") Then       'Change left wall properties
                        If (OptionIgnoreParatieCommentsB = False) Then
                            S1 = S1 & TABstring & "*23.a: GENERATE HS Small Approxiamte E changes" & vbCrLf
                        End If

                        S1 = S1 & TABstring & "setwall " & DS_String(0) & vbCrLf
                        S1 = S1 & Errormsg
                    End If

                    Errormsg = ""
                    ' START GENERATE SOIL CHANGES AS DEFINED BY USER - USER DIRECT
                    Errormsg = PAR_GenerateSoilChangeCommands(DS.Soil_Changes, AA1_temp, MyB, ARRAY_SoilLayers, F1, MyI.UnitSystem, TABstring & TABstring, L_or_R, 0, DS)

                    If (Errormsg <> "") Then
                        If (OptionIgnoreParatieCommentsB = False) Then
                            S1 = S1 & TABstring & "*23: GENERATE SOIL CHANGE COMMANDS, AS DEFINED DIRECTLY BY USER" & vbCrLf
                        End If

                        S1 = S1 & TABstring & "setwall " & DS_String(0) & vbCrLf
                        S1 = S1 & Errormsg
                    End If

                    If (DS.UseRightWall = True) Then

                        'do changes in properties as specified by user for right wall
                        Errormsg = ""
                        Errormsg = HSsmall.SetNLengineSTIFFACcommands(F1, ARRAY_SoilLayers, EratioLR, MySoils, TABstring, MyB, L_or_RR)

                        If (Errormsg <> "") Then
                            S1 = S1 & Errormsg & vbCrLf
                        End If

                        If (Errormsg <> "") Then       'Only stacked Changes
                            If (OptionIgnoreParatieCommentsB = False) Then
                                S1 = S1 & TABstring & "*23.b: GENERATE HS Small Approxiamte E changes" & vbCrLf
                            End If

                            S1 = S1 & TABstring & "setwall " & DS_String(1) & vbCrLf
                            S1 = S1 & Errormsg
                        End If

                        ' START GENERATE SOIL CHANGES AS DEFINED BY USER - USER DIRECT
                        Errormsg = ""

                        Errormsg = PAR_GenerateSoilChangeCommands(DS.Soil_Changes, AA1_temp, MyB, ARRAY_SoilLayers, F1, MyI.UnitSystem, TABstring & TABstring, L_or_R, 1, DS)
                        If (Errormsg <> "") Then
                            S1 = S1 & vbCrLf

                            If (OptionIgnoreParatieCommentsB = False) Then
                                S1 = S1 & TABstring & "* Redefine for right wall change commands" & vbCrLf
                            End If

                            S1 = S1 & TABstring & "setwall " & DS_String(1) & vbCrLf
                            S1 = S1 & Errormsg
                        End If
                        S1 = S1 & vbCrLf
                    End If
                Else
                    ' With a separate right boring, the right wall uses MyBR, ARRAY_SoilLayers1,
                    ' EratioLR and the layer-line indices ELXR, while the left wall uses ELX.
                    Errormsg = ""
                    Errormsg = HSsmall.SetNLengineSTIFFACcommands(F1, ARRAY_SoilLayers, EratioL, MySoils, TABstring, MyB, L_or_R)

                    If (Errormsg <> "") Then
                        S1 = S1 & Errormsg & vbCrLf
                    End If

                    If (Errormsg <> "") Then       'Change left wall properties
                        If (OptionIgnoreParatieCommentsB = False) Then
                            S1 = S1 & TABstring & "*23.a1: GENERATE HS Small Approxiamte E changes" & vbCrLf
                        End If

                        S1 = S1 & TABstring & "setwall " & DS_String(0) & vbCrLf
                        S1 = S1 & Errormsg
                    End If

                    ' START GENERATE SOIL CHANGES AS DEFINED BY USER - USER DIRECT
                    Errormsg = PAR_GenerateSoilChangeCommandsLayerLinesIndex(DS.Soil_Changes, AA1_temp, MyB, ARRAY_SoilLayers, F1, MyI.UnitSystem, TABstring & TABstring, L_or_R, ELX, 0, DS)
                    If (Errormsg <> "") Then
                        If (OptionIgnoreParatieCommentsB = False) Then
                            S1 = S1 & TABstring & "*23.A: GENERATE SOIL CHANGE COMMANDS, AS DEFINED DIRECTLY BY USER FOR LEFT WALL" & vbCrLf
                        End If

                        S1 = S1 & TABstring & "setwall " & DS_String(0) & vbCrLf
                        S1 = S1 & Errormsg
                        S1 = S1 & vbCrLf
                    End If

                    'do changes in properties as specified by user for right wall
                    Errormsg = ""
                    Errormsg = HSsmall.SetNLengineSTIFFACcommands(F1, ARRAY_SoilLayers1, EratioLR, MySoils, TABstring, MyBR, L_or_RR)

                    If (Errormsg <> "") Then
                        S1 = S1 & Errormsg & vbCrLf
                    End If

                    If (Errormsg <> "") Then       'Only stacked Changes
                        If (OptionIgnoreParatieCommentsB = False) Then
                            S1 = S1 & TABstring & "*23.b1: GENERATE HS Small Approxiamte E changes" & vbCrLf
                        End If

                        S1 = S1 & TABstring & "setwall " & DS_String(1) & vbCrLf
                        S1 = S1 & Errormsg
                    End If

                    ' START GENERATE SOIL CHANGES AS DEFINED BY USER - USER DIRECT
                    Errormsg = PAR_GenerateSoilChangeCommandsLayerLinesIndex(DS.Soil_Changes, AA1_tempR, MyBR, ARRAY_SoilLayers1, F1, MyI.UnitSystem, TABstring & TABstring, L_or_RR, ELXR, 1, DS)

                    If (Errormsg <> "") Then
                        If (OptionIgnoreParatieCommentsB = False) Then
                            S1 = S1 & TABstring & "*23.B: GENERATE SOIL CHANGE COMMANDS, AS DEFINED DIRECTLY BY USER FOR RIGHT WALL" & vbCrLf
                        End If

                        S1 = S1 & TABstring & "setwall " & DS_String(1) & vbCrLf

                        S1 = S1 & Errormsg

                    End If

                    S1 = S1 & vbCrLf
                End If
            Catch ex11 As Exception
            End Try

            '***************************************************
            '24 END DATA FOR THIS STAGE
            '***************************************************

            S1 = S1 & "ENDSTEP" + vbCrLf
            S1 = S1 & "*END DATA FOR STAGE " & F1 & " NAME: " & ST(F1).Name & vbCrLf

            S1 = S1 & "***************************************************************" & vbCrLf
            S1 = S1 & vbCrLf

        Next    'End loop of excavation stages

        ' Closing directives follow the last step.
        S1 = S1 & "set country english" & vbCrLf
        S1 = S1 & "*" & vbCrLf & "*"

        ' Returns the deck text; the caller writes it out.
        Return S1

    End Function

End Module
End Namespace
