' Builds the complete text command script for a staged nonlinear analysis of one design section
' with one or two retaining walls, and returns it as a single string. The work runs in a fixed
' order. First, water pressures, support design, driving sides and per-stage soil parameters are
' computed and stored in DS. Then the global sections are written: settings, walls, soil surfaces,
' layers, materials, beams, supports and nodes. After that, external surcharges are computed into
' each wall's Wres results, and the step-by-step block for every stage is emitted from them.
' Everything is appended to one accumulator string, and helper outputs such as MyXML and the
' arching arrays are handed back through ByRef parameters.
Imports DeepEX2014.MOD_XmlResults

Namespace DEEPEX2014
Partial Module MOD_PARATIE

    ''' <summary>
    ''' Returns the full command script. Several ByRef arguments act as outputs. MyXML is resized to
    ''' one result object per stage index, the four ArchPress arrays and ELwall1/ELwall2 are filled
    ''' at the end, and DS is changed in place (water results, DR_Side, soil code fields, Wres
    ''' surcharges). UseIB, LoadWindexB, ZItop, ZIbot, PIbot, qBase, xBase and ImpactF are only
    ''' read, indexed by stage. CHANGE_COMMAND_MODE chooses how left wall property changes are
    ''' written: 0 uses PAR_GEN_CHANGES and 1 uses PAR_GEN_UPDL_Command.
    ''' </summary>
    Public Function Generate_PARAGEN_FILE_NEW(ByRef ST As List(Of Stage), ByRef SP As List(Of Support), ByVal MyI As ProjectInformation, ByVal MyB As Boring, ByVal UseZeroStage As Boolean, ByRef MySoils As List(Of Soil), ByVal SoilCodeIndex1 As Integer, ByRef DS As DesignSection, ByRef UseIB() As Boolean, ByRef LoadWindexB() As Integer, ByRef ZItop() As Double, ByRef ZIbot() As Double, ByRef PIbot() As Double, ByRef MC() As StructuralMaterial, ByRef MST() As StructuralMaterial, ByRef MREB() As StructuralMaterial, ByRef MUSER() As StructuralMaterial, ByRef DS_index As Integer, ByRef qBase() As Double, ByRef xBase() As Double, ByRef ImpactF() As Double, ByRef OptionIgnoreComments As Boolean, ByRef UseCustomLineMode As Boolean, ByRef MyXML() As MyXML_Result, ByRef ArchPress1_I(,) As Double, ByRef ArchPress1_J(,) As Double, ByRef ArchPress2_I(,) As Double, ByRef ArchPress2_J(,) As Double, ByRef ELwall1() As Double, ByRef ELwall2() As Double, ByRef MyScratch As ScratchWriter, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef CHANGE_COMMAND_MODE As Integer) As String
        'DS is the design section that match the instance of program call.
        ' SP list of support elements
        'St list of stages
        'SP_Command is a string that changes. a line may be added, revised or expanded.

        Dim SP_Commands As String, SP_Command As String
        ' Collects explanatory text that helper calls hand back by reference. It is cleared before
        ' each such call so text from one helper is not repeated under the next, and it is
        ' appended only when comments are not suppressed.
        Dim com_Cements As String
        ' Secondary text buffer. Depending on the block it holds the right wall layer text, the
        ' previous stage's field surcharge for comparison, or the comment text returned by wall
        ' element and reduced wall helpers.
        Dim sp2 As String
        ' Despite its name, this holds only the heading line of the simplified surcharge warning,
        ' in English or Italian.
        Dim DS_Name As String

        ' Side code for the left wall. It is -1 when the final-stage ground left of the wall
        ' stands higher than on the right, +1 when the right side is higher, and is otherwise
        ' decided by water levels or by PARATIE_DrivingSide.
        Dim SailHighPL As Integer
        ' Side code for the right wall, with the same -1/+1 meaning as SailHighPL, found from the
        ' right wall's own final-stage surfaces.
        Dim SailHighPR As Integer
        ' Per-stage outputs of PARATIE_DetermineDrivingSidesAndSurfaceAnglesStage for the left
        ' wall. CorSoilCode(i) True suppresses the uphill strip generation for that stage, and
        ' DrivingSideSoilL(i) is copied into each stage's DR_Side.
        Dim CorSoilCode() As Boolean, SurfaceAngleL() As Boolean, qwLoad() As Double, qiLoad() As Double, DrivingSideSoilL() As Integer
        ' Same per-stage outputs for the right wall; they stay unfilled unless the right wall is
        ' used.
        Dim CorSoilCodeR() As Boolean, SurfaceAngleR() As Boolean, qwLoadR() As Double, qiLoadR() As Double, DrivingSideSoilR() As Integer
        Dim i As Integer
        Dim ii As Integer
        Dim iC As Integer
        Dim iStage As Integer
        ' JW is the wall that receives the gravity wall base load in a stage, and JL is the other
        ' wall whose base produces it.
        Dim JW As Integer, JL As Integer
        Dim NumLIL As Integer, NumLIR As Integer
        Dim NumStageL As Integer
        Dim LastClay As Integer
        ' Reused several times for different upper bounds: the support count, the last stage
        ' index, and the last wall element index.
        Dim LastIndex As Integer
        Dim NumLI As Integer
        ' Set only for corner shapes (ShapeType 3) and passed to PAR_GEN_SUPPORTS so support
        ' generation can take the out-of-plane angle into account.
        Dim UseParatie As Boolean
        ' Zwall is given a value only in the axisymmetric shaft case; in every other case it stays
        ' 0 when passed to PAR_ADD_WALLgeneral.
        Dim Zwall As Double, ZwallL As Double
        ' General scratch elevation. It holds, in turn, the final-stage left surface point, the
        ' wall element top, the layer start elevation, and surface levels used by the support side
        ' test.
        Dim ZM_L As Double
        Dim D_L As Double
        Dim ShorizontalL As Double

        Dim MyCodeX As General_SoilCode
        Dim MyBr As Boring
        Dim UseCustomCommandModeL As Boolean
        Dim UseCustomCommandModeR As Boolean
        Dim UseCustomBoringR As Boolean
        Dim WallCodeL As String, WallCodeR As String

        ' Mesh spacing taken from the design section and written once as the "delta" setting.
        Dim Zgap As Double
        Dim EcL As Double, EcR As Double
        Dim MaterialL As String, MaterialR As String
        ' Layer top indices returned by PAR_ADD_LAYERS. They tie the E-ratio and soil-change
        ' commands in the stage loop to the layers the script defined.
        Dim LtopsL() As Integer, LtopsR() As Integer
        ' Stiffness ratios per layer and stage, produced by HS_CALC.SetEratiosForAllStages and
        ' turned into per-stage stiffness change commands.
        Dim ERatiosL(,) As Double, ERatiosR(,) As Double
        ' Load factor applied to strips, wall surcharges and wall line loads. It is reassigned
        ' before each use, so its value depends on the block that last set it.
        Dim RT_SailPF As Double
        ' True when the base wall is inactive in at least one stage. Each stage then asks
        ' AddParatieWallBeam for add/remove commands for the base beam.
        Dim BaseWallInactiveL As Boolean, BaseWallInactiveR As Boolean
        Dim UseSafetyB As Boolean
        ' Set when the automatic driving side at stage 0 differs from the side derived from the
        ' final stage, so PAR_ADD_SOILgeneral receives the corrected side.
        Dim DrivingSideAdjustL As Boolean, DrivingSideAdjustR As Boolean
        Dim UseActualKp As Boolean

        'soil parameters for the left wall
        Dim IgnoreLayerL() As Boolean
        ' Left wall soil parameters, all filled by one call to PARATIE_SetKpKaFrCSuForAllStages.
        ' Most 2D arrays are read as (layer, stage), but UdpDescL and KpDescL are read with the
        ' stage index first.
        Dim LayerChangedL(,) As Boolean
        Dim DeltaL() As Double
        Dim KaL(,) As Double, KpL(,) As Double
        Dim PhiL() As Double
        Dim KaDrainedL(,) As Double, KpDrainedL(,) As Double
        Dim CohesionL() As Double
        Dim KaUndrainedL(,) As Double, KpUndrainedL(,) As Double
        Dim SuL(,) As Double, FrL(,) As Double, FcL(,) As Double, FsuL(,) As Double
        Dim KoL() As Double, OcrL() As Double
        Dim KaFDescL(,) As String, ArrDescL(,) As String, PhiDescL(,) As String, KaHDescL(,) As String, UdpDescL(,) As String, KpDescL(,) As String, KaDescL(,) As String
        Dim KhL(,) As Double, KvL(,) As Double
        Dim EqChangedL(,) As Boolean, DrainChangedL(,) As Boolean
        Dim KaSeisL(,) As Double, KpSeisL(,) As Double, KaeL(,) As Double, KpeL(,) As Double
        Dim GammaL() As Double, GammaSatL() As Double
        Dim EvcL(,) As Double, EurL(,) As Double, ElayL(,) As Double, EmodL(,) As Double
        Dim KhSpringL() As Double, AlphaL() As Double
        Dim ZtopL() As Double, SigVL(,) As Double, SigHL(,) As Double, ZbotL() As Double, PwaterL(,) As Double, PeffL(,) As Double

        'soil parameters for the right wall
        Dim IgnoreLayerR() As Boolean
        ' Right wall counterparts of the left parameter arrays, filled only when the right wall is
        ' used and read with the same index order.
        Dim LayerChangedR(,) As Boolean
        Dim DeltaR() As Double
        Dim KaR(,) As Double, KpR(,) As Double
        Dim PhiR() As Double
        Dim KaDrainedR(,) As Double, KpDrainedR(,) As Double
        Dim CohesionR() As Double
        Dim KaUndrainedR(,) As Double, KpUndrainedR(,) As Double
        Dim SuR(,) As Double, FrR(,) As Double, FcR(,) As Double, FsuR(,) As Double
        Dim KoR() As Double, OcrR() As Double
        Dim KaFDescR(,) As String, ArrDescR(,) As String, PhiDescR(,) As String, KaHDescR(,) As String, UdpDescR(,) As String, KpDescR(,) As String, KaDescR(,) As String
        Dim KhR(,) As Double, KvR(,) As Double
        Dim EqChangedR(,) As Boolean, DrainChangedR(,) As Boolean
        Dim KaSeisR(,) As Double, KpSeisR(,) As Double, KaeR(,) As Double, KpeR(,) As Double
        Dim GammaR() As Double, GammaSatR() As Double
        Dim EvcR(,) As Double, EurR(,) As Double, ElayR(,) As Double, EmodR(,) As Double
        Dim KhSpringR() As Double, AlphaR() As Double
        Dim ZtopR() As Double, SigVR(,) As Double, SigHR(,) As Double, ZbotR() As Double, PwaterR(,) As Double, PeffR(,) As Double

        ' Layer line indices at each wall's X. They are built only in custom line mode and
        ' consumed by PAR_GenerateSoilChangeCommandsLayerLinesIndex.
        Dim LayerIndexL() As Integer, LayerIndexR() As Integer
        ' Filled by PAR_AddGeneralMaterials and reused later by support generation and by the
        ' per-stage weak material commands, so materials must be written before either of those.
        Dim COMMANDS_MAT() As String, COMMANDS_SECTION_L() As String, COMMANDS_SECTION_R() As String, LINEARSECTION_L() As String, LINEARSECTION_R() As String
        Dim UseAxisymmetric As Boolean
        Dim LnSections As String
        Dim FixX0 As String, FixY0 As String, FixXL As String, FixYL As String
        Dim FixTop As String, FixBot As String
        Dim StiffE As Double
        Dim ElementMaterials() As String
        Dim EcLim() As Double
        ' For each wall element, the first stage index in which it is active, or -1 if it is never
        ' active. It also selects which wall property defines the element's material.
        Dim WallPropertyType() As Integer
        Dim ElementThickness() As Double
        ' Support tables per wall as returned by PAR_DET_SUPPORTS. The B set holds supports that
        ' brace both walls. The add and remove stage values are compared with the stage index in
        ' the stage loop.
        Dim SupNamesL() As String, SupIndexL() As Integer, SupAddStageL() As Integer, SupRemoveStageL() As Integer
        Dim SupNamesR() As String, SupIndexR() As Integer, SupAddStageR() As Integer, SupRemoveStageR() As Integer
        Dim SupNamesB() As String, SupIndexB() As Integer, SupAddStageB() As Integer, SupRemoveStageB() As Integer
        ' Upper bound of each support name array, or -1 when there are none; every support loop is
        ' guarded by >= 0.
        Dim NumSupportsL As Integer, NumSupportsR As Integer, NumSupportsB As Integer
        ' Side codes passed to PAR_GEN_SUPPORTS. LSX starts at 0 and becomes 1 when the final left
        ' surface lies below the right one; RSX is fixed at 1.
        Dim LSX As Integer, RSX As Integer
        ' Counts the removals emitted in one stage and wall group, so that a single "setwall" line
        ' comes before the first REMOve only.
        Dim Kaller As Integer
        ' True unless the simplified strip option is on; passed to Calc_ALL_WallSurcharges to
        ' choose how surface surcharges are distributed.
        Dim UseDistributionSurchargeApproachLEM2 As Boolean
        Dim UseWallB As Boolean
        Dim ImpactSet() As Boolean
        Dim AbutmentNote As String
        ' Depth and spread factors for the surcharge-to-strip and field surcharge helpers. They
        ' default to -1 and become 0.4 (left spread, right depth) only in strip mode with a right
        ' wall.
        Dim DepthFactorL As Double, SpreadFactorL As Double, DepthFactorR As Double, SpreadFactorR As Double
        ' Fixed wall identifiers used in every setwall, beam, load and dload line. Beam names add
        ' "_BEAM" to these.
        Dim WallNames() As String
        Dim ElevationL As Double
        Dim ElevationR As Double
        Dim ElevationLbot As Double
        Dim ElevationRbot As Double


        ' One result object for every stage index from 0 to GetNumberOfStages(). Later calls index
        ' MyXML by stage, or pass MyXML(0) for helpers that are not stage specific.
        ReDim MyXML(DS.GetNumberOfStages())
        For i = 0 To DS.GetNumberOfStages()
            MyXML(i) = New MyXML_Result
        Next


        ' Starts as a neutral code. Return_TempUserCode overwrites it with the stage-specific
        ' factors before each stage-dependent computation, so factor reads always reflect the
        ' current stage.
        MyCodeX = New General_SoilCode(0)
        SP_Commands = ""


        ' Wall codes passed to the change-command generators. The right code becomes "R" only when
        ' the right wall gets its own equivalent boring.
        WallCodeL = "L"
        WallCodeR = "L"


        ' When stage 0 of the left wall uses multiple codes, F_LPfavor is forced to 1 before
        ' anything reads MyCodeX.
        Dim tempL As Boolean = DS.Staging(0).S(0).UseMultipleCodes

        If tempL Then
            MyCodeX.S(0).F_LPfavor = 1 'without any code this = 1
        End If

        ' The header starts with comment lines naming the section, project file and generation
        ' time, so a script can be traced back to its run.
        SP_Commands = SP_Commands & "**" & vbCrLf
        SP_Commands = SP_Commands & "* NL ANALYSIS FOR DESIGN SECTION:" & DS.Name & vbCrLf
        SP_Commands = SP_Commands & "* file name: " & MyProjectFilename & vbCrLf
        SP_Commands = SP_Commands & "* Time: " & Now.ToString & vbCrLf

        ' A comment describing the thrust mode is written according to ThrustModeAuto or
        ' ThrustUserMode (0 or 1). Any other ThrustUserMode value adds no line.
        If ThrustModeAuto Then
            SP_Commands = SP_Commands & "* Automatic thrust mode used: Program automatically selects Ka Kp equation based on settings and defined friction angles" & vbCrLf
            'used to be in parameter file. Each wall will adjust for water. and ft.
        ElseIf ThrustUserMode = 0 Then
            SP_Commands = SP_Commands & "* Manual thrust mode: User defined Ka and Kp equations with approximate update of initial Ka and Kp values is soils dialog." & vbCrLf
        ElseIf ThrustUserMode = 1 Then
            SP_Commands = SP_Commands & "* Fully manual thrust mode, Ka and Kp used directly from soils dialog (Thrust tab)" & vbCrLf
        End If

        ' Corner shapes get a note and set UseParatie, which affects support generation later.
        If DS.ShapeType = 3 Then
            UseParatie = True 's'imilar to strip and corner.
            SP_Commands = SP_Commands & "* Excavation shape is defined as corner: Out-of-plane support angle is considered when appropriate." & vbCrLf
        End If


        ' Circular shafts with hoop action switch on the axisymmetric option. The wall location is
        ' the midpoint between the wall X and the first right surface point, measured from the
        ' project left edge. For example, wall X 10, surface X 12 and left edge 0 give (10+12)/2 −
        ' 0 = 11.
        If DS.ShapeType = 2 Then
            If Not DS.IgnoreWallHoopAction Then
                SP_Commands = SP_Commands & "* CIRCULAR SHAFT ANALYSIS TO BE PERFORMED WITH ONLY ONE WALL: CHECK OTHER LIMITATIONS." & vbCrLf
                SP_Commands = SP_Commands & "option axisymm" & vbCrLf
                ZwallL = (DS.Staging(0).MyWall.X + DS.Staging(0).S(0).SurfaceR(0).X) / 2 - DS.ProjectInfo.Left
                Zwall = Math.Round(ZwallL, 3)
                SP_Commands = SP_Commands & "* Xlocation of wall set at wall center line from left to wall center x= " & Math.Round(Zwall, 3) & vbCrLf
            Else
                SP_Commands = SP_Commands & "* Shaft is circular but wall hoop action is ignored. Model as 2D." & vbCrLf
            End If
        End If


        ' Heel block activations must be set before the water and support calculations below read
        ' the stage geometry.
        Call HeelBlocks_SetActivations(DS) ' toe has already be activated when building these mini borings.

        ' In custom line mode, MyB is rebuilt as an equivalent boring at the left wall X, and its
        ' top layer elevation is replaced by the stage-0 surface elevation. When no layer lines
        ' exist, the jump to Setup_DS also skips the right wall boring, so UseCustomBoringR stays
        ' False.
        If UseCustomLineMode Then
            UseCustomCommandModeL = True
            UseCustomCommandModeR = True

            If DS.LayerLines Is Nothing Then GoTo Setup_DS
            DS.LayerLines(0).GenerateEquivalentBoringAtX(0, DS.Staging(0).MyWall.X, DS, MyB, MySoils, P3)
            'Note that the left wall equivalent boring is based on changing elevations
            MyB.MyLayers(1).EL = PAR_GetTopSurfaceEL(DS.Staging(0).S, MyB.MyLayers(1).EL)
            'The rest of the boring remains the same.
        End If


        ' The right wall gets its own boring, MyBr, only here. From this point UseCustomBoringR
        ' decides whether MyBr or MyB feeds every right wall layer, parameter, stiffness and
        ' seismic call.
        If UseCustomLineMode And DS.UseRightWall Then
            UseCustomBoringR = True

            DS.LayerLines(0).GenerateEquivalentBoringAtX(0, DS.Staging(1).MyWall.X, DS, MyBr, MySoils, P3)
            If DS.SuProfileTags.Count > 0 Then
                'we need to split layers at 5 m increments.
                Dim CutSize As Double = 5
                ' Su profile tags cause clay layers to be split into slices of 5, or of 1 when
                ' UnitSystem is above 1, so strength can vary with depth.
                If DS.ProjectInfo.UnitSystem > 1 Then CutSize = 1
                MyBr.SplitClayLayers(CutSize, DS.ProjectInfo.Bottom, MySoils)
            End If

            MyBr.MyLayers(1).EL = PAR_GetTopSurfaceEL(DS.Staging(1).S, MyBr.MyLayers(1).EL)
            'The rest of the boring remains the same.

            WallCodeR = "R"
        End If

' Target of the jump used when custom line mode has no layer lines; from here on both cases share
' the same path.
Setup_DS:


        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        '''' calc water pressures
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        Try
            ' Water pressures and support design are computed per stage only for non-conventional
            ' sections; conventional sections skip both.
            If Not UseCustomBoringR Then LastIndex = DS.Supports.Count - 1
            If Not DS.UseConventional Then
                For i = 0 To DS.GetNumberOfStages()
                    ' Loads the stage's own soil code into MyCodeX before that stage's water and
                    ' support calculations.
                    Call DS.Return_TempUserCode(i, SoilCodeIndex1, MyCodeX)
                    Try
                        ' The flow net flag is cleared so each run recomputes the water solution
                        ' instead of reusing an earlier one.
                        DS.Staging(0).S(i).FlowNetIsCalculated = False
                        If Not DS.UseRightWall Then
                            Call Calculate_WaterPressures(i, DS.Staging(0).Wres, ST(i), DS.Staging(0).S(i).Water, MyB, MyI, MySoils, UserSoilCodes(0), DS, UseCustomLineMode, DS.Staging(0).MyWall, True, MyScratch, P3)
                        End If
                        If DS.UseRightWall Then
                            DS.Staging(1).S(i).FlowNetIsCalculated = False
                            ' With two walls, water modes 3 and 7 are solved jointly for both
                            ' walls, and the right wall copies the left wall's flow net flag. Any
                            ' other mode computes each wall on its own.
                            Select Case DS.Staging(0).S(i).Water.Mode
                                Case 3, 7
                                    Call Calculate_WaterPressures_2WALLS(i, DS.Staging(0).Wres, DS.Staging(0).S(i), DS.Staging(1).S(i), DS.Staging(0).S(i).Water, DS.Staging(1).S(i).Water, MyB, NumLI, MyI, MySoils, UserSoilCodes(0), DS, UseCustomLineMode, True, MyScratch, P3)
                                    DS.Staging(1).S(i).FlowNetIsCalculated = DS.Staging(0).S(i).FlowNetIsCalculated
                                Case Else
                                    Call Calculate_WaterPressures(i, DS.Staging(0).Wres, ST(i), DS.Staging(0).S(i).Water, MyB, MyI, MySoils, UserSoilCodes(0), DS, UseCustomLineMode, DS.Staging(0).MyWall, True, MyScratch, P3)
                                    Call Calculate_WaterPressures(i, DS.Staging(1).Wres, DS.Staging(1).S(i), DS.Staging(1).S(i).Water, MyB, MyI, MySoils, UserSoilCodes(0), DS, UseCustomLineMode, DS.Staging(1).MyWall, True, MyScratch, P3)
                            End Select
                        End If
                    Catch ex As Exception
                    End Try
                    Try
                        com_Cements = ""
                        ' Support design for the stage. The comment text it returns is appended
                        ' unless comments are turned off.
                        Call Update_SupportDesign(i, DS.Supports, DS.Staging(0).MyWall, MyB, DS.ProjectInfo.UnitSystem, MySoils, MyCodeX, DS, DS_index, UseCustomLineMode, False, com_Cements, "   ", P3)
                        If Not OptionIgnoreComments And com_Cements <> "" Then SP_Commands = SP_Commands & vbCrLf & com_Cements
                        com_Cements = ""
                    Catch ex As Exception
                    End Try
                Next
            End If
        Catch ex As Exception
        End Try

        Zgap = DS.PARATIE_Mesh
        'first determine the driving side.
        Dim unit_multiplier As Double = 1
        ' Unit multipliers start at 1 and 1000 and are replaced by the unit system choice further
        ' down.
        Dim unit_multiply_u As Double = 1000
        ' Supplies the stiffness ratio arrays and the per-stage stiffness change commands.
        Dim HS_CALC As New HSsmall_Calculator
        Dim IgnoreThisStage As Boolean = False, UseSeismicStage As Boolean = False
        Dim Ingignore_Diff As Boolean = False

        Dim Stars As String = "    "
        Dim StartStage As Integer = 0
        ' LastStageL is the last stage that gets a step block; it is cut to 0 later when
        ' UseZeroStage is set.
        Dim LastStageL As Integer = ST.Count - 1
        LastIndex = ST.Count - 1

        ' Per-stage driving side for each wall, recomputed in the surcharge loops from each
        ' stage's own surfaces.
        Dim DrivingSideR() As Integer
        Dim DrivingSideL() As Integer
        ReDim DrivingSideL(LastIndex)
        ReDim DrivingSideR(LastIndex)
        Dim DrivingSideWall() As Integer

        ' One entry per wall. It stays 0 unless the automatic check below finds a difference, and
        ' for the right wall it then defaults to the opposite of the left.
        ReDim DrivingSideWall(DS.GetNumberOfWalls())

        If DS.UserDrivingSide Then
            SP_Commands = SP_Commands & "* USER SPECIFIED PROBLEM TYPE: " & DS.ProblemType & vbCrLf
        End If

        ' Compares the last left-surface point with the first right-surface point of the final
        ' stage. For example, 0 on the left against −8 on the right gives −1. A tie is broken by
        ' the water level (Z ≥ Zexc gives −1), and PARATIE_DrivingSide may then replace the
        ' result.
        ZM_L = DS.Stages(LastStageL).SurfaceL(DS.Stages(LastStageL).SurfaceL.GetUpperBound(0)).Y
        If DS.Stages(LastStageL).SurfaceR(0).Y < ZM_L Then
            SailHighPL = -1
        ElseIf DS.Stages(LastStageL).SurfaceR(0).Y > ZM_L Then
            SailHighPL = 1
        Else
            'determine sail side based on water
            If DS.Water(0, LastStageL).Z >= DS.Water(0, LastStageL).Zexc Then
                SailHighPL = -1
            Else
                SailHighPL = 1
            End If

        End If


        'determine which wall is which. Let's determine the driving side first.
        SailHighPL = PARATIE_DrivingSide(0, DS, SailHighPL) 'if water does not determine the right answer, we will specify it

        If DS.UseRightWall Then
            ' The right wall repeats the test on its own final-stage surfaces. Water ties need a
            ' strict difference here; a full tie takes the left wall's side before
            ' PARATIE_DrivingSide is applied.
            ZM_L = DS.Staging(1).S(LastStageL).SurfaceL(DS.Staging(1).S(LastStageL).SurfaceL.GetUpperBound(0)).Y
            If DS.Staging(1).S(LastStageL).SurfaceR(0).Y < ZM_L Then
                SailHighPR = -1
            ElseIf DS.Staging(1).S(LastStageL).SurfaceR(0).Y > ZM_L Then
                SailHighPR = 1
            ElseIf DS.Water(1, LastStageL).Z > DS.Water(1, LastStageL).Zexc Then
                SailHighPR = -1
            ElseIf DS.Water(1, LastStageL).Z < DS.Water(1, LastStageL).Zexc Then
                SailHighPR = 1
            Else
                SailHighPR = SailHighPL
            End If
            SailHighPR = PARATIE_DrivingSide(1, DS, SailHighPR) ' if the initial stress does not determine the side.
        End If

        ' The scan stops at the first stage where the base wall is inactive. An error leaves the
        ' flag False, and no base beam toggling is emitted.
        Try
            Dim NumLt As Integer = DS.GetNumberOfStages()

            For i = 0 To NumLt
                If Not DS.BaseWallIsActive(0, i) Then
                    BaseWallInactiveL = True
                    Exit For
                End If
            Next
        Catch ex As Exception

        End Try

        ' Same scan for the right base wall, done only when a right wall exists.
        If DS.UseRightWall Then
            Try
                Dim NumLt As Integer = DS.GetNumberOfStages()
                For i = 0 To NumLt
                    If Not DS.BaseWallIsActive(1, i) Then
                        BaseWallInactiveR = True
                        Exit For
                    End If
                Next
            Catch ex As Exception

            End Try
        End If

        ' Each soil's spring type is set to its model before any layer or parameter command is
        ' generated.
        For i = 0 To MySoils.Count - 1
            MySoils(i).SpringType = MySoils(i).Model
        Next

        ' UnitSystem 1 sets the multiplier to 144, and 2 sets both multipliers to 1. Any other
        ' system uses the project conversion factors ConvE·ConvEL and ConvC.
        If MyI.UnitSystem = 1 Then
            unit_multiplier = 144 'ksi to ksf
        ElseIf MyI.UnitSystem = 2 Then
            unit_multiplier = 1 ' psf to ksf
            unit_multiply_u = 1
        Else
            unit_multiplier = MyI.ConvE * MyI.ConvEL
            unit_multiply_u = MyI.ConvC
        End If
        ' Fills the left wall's per-stage driving sides, surface angle flags and load arrays. A
        ' failure leaves them unset, and the DR_Side copy that follows reads them.
        Try
            Call PARATIE_DetermineDrivingSidesAndSurfaceAnglesStage(DS.Staging(0).S, DS.Staging(0).S, DS.Staging(0).Wres, DS.Staging(0).Water, DS, MySoils, MyB, MyI, MyCodeX, CorSoilCode, qwLoad, SurfaceAngleL, qiLoad, DrivingSideSoilL, 0, UseCustomLineMode, SailHighPL, P3)
        Catch ex As Exception

        End Try
        If DS.UseRightWall Then
            Try
                ' The right wall pass also receives the left wall's stages as a reference
                ' alongside its own.
                Call PARATIE_DetermineDrivingSidesAndSurfaceAnglesStage(DS.Staging(1).S, DS.Staging(0).S, DS.Staging(1).Wres, DS.Staging(1).Water, DS, MySoils, MyB, MyI, MyCodeX, CorSoilCodeR, qwLoadR, SurfaceAngleR, qiLoadR, DrivingSideSoilR, 1, UseCustomLineMode, SailHighPR, P3)
            Catch ex As Exception

            End Try

        End If

        ' Stores the computed driving side in every stage so later helpers can read it from the
        ' stage object.
        For i = 0 To DS.GetNumberOfStages()
            DS.Staging(0).S(i).DR_Side = DrivingSideSoilL(i)
            If DS.UseRightWall Then DS.Staging(1).S(i).DR_Side = DrivingSideSoilR(i)
        Next

        ReDim WallNames(1)
        WallNames(0) = "Leftwall"
        WallNames(1) = "Rightwall"

        ' OptionIgnoreParatieCommentsB and OptionIgnoreComments are separate switches. The first
        ' hides section headings and notes, the second hides general comments; command lines are
        ' always written.
        If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & "*1: Define General Calculation Settings" & vbCrLf

        If ST(0).STRIP_UseParatie Then

            SP_Commands = SP_Commands & "delta " & Zgap & vbCrLf
        Else
            SP_Commands = SP_Commands & "delta " & Zgap & vbCrLf
        End If
        SP_Commands = SP_Commands & "unit " & MyI.UnitL & " " & MyI.UnitF & vbCrLf
        ' The iteration count is never written below 2. For example, a setting of 1 is written as
        ' "itemax 2".
        SP_Commands = SP_Commands & "option param itemax " & Math.Max(DS.PARATIE_Iterations, 2) & vbCrLf      'specify number of iterations
        SP_Commands = SP_Commands & vbCrLf
        If DS.ControlESP Then SP_Commands = SP_Commands & "option control TSPonly" & vbCrLf

        ' The stage number written to the solve-until option is the chosen stage plus one. For
        ' example, stopping at stage 3 writes "Option Solve Until 4".
        If DS.OptionSolveUntilStage Then
            SP_Commands = SP_Commands & vbCrLf
            SP_Commands = SP_Commands & "* User has selected to solve the solution only until stage " & DS.OptionSolveUntilStageNumber & vbCrLf
            i = DS.OptionSolveUntilStageNumber + 1
            SP_Commands = SP_Commands & "Option Solve Until " & i & vbCrLf & vbCrLf

        End If
        ' True if any stage of either wall uses a cut elevation; this decides whether the
        ' find-safety option is written.
        For i = 0 To DS.GetNumberOfStages()
            If DS.Staging(0).S(i).Use_Zcut Then

                UseSafetyB = True
                Exit For
            End If
            If DS.UseRightWall Then
                If DS.Staging(1).S(i).Use_Zcut Then
                    UseSafetyB = True
                    Exit For
                End If
            End If
        Next

        ' With OptionNoTension False, Option Find Safety is written whenever a cut is used. With
        ' it True, the no-tension control is written instead and find safety is only noted as
        ' ignored.
        If Not DS.OptionNoTension Then
            If Not OptionIgnoreComments Then
                SP_Commands = SP_Commands & "* User assumes that no tension behavior for slave elements can develop." & vbCrLf
            End If
            If UseSafetyB Then
                SP_Commands = SP_Commands & vbCrLf
                If Not OptionIgnoreComments Then
                    SP_Commands = SP_Commands & "* User is applying CUT command in atleast one stage #" & i & vbCrLf
                    SP_Commands = SP_Commands & "* Option find safety is specified here in order to enable the cut command" & vbCrLf
                End If
                SP_Commands = SP_Commands & "Option Find Safety" & vbCrLf & vbCrLf
            End If
        Else
            If Not OptionIgnoreComments Then
                SP_Commands = SP_Commands & "* User assumes tension behavior for slave elements." & vbCrLf
            End If
            SP_Commands = SP_Commands & "OPTION CONTROL NOTENSION" & vbCrLf


            If UseSafetyB Then
                SP_Commands = SP_Commands & "* OPTION FIND SAFETY IS IGNORED BECAUSE TENSION BEHAVIOR IS SPECIFIED FOR SLAVE ELEMENTS." & vbCrLf
            End If
        End If

        SP_Commands = SP_Commands & "*2. ADD GENERAL WALLS & DIMESIONS" & vbCrLf

        ' One general wall definition per wall index. Wall 0 takes the left side code and every
        ' later wall takes the right side code.
        For i = 0 To DS.GetNumberOfWalls()
            If i = 0 Then
                SP_Command = PAR_ADD_WALLgeneral(DS.Staging(i).MyWall, i, WallNames(i), DS, SailHighPL, Zwall)
            Else
                SP_Command = PAR_ADD_WALLgeneral(DS.Staging(i).MyWall, i, WallNames(i), DS, SailHighPR, Zwall)
            End If
            SP_Commands = SP_Commands & SP_Command
        Next

        'now the soil layers, assume for now left side does not change.
        SP_Commands = SP_Commands & vbCrLf
        SP_Commands = SP_Commands & "*3.1 DEFINE SURFACE FOR LEFT WALL " & vbCrLf

        ' The left surface top is the higher of the wall top and the top of its additional wall
        ' elements. If the element lookup fails, the wall top is used.
        ElevationL = DS.Staging(0).MyWall.Top
        ElevationLbot = DS.ReturnActiveWallBottom(0)

        Try
            ZM_L = DS.WallElements(0).WallElementsTopEL(DS.Staging(0).MyWall, DS.WallElements, 0)
            ElevationL = Math.Max(ZM_L, ElevationL)
        Catch ex As Exception

        End Try


        ' Runs only for automatic driving side. When the stage-0 soil side differs from the
        ' final-stage side, the final-stage side is recorded and passed on as an adjustment.
        If Not DS.UserDrivingSide Then
            'the Driving side is automatically determined at the beginning. if it is not automatically determined, then we must input the correct side.
            If DrivingSideSoilL(0) <> SailHighPL Then
                DrivingSideAdjustL = True
                DrivingSideWall(0) = SailHighPL
            End If

            If DS.UseRightWall Then
                If DrivingSideSoilR(0) <> SailHighPR Then
                    DrivingSideAdjustR = True
                    DrivingSideWall(1) = SailHighPR
                End If
            End If
        End If


        SP_Command = PAR_ADD_SOILgeneral(ST, ElevationLbot, ElevationL, WallNames(0), 0, "0_L", "0_R", DrivingSideWall(0), DS, DrivingSideAdjustL)

        SP_Commands = SP_Commands & SP_Command
        SP_Commands = SP_Commands & vbCrLf
        If DS.UseRightWall Then
            If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & "*3.2 DEFINE SURFACE FOR RIGHT WALL " & vbCrLf
            If DS.UseRightWall Then
                ' A right wall with no recorded side takes the opposite of the left. For example,
                ' left −1 gives right +1; if the left is also 0, it stays 0.
                If DrivingSideWall(1) = 0 Then DrivingSideWall(1) = -DrivingSideWall(0)
            End If

            ElevationR = DS.Staging(1).MyWall.Top
            Try
                ZM_L = DS.WallElements(0).WallElementsTopEL(DS.Staging(1).MyWall, DS.WallElements, 1)
                ElevationR = Math.Max(ZM_L, ElevationR)
            Catch ex As Exception

            End Try

            ElevationRbot = DS.ReturnActiveWallBottom(1)
            ' The right wall surface call uses a different overload that also receives the left
            ' wall's stages and the right wall's water.
            SP_Command = PAR_ADD_SOILgeneral(DS.Staging(1).S, ElevationRbot, ElevationR, WallNames(1), 1, "1_L", "1_R", DS.Staging(0).S, DS.Staging(1).Water, DrivingSideWall(1), DS, DrivingSideAdjustR)
            SP_Commands = SP_Commands & SP_Command
            SP_Commands = SP_Commands & vbCrLf
        End If

        ' Layers start at the highest wall top, so both walls' soil columns are covered.
        If DS.GetNumberOfWalls() = 0 Then
            ZM_L = ElevationL
        ElseIf DS.GetNumberOfWalls() > 0 Then
            ZM_L = Math.Max(ElevationL, ElevationR)
        End If
        ' The layer strength case defaults to factors of 1. Stage 0's selected code case replaces
        ' it, and a multiple-code case, assigned second, takes precedence over both.
        Dim MySoilCaseX As New SoilCodeCase
        Dim CodeCAseB As Boolean = False
        MySoilCaseX.F_Fr = 1
        MySoilCaseX.F_Su = 1
        MySoilCaseX.F_C = 1
        If ST(0).SoilCode_Use Then
            CodeCAseB = True
            MySoilCaseX = SoilCodes(ST(0).SoilCode_Index).S(ST(0).SoilCode_Case).Clone
        End If


        If ST(0).UseMultipleCodes Then
            CodeCAseB = True
            MySoilCaseX = UserSoilCodes(SoilCodeIndex1).S(0)
        End If


        If Not OptionIgnoreParatieCommentsB Then


            SP_Commands = SP_Commands & "*4: DEFINE SOIL LAYER ELEVATIONS & STRENGTHS" & vbCrLf


        End If

        ' Ko and OCR are adjusted for Su profiles before PAR_ADD_LAYERS writes the layers, so the
        ' written layers carry the adjusted values. With a custom right boring, the right layers
        ' are written from MyBr with code "R" and joined to the left layer text.
        If Not UseCustomBoringR Then
            'Adjust Ko for OCR, and fine layering to support variable su for paratie.
            Call PAR_AdjustBoringKoOCRforSuProfiles(MyB, DS, P3, MySoils)
            SP_Command = PAR_ADD_LAYERS(MyB, DS.Staging(0).Water.g, MySoils, ZM_L, MyI.Bottom, "L", LtopsL, MyI.UnitSystem, MySoilCaseX, CodeCAseB, MyI, DS.Auto_SoikKo_Paratie, False, WallNames(0), DS.Staging(0).S(0), DS.Staging(0).MyWall, DS, P3.SuProfiles)

        Else
            'Adjust Ko for OCR, and fine layering to support variable su for paratie.
            Call PAR_AdjustBoringKoOCRforSuProfiles(MyB, DS, P3, MySoils)
            SP_Command = PAR_ADD_LAYERS(MyB, DS.Staging(0).Water.g, MySoils, ZM_L, MyI.Bottom, "L", LtopsL, MyI.UnitSystem, MySoilCaseX, CodeCAseB, MyI, DS.Auto_SoikKo_Paratie, True, WallNames(0), DS.Staging(0).S(0), DS.Staging(0).MyWall, DS, P3.SuProfiles)
            Call PAR_AdjustBoringKoOCRforSuProfiles(MyBr, DS, P3, MySoils)
            sp2 = PAR_ADD_LAYERS(MyBr, DS.Staging(0).Water.g, MySoils, ZM_L, MyI.Bottom, "R", LtopsR, MyI.UnitSystem, MySoilCaseX, CodeCAseB, MyI, DS.Auto_SoikKo_Paratie, True, WallNames(1), DS.Staging(1).S(0), DS.Staging(1).MyWall, DS, P3.SuProfiles)
            SP_Command = SP_Command & vbCrLf & sp2


        End If

        SP_Commands = SP_Commands & SP_Command
        SP_Commands = SP_Commands & vbCrLf

        ' Chooses whether the actual Kp equations are used when the parameter sets are built
        ' below.
        UseActualKp = DS.UseActualKpEquationsInParatie
        Try
            com_Cements = ""
            ' Builds every per-layer, per-stage parameter array for the left wall, which the stage
            ' loop later turns into change commands. A failure shows a message box and leaves the
            ' arrays unfilled.
            Call PARATIE_SetKpKaFrCSuForAllStages(MyB, MySoils, DS.Staging(0).S, DS.Staging(0).Wres, SoilCodeIndex1, MyI, DS, DS.Staging(0).Water, IgnoreLayerL, LayerChangedL, DeltaL, KaL, KpL, PhiL, KaDrainedL, KpDrainedL, CohesionL, KaUndrainedL, KpUndrainedL, SuL, FrL, FcL, FsuL, KoL, OcrL, KaFDescL, ArrDescL, PhiDescL, KaHDescL, UdpDescL, KpDescL, KaDescL, KhL, KvL, UseActualKp, False, "Generate Parameters for 1st Wall in NL Engine", EqChangedL, DrainChangedL, UseCustomLineMode, UseCustomCommandModeL, 0, KaSeisL, KpSeisL, KaeL, KpeL, GammaL, GammaSatL, EvcL, EurL, ElayL, EmodL, KhSpringL, AlphaL, com_Cements, Stars, ZtopL, SigVL, SigHL, ZbotL, PwaterL, PeffL, DrivingSideSoilL, MyXML, DS_index, DS.Staging(0).MyWall, MyScratch, P3)
            If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & com_Cements
        Catch ex As Exception
            MsgBox("ERROR setting ka Kp for all stages in NL Engine.", MsgBoxStyle.OkOnly, "ERROR: Error Generating Soil parameters")
        End Try


        If DS.UseRightWall Then
            ' The right wall stages are given the left wall's soil code choices stage by stage, so
            ' both walls are factored the same way.
            For i = 0 To DS.GetNumberOfStages()
                DS.Staging(1).S(i).SoilCode_Case = DS.Staging(0).S(i).SoilCode_Case
                DS.Staging(1).S(i).SoilCode_Index = DS.Staging(0).S(i).SoilCode_Index
                DS.Staging(1).S(i).SoilCode_Use = DS.Staging(0).S(i).SoilCode_Use
                DS.Staging(1).S(i).UseMultipleCodes = DS.Staging(0).S(i).UseMultipleCodes
            Next

            com_Cements = ""
            If Not UseCustomBoringR Then
                ' Right wall parameters come from MyB or from the custom boring MyBr, matching the
                ' boring used for its layers.
                Call PARATIE_SetKpKaFrCSuForAllStages(MyB, MySoils, DS.Staging(1).S, DS.Staging(1).Wres, SoilCodeIndex1, MyI, DS, DS.Staging(0).Water, IgnoreLayerR, LayerChangedR, DeltaR, KaR, KpR, PhiR, KaDrainedR, KpDrainedR, CohesionR, KaUndrainedR, KpUndrainedR, SuR, FrR, FcR, FsuR, KoR, OcrR, KaFDescR, ArrDescR, PhiDescR, KaHDescR, UdpDescR, KpDescR, KaDescR, KhR, KvR, UseActualKp, False, "Generate Parameters for 2nd Wall in NL", EqChangedR, DrainChangedR, UseCustomLineMode, UseCustomCommandModeR, 1, KaSeisR, KpSeisR, KaeR, KpeR, GammaR, GammaSatR, EvcR, EurR, ElayR, EmodR, KhSpringR, AlphaR, com_Cements, Stars, ZtopR, SigVR, SigHR, ZbotR, PwaterR, PeffR, DrivingSideSoilR, MyXML, DS_index, DS.Staging(1).MyWall, MyScratch, P3)
            Else
                Call PARATIE_SetKpKaFrCSuForAllStages(MyBr, MySoils, DS.Staging(1).S, DS.Staging(1).Wres, SoilCodeIndex1, MyI, DS, DS.Staging(0).Water, IgnoreLayerR, LayerChangedR, DeltaR, KaR, KpR, PhiR, KaDrainedR, KpDrainedR, CohesionR, KaUndrainedR, KpUndrainedR, SuR, FrR, FcR, FsuR, KoR, OcrR, KaFDescR, ArrDescR, PhiDescR, KaHDescR, UdpDescR, KpDescR, KaDescR, KhR, KvR, UseActualKp, False, "Generate Parameters for 2nd Wall in NL", EqChangedR, DrainChangedR, UseCustomLineMode, UseCustomCommandModeR, 1, KaSeisR, KpSeisR, KaeR, KpeR, GammaR, GammaSatR, EvcR, EurR, ElayR, EmodR, KhSpringR, AlphaR, com_Cements, Stars, ZtopR, SigVR, SigHR, ZbotR, PwaterR, PeffR, DrivingSideSoilR, MyXML, DS_index, DS.Staging(1).MyWall, MyScratch, P3)

            End If

            If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & com_Cements

        End If

        'BUILD LAYER FOR LATER USE IN DLOADS.
        If DS.UseCustomLineMode Then
            ' Layer line indices are built only in custom line mode; the custom soil change
            ' commands in the stage loop need them.
            DS.LayerLines(0).GenerateEquivalentBoringLayerLineIndexesAtX(0, DS.Staging(0).MyWall.X, DS, MySoils, LayerIndexL)
            If DS.UseRightWall Then
                DS.LayerLines(0).GenerateEquivalentBoringLayerLineIndexesAtX(0, DS.Staging(1).MyWall.X, DS, MySoils, LayerIndexR)
            End If
        End If

        If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & "*5.1: DEFINE STRUCTURAL MATERIALS " & vbCrLf

        ' Axisymmetric section properties apply only to circular shafts with hoop action; the flag
        ' is passed to material generation.
        If DS.ShapeType = 2 Then
            If Not DS.IgnoreWallHoopAction Then
                UseAxisymmetric = True
            End If
        End If

        ' Writes the shared materials and fills the command arrays that supports and weak-material
        ' changes reuse later.
        SP_Command = PAR_AddGeneralMaterials(MC, MST, MREB, MyI, COMMANDS_MAT, COMMANDS_SECTION_L, COMMANDS_SECTION_R, MUSER, LINEARSECTION_L, UseAxisymmetric, P3.Timber, LINEARSECTION_R)
        SP_Commands = SP_Commands & SP_Command
        SP_Commands = SP_Commands & vbCrLf

        ' Gives each wall its default material name and stiffness, which the wall beam and support
        ' generators use.
        Call WINPARA_SetDefaultWallMaterial(DS.GetWallSection(0, P3), 0, MaterialL, EcL, MC, MST, DS.ShapeType, P3.Timber, P3.RebarSteel)
        If DS.GetNumberOfWalls() > 0 Then
            Call WINPARA_SetDefaultWallMaterial(DS.GetWallSection(1, P3), 1, MaterialR, EcR, MC, MST, DS.ShapeType, P3.Timber, P3.RebarSteel)
        End If

        If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & "* 5.2 Define a very stiff material for rigid supports " & vbCrLf
        ' Rigid supports use a very stiff material. Its modulus is scaled by 0.01 for UnitSystem 1
        ' and for any system above 2. For example, 1e11 becomes 1e9; UnitSystem 2 keeps 1e11.
        StiffE = 100000000000.0
        If MyI.UnitSystem > 2 Then StiffE = StiffE * 0.01
        If MyI.UnitSystem = 1 Then StiffE = StiffE * 0.01
        SP_Commands = SP_Commands & Stars & "mate stiffMAT " & StiffE & vbCrLf
        SP_Commands = SP_Commands & vbCrLf

        'Left wall
        If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & "* 6.1 LEFT WALL STRUCTURAL PROPERTIES" & vbCrLf

        ' Wall types below 6 and types 9 to 12 become a single beam whose section comes from
        ' PAR_GEN_WALL_TH. Type 6 is a custom multi-beam wall, 7 a gravity wall and 8 a combined
        ' wall.
        If (DS.Staging(0).MyWall.WallType() < 6 Or DS.Staging(0).MyWall.WallType() = 9 Or DS.Staging(0).MyWall.WallType() = 10 Or DS.Staging(0).MyWall.WallType() = 11 Or DS.Staging(0).MyWall.WallType() = 12) Then
            D_L = PAR_GEN_WALL_TH(DS.GetWallSection(0, P3), EcL, MyI.UnitSystem, MyI, LnSections, Stars, False, DS.ShapeType, DS.Staging(0).MyWall, P3, DS.IgnoreWallHoopAction)
            ' Each restraint digit becomes "1" when the matching FIX_ flag is False. The
            ' translation digit comes first, then rotation. For example, a fixed top translation
            ' with a free top rotation gives FixTop "01".
            FixX0 = "0"
            FixY0 = "0"
            FixXL = "0"
            FixYL = "0"
            If Not DS.Staging(0).MyWall.FIX_ROT_bot Then FixYL = "1"
            If Not DS.Staging(0).MyWall.FIX_ROT_top Then FixY0 = "1"
            If Not DS.Staging(0).MyWall.FIX_TR_bot Then FixXL = "1"
            If Not DS.Staging(0).MyWall.FIX_TR_top Then FixX0 = "1"
            FixTop = FixX0 & FixY0
            FixBot = FixXL & FixYL

            ' The beam runs from Top − L up to Top. For example, Top 0 and L 15 give a beam from
            ' −15 to 0.
            SP_Command = PAR_GEN_BEAM(WallNames(0) & "_BEAM", WallNames(0), DS.Staging(0).MyWall.Top - DS.Staging(0).MyWall.L, DS.Staging(0).MyWall.Top, MaterialL, D_L, FixBot, FixTop, DS.Staging(0).MyWall.IsSlave)
            ' Section lines returned by PAR_GEN_WALL_TH are written before the beam that refers to
            ' them.
            SP_Commands = SP_Commands & LnSections
            SP_Commands = SP_Commands & Stars & SP_Command
        ElseIf DS.Staging(0).MyWall.WallType() = 6 Then
            If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & "* USER DEFINED DATA - MULTIPLE BEAMS STANDARDIZED FROM E OF FIRST BEAM" & vbCrLf
            SP_Command = PAR_GENERATE_CustomWall(DS.GetWallSection(0, P3), MaterialL, EcL, WallNames(0), MyI.UnitSystem, DS.Staging(0).MyWall)
            SP_Commands = SP_Commands & Stars & SP_Command
        ElseIf DS.Staging(0).MyWall.WallType() = 7 Then
            If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & "* GRAVITY WALL SIMULATED WITH MULTIPLE BEAMS STANDARDIZED FROM E OF FIRST BEAM" & vbCrLf
            SP_Command = PAR_GENERATE_RTWall(DS.GetWallSection(0, P3), MaterialL, EcL, WallNames(0), MyI.UnitSystem, DS.Staging(0).RT_Wal)
            SP_Commands = SP_Commands & Stars & SP_Command
        ElseIf DS.Staging(0).MyWall.WallType() = 8 Then
            If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & "* COMBINED SHEET PILE WALL WITH KING PILES" & vbCrLf
            SP_Command = PAR_GENERATE_COMBINEDWALL(DS.GetWallSection(0, P3), MaterialL, EcL, WallNames(0), MyI.UnitSystem, MyI, Stars, DS.ShapeType, DS.Staging(0).MyWall, P3)
            SP_Commands = SP_Commands & Stars & SP_Command
        End If

        SP_Commands = SP_Commands & vbCrLf

        'right wall
        If DS.GetNumberOfWalls() > 0 Then
            If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & "* 6.2 RIGHT WALL STRUCTURAL PROPERTIES" & vbCrLf

            ' The right wall uses the same single-beam test. Its custom branch checks the wall
            ' section type and its gravity branch checks UseRT_Wall.
            If (DS.Staging(1).MyWall.WallType() < 6 Or DS.Staging(1).MyWall.WallType() = 9 Or DS.Staging(1).MyWall.WallType() = 10 Or DS.Staging(1).MyWall.WallType() = 11 Or DS.Staging(1).MyWall.WallType() = 12) Then

                D_L = PAR_GEN_WALL_TH(DS.GetWallSection(1, P3), EcR, MyI.UnitSystem, MyI, LnSections, Stars, False, DS.ShapeType, DS.Staging(1).MyWall, P3, DS.IgnoreWallHoopAction)
                FixX0 = "0"
                FixY0 = "0"
                FixXL = "0"
                FixYL = "0"
                If Not DS.Staging(1).MyWall.FIX_ROT_bot Then FixYL = "1"
                If Not DS.Staging(1).MyWall.FIX_ROT_top Then FixY0 = "1"
                If Not DS.Staging(1).MyWall.FIX_TR_bot Then FixXL = "1"
                If Not DS.Staging(1).MyWall.FIX_TR_top Then FixX0 = "1"
                FixTop = FixX0 & FixY0
                FixBot = FixXL & FixYL

                SP_Command = PAR_GEN_BEAM(WallNames(1) & "_BEAM", WallNames(1), DS.Staging(1).MyWall.Top - DS.Staging(1).MyWall.L, DS.Staging(1).MyWall.Top, MaterialR, D_L, FixBot, FixTop, DS.Staging(1).MyWall.IsSlave)
                SP_Commands = SP_Commands & LnSections
                SP_Commands = SP_Commands & Stars & SP_Command
            ElseIf DS.GetWallSection(1, P3).WallType = 6 Then
                If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & "* USER DEFINED DATA - MULTIPLE BEAMS STANDARDIZED FROM E OF FIRST BEAM" & vbCrLf
                SP_Command = PAR_GENERATE_CustomWall(DS.GetWallSection(1, P3), MaterialR, EcR, WallNames(1), MyI.UnitSystem, DS.Staging(1).MyWall)

                SP_Commands = SP_Commands & Stars & SP_Command
            ElseIf DS.Staging(1).MyWall.UseRT_Wall Then
                If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & "* GRAVITY WALL SIMULATED WITH MULTIPLE BEAMS STANDARDIZED FROM E OF FIRST BEAM" & vbCrLf
                SP_Command = PAR_GENERATE_RTWall(DS.GetWallSection(1, P3), MaterialR, EcR, WallNames(1), MyI.UnitSystem, DS.Staging(1).RT_Wal)
                SP_Commands = SP_Commands & Stars & SP_Command
            ElseIf DS.Staging(1).MyWall.WallType() = 8 Then
                If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & "* COMBINED SHEET PILE WALL WITH KING PILES" & vbCrLf
                SP_Command = PAR_GENERATE_COMBINEDWALL(DS.GetWallSection(1, P3), MaterialR, EcR, WallNames(1), MyI.UnitSystem, MyI, Stars, DS.ShapeType, DS.Staging(1).MyWall, P3)
                SP_Commands = SP_Commands & Stars & SP_Command

            End If
            SP_Commands = SP_Commands & vbCrLf
        End If

        'instead of the paratie engine, we will generate the implicit beams, do this here.
        Try
            ' Additional wall elements become beams named WEL_i (left) or WER_i (right). The index
            ' i is kept so the per-stage add/remove and thickness commands refer to the same
            ' names.
            If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & "* GENERATE BEAMS FROM ADDITIONAL WALL ELEMENTS" & vbCrLf


            LastIndex = DS.WallElements.Count - 1
            NumStageL = DS.GetNumberOfStages()

            ReDim ElementMaterials(LastIndex)
            ReDim EcLim(LastIndex)
            ReDim WallPropertyType(LastIndex)
            ReDim ElementThickness(LastIndex)

            ' Finds each element's first active stage. For example, an element active from stage 2
            ' gets 2, while an element never active keeps −1 and is skipped entirely.
            For i = 0 To LastIndex
                WallPropertyType(i) = -1 'inactive
                For ii = 0 To NumStageL
                    If DS.WallElements(i).IsActive(ii) Then
                        WallPropertyType(i) = ii
                        Exit For
                    End If
                Next ii
                If WallPropertyType(i) = -1 Then Continue For

                ' The element's material comes from the wall property assigned to it in its first
                ' active stage.
                Call WINPARA_SetDefaultWallMaterial(P3.WallSections(DS.WallElements(i).WallProperty(WallPropertyType(i))), DS.WallElements(i).WallIndex, ElementMaterials(i), EcLim(i), MC, MST, DS.ShapeType, P3.Timber, P3.RebarSteel)
                If DS.WallElements(i).WallIndex = 0 Then

                    If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "*WALL ELEMENTS " & i & ": " & DS.WallElements(i).Name & ", left wall designated WEL_" & i & vbCrLf

                    SP_Command = DS.WallElements(i).GenerateParatieBeam("WEL_" & i, WallNames, P3.WallSections, EcLim(i), ElementMaterials(i), MyI, LnSections, Stars, WallPropertyType(i), ElementThickness(i), DS.ShapeType, DS.Staging(0).MyWall, P3, DS.IgnoreWallHoopAction)
                    SP_Commands = SP_Commands & SP_Command
                ElseIf DS.UseRightWall And DS.WallElements(i).WallIndex = 1 Then
                    If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "*WALL ELEMENTS " & i & ": " & DS.WallElements(i).Name & ", right wall designated WER_" & i & vbCrLf

                    SP_Command = DS.WallElements(i).GenerateParatieBeam("WER_" & i, WallNames, P3.WallSections, EcLim(i), ElementMaterials(i), MyI, LnSections, Stars, WallPropertyType(i), ElementThickness(i), DS.ShapeType, DS.Staging(1).MyWall, P3, DS.IgnoreWallHoopAction)
                    SP_Commands = SP_Commands & SP_Command
                End If
            Next
        Catch ex As Exception

        End Try

        'find supports.
        NumSupportsL = -1
        ' Support counts start at −1, meaning none, and stay −1 wherever lookup fails.
        NumSupportsR = -1
        NumSupportsB = -1

        LastIndex = ST.Count - 1
        Try
            ' Collects left wall supports (code 0). With two walls, right wall supports (code 1)
            ' and supports bracing both walls (code −1) are also collected.
            Call PAR_DET_SUPPORTS(SP, 0, SupNamesL, SupIndexL, SupAddStageL, SupRemoveStageL, LastIndex)
        Catch ex As Exception
            NumSupportsL = -1
        End Try
        If DS.GetNumberOfWalls() > 0 Then

            Try
                Call PAR_DET_SUPPORTS(SP, 1, SupNamesR, SupIndexR, SupAddStageR, SupRemoveStageR, LastIndex)

            Catch ex As Exception
                NumSupportsR = -1
            End Try

            Try
                Call PAR_DET_SUPPORTS(SP, -1, SupNamesB, SupIndexB, SupAddStageB, SupRemoveStageB, LastIndex)

            Catch ex As Exception
                NumSupportsB = -1
            End Try

        End If

        Try
            ' Counts come from the array upper bounds. An array that was never filled throws, and
            ' the count stays −1.
            NumSupportsL = SupNamesL.GetUpperBound(0)
        Catch ex As Exception
            NumSupportsL = -1
        End Try
        Try
            NumSupportsR = SupNamesR.GetUpperBound(0)
        Catch ex As Exception
            NumSupportsR = -1
        End Try
        Try
            NumSupportsB = SupNamesB.GetUpperBound(0)
        Catch ex As Exception
            NumSupportsB = -1
        End Try


        ' Side codes for support generation. LSX switches to 1 when the final left surface lies
        ' below the final right surface.
        LSX = 0
        RSX = 1

        ' Gravity walls get a base rotation spring named RTL_Base or RTR_Base at the first y of
        ' the wall profile.
        If DS.Staging(0).MyWall.UseRT_Wall Then

            SP_Command = PAR_GEN_CELA_RTbaseROT("RTL_Base", WallNames(0), MyI, DS.Staging(0).RT_Wal.y(0))

            SP_Commands = SP_Commands & SP_Command
            SP_Commands = SP_Commands & vbCrLf
        End If
        If DS.UseRightWall Then
            If DS.Staging(1).MyWall.UseRT_Wall Then
                SP_Command = PAR_GEN_CELA_RTbaseROT("RTR_Base", WallNames(1), MyI, DS.Staging(1).RT_Wal.y(0))
                SP_Commands = SP_Commands & SP_Command
                SP_Commands = SP_Commands & vbCrLf
            End If
        End If

        If NumSupportsL >= 0 Then
            LastIndex = DS.GetNumberOfStages()
            ZM_L = ST(LastIndex).SurfaceL(ST(LastIndex).SurfaceL.GetUpperBound(0)).Y
            If ZM_L < ST(LastIndex).SurfaceR(0).Y Then
                LSX = 1
            End If

            If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & "*7.1: GENERATE SUPPORTS FOR LEFT WALL " & vbCrLf
            ' Left wall supports are written with the left wall material and section command
            ' arrays.
            SP_Command = PAR_GEN_SUPPORTS(SP, LSX, WallNames(0), SupNamesL, SupIndexL, SupAddStageL, MaterialL, MyI.UnitSystem, MyI, COMMANDS_MAT, COMMANDS_SECTION_L, COMMANDS_SECTION_R, EcL, LINEARSECTION_L, Stars, DS, UseParatie, LINEARSECTION_R, MySoils, P3)
            SP_Commands = SP_Commands & SP_Command
            SP_Commands = SP_Commands & vbCrLf
        End If

        If NumSupportsR >= 0 Then
            LastIndex = DS.GetNumberOfStages()
            ZM_L = DS.Staging(1).S(LastIndex).SurfaceL(DS.Staging(1).S(LastIndex).SurfaceL.GetUpperBound(0)).Y
            If ZM_L > ST(LastIndex).SurfaceR(0).Y Then
                LSX = 0
            End If

            If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & "*7.2: GENERATE SUPPORTS FOR RIGHT WALL " & vbCrLf
            SP_Command = PAR_GEN_SUPPORTS(SP, RSX, WallNames(1), SupNamesR, SupIndexR, SupAddStageR, MaterialL, MyI.UnitSystem, MyI, COMMANDS_MAT, COMMANDS_SECTION_L, COMMANDS_SECTION_R, EcL, LINEARSECTION_L, Stars, DS, UseParatie, LINEARSECTION_R, MySoils, P3)
            SP_Commands = SP_Commands & SP_Command
            SP_Commands = SP_Commands & vbCrLf
        End If
        If NumSupportsB >= 0 Then
            ' Supports bracing both walls are written under the wall name "B" with side code −1.
            If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & "*7.3: GENERATE SUPPORTS THAT CONNECT BOTH WALLS " & vbCrLf
            SP_Command = PAR_GEN_SUPPORTS(SP, -1, "B", SupNamesB, SupIndexB, SupAddStageB, MaterialL, MyI.UnitSystem, MyI, COMMANDS_MAT, COMMANDS_SECTION_L, COMMANDS_SECTION_R, EcL, LINEARSECTION_L, Stars, DS, UseParatie, LINEARSECTION_R, MySoils, P3)
            SP_Commands = SP_Commands & SP_Command
            SP_Commands = SP_Commands & vbCrLf

        End If

        If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & "*8.1: ADD WALL LOADS & PRESCRIBED CONDITIONS FOR LEFT WALL" & vbCrLf
        ' Writes the node definitions for surcharges, line loads and prescribed loads on the left
        ' wall, across all stages.
        SP_Command = PAR_GEN_NODES(DS.Surcharges, DS.LineLoads, ST.Count - 1, DS.PrescribedLoads, 0, WallNames(0), DS.Staging(0).MyWall)

        SP_Commands = SP_Commands & Stars & SP_Command

        'right wall nodes
        If DS.UseRightWall And DS.GetNumberOfWalls() > 0 Then

            If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & "*8.2: ADD WALL LOADS AND PRESCRIBED CONDITIONS FOR RIGHT WALL" & vbCrLf

            SP_Command = PAR_GEN_NODES(DS.Surcharges, DS.LineLoads, ST.Count - 1, DS.PrescribedLoads, 1, WallNames(1), DS.Staging(1).MyWall)

            SP_Commands = SP_Commands & Stars & SP_Command
        End If
        If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & "* END OF NODE ADDITION" & vbCrLf
        SP_Commands = SP_Commands & vbCrLf

        Kaller = -1
        ' With UseZeroStage only stage 0 is emitted, and the classic stress and surcharge
        ' computations below are skipped.
        If UseZeroStage Then LastStageL = 0
        'generate analysis commands for all stages.
        If Not UseZeroStage Then
            'preset code to do staged construction of vertical stresses
            Try
                ' Classic vertical stresses are computed before the surcharges, which depend on
                ' them. A failure is written into the script as a comment rather than stopping the
                ' run.
                Call Paratie_CalculateClassicVerticalStresses(DS, ST, DS.Staging(0).Water, MyB, MySoils, MyI, SoilCodeIndex1, UseCustomLineMode, MyScratch, P3)
            Catch ex As Exception
                SP_Commands = SP_Commands & "*Error generating initial vertical stresses with conventional methods" & ex.ToString & vbCrLf
            End Try
        End If

        ' In simplified strip mode, surface surcharges are not distributed by the default
        ' approach, and a warning is written if loads exist that the simplified model cannot
        ' represent.
        UseDistributionSurchargeApproachLEM2 = True
        If Not UseZeroStage Then
            If ST(0).STRIP_UseParatie Then
                If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & "* Simplified NL surcharge modeling assumed by user." & vbCrLf
                UseDistributionSurchargeApproachLEM2 = False

                ' Counts footings, line loads not on a wall, and buildings. For example, 0
                ' footings, 2 off-wall line loads and 1 building give 3.
                NumLIL = P3.Footings.Count

                'first the advanced strip.
                Try
                    For Each LLY As LineLoad In DS.LineLoads
                        If Not LLY.IsOnWall Then


                            NumLIL = NumLIL + 1

                        End If
                    Next
                Catch ex As Exception

                End Try

                Try
                    NumLIR = P3.Buildings.Count
                Catch ex As Exception
                    NumLIR = 0
                End Try

                NumLIL = NumLIL + NumLIR

                ' NumLIR is reset to −1 here, so the test below passes only when that count is at
                ' least 1.
                NumLIR = -1
                SP_Command = ""

                If NumLIL >= 1 Or NumLIR >= 0 Then
                    If Not HaveAskedSimplifiedB Or AskSimplifiedAgainB Then
                        If Not OptionIgnoreParatieCommentsB Then
                            ' The warning is written in Italian when LangNumber is 1 and in
                            ' English otherwise, and only when the simplified question has not
                            ' been asked or must be asked again.
                            If LangNumber <> 1 Then
                                SP_Command = SP_Command & "* Advanced Strip Modeling is used." & vbCrLf & "* WARNING: Surface Line loads, footings, and buildings, and their horizontal load components are simulated with theory of elasticity." & vbCrLf
                                SP_Command = SP_Command & "* Note that all strip loads are modeled according to the distribution angle"
                                DS_Name = "* DeepEX: WARNING LOADS SIMULATED WITH DIFFERENT ASSUMPTIONS"
                            Else
                                SP_Command = SP_Command & "* Per i carichi nastriformi verra' utilizzato il Modello Avanzato." & vbCrLf & "* ATTENZIONE: I carichi puntiformi superficiali, le fondazioni, gli edifici e le loro componenti orizzontali sono modellati in accordo con la Teoria dell'Elasticita'." & vbCrLf
                                SP_Command = SP_Command & "* Tutti i carichi nastriformi sono modellati tenendo conto del loro angolo di diffusione"
                                DS_Name = "* DeepEX: ATTENZIONE INTERPRETAZIONE DEI CARICHI DIVERSA"
                            End If
                            SP_Commands = SP_Commands & DS_Name & vbCrLf
                            SP_Commands = SP_Commands & SP_Command & vbCrLf & vbCrLf
                        End If
                    End If
                End If
            End If

            'Determine driving side first. 
            DS.Staging(0).Wres.RES.x = DS.MyWall(0).X
            ' The left wall result position is set before surcharges are computed for every stage.
            For i = 0 To ST.Count - 1
                'determine which side is driving.

                DrivingSideL(i) = 0
                ' The stage's driving side compares the last left-surface point with the first
                ' right-surface point. A higher left gives −1 and a higher right gives +1; a tie
                ' falls back to SailHighPL and may be overridden by the user's choice.
                LastClay = ST(i).SurfaceL.GetUpperBound(0)
                If ST(i).SurfaceL(LastClay).Y > ST(i).SurfaceR(0).Y Then DrivingSideL(i) = -1
                If ST(i).SurfaceL(LastClay).Y < ST(i).SurfaceR(0).Y Then DrivingSideL(i) = 1

                If DrivingSideL(i) = 0 Then DrivingSideL(i) = SailHighPL

                If DS.UserDrivingSide Then DrivingSideL(i) = PARATIE_DrivingSide(0, DS, DrivingSideL(i)) 'if water does not determine the right answer, we will specify it


                IgnoreThisStage = False
                Ingignore_Diff = False
                UseSeismicStage = False
                ' Loads the stage's code so the seismic factor checks and the surcharge factors
                ' use that stage's values.
                DS.Return_TempUserCode(i, SoilCodeIndex1, MyCodeX)

                UseSeismicStage = ST(i).EQ_Use

                'this is the eq method based on textbook of wood. The other is based on LEM.
                If ST(i).EQ_Use And Not ST(i).EQ_WallIsRigid Then
                    ' For a non-rigid wall using seismic method 4 or 6, the stage is marked so
                    ' seismic loading is later written as engine seismic commands. Only
                    ' hydrodynamic pressures then stay as external loads.
                    If ST(i).EQ_Method = 4 Or ST(i).EQ_Method = 6 Then
                        IgnoreThisStage = True
                        Ingignore_Diff = True
                        UseSeismicStage = True
                    End If
                End If
                If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & "* 9.A 1st wall compute external wall surcharges. Stage " & i & vbCrLf

                If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & "*     Elasticity load factor that accounts for possible rigidity effects mElastic= " & ST(i).mElasticLoads & vbCrLf

                If ST(i).UseElasticityRigidityEquations Then
                    If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & "*     Surface line loads and surface strip surcharges do not use mElastic, because equations with rigidity are used." & vbCrLf

                End If

                ' A code with zero earthquake factor turns off seismic loading for the stage,
                ' whatever the stage setting.
                If UseSeismicStage And MyCodeX.S(0).F_EQ = 0 Then
                    UseSeismicStage = False
                    If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & "*     Earthquake effects are ignored in the selected design approach because earthquake factor is 0" & vbCrLf
                End If
                ' Computes all external surcharge, seismic and hydrodynamic pressures for this
                ' stage into the left wall's Wres. The stage loop writes these values as dload
                ' lines, so this must come first.
                Call Calc_ALL_WallSurcharges(i, DS.Staging(0).Wres, ST(i), MyB, MyI, DS.Water(0, i), False, UseSeismicStage, IgnoreThisStage, DrivingSideL(i), 0, MySoils, DS, MyCodeX, MyCodeX.S(0).UseGlobalMultiplierInParatie, MyCodeX.S(0).F_DriveEarth, Ingignore_Diff, SP_Commands, StartStage, False, True, True, UseDistributionSurchargeApproachLEM2, Ingignore_Diff, ST(0).STRIP_UseParatie, UseCustomLineMode, Stars, MyXML(i), ST(i).ArchingSettingsNL.ConsiderArching, True, DS.OptUseDistributionSurchargeApproachLEM, DS.Staging(0).MyWall, DS.GetWallSection(0, P3), MyScratch, P3, True, True)


            Next


            If DS.GetNumberOfWalls() > 0 Then
                'Now the right wall
                DS.Staging(1).Wres.RES.x = DS.MyWall(1).X

                ' The right wall repeats the per-stage side, seismic and surcharge computation on
                ' its own stages, results and water.
                For i = 0 To ST.Count - 1
                    DrivingSideR(i) = 0
                    LastClay = DS.Staging(1).S(i).SurfaceL.GetUpperBound(0)
                    If DS.Staging(1).S(i).SurfaceL(LastClay).Y > DS.Staging(1).S(i).SurfaceR(0).Y Then DrivingSideR(i) = -1
                    If DS.Staging(1).S(i).SurfaceL(LastClay).Y < DS.Staging(1).S(i).SurfaceR(0).Y Then DrivingSideR(i) = 1
                    If DrivingSideR(i) = 0 Then DrivingSideR(i) = SailHighPR
                    If DS.UserDrivingSide Then DrivingSideR(i) = PARATIE_DrivingSide(1, DS, DrivingSideR(i)) 'if water does not determine the right answer, we will specify it

                    IgnoreThisStage = False
                    UseSeismicStage = False
                    Ingignore_Diff = False
                    UseSeismicStage = ST(i).EQ_Use

                    DS.Return_TempUserCode(i, SoilCodeIndex1, MyCodeX)

                    If DS.Staging(1).S(i).EQ_Use And Not DS.Staging(1).S(i).EQ_WallIsRigid Then
                        If DS.Staging(1).S(i).EQ_Method = 4 Or DS.Staging(1).S(i).EQ_Method = 6 Then
                            IgnoreThisStage = True
                            Ingignore_Diff = True
                            UseSeismicStage = True
                        End If
                    End If
                    If UseSeismicStage And MyCodeX.S(0).F_EQ = 0 Then
                        UseSeismicStage = False
                        If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & "*     Earthquake effects are ignored in the selected design approach because earthquake factor is 0" & vbCrLf

                    End If
                    If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & "* 9.A 2nd wall compute external wall surcharges. Stage " & i & vbCrLf

                    If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & "*     Elasticity load factor that accounts for possible rigidity effects mElastic= " & DS.Staging(1).S(i).mElasticLoads & vbCrLf

                    If DS.Staging(1).S(i).UseElasticityRigidityEquations Then
                        If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & "*    Surface line loads and surface strip surcharges do not use mElastic, because equations with rigidity are used." & vbCrLf

                    End If

                    Call Calc_ALL_WallSurcharges(i, DS.Staging(1).Wres, DS.Staging(1).S(i), MyB, MyI, DS.Water(1, i), False, UseSeismicStage, IgnoreThisStage, DrivingSideR(i), 1, MySoils, DS, MyCodeX, MyCodeX.S(0).UseGlobalMultiplierInParatie, MyCodeX.S(0).F_DriveEarth, Ingignore_Diff, SP_Commands, StartStage, False, True, True, UseDistributionSurchargeApproachLEM2, Ingignore_Diff, ST(0).STRIP_UseParatie, UseCustomLineMode, Stars, MyXML(i), DS.Staging(1).S(i).ArchingSettingsNL.ConsiderArching, True, DS.OptUseDistributionSurchargeApproachLEM, DS.Staging(1).MyWall, DS.GetWallSection(1, P3), MyScratch, P3, True, True)
                Next
            End If
        End If

        'Now the right wall stresses on left wall at the base.
        ReDim ImpactSet(LastStageL)

        If DS.UseRightWall Then
            ' With two walls where either is a gravity wall, each stage's LoadWindexB names the
            ' wall that receives the other wall's base load. A negative value means no load that
            ' stage.
            If DS.Staging(0).MyWall.UseRT_Wall Or DS.Staging(1).MyWall.UseRT_Wall Then

                For iStage = 0 To ST.Count - 1
                    JW = LoadWindexB(iStage)
                    JL = 0
                    If JW >= 0 Then
                        ' JL is the loading wall, the opposite of the receiving wall JW. Its base
                        ' bearing and, if it is active, its abutment pile effects are added to
                        ' JW's results. The direction argument is +1 for the left wall and −1 for
                        ' the right.
                        If JW = 0 Then JL = 1
                        If JW = 0 Then
                            Call CALC_RT_Wall_ImpactSurchargeBearing(iStage, DS.Staging(JL).RT_Wal, DS.Staging(JW).Wres, ST(iStage), JW, DS, DS.MyWall(JW), P3)

                            If DS.WallIsActive(iStage, JL) Then Call DeepCalculator.CalculateAbutmentPileEffectsOnWall(DS.Staging(JL).RT_Wal, ST(iStage), iStage, DS, MyCodeX, StartStage, AbutmentNote, 1, False, 1.0, JL, NumLI, MySoils, DS.Staging(JW).Wres, DS.MyWall(JW), MyScratch, P3)


                            UseWallB = True
                            ImpactSet(iStage) = True
                        ElseIf JW = 1 Then
                            Call CALC_RT_Wall_ImpactSurchargeBearing(iStage, DS.Staging(JL).RT_Wal, DS.Staging(JW).Wres, DS.Staging(1).S(iStage), JW, DS, DS.MyWall(JW), P3)
                            If DS.WallIsActive(iStage, JL) Then Call DeepCalculator.CalculateAbutmentPileEffectsOnWall(DS.Staging(JL).RT_Wal, DS.Staging(1).S(iStage), iStage, DS, MyCodeX, StartStage, AbutmentNote, -1, False, 1.0, JL, NumLI, MySoils, DS.Staging(JW).Wres, DS.MyWall(JW), MyScratch, P3)
                            ImpactSet(iStage) = True

                            UseWallB = True
                        End If
                    End If

                Next
            End If
        End If


        'Now ready to input all stage commands. We have all the water.
        'We still need surface loading at Top of stages, show load calculations from Theory of elasticity. First showing strips in descrete areas. Then other loads based on ORIGIN ASSUMED TO ACT WHEREVER LOAD ACTS!
        'Also also load at top of walls.


        'by default we assume that loads are at positions of structural elements. If there are beams, the loads are assumed to act at the beams. Tiebacks effect the negative bulkhead surcharges.
        DepthFactorL = -1
        ' Both factors default to −1. Strip mode with a right wall sets the left spread and right
        ' depth factors to 0.4.
        SpreadFactorL = -1
        DepthFactorR = -1
        SpreadFactorR = -1

        If ST(0).STRIP_UseParatie Then
            'Code below for negative surcharge
            If DS.UseRightWall Then
                SpreadFactorL = 0.4
                DepthFactorR = 0.4
            End If

            Try
                ' Strip mode turns surcharges into strip commands for each wall. A section heading
                ' and warning are written only when a helper returns text.
                SP_Command = PAR_SURCHARGES_TO_STRIP(DS.Surcharges, ST, DS.Staging(0).MyWall, 0, WallNames(0), DepthFactorL, SpreadFactorL, DS, SoilCodeIndex1, MyB, MySoils, DrivingSideSoilL, Stars, True, MyXML(0))
                If SP_Command <> "" Then
                    If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & "* 9.1.1: STRIP SURCHARGE LOADS FOR LEFT WALL" & vbCrLf
                    If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & "* WARNING: STRIP LOADS MAY BE APPROXIMATE, HORIZONTAL COMPONENTS, FOOTINGS, SURFACE LINE LOADS AND BUILDING LOADS ARE IGNORED" & vbCrLf
                    SP_Commands = SP_Commands & Stars & SP_Command
                    SP_Commands = SP_Commands & vbCrLf
                    SP_Command = ""
                End If
            Catch ex As Exception

            End Try

            If DS.GetNumberOfWalls() > 0 Then
                Try
                    SP_Command = PAR_SURCHARGES_TO_STRIP(DS.Surcharges, DS.Staging(1).S, DS.Staging(1).MyWall, 1, WallNames(1), DepthFactorR, SpreadFactorR, DS, SoilCodeIndex1, MyB, MySoils, DrivingSideSoilR, Stars, False, MyXML(0))
                    If SP_Command <> "" Then
                        If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & "* 9.1.2: STRIP SURCHARGE LOADS FOR RIGHT WALL" & vbCrLf
                        SP_Commands = SP_Commands & Stars & SP_Command

                        SP_Commands = SP_Commands & vbCrLf
                        SP_Command = ""
                    End If
                Catch ex As Exception

                End Try
            End If
        End If

        'Right now, we are leaving surcharges no matter what.
        If Not UseZeroStage Then
            ' Prescribed conditions for all walls, written once before the stages.
            SP_Command = PAR_ADD_PRESCRIBED(DS.PrescribedLoads, WallNames, MyI.UnitSystem, MyI)
            If SP_Command <> "" Then
                If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & "* 9.2 ADD PRESCRIBED CONDITIONS FOR ALL WALLS" & vbCrLf
                SP_Commands = SP_Commands & Stars & SP_Command
                SP_Commands = SP_Commands & vbCrLf
            End If
        End If

        'Define leftwall uphill profile 
        If Not (UseCustomLineMode And UseCustomCommandModeL) Then
            For i = 0 To LastStageL

                ' Reloads the stage code so the strip load factor reflects this stage.
                Try

                    'Undo temp codes. This may be redundant
                    DS.Return_TempUserCode(i, SoilCodeIndex1, MyCodeX)

                Catch ex As Exception

                End Try

                Try
                    SP_Command = ""
                    ' The uphill surface becomes strips only when CorSoilCode(i) is False. The
                    ' factor is F_LP, or F_LP/F_DriveEarth when a global multiplier is in use. For
                    ' example, 1.5/1.35 gives about 1.111, which offsets the multiplier already
                    ' applied to soil inputs.
                    If Not CorSoilCode(i) Then
                        RT_SailPF = 1 'Add a strip load factor.
                        RT_SailPF = MyCodeX.S(0).F_LP
                        If MyCodeX.S(0).UseGlobalMultiplierInParatie Then
                            RT_SailPF = MyCodeX.S(0).F_LP / MyCodeX.S(0).F_DriveEarth 'this factor adjusts for the fact that input parameters are scaled by global f and other loads such as line loads/ strip loads are not!
                        End If
                        SP_Command = PAR_GenerateUphillStripsForSurface(i, WallNames(0), DrivingSideWall(0), DS.Staging(0).S(i), DS.Staging(0).MyWall, DS.Staging(0).Water, DS, MyB, MySoils, 4, 1, RT_SailPF, P3)
                        If SP_Command <> "" Then
                            SP_Commands = SP_Commands & vbCrLf
                            SP_Commands = SP_Commands & "*9.3.a: The uphill surface for the left wall is irregular and has been modeled as a series of strip loads" & vbCrLf
                            If MyCodeX.S(0).UseGlobalMultiplierInParatie Then SP_Commands = SP_Commands & "*   a load factor of " & RT_SailPF & "  is applied for the irregular surface since results are multiplied by " & MyCodeX.S(0).F_DriveEarth & vbCrLf
                            SP_Commands = SP_Commands & SP_Command
                            SP_Commands = SP_Commands & vbCrLf
                        End If

                    End If
                Catch ex As Exception

                End Try
            Next
        End If

        'Now do the uphill on righthand side.
        'right wall sail side strips
        If DS.UseRightWall Then
            SP_Command = ""

            For i = 0 To LastStageL
                Try

                    'Undo temp codes. This may be redundant
                    DS.Return_TempUserCode(i, SoilCodeIndex1, MyCodeX)

                Catch ex As Exception

                End Try


                ' The right wall strips follow the same rule, skipped when custom line and command
                ' modes are both on.
                If Not (UseCustomLineMode And UseCustomCommandModeR) Then
                    Try
                        SP_Command = ""
                        RT_SailPF = 1
                        If Not CorSoilCodeR(i) Then
                            RT_SailPF = 1 'Add a strip load factor.
                            RT_SailPF = MyCodeX.S(0).F_LP
                            If MyCodeX.S(0).UseGlobalMultiplierInParatie Then
                                RT_SailPF = MyCodeX.S(0).F_LP / MyCodeX.S(0).F_DriveEarth 'this factor adjusts for the fact that input parameters are scaled by global f and other loads such as line loads/ strip loads are not!
                            End If

                            SP_Command = PAR_GenerateUphillStripsForSurface(i, WallNames(1), DrivingSideWall(1), DS.Staging(1).S(i), DS.Staging(1).MyWall, DS.Staging(1).Water, DS, MyB, MySoils, 4, 1, RT_SailPF, P3)
                            If SP_Command <> "" Then
                                SP_Commands = SP_Commands & "*9.3.b: The uphill surface for right wall is irregular and has been modeled as a series of strip loads" & vbCrLf
                                If MyCodeX.S(0).UseGlobalMultiplierInParatie Then SP_Commands = SP_Commands & "*   a load factor of " & RT_SailPF & "  is applied for the irregular surface since results are multiplied by " & MyCodeX.S(0).F_DriveEarth & vbCrLf

                                SP_Commands = SP_Commands & SP_Command
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                End If

                Try
                    If DS.UseConventional Then

                        ' In conventional mode, a base interaction strip is added where UseIB(i)
                        ' is set. LoadWindexB picks the wall, and the strip acts for stage i+1
                        ' only, with load qBase·RT_SailPF.
                        If UseIB(i) Then

                            If LoadWindexB(i) = 0 And qBase(i) > 0 Then
                                SP_Commands = SP_Commands & Stars & "*9.3.c." & i & ": 2ND WALL INTERACTION, ADD NET VERTICAL STRESS (from conventional analysis) AT BASE OF RIGHT WALL AS STRIP ON LEFT WALL STAGE " & i & vbCrLf
                                SP_Commands = SP_Commands & Stars & "* Base load= " & Math.Round(qBase(i), 3) & ", at X= " & Math.Round(xBase(i), 3) & " with LF= " & RT_SailPF & vbCrLf

                                ' The strip width is three times the distance from the base load
                                ' to the far project edge. For example, a right edge of 50 and
                                ' xBase 30 give 60.
                                ShorizontalL = Math.Abs(Math.Round(3 * (DS.ProjectInfo.Right - xBase(i)), 3))
                                SP_Command = PAR_ADD_STRIP(WallNames(0), i + 1, i + 1, xBase(i) - DS.Staging(0).MyWall.X - DS.Staging(0).MyWall.W, ShorizontalL, qBase(i) * RT_SailPF, DS.Staging(1).Wres.RES.EL(DS.Staging(1).Wres.RES.EL.GetUpperBound(0)), DS.Staging(0).S(0).STRIP_BETA)
                                SP_Commands = SP_Commands & Stars & SP_Command
                                SP_Commands = SP_Commands & vbCrLf
                            ElseIf LoadWindexB(i) = 1 And qBase(i) > 0 Then
                                SP_Commands = SP_Commands & Stars & "*9.3.c." & i & " 2ND WALL INTERACTION, ADD NET VERTICAL STRESS (from conventional analysis) AT BASE OF LEFT WALL AS STRIP ON RIGHT WALL  STAGE " & i & vbCrLf
                                SP_Commands = SP_Commands & Stars & "* Base load= " & Math.Round(qBase(i), 3) & ", at X= " & Math.Round(xBase(i), 3) & " with LF= " & RT_SailPF & vbCrLf
                                ' The mirrored case measures the width from the project left edge
                                ' and places the strip at the right wall's X minus xBase.
                                ShorizontalL = Math.Abs(Math.Round(3 * (xBase(i) - DS.ProjectInfo.Left), 3))
                                SP_Command = PAR_ADD_STRIP(WallNames(1), i + 1, i + 1, DS.Staging(1).MyWall.X - xBase(i), ShorizontalL, qBase(i) * RT_SailPF, DS.Staging(0).Wres.RES.EL(DS.Staging(0).Wres.RES.EL.GetUpperBound(0)), DS.Staging(0).S(0).STRIP_BETA)
                                SP_Commands = SP_Commands & Stars & SP_Command
                                SP_Commands = SP_Commands & vbCrLf
                            End If
                        End If

                    End If

                Catch ex As Exception

                End Try
            Next
        End If

        ' Stiffness ratios for every stage and layer of each wall. The right wall uses MyBr or MyB
        ' to match its layers.
        HS_CALC.SetEratiosForAllStages(DS.Staging(0).S, ERatiosL, MySoils, DS.Staging(0).Wres, DS, 0, MyB, SoilCodeIndex1, DS.Staging(0).MyWall, P3)

        If DS.UseRightWall Then
            If UseCustomBoringR Then
                HS_CALC.SetEratiosForAllStages(DS.Staging(1).S, ERatiosR, MySoils, DS.Staging(1).Wres, DS, 1, MyBr, SoilCodeIndex1, DS.Staging(1).MyWall, P3)
            Else
                HS_CALC.SetEratiosForAllStages(DS.Staging(1).S, ERatiosR, MySoils, DS.Staging(1).Wres, DS, 1, MyB, SoilCodeIndex1, DS.Staging(1).MyWall, P3)
            End If

        End If


        'Stage modeling
        SP_Commands = SP_Commands & "****************************************************************" & vbCrLf
        SP_Commands = SP_Commands & "* 10: GENERATE ALL STEP/STAGES" & vbCrLf
        ' One step block per stage, up to LastStageL. Each block covers the left wall, then the
        ' right wall, then support removals, line loads, stiffness and soil changes, and ends with
        ' ENDSTEP.
        For i = 0 To LastStageL

            If Not OptionIgnoreComments Then SP_Commands = SP_Commands & "*****************************************************************" & vbCrLf
            SP_Commands = SP_Commands & "*START DATA FOR STAGE: " & i & " Name: " & ST(i).Name & vbCrLf


            SP_Commands = SP_Commands & "step " & i & " : " & ST(i).Name & vbCrLf
            If Not OptionIgnoreComments Then SP_Commands = SP_Commands & vbCrLf

            SP_Commands = SP_Commands & "setwall " & WallNames(0) & vbCrLf

            ' When the base wall is inactive in some stage, AddParatieWallBeam returns add/remove
            ' text only for stages where the base beam's state changes.
            If BaseWallInactiveL Then
                SP_Command = ""
                SP_Command = AddParatieWallBeam(DS.Staging(0).S, WallNames(0) & "_BEAM", i, Stars)
                If SP_Command <> "" Then
                    If Not OptionIgnoreComments Then SP_Commands = SP_Commands & Stars & "*Left base wall beam added or removed, change from previous stage" & vbCrLf
                    SP_Commands = SP_Commands & SP_Command & vbCrLf
                End If
            End If

            Try
                DS.Return_TempUserCode(i, SoilCodeIndex1, MyCodeX)

            Catch ex As Exception

            End Try

            UseSeismicStage = False
            ' The seismic flag for the stage comes from the left wall stage setting and is cleared
            ' when the code's earthquake factor is zero. The right wall block reads the same flag.
            UseSeismicStage = DS.Staging(0).S(i).EQ_Use
            If DS.Staging(0).S(i).EQ_Use Then
                If MyCodeX.S(0).F_EQ = 0 Then
                    SP_Commands = SP_Commands & "*     Earthquake effects are ignored in the selected design approach because earthquake factor is 0" & vbCrLf
                    UseSeismicStage = False
                End If
            End If

            If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & vbCrLf

            If DS.GetNumberOfWalls() > 0 Then
                ' Supports bracing both walls are added in the stage whose SupAddStageB equals the
                ' stage index, so each is added exactly once.
                If NumSupportsB >= 0 Then
                    If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "*10.0.A: ADD SUPPORTS THAT BRACE BOTH WALLS" & vbCrLf

                    For iC = 0 To NumSupportsB

                        If SupAddStageB(iC) = i Then
                            SP_Commands = SP_Commands & Stars & Stars & "ADD " & SupNamesB(iC) & vbCrLf

                        End If
                    Next
                    If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & vbCrLf
                End If
            End If

            If Not DS.BaseWallIsActive(0, i) Then
                If Not OptionIgnoreComments Then SP_Commands = SP_Commands & "* LEFT WALL IS NOT ACTIVE SOME INPUT SKIPPED FOR THIS WALL, GEOMETRY AND SURFACE LOADS TO BE GENERATED" & vbCrLf
            Else
                If Not OptionIgnoreComments Then SP_Commands = SP_Commands & "* DATA FOR LEFT WALL" & vbCrLf
                SP_Commands = SP_Commands & "setwall " & WallNames(0) & vbCrLf

                'first activate additional wall elements.
                Try
                    SP_Command = ""

                    ' For each left wall element, add/remove commands appear only on stages where
                    ' its activity changes. Variable thickness commands follow, with their comment
                    ' text from sp2.
                    For iC = 0 To DS.WallElements.Count - 1
                        If DS.WallElements(iC).WallIndex = 0 Then    'This one is active in this step.
                            SP_Command = ""
                            SP_Command = DS.WallElements(iC).AddParatieBeam("WEL_" & iC, i, Stars)
                            If SP_Command <> "" Then
                                If Not OptionIgnoreComments Then SP_Commands = SP_Commands & Stars & "* LEFT WALL ELEMENT " & iC & " ADDED OR REMOVED" & vbCrLf
                                SP_Commands = SP_Commands & SP_Command
                            End If
                            SP_Command = ""
                            sp2 = ""
                            SP_Command = DS.WallElements(iC).GenerateVariableThicknessCommand("WEL_" & iC, i, WallPropertyType(iC), EcLim(iC), ElementThickness(iC), P3.WallSections, MyI, sp2, Stars, MC, MST, DS, P3)
                            If SP_Command <> "" Then
                                If Not OptionIgnoreComments Then SP_Commands = SP_Commands & sp2 & vbCrLf
                                SP_Commands = SP_Commands & Stars & SP_Command
                            End If
                        End If
                    Next
                Catch ex As Exception

                End Try

            End If

            Try
                If Not OptionIgnoreParatieCommentsB Then
                    SP_Commands = SP_Commands & "*10.a: DESCRIBE Kp, Ka Changes for this stage due to Defined Wall Friction, Slope or Strength Code Changes " & vbCrLf
                    ' Describes, layer by layer from index 1, why Ka or Kp changed in this stage.
                    ' Layer 0 is not listed.
                    For iC = 1 To KaL.GetUpperBound(0)
                        SP_Commands = SP_Commands & "* LAYER " & iC & " Stage " & i & vbCrLf
                        If KaDescL(iC, i) <> "" Then SP_Commands = SP_Commands & KaDescL(iC, i)
                        If PhiDescL(iC, i) <> "" Then
                            SP_Commands = SP_Commands & PhiDescL(iC, i)
                            SP_Commands = SP_Commands & ArrDescL(iC, i)
                        End If
                        If KaHDescL(iC, i) <> "" Then
                            SP_Commands = SP_Commands & KaHDescL(iC, i)
                            SP_Commands = SP_Commands & KaFDescL(iC, i)
                        End If
                        If UdpDescL(i, iC) <> "" Then SP_Commands = SP_Commands & UdpDescL(i, iC)
                        If KpDescL(i, iC) <> "" Then SP_Commands = SP_Commands & KpDescL(i, iC)
                        SP_Commands = SP_Commands & "* END LAYER " & iC & " Stage : " & i & vbCrLf
                    Next
                    SP_Commands = SP_Commands & "* If Section 10.b is not specified then parameters are same as in previous stage." & vbCrLf
                    SP_Commands = SP_Commands & "*END 10.a" & vbCrLf & vbCrLf
                End If
            Catch ex As Exception

            End Try

            ' Writes the left wall soil property changes for the stage. The header lines are added
            ' only when the generator returns text.
            Select Case CHANGE_COMMAND_MODE
                Case 0
                    SP_Command = PAR_GEN_CHANGES(i, IgnoreLayerL, LayerChangedL, MyB, KaL, KpL, DeltaL, KaDrainedL, KpDrainedL, PhiL, CohesionL, KaUndrainedL, KpUndrainedL, MySoils, FsuL, OcrL, FcL, KoL, FrL, SuL, Stars & Stars, WallNames(0), KpeL, GammaSatL, KaeL, KpSeisL, GammaL, KaSeisL, EmodL, AlphaL, ElayL, EurL, KhSpringL, EvcL, WallCodeL)

                Case 1
                    SP_Command = PAR_GEN_UPDL_Command(i, IgnoreLayerL, LayerChangedL, MyB, KaL, KpL, DeltaL, KaDrainedL, KpDrainedL, PhiL, CohesionL, KaUndrainedL, KpUndrainedL, MySoils, FsuL, OcrL, FcL, KoL, FrL, SuL, Stars & Stars, WallNames(0), KpeL, GammaSatL, KaeL, KpSeisL, GammaL, KaSeisL, EmodL, AlphaL, ElayL, EurL, KhSpringL, EvcL, WallCodeL)
            End Select
            If SP_Command <> "" Then
                SP_Commands = SP_Commands & Stars & "*10b: START GENERATE SOIL PROPERTY CHANGE COMMANDS FOR STAGE" & vbCrLf
                If DS.UseRightWall Then
                    If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "*    Data for right wall will be specified in a different section" & vbCrLf
                End If
                If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "*    These changes might be associated with the use of a Strength reduction code such as EUR 7" & vbCrLf
                If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "*    or with the user changing from drained to undrained in this stage etc." & vbCrLf
                SP_Commands = SP_Commands & SP_Command

                If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "*10a: END GENERATING CHANGES FOR STAGE." & vbCrLf

                SP_Commands = SP_Commands & vbCrLf


            End If

            Try
                ' Weak material section changes scheduled for this stage, built from the command
                ' arrays prepared earlier.
                SP_Command = PAR_AddWeakMaterialCommand(i, COMMANDS_SECTION_L, COMMANDS_MAT, COMMANDS_SECTION_R, LINEARSECTION_L, DS.MAT_Changes, MyI)
                If SP_Command <> "" Then SP_Commands = SP_Commands & SP_Command & vbCrLf
            Catch ex As Exception

            End Try

            If Not DS.BaseWallIsActive(0, i) Then
                If Not OptionIgnoreComments Then SP_Commands = SP_Commands & "* LEFT WALL IS NOT ACTIVE GEOMETRY AND SURFACE LOADS TO BE GENERATED" & vbCrLf
            Else
                Try
                    ' A cut elevation is written for stages that use it. This works together with
                    ' the find-safety option set in the header.
                    If ST(i).Use_Zcut Then

                        SP_Commands = SP_Commands & "* User is using Zcut" & vbCrLf
                        SP_Commands = SP_Commands & "CUT " & ST(i).Zcut & vbCrLf & vbCrLf

                    End If
                Catch ex As Exception

                End Try

                Try
                    ' Reduced wall section commands for this stage, preceded by their comment
                    ' text.
                    SP_Command = PAR_Generate_DRED_WALL(DS.GetWallSection(0, P3), DS.Staging(0).S(i), i, sp2, Stars, DS.Staging(0).MyWall, DS.ProjectInfo)
                    If SP_Command <> "" Then
                        SP_Commands = SP_Commands & sp2
                        SP_Commands = SP_Commands & SP_Command & vbCrLf
                    End If
                Catch ex As Exception

                End Try
            End If

            If Not OptionIgnoreComments Then SP_Commands = SP_Commands & vbCrLf

            If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "*10.1 Generate left wall water elevations for stage " & i & vbCrLf
            ' Water elevations are always written for the left wall. Modes 3, 7 and 8 also pass
            ' the flow net pressures, and mode 4 passes custom pressures.
            SP_Command = PAR_ADD_GEOM_WATER(i, DS.Staging(0).S, True, DS.ProjectInfo, DS.Staging(0).Wres, SailHighPL, DS)

            SP_Commands = SP_Commands & SP_Command
            If DS.Water(0, i).Mode = 3 Or DS.Water(0, i).Mode = 7 Or DS.Water(0, i).Mode = 8 Then

                If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & "* PASS WATER PRESSURE FROM FULL FLOW NET TO LEFT WALL" & vbCrLf
                SP_Command = PAR_ADD_UTAB_FromWallPressures(i, DS.Staging(0).Wres, ST, WallNames(0), SailHighPL, DS, False)
                SP_Commands = SP_Commands & SP_Command

            End If

            If DS.Water(0, i).Mode = 4 Then
                If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "*10.1.2 ADD UTAB CUSTOM PRESSURES FOR LEFT WALL" & vbCrLf
                SP_Command = PAR_ADD_UTAB(i, ST, WallNames(0), SailHighPL, DS, Stars & Stars)
                SP_Commands = SP_Commands & SP_Command
            End If

            SP_Commands = SP_Commands & vbCrLf

            If DS.BaseWallIsActive(0, i) Then

                ' Left supports are added on their add stage, then variable capacity commands are
                ' written for active supports.
                If NumSupportsL >= 0 Then
                    If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "*11: ADD LEFT WALL SUPPORTS " & vbCrLf
                    For iC = 0 To NumSupportsL
                        If SupAddStageL(iC) = i Then
                            SP_Commands = SP_Commands & Stars & Stars & "ADD " & SupNamesL(iC) & vbCrLf

                        End If
                    Next
                    SP_Commands = SP_Commands & vbCrLf
                    SP_Command = ""
                    SP_Command = PAR_GenerateVariableCapacityForSupports(i, SupNamesL, SupAddStageL, SupRemoveStageL, SupIndexL, DS.Supports, Stars, P3)
                    If SP_Command <> "" Then SP_Commands = SP_Commands & SP_Command & vbCrLf
                End If

                IgnoreThisStage = False


                If UseSeismicStage And Not ST(i).EQ_WallIsRigid Then
                    If ST(i).EQ_Method = 4 Or ST(i).EQ_Method = 6 Then
                        IgnoreThisStage = True
                    End If
                End If

                ' Seismic pressures through engine commands apply when the stage is marked (method
                ' 4 or 6, non-rigid wall). With two walls, seismic mode 2 skips this left wall
                ' block.
                If IgnoreThisStage Then
                    If DS.UseRightWall Then
                        Select Case DS.EQ_SeismicModeTwoWalls
                            Case 0
                            Case 1
                            Case 2
                                GoTo JustRightWall
                        End Select
                    End If

                    SP_Commands = SP_Commands & vbCrLf

                    If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "*12: ADD LEFT WALL SEISMIC PRESSURES BASED ON WOOD & EQK COMMANDS" & vbCrLf

                    com_Cements = ""

                    SP_Command = PAR_GEN_EQ(ST(i), DS.Staging(0).Wres, i, WallNames(0), MyB, False, MySoils, MyCodeX, DS.Staging(0).Water, MyI, com_Cements, DS, UseCustomLineMode, SailHighPL, Stars, DS.Staging(0).MyWall, P3)


                    SP_Commands = SP_Commands & Stars & com_Cements & vbCrLf
                    SP_Commands = SP_Commands & SP_Command

                    ' Seismic Ka/Kp change commands follow the seismic pressure commands, using
                    ' the left wall's Ka and Kp arrays.
                    SP_Command = PARATIE_GenerateAutomaticEQ_KaKP_ChangeCommands(i, DS.Staging(0).Wres, DS.Staging(0).S(i), DS.Water(0, i), MyB, MySoils, MyI, KaL, KpL, MyCodeX, DS, Stars, 0, UseCustomLineMode, P3)
                    If SP_Command <> "" Then SP_Commands = SP_Commands & SP_Command

                    SP_Commands = SP_Commands & vbCrLf
                End If
            End If
            'END CODE ADDED FOR SEISMIC PRESSURES ON LEFT WALL.
JustRightWall:
            'We still have not added the wall Surcharges.
            If Not UseZeroStage Then

                If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "*13.1: ADD LEFT WALL SURCHARGES NOT FROM LOADS DIRECTLY LOADING THE WALL" & vbCrLf

                If UseSeismicStage And Not IgnoreThisStage Then
                    If Not OptionIgnoreParatieCommentsB Then
                        SP_Commands = SP_Commands & Stars & "*NOTE: SEISMIC PRESSURES ARE ADDED FOR THIS STAGE AS EXTERNAL PRESSURES, BASED ON CONVENTIONAL METHODS" & vbCrLf
                        SP_Commands = SP_Commands & Stars & "*      DIRECTLY IN THE DLOAD COMMAND." & vbCrLf
                        SP_Commands = SP_Commands & Stars & "*      HYDRODYNAMIC EFFECTS, IF ANY, ADDED SEPARATELY." & vbCrLf
                        SP_Commands = SP_Commands & vbCrLf
                    End If
                End If
                SP_Command = ""

                ' Outside strip mode, each left wall segment with a nonzero end pressure becomes a
                ' dload. Segment iC runs from EL(iC+1) with QpresI to EL(iC) with QpresJ; for
                ' example −0.5 with qI up to 0 with qJ.
                If Not ST(0).STRIP_UseParatie Then
                    If DS.BaseWallIsActive(0, i) Then
                        If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "*13.2.1: ADD LEFT WALL SURCHARGES CALCULATED OUTSIDE FROM PARATIE ENGINE" & vbCrLf

                        For iC = 0 To DS.Staging(0).Wres.Nd() - 1
                            If DS.Staging(0).Wres.QpresI(iC + 1, i) <> 0 Or DS.Staging(0).Wres.QpresJ(iC, i) <> 0 Then
                                SP_Commands = SP_Commands & Stars & Stars & "dload step " & WallNames(0) & " " & Math.Round(DS.Staging(0).Wres.RES.EL(iC + 1), 3) & " " & Math.Round(DS.Staging(0).Wres.QpresI(iC + 1, i), 4) & " " & Math.Round(DS.Staging(0).Wres.RES.EL(iC), 3) & " " & Math.Round(DS.Staging(0).Wres.QpresJ(iC, i), 4) & vbCrLf
                            End If
                        Next

                        SP_Commands = SP_Commands & vbCrLf & vbCrLf
                    End If

                    'before we activate advanced strip, we should correct the faulty stresses from before
                    sp2 = ""
                    ' The previous stage's field surcharge is built so a command is written only
                    ' when it changes or at stage 0. If a surcharge disappears, a surface-level
                    ' surcharge is written in its place.
                    If i >= 1 Then sp2 = PAR_SURCHARGES_TO_FieldSurcharge(DS.Surcharges, DS.Staging(0).S(i - 1), i - 1, DS.Staging(0).Wres, DepthFactorL, SpreadFactorL, 0, SailHighPL, DS, SoilCodeIndex1, True, DrivingSideSoilL(i - 1), Stars, False, MyXML(0), P3)

                    SP_Command = PAR_SURCHARGES_TO_FieldSurcharge(DS.Surcharges, DS.Staging(0).S(i), i, DS.Staging(0).Wres, DepthFactorL, SpreadFactorL, 0, SailHighPL, DS, SoilCodeIndex1, True, DrivingSideSoilL(i), Stars, False, MyXML(0), P3)

                    If SP_Command <> sp2 Or i = 0 Then
                        If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "* Actual field surcharges are defined." & vbCrLf
                        If sp2 <> "" And SP_Command = "" Then
                            If SailHighPL = -1 Then

                                sp2 = PARATIE_ADD_Surcharge(0, DS.Staging(0).S(i).SurfaceL(DS.Staging(0).S(i).SurfaceL.GetUpperBound(0)).Y, 0, DS.Staging(0).S(i).SurfaceR(0).Y)
                            Else
                                sp2 = PARATIE_ADD_Surcharge(0, DS.Staging(0).S(i).SurfaceR(0).Y, 0, DS.Staging(0).S(i).SurfaceL(DS.Staging(0).S(i).SurfaceL.GetUpperBound(0)).Y)
                            End If
                            SP_Commands = SP_Commands & Stars & sp2
                        Else
                            SP_Commands = SP_Commands & Stars & Stars & SP_Command
                        End If


                    End If

                Else
                    ' In strip mode, a surcharge spanning the two surface elevations comes first.
                    ' Its order depends on which side is higher, or on SailHighPL when the user
                    ' fixes the driving side with two walls.
                    If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "*13.2.1: ADD LEFT WALL SURCHARGES CALCULATED FROM NL ENGINE" & vbCrLf

                    If DS.UseRightWall And DS.UserDrivingSide Then
                        If SailHighPL <= 0 Then
                            SP_Command = PARATIE_ADD_Surcharge(0, DS.Staging(0).S(i).SurfaceL(DS.Staging(0).S(i).SurfaceL.GetUpperBound(0)).Y, 0, DS.Staging(0).S(i).SurfaceR(0).Y)
                        Else
                            SP_Command = PARATIE_ADD_Surcharge(0, DS.Staging(0).S(i).SurfaceR(0).Y, 0, DS.Staging(0).S(i).SurfaceL(DS.Staging(0).S(i).SurfaceL.GetUpperBound(0)).Y)
                        End If
                    ElseIf DS.Staging(0).S(i).SurfaceL(DS.Staging(0).S(i).SurfaceL.GetUpperBound(0)).Y < DS.Staging(0).S(i).SurfaceR(0).Y Then
                        'negative surcharge
                        SP_Command = PARATIE_ADD_Surcharge(0, DS.Staging(0).S(i).SurfaceR(0).Y, 0, DS.Staging(0).S(i).SurfaceL(DS.Staging(0).S(i).SurfaceL.GetUpperBound(0)).Y)
                    Else
                        'positive sloping surcharge.
                        SP_Command = PARATIE_ADD_Surcharge(0, DS.Staging(0).S(i).SurfaceL(DS.Staging(0).S(i).SurfaceL.GetUpperBound(0)).Y, 0, DS.Staging(0).S(i).SurfaceR(0).Y)
                    End If

                    sp2 = ""
                    If i >= 1 Then sp2 = PAR_SURCHARGES_TO_FieldSurcharge(DS.Surcharges, DS.Staging(0).S(i - 1), i - 1, DS.Staging(0).Wres, DepthFactorL, SpreadFactorL, 0, SailHighPL, DS, SoilCodeIndex1, False, DrivingSideSoilL(i - 1), Stars, False, MyXML(0), P3)

                    SP_Command = PAR_SURCHARGES_TO_FieldSurcharge(DS.Surcharges, DS.Staging(0).S(i), i, DS.Staging(0).Wres, DepthFactorL, SpreadFactorL, 0, SailHighPL, DS, SoilCodeIndex1, False, DrivingSideSoilL(i), Stars, False, MyXML(0), P3)


                    ' Same change test as outside strip mode, using the helper's simplified
                    ' variant (False flag).
                    If SP_Command <> sp2 Or i = 0 Then
                        If sp2 <> "" And SP_Command = "" Then

                            'add surcharge here
                            If SailHighPL = -1 Then
                                sp2 = PARATIE_ADD_Surcharge(0, DS.Staging(0).S(i).SurfaceL(DS.Staging(0).S(i).SurfaceL.GetUpperBound(0)).Y, 0, DS.Staging(0).S(i).SurfaceR(0).Y)
                            Else
                                sp2 = PARATIE_ADD_Surcharge(0, DS.Staging(0).S(i).SurfaceR(0).Y, 0, DS.Staging(0).S(i).SurfaceL(DS.Staging(0).S(i).SurfaceL.GetUpperBound(0)).Y)
                            End If
                            SP_Commands = SP_Commands & Stars & sp2
                        Else
                            SP_Commands = SP_Commands & Stars & Stars & SP_Command
                        End If
                    End If
                    ' Loads that the simplified approach does not cover still become segment
                    ' dloads from the precomputed pressures.
                    If DS.BaseWallIsActive(0, i) Then

                        If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "*13.2.1B: ADD LEFT WALL SURCHARGES CALCULATED OUTSIDE FROM PARATIE ENGINE, FOR LOADS NOT CONFORMING TO SIMPLIFIED APPROACH" & vbCrLf
                        For iC = 0 To DS.Staging(0).Wres.Nd() - 1

                            If DS.Staging(0).Wres.QpresI(iC + 1, i) <> 0 Or DS.Staging(0).Wres.QpresJ(iC, i) <> 0 Then
                                SP_Commands = SP_Commands & Stars & Stars & "dload step " & WallNames(0) & " " & Math.Round(DS.Staging(0).Wres.RES.EL(iC + 1), 3) & " " & Math.Round(DS.Staging(0).Wres.QpresI(iC + 1, i), 4) & " " & Math.Round(DS.Staging(0).Wres.RES.EL(iC), 3) & " " & Math.Round(DS.Staging(0).Wres.QpresJ(iC, i), 4) & vbCrLf
                            End If
                        Next
                        SP_Commands = SP_Commands & vbCrLf & vbCrLf
                        If UseSeismicStage Then
                            If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "*13.2.2: ADD LEFT WALL SEISMIC CALCULATED AS EXTERNAL OUTSIDE FROM PARATIE ENGINE" & vbCrLf

                            If IgnoreThisStage Then
                                If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "*13.2.2: ONLY HYDRODYNAMIC LOADS, IF ANY, ARE ADDED AS EXTERNAL PRESSURES." & vbCrLf
                            End If


                            ' Full seismic pressures (EQI/EQJ) are written when seismic is
                            ' external. When engine seismic commands handle the stage, only the
                            ' hydrodynamic part (EQIw/EQJw) is written.
                            If Not IgnoreThisStage Then
                                For iC = 0 To DS.Staging(0).Wres.Nd() - 1
                                    If DS.Staging(0).Wres.EQI(iC + 1, i) <> 0 Or DS.Staging(0).Wres.EQJ(iC, i) <> 0 Then
                                        SP_Commands = SP_Commands & Stars & Stars & "dload step " & WallNames(0) & " " & Math.Round(DS.Staging(0).Wres.RES.EL(iC + 1), 3) & " " & Math.Round(DS.Staging(0).Wres.EQI(iC + 1, i), 4) & " " & Math.Round(DS.Staging(0).Wres.RES.EL(iC), 3) & " " & Math.Round(DS.Staging(0).Wres.EQJ(iC, i), 4) & vbCrLf
                                    End If
                                Next
                            Else
                                For iC = 0 To DS.Staging(0).Wres.Nd() - 1
                                    If DS.Staging(0).Wres.EQIw(iC + 1, i) <> 0 Or DS.Staging(0).Wres.EQJw(iC, i) <> 0 Then
                                        SP_Commands = SP_Commands & Stars & Stars & "dload step " & WallNames(0) & " " & Math.Round(DS.Staging(0).Wres.RES.EL(iC + 1), 3) & " " & Math.Round(DS.Staging(0).Wres.EQIw(iC + 1, i), 4) & " " & Math.Round(DS.Staging(0).Wres.RES.EL(iC), 3) & " " & Math.Round(DS.Staging(0).Wres.EQJw(iC, i), 4) & vbCrLf
                                    End If
                                Next
                            End If


                        End If
                        SP_Commands = SP_Commands & vbCrLf

                    End If

                End If

                If DS.BaseWallIsActive(0, i) Then

                    Try

                        RT_SailPF = 1
                        If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "*13.3: ADD WALL SURCHARGES THAT ARE DIRECTLY ON THE LEFT WALL" & vbCrLf


                        ' Surcharges placed on the left wall and active in this stage are written
                        ' with a factor from LoadFactor_StripSurcharge, which may also append its
                        ' own notes to the script.
                        For iC = 0 To DS.Surcharges.Count - 1
                            'attach surcharge
                            If DS.Surcharges(iC).IsOnWall And DS.Surcharges(iC).WallIndex = 0 Then 'if it is on the wall on the same stage?
                                If DS.Surcharges(iC).IsActive(i) Then

                                    RT_SailPF = 1
                                    RT_SailPF = LoadFactor_StripSurcharge(i, DS.Surcharges(iC), iC, DS, DS.Staging(0).S(i), MyCodeX, 0, SP_Commands, DrivingSideL(i), MyCodeX.S(0).UseGlobalMultiplierInParatie, MyCodeX.S(0).F_DriveEarth, Stars, False, MyXML(0))


                                    SP_Command = PAR_AddWallSurcharge(DS.Surcharges(iC), Stars, i, WallNames(0), RT_SailPF)
                                    SP_Commands = SP_Commands & SP_Command
                                End If
                            End If


                        Next
                        If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "*13.3: END ADDING WALL SURCHARGES ON LEFT WALL" & vbCrLf

                    Catch ex As Exception

                    End Try

                    If DS.UseRightWall Then
                        'add right wall surcharge at base.
                        If UseIB(i) And LoadWindexB(i) = 0 Then
                            ' The impact from the right wall base is a triangular dload running
                            ' from −PIbot at ZIbot down to zero at ZItop. The right wall receives
                            ' the same pressure with a positive sign.
                            SP_Commands = SP_Commands & Stars & "*13.4: ADD IMPACT STRESSES FROM RIGHT WALL ON LEFT WALL" & vbCrLf
                            SP_Commands = SP_Commands & Stars & "*      these stresses are calculated from conventional methods, use negative bottom pressure for direction with Impact Factor= " & Math.Round(ImpactF(i), 3) & vbCrLf

                            SP_Commands = SP_Commands & Stars & Stars & "dload step " & WallNames(0) & " " & Math.Round(ZIbot(i), 4) & " " & Math.Round(-PIbot(i), 5) & " " & Math.Round(ZItop(i), 4) & " " & 0 & vbCrLf
                            SP_Commands = SP_Commands & vbCrLf

                        End If
                    End If
                End If
            End If

            ' When the left base wall is inactive, moment loads and the end comment are skipped
            ' unless some wall element exists and is active.
            If Not DS.BaseWallIsActive(0, i) Then
                'We stil want to add additional wall elments if they exist. Skip all else. The stage will add left wall then add only additional wall elements.
                If DS.WallElements.Count = 0 Then GoTo END_LEFT_WALL1
                If Not DS.Staging(0).S(i).AnyWallIsActive Then GoTo END_LEFT_WALL1
            End If
            Try
                ' Moment loads on the left wall that are active this stage, each formatted with
                ' the stage's code.
                If DS.MomentLoads.Count > 0 Then
                    For iC = 0 To DS.MomentLoads.Count - 1
                        If DS.MomentLoads(iC).IsActive(i) Then
                            If DS.MomentLoads(iC).WallIndex = 0 Then


                                SP_Command = ""
                                SP_Command = DS.MomentLoads(iC).Return_ParatieString(i, WallNames, MyCodeX.S(0), DS.ProjectInfo)

                                If SP_Command <> "" Then SP_Commands = SP_Commands & SP_Command
                            End If
                        End If
                    Next
                End If
            Catch ex As Exception

            End Try
            If Not OptionIgnoreComments Then
                SP_Commands = SP_Commands & Stars & "* END DATA FOR LEFT WALL  " & vbCrLf
                SP_Commands = SP_Commands & vbCrLf

            End If

END_LEFT_WALL1:
            ' The right wall block always writes setwall and water. Beam, support and seismic
            ' input is skipped when no right wall part is active.
            If DS.GetNumberOfWalls() > 0 Then
                If Not OptionIgnoreParatieCommentsB Then
                    SP_Commands = SP_Commands & Stars & "*********************************************************" & vbCrLf
                    SP_Commands = SP_Commands & Stars & "*14: DATA FOR RIGHT WALL WALL" & vbCrLf
                End If


                SP_Commands = SP_Commands & "setwall " & WallNames(1) & vbCrLf

                If Not DS.Staging(1).S(i).AnyWallIsActive Then
                    If Not OptionIgnoreComments Then SP_Commands = SP_Commands & "* RIGHT WALL IS NOT ACTIVE, ALL BEAM INPUT SKIPPED FOR THIS WALL, GEOM & WATER GENERATED" & vbCrLf
                Else
                    If BaseWallInactiveR Then
                        SP_Command = ""
                        SP_Command = AddParatieWallBeam(DS.Staging(1).S, WallNames(1) & "_BEAM", i, Stars)
                        If SP_Command <> "" Then
                            If Not OptionIgnoreComments Then SP_Commands = SP_Commands & Stars & "*Right base wall beam added or removed, change from previous stage" & vbCrLf
                            SP_Commands = SP_Commands & SP_Command & vbCrLf
                        End If
                    End If
                End If

                Try
                    If Not OptionIgnoreParatieCommentsB Then
                        SP_Commands = SP_Commands & "*14.a: DESCRIBE Kp, Ka Changes for this stage due to Defined Wall Friction, Slope or Strength Code Changes for the 2nd wall" & vbCrLf
                        For iC = 1 To KaR.GetUpperBound(0)
                            SP_Commands = SP_Commands & "* LAYER " & iC & " Stage " & i & vbCrLf
                            If KaDescR(iC, i) <> "" Then SP_Commands = SP_Commands & KaDescR(iC, i)
                            If PhiDescR(iC, i) <> "" Then
                                SP_Commands = SP_Commands & PhiDescR(iC, i)
                                SP_Commands = SP_Commands & ArrDescR(iC, i)
                            End If
                            If KaHDescR(iC, i) <> "" Then
                                SP_Commands = SP_Commands & KaHDescR(iC, i)
                                SP_Commands = SP_Commands & KaFDescR(iC, i)
                            End If
                            If UdpDescR(i, iC) <> "" Then SP_Commands = SP_Commands & UdpDescR(i, iC)
                            If KpDescR(i, iC) <> "" Then SP_Commands = SP_Commands & KpDescR(i, iC)

                            SP_Commands = SP_Commands & "* END LAYER " & iC & " Stage : " & i & vbCrLf
                        Next
                        SP_Commands = SP_Commands & "* If Section 14.b is not specified then parameters are same as in previous stage for the 2nd wall." & vbCrLf
                        SP_Commands = SP_Commands & "*END 14.a" & vbCrLf & vbCrLf
                    End If
                Catch ex As Exception

                End Try

                If Not UseCustomBoringR Then
                    SP_Command = PAR_GEN_CHANGES(i, IgnoreLayerR, LayerChangedR, MyB, KaR, KpR, DeltaR, KaDrainedR, KpDrainedR, PhiR, CohesionR, KaUndrainedR, KpUndrainedR, MySoils, FsuR, OcrR, FcR, KoR, FrR, SuR, Stars & Stars, WallNames(1), KpeR, GammaSatR, KaeR, KpSeisR, GammaR, KaSeisR, EmodR, AlphaR, ElayR, EurR, KhSpringR, EvcR, WallCodeR)

                Else
                    SP_Command = PAR_GEN_CHANGES(i, IgnoreLayerR, LayerChangedR, MyBr, KaR, KpR, DeltaR, KaDrainedR, KpDrainedR, PhiR, CohesionR, KaUndrainedR, KpUndrainedR, MySoils, FsuR, OcrR, FcR, KoR, FrR, SuR, Stars & Stars, WallNames(1), KpeR, GammaSatR, KaeR, KpSeisR, GammaR, KaSeisR, EmodR, AlphaR, ElayR, EurR, KhSpringR, EvcR, WallCodeR)

                End If

                If SP_Command <> "" Then
                    If Not OptionIgnoreParatieCommentsB Then
                        SP_Commands = SP_Commands & Stars & "*14b: START GENERATE SOIL PROPERTY CHANGE COMMANDS FOR STAGE, FOR 2nd WALL" & vbCrLf
                        SP_Commands = SP_Commands & Stars & "*    These changes might be associated with the use of a Strength reduction code such as EUR 7" & vbCrLf
                        SP_Commands = SP_Commands & Stars & "*    or with the user changing from drained to undrained in this stage etc." & vbCrLf
                    End If
                    SP_Commands = SP_Commands & SP_Command
                    If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "*14a: END GENERATING CHANGES FOR STAGE." & vbCrLf

                    SP_Commands = SP_Commands & vbCrLf


                End If


                ' Variable slab and strut commands for supports bracing both walls are written
                ' only when both walls are active. An unfilled name array throws and is swallowed.
                If Not DS.Staging(1).S(i).AnyWallIsActive Or Not DS.BaseWallIsActive(0, i) Then
                    'no more code.
                Else
                    ' add supports.

                    Try

                        If SupNamesB.GetUpperBound(0) >= 0 Then
                            SP_Command = ""
                            SP_Command = PAR_GenerateVariableForSlabsStruts(i, SupNamesB, SupAddStageB, SupRemoveStageB, SupIndexB, DS.Supports, Stars)
                            If SP_Command <> "" Then
                                If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "*14c: Generate variable commands for slabs and trus elements that connect both walls" & vbCrLf
                                SP_Commands = SP_Commands & SP_Command & vbCrLf

                            End If
                        End If

                    Catch ex As Exception

                    End Try
                End If

                If DS.Staging(1).S(i).AnyWallIsActive Then

                    Try
                        SP_Command = ""
                        For iC = 0 To DS.WallElements.Count - 1
                            If DS.WallElements(iC).WallIndex = 1 Then    'This one is active in this step.
                                SP_Command = ""
                                SP_Command = DS.WallElements(iC).AddParatieBeam("WER_" & iC, i, Stars)
                                If SP_Command <> "" Then
                                    If Not OptionIgnoreComments Then SP_Commands = SP_Commands & Stars & "* RIGHT WALL ELEMENT " & iC & " ADDED OR REMOVED" & vbCrLf
                                    SP_Commands = SP_Commands & SP_Command
                                End If
                                SP_Command = ""
                                sp2 = ""
                                SP_Command = DS.WallElements(iC).GenerateVariableThicknessCommand("WER_" & iC, i, WallPropertyType(iC), EcLim(iC), ElementThickness(iC), P3.WallSections, MyI, sp2, Stars, MC, MST, DS, P3)
                                If SP_Command <> "" Then
                                    If Not OptionIgnoreComments Then SP_Commands = SP_Commands & sp2 & vbCrLf
                                    SP_Commands = SP_Commands & Stars & SP_Command
                                End If
                            End If
                        Next
                    Catch ex As Exception

                    End Try

                    Try
                        SP_Command = PAR_Generate_DRED_WALL(DS.GetWallSection(1, P3), DS.Staging(1).S(i), i, sp2, Stars, DS.Staging(1).MyWall, DS.ProjectInfo)
                        If SP_Command <> "" Then
                            SP_Commands = SP_Commands & sp2
                            SP_Commands = SP_Commands & SP_Command & vbCrLf
                        End If
                    Catch ex As Exception

                    End Try
                End If

                SP_Commands = SP_Commands & vbCrLf
                If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "*14.1 Generate right wall water elevations for stage " & i & vbCrLf


                ' Right wall water follows the same modes as the left wall: flow net for 3, 7 and
                ' 8, custom for 4.
                SP_Command = PAR_ADD_GEOM_WATER(i, DS.Staging(1).S, False, DS.ProjectInfo, DS.Staging(1).Wres, SailHighPR, DS)
                SP_Commands = SP_Commands & SP_Command

                If DS.Water(1, i).Mode = 3 Or DS.Water(1, i).Mode = 7 Or DS.Water(1, i).Mode = 8 Then

                    If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & "* PASS WATER PRESSURE FROM FULL FLOW NET TO RIGHT WALL" & vbCrLf
                    SP_Command = PAR_ADD_UTAB_FromWallPressures(i, DS.Staging(1).Wres, DS.Staging(1).S, WallNames(1), SailHighPR, DS, False)

                    SP_Commands = SP_Commands & SP_Command

                End If

                If DS.Water(1, i).Mode = 4 Then
                    If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "*14.1.2 ADD UTAB CUSTOM PRESSURES FOR RIGHT WALL" & vbCrLf
                    SP_Command = PAR_ADD_UTAB(i, DS.Staging(1).S, WallNames(1), SailHighPR, DS, Stars & Stars)
                    SP_Commands = SP_Commands & SP_Command
                End If

                SP_Commands = SP_Commands & vbCrLf

                If DS.Staging(1).S(i).AnyWallIsActive Then
                    If NumSupportsR >= 0 Then
                        If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "*15.1: ADD RIGHT WALL SUPPORTS " & vbCrLf
                        For iC = 0 To NumSupportsR
                            If SupAddStageR(iC) = i Then
                                SP_Commands = SP_Commands & Stars & Stars & "ADD " & SupNamesR(iC) & vbCrLf

                            End If
                        Next
                        SP_Commands = SP_Commands & vbCrLf
                        SP_Command = ""
                        SP_Command = PAR_GenerateVariableCapacityForSupports(i, SupNamesR, SupAddStageR, SupRemoveStageR, SupIndexR, DS.Supports, Stars, P3)
                        If SP_Command <> "" Then SP_Commands = SP_Commands & SP_Command & vbCrLf

                    End If
                    IgnoreThisStage = False

                    ' Right wall seismic commands follow the left wall rule. Seismic mode 1 skips
                    ' them, while modes 0 and 2 write them.
                    If UseSeismicStage And Not DS.Staging(1).S(i).EQ_WallIsRigid Then
                        If DS.Staging(1).S(i).EQ_Method = 4 Or DS.Staging(1).S(i).EQ_Method = 6 Then
                            IgnoreThisStage = True
                        End If
                    End If

                    If IgnoreThisStage Then
                        If DS.UseRightWall Then

                            If DS.EQ_SeismicModeTwoWalls = 2 Then
                            ElseIf DS.EQ_SeismicModeTwoWalls = 1 Then
                                GoTo DONE_RIGHT_DATA
                            ElseIf DS.EQ_SeismicModeTwoWalls = 0 Then
                            End If

                        End If
                        If Not OptionIgnoreParatieCommentsB Then
                            SP_Commands = SP_Commands & Stars & "*16: ADD LEFT WALL SEISMIC PRESSURES BASED ON WOOD & EQK COMMANDS" & vbCrLf
                            SP_Commands = SP_Commands & Stars & "* ADD RIGHT WALL SEISMIC PRESSURES BASED ON WOOD & EQK COMMANDS" & vbCrLf
                            SP_Commands = SP_Commands & Stars & "* HYDRODYNAMIC EFFECTS, IF ANY, ADDED SEPARATELY." & vbCrLf
                        End If

                        com_Cements = ""
                        ' Right wall seismic and seismic Ka/Kp commands use MyB or MyBr, the same
                        ' boring that built the right wall layers.
                        If Not UseCustomBoringR Then 'seismic on second wall
                            'IF I USE CUSTOM COMMAND MODE IS A PROBLEM HERE, SEISMIC WILL BE ADDED TO THE LEFT WALL INSTEAD OF RIGHT WALL! ONLY USE CUSTOM COMMAND MODE ON PARATIE SOIL CHANGES AND MOVEMENT.
                            SP_Command = PAR_GEN_EQ(DS.Staging(1).S(i), DS.Staging(1).Wres, i, WallNames(1), MyB, True, MySoils, MyCodeX, DS.Staging(1).Water, MyI, com_Cements, DS, UseCustomLineMode, SailHighPR, Stars, DS.Staging(1).MyWall, P3)
                            SP_Commands = SP_Commands & com_Cements & vbCrLf
                            SP_Commands = SP_Commands & SP_Command

                            SP_Command = PARATIE_GenerateAutomaticEQ_KaKP_ChangeCommands(i, DS.Staging(1).Wres, DS.Staging(1).S(i), DS.Water(1, i), MyB, MySoils, MyI, KaR, KpR, MyCodeX, DS, Stars, 1, UseCustomLineMode, P3)
                        Else
                            SP_Command = PAR_GEN_EQ(DS.Staging(1).S(i), DS.Staging(1).Wres, i, WallNames(1), MyBr, True, MySoils, MyCodeX, DS.Staging(1).Water, MyI, com_Cements, DS, UseCustomLineMode, SailHighPR, Stars, DS.Staging(1).MyWall, P3)
                            SP_Commands = SP_Commands & com_Cements & vbCrLf
                            SP_Commands = SP_Commands & SP_Command

                            SP_Command = PARATIE_GenerateAutomaticEQ_KaKP_ChangeCommands(i, DS.Staging(1).Wres, DS.Staging(1).S(i), DS.Water(1, i), MyBr, MySoils, MyI, KaR, KpR, MyCodeX, DS, Stars, 1, UseCustomLineMode, P3)
                        End If


                        If SP_Command <> "" Then SP_Commands = SP_Commands & SP_Command

                        SP_Commands = SP_Commands & vbCrLf


                    End If
                End If

DONE_RIGHT_DATA:
                'We still have not added the wall Surcharges.
                If Not UseZeroStage Then
                    If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "*17.1: ADD RIGHT WALL SURCHARGES NOT FROM LOADS DIRECTLY LOADING THE WALL" & vbCrLf

                    If DS.Staging(1).S(i).EQ_Use And Not IgnoreThisStage Then
                        If Not OptionIgnoreParatieCommentsB Then
                            SP_Commands = SP_Commands & Stars & "*NOTE: SEISMIC PRESSURES ARE ADDED FOR THIS STAGE, BASED ON CONVENTIONAL METHODS" & vbCrLf
                            SP_Commands = SP_Commands & Stars & "*      DIRECTLY IN THE DLOAD COMMAND." & vbCrLf
                            SP_Commands = SP_Commands & vbCrLf
                        End If
                    End If
                    ' The right wall's non-strip surcharges mirror the left. Here the
                    ' surface-level replacement is written when the current field surcharge is
                    ' empty and differs from the previous one; otherwise the current text is
                    ' appended.
                    If Not DS.Staging(1).S(0).STRIP_UseParatie Then

                        If DS.Staging(1).S(i).AnyWallIsActive Then
                            If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "*17.2.1: ADD RIGHT WALL SURCHARGES CALCULATED OUTSIDE FROM PARATIE ENGINE" & vbCrLf

                            For iC = 0 To DS.Staging(1).Wres.Nd() - 1
                                If DS.Staging(1).Wres.QpresI(iC + 1, i) <> 0 Or DS.Staging(1).Wres.QpresJ(iC, i) <> 0 Then
                                    SP_Commands = SP_Commands & Stars & Stars & "dload step " & WallNames(1) & " " & Math.Round(DS.Staging(1).Wres.RES.EL(iC + 1), 3) & " " & Math.Round(DS.Staging(1).Wres.QpresI(iC + 1, i), 4) & " " & Math.Round(DS.Staging(1).Wres.RES.EL(iC), 3) & " " & Math.Round(DS.Staging(1).Wres.QpresJ(iC, i), 4) & vbCrLf
                                End If
                            Next
                            SP_Commands = SP_Commands & vbCrLf
                        End If


                        sp2 = ""
                        If i >= 1 Then sp2 = PAR_SURCHARGES_TO_FieldSurcharge(DS.Surcharges, DS.Staging(1).S(i - 1), i - 1, DS.Staging(1).Wres, DepthFactorR, SpreadFactorR, 1, SailHighPR, DS, SoilCodeIndex1, True, DrivingSideSoilR(i - 1), Stars, False, MyXML(0), P3)


                        SP_Command = PAR_SURCHARGES_TO_FieldSurcharge(DS.Surcharges, DS.Staging(1).S(i), i, DS.Staging(1).Wres, DepthFactorR, SpreadFactorR, 1, SailHighPR, DS, SoilCodeIndex1, True, DrivingSideSoilR(i), Stars, False, MyXML(0), P3)
                        If SP_Command <> sp2 And SP_Command = "" Then
                            If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "* Actual field surcharges are defined for right wall." & vbCrLf
                            If SailHighPR = -1 Then
                                sp2 = PARATIE_ADD_Surcharge(0, DS.Staging(1).S(i).SurfaceL(DS.Staging(1).S(i).SurfaceL.GetUpperBound(0)).Y, 0, DS.Staging(1).S(i).SurfaceR(0).Y)
                            Else
                                sp2 = PARATIE_ADD_Surcharge(0, DS.Staging(1).S(i).SurfaceR(0).Y, 0, DS.Staging(1).S(i).SurfaceL(DS.Staging(1).S(i).SurfaceL.GetUpperBound(0)).Y)
                            End If
                            SP_Commands = SP_Commands & Stars & sp2
                        Else
                            SP_Commands = SP_Commands & Stars & Stars & SP_Command
                        End If
                    Else
                        If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "*17.2.1: ADD RIGHT WALL SURCHARGES CALCULATED FROM PARATIE ENGINE" & vbCrLf
                        ' In strip mode, automatic driving side orders the surface surcharge by
                        ' which surface is lower. A user-fixed side orders it by SailHighPR, and a
                        ' value of 0 leaves the previous text.
                        If Not DS.UserDrivingSide Then

                            If DS.Staging(1).S(i).SurfaceL(DS.Staging(1).S(i).SurfaceL.GetUpperBound(0)).Y < DS.Staging(1).S(i).SurfaceR(0).Y Then
                                'negative surcharge
                                SP_Command = PARATIE_ADD_Surcharge(0, DS.Staging(1).S(i).SurfaceR(0).Y, 0, DS.Staging(1).S(i).SurfaceL(DS.Staging(1).S(i).SurfaceL.GetUpperBound(0)).Y)
                            Else
                                'positive sloping surcharge.
                                SP_Command = PARATIE_ADD_Surcharge(0, DS.Staging(1).S(i).SurfaceL(DS.Staging(1).S(i).SurfaceL.GetUpperBound(0)).Y, 0, DS.Staging(1).S(i).SurfaceR(0).Y)
                            End If
                        Else

                            If SailHighPR = -1 Then
                                SP_Command = PARATIE_ADD_Surcharge(0, DS.Staging(1).S(i).SurfaceL(DS.Staging(1).S(i).SurfaceL.GetUpperBound(0)).Y, 0, DS.Staging(1).S(i).SurfaceR(0).Y)
                            ElseIf SailHighPR = 1 Then
                                SP_Command = PARATIE_ADD_Surcharge(0, DS.Staging(1).S(i).SurfaceR(0).Y, 0, DS.Staging(1).S(i).SurfaceL(DS.Staging(1).S(i).SurfaceL.GetUpperBound(0)).Y)
                            End If
                        End If
                        sp2 = ""
                        If i >= 1 Then sp2 = PAR_SURCHARGES_TO_FieldSurcharge(DS.Surcharges, DS.Staging(1).S(i - 1), i - 1, DS.Staging(1).Wres, DepthFactorR, SpreadFactorR, 1, SailHighPR, DS, SoilCodeIndex1, False, DrivingSideSoilR(i - 1), Stars, False, MyXML(0), P3)

                        SP_Command = PAR_SURCHARGES_TO_FieldSurcharge(DS.Surcharges, DS.Staging(1).S(i), i, DS.Staging(1).Wres, DepthFactorR, SpreadFactorR, 1, SailHighPR, DS, SoilCodeIndex1, False, DrivingSideSoilR(i), Stars, False, MyXML(0), P3)
                        If SP_Command <> sp2 Or i = 0 Then
                            If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "* Actual field surcharges are defined for right wall." & vbCrLf
                            If sp2 <> "" And SP_Command = "" Then
                                If SailHighPR = -1 Then
                                    sp2 = PARATIE_ADD_Surcharge(0, DS.Staging(1).S(i).SurfaceL(DS.Staging(1).S(i).SurfaceL.GetUpperBound(0)).Y, 0, DS.Staging(1).S(i).SurfaceR(0).Y)
                                Else
                                    sp2 = PARATIE_ADD_Surcharge(0, DS.Staging(1).S(i).SurfaceR(0).Y, 0, DS.Staging(1).S(i).SurfaceL(DS.Staging(1).S(i).SurfaceL.GetUpperBound(0)).Y)
                                End If
                                SP_Commands = SP_Commands & Stars & sp2
                            Else
                                SP_Commands = SP_Commands & Stars & Stars & SP_Command
                            End If
                        End If
                        If DS.Staging(1).S(i).AnyWallIsActive Then


                            If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "*17.2.1B: ADD RIGHT WALL SURCHARGES CALCULATED OUTSIDE FROM PARATIE ENGINE, FOR LOADS NOT CONFORMING TO PARATIE APPROACH" & vbCrLf

                            For iC = 0 To DS.Staging(1).Wres.Nd() - 1
                                If DS.Staging(1).Wres.QpresI(iC + 1, i) <> 0 Or DS.Staging(1).Wres.QpresJ(iC, i) <> 0 Then
                                    SP_Commands = SP_Commands & Stars & Stars & "dload step " & WallNames(1) & " " & Math.Round(DS.Staging(1).Wres.RES.EL(iC + 1), 3) & " " & Math.Round(DS.Staging(1).Wres.QpresI(iC + 1, i), 4) & " " & Math.Round(DS.Staging(1).Wres.RES.EL(iC), 3) & " " & Math.Round(DS.Staging(1).Wres.QpresJ(iC, i), 4) & vbCrLf
                                End If
                            Next
                            SP_Commands = SP_Commands & vbCrLf

                            ' Right wall seismic dloads follow the same EQI/EQJ versus
                            ' hydrodynamic-only split as the left wall.
                            If UseSeismicStage Then
                                SP_Commands = SP_Commands & Stars & "*17.2.2: ADD RIGHT WALL SEISMIC CALCULATED AS EXTERNAL OUTSIDE FROM PARATIE ENGINE" & vbCrLf
                                If IgnoreThisStage Then
                                    If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "*17.2.2: ONLY HYDRODYNAMIC LOADS, IF ANY, ARE ADDED AS EXTERNAL PRESSURES." & vbCrLf

                                End If
                                If Not IgnoreThisStage Then
                                    For iC = 0 To DS.Staging(1).Wres.Nd() - 1
                                        If DS.Staging(1).Wres.EQI(iC + 1, i) <> 0 Or DS.Staging(1).Wres.EQJ(iC, i) <> 0 Then
                                            SP_Commands = SP_Commands & Stars & Stars & "dload step " & WallNames(1) & " " & Math.Round(DS.Staging(1).Wres.RES.EL(iC + 1), 3) & " " & Math.Round(DS.Staging(1).Wres.EQI(iC + 1, i), 4) & " " & Math.Round(DS.Staging(1).Wres.RES.EL(iC), 3) & " " & Math.Round(DS.Staging(1).Wres.EQJ(iC, i), 4) & vbCrLf
                                        End If
                                    Next
                                Else
                                    For iC = 0 To DS.Staging(1).Wres.Nd() - 1
                                        If DS.Staging(1).Wres.EQIw(iC + 1, i) <> 0 Or DS.Staging(1).Wres.EQJw(iC, i) <> 0 Then
                                            SP_Commands = SP_Commands & Stars & Stars & "dload step " & WallNames(1) & " " & Math.Round(DS.Staging(1).Wres.RES.EL(iC + 1), 3) & " " & Math.Round(DS.Staging(1).Wres.EQIw(iC + 1, i), 4) & " " & Math.Round(DS.Staging(1).Wres.RES.EL(iC), 3) & " " & Math.Round(DS.Staging(1).Wres.EQJw(iC, i), 4) & vbCrLf
                                        End If
                                    Next
                                End If

                            End If
                        End If
                    End If
                    'then add wall surcharges
                    If DS.Staging(1).S(i).AnyWallIsActive Then
                        Try
                            If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "*17.3: ADD WALL SURCHARGES THAT ARE DIRECTLY ON RIGHT WALL" & vbCrLf
                            ' Wall surcharges on the right wall use the same factor helper, but
                            ' are passed the right wall's driving side.
                            For iC = 0 To DS.Surcharges.Count - 1
                                'attach surcharge
                                If DS.Surcharges(iC).IsOnWall And DS.Surcharges(iC).WallIndex = 1 Then 'if it is on the wall on the same stage?
                                    If DS.Surcharges(iC).IsActive(i) Then
                                        RT_SailPF = 1
                                        RT_SailPF = LoadFactor_StripSurcharge(i, DS.Surcharges(iC), iC, DS, DS.Staging(0).S(i), MyCodeX, 0, SP_Commands, DrivingSideR(i), MyCodeX.S(0).UseGlobalMultiplierInParatie, MyCodeX.S(0).F_DriveEarth, Stars, False, MyXML(0))

                                        SP_Command = PAR_AddWallSurcharge(DS.Surcharges(iC), Stars, i, WallNames(1), RT_SailPF)
                                        SP_Commands = SP_Commands & SP_Command
                                    End If
                                End If

                            Next
                            If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "*17.3  END ADDING WALL SURCHARGES ON RIGHT WALL" & vbCrLf
                        Catch ex As Exception

                        End Try

                        If DS.UseRightWall Then
                            'add left wall surcharge at base.
                            If UseIB(i) And LoadWindexB(i) = 1 Then
                                SP_Commands = SP_Commands & Stars & "*17.4: ADD IMPACT STRESSES FROM LEFT WALL ON RIGHT WALL" & vbCrLf
                                SP_Commands = SP_Commands & Stars & "*      these stresses are calculated from conventional methods with Impact Factor= " & Math.Round(ImpactF(i), 3) & vbCrLf
                                ' The impact from the left wall base on the right wall: a triangle
                                ' from PIbot at ZIbot down to zero at ZItop.
                                SP_Commands = SP_Commands & Stars & Stars & "dload step " & WallNames(1) & " " & Math.Round(ZIbot(i), 4) & " " & Math.Round(PIbot(i), 5) & " " & Math.Round(ZItop(i), 4) & " " & 0 & vbCrLf
                                SP_Commands = SP_Commands & vbCrLf

                            End If
                        End If
                    End If
                End If
                ' An inactive right wall skips its moment loads.
                If Not DS.Staging(1).S(i).AnyWallIsActive Then GoTo END_RIGHT_WALL1


                Try
                    If DS.MomentLoads.Count > 0 Then
                        For iC = 0 To DS.MomentLoads.Count - 1
                            If DS.MomentLoads(iC).IsActive(i) Then
                                If DS.MomentLoads(iC).WallIndex = 1 Then
                                    SP_Command = ""
                                    SP_Command = DS.MomentLoads(iC).Return_ParatieString(i, WallNames, MyCodeX.S(0), DS.ProjectInfo)
                                    If SP_Command <> "" Then SP_Commands = SP_Commands & SP_Command
                                End If
                            End If
                        Next
                    End If
                Catch ex As Exception

                End Try
            End If
END_RIGHT_WALL1:
            If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "*19.1 EXAMINE IF SUPPORTS ARE REMOVED FOR LEFT WALL" & vbCrLf

            'make everything reversable to simplify the code.
            'Here we can add and remove supports from the structure.'
            'these wall supports must be defined in strips to slabs.

            If NumSupportsL >= 0 Then

                'code here to remove wall supports.
                Kaller = -1
                ' Supports whose remove stage equals this stage are removed. The setwall line is
                ' written once, before the first removal in the group.
                For iC = 0 To NumSupportsL
                    If SupRemoveStageL(iC) = i Then
                        Kaller = Kaller + 1
                        If Kaller = 0 Then SP_Commands = SP_Commands & Stars & Stars & "setwall " & WallNames(0) & vbCrLf
                        SP_Commands = SP_Commands & Stars & Stars & "REMOve " & SupNamesL(iC) & vbCrLf
                    End If
                Next
                'The type of structural element does not matter when removing the element.
                'if it was a slab, we need to remove trus elements below and add to soil "at remove" 

            End If
            If DS.GetNumberOfWalls() > 0 Then
                If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "*19.2.1 EXAMINE IF SUPPORTS ARE REMOVED FOR RIGHT WALL" & vbCrLf

                If NumSupportsR >= 0 Then
                    Kaller = -1
                    For iC = 0 To NumSupportsR
                        If SupRemoveStageR(iC) = i Then
                            Kaller = Kaller + 1
                            If Kaller = 0 Then SP_Commands = SP_Commands & Stars & Stars & "setwall " & WallNames(1) & vbCrLf
                            SP_Commands = SP_Commands & Stars & Stars & "REMOve " & SupNamesR(iC) & vbCrLf
                        End If
                    Next
                End If

                If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "*19.2.2 EXAMINE IF SUPPORTS ARE REMOVED FOR BOTH WALLS" & vbCrLf

                If NumSupportsB >= 0 Then
                    Kaller = -1
                    For iC = 0 To NumSupportsB
                        If SupRemoveStageB(iC) = i Then
                            Kaller = Kaller + 1
                            ' Removals of supports bracing both walls are written under the right
                            ' wall name.
                            If Kaller = 0 Then SP_Commands = SP_Commands & Stars & Stars & "setwall " & WallNames(1) & vbCrLf
                            SP_Commands = SP_Commands & Stars & Stars & "REMOve " & SupNamesB(iC) & vbCrLf ' These bracing should also be removable.
                        End If
                    Next
                End If
            End If


            If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "* 19: END SUPPORT REMOVAL" & vbCrLf
            SP_Commands = SP_Commands & vbCrLf


            If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "*20: ADD LATERAL LINE LOADS PLACED DIRECTLY ON WALL" & vbCrLf
            Try
                If DS.LineLoads.Count = 0 Then GoTo NO_LINE_LOADS
                ' Active line loads placed on a wall become point loads at their elevation for
                ' this stage. A wall index of 0 or below maps to the left wall, and the factor
                ' comes from that wall's stage and driving side.
                For iC = 0 To DS.LineLoads.Count - 1
                    If DS.LineLoads(iC).IsActive(i) And DS.LineLoads(iC).IsOnWall Then
                        RT_SailPF = 1
                        If DS.LineLoads(iC).WallIndex <= 0 Then
                            RT_SailPF = LoadFactor_LineLoad(i, DS.LineLoads(iC), iC, DS, DS.Staging(0).S(i), MyCodeX, 0, SP_Commands, DrivingSideL(i), MyCodeX.S(0).UseGlobalMultiplierInParatie, MyCodeX.S(0).F_DriveEarth, Stars)
                        ElseIf DS.LineLoads(iC).WallIndex = 1 Then
                            RT_SailPF = LoadFactor_LineLoad(i, DS.LineLoads(iC), iC, DS, DS.Staging(1).S(i), MyCodeX, 0, SP_Commands, DrivingSideR(i), MyCodeX.S(0).UseGlobalMultiplierInParatie, MyCodeX.S(0).F_DriveEarth, Stars)
                        End If
                        SP_Commands = SP_Commands & Stars & Stars & "load step " & WallNames(Math.Max(DS.LineLoads(iC).WallIndex, 0)) & " " & DS.LineLoads(iC).Z(i) & " 1 " & DS.LineLoads(iC).Px(i) * RT_SailPF & vbCrLf

                    End If
                Next


            Catch ex As Exception

            End Try
NO_LINE_LOADS:

            SP_Commands = SP_Commands & vbCrLf
            'add gradual changes to right wall

            Try
                ' Stiffness ratio and user soil change commands are written per wall. With a
                ' custom right boring, the layer line index variant is used with each wall's own
                ' layer tops.
                If Not UseCustomBoringR Then
                    SP_Command = ""
                    SP_Command = HS_CALC.SetNLengineSTIFFACcommands(i, LtopsL, ERatiosL, MySoils, Stars, MyB, WallCodeL)
                    If SP_Command <> "" Then SP_Commands = SP_Commands & SP_Command & vbCrLf
                    If SP_Command <> "" Then
                        If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "*23.a: GENERATE HS Small Approxiamte E changes" & vbCrLf
                        SP_Commands = SP_Commands & Stars & "setwall " & WallNames(0) & vbCrLf
                        SP_Commands = SP_Commands & SP_Command
                    End If

                    SP_Command = ""
                    SP_Command = PAR_GenerateSoilChangeCommands(DS.Soil_Changes, IgnoreLayerL, MyB, LtopsL, i, MyI.UnitSystem, Stars & Stars, WallCodeL, 0, DS)
                    If SP_Command <> "" Then
                        If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "*23: GENERATE SOIL CHANGE COMMANDS, AS DEFINED DIRECTLY BY USER" & vbCrLf
                        SP_Commands = SP_Commands & Stars & "setwall " & WallNames(0) & vbCrLf
                        SP_Commands = SP_Commands & SP_Command
                    End If


                    If DS.UseRightWall Then
                        SP_Command = ""

                        SP_Command = HS_CALC.SetNLengineSTIFFACcommands(i, LtopsL, ERatiosR, MySoils, Stars, MyB, WallCodeR)

                        If SP_Command <> "" Then SP_Commands = SP_Commands & SP_Command & vbCrLf
                        If SP_Command <> "" Then
                            If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "*23.b: GENERATE HS Small Approxiamte E changes" & vbCrLf
                            SP_Commands = SP_Commands & Stars & "setwall " & WallNames(1) & vbCrLf
                            SP_Commands = SP_Commands & SP_Command
                        End If

                        SP_Command = ""
                        SP_Command = PAR_GenerateSoilChangeCommands(DS.Soil_Changes, IgnoreLayerL, MyB, LtopsL, i, MyI.UnitSystem, Stars & Stars, WallCodeL, 1, DS)
                        If SP_Command <> "" Then
                            SP_Commands = SP_Commands & vbCrLf
                            If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "* Redefine for right wall change commands" & vbCrLf
                            SP_Commands = SP_Commands & Stars & "setwall " & WallNames(1) & vbCrLf
                            SP_Commands = SP_Commands & SP_Command
                        End If

                        SP_Commands = SP_Commands & vbCrLf

                    End If


                Else
                    SP_Command = ""
                    SP_Command = HS_CALC.SetNLengineSTIFFACcommands(i, LtopsL, ERatiosL, MySoils, Stars, MyB, WallCodeL)
                    If SP_Command <> "" Then SP_Commands = SP_Commands & SP_Command & vbCrLf
                    If SP_Command <> "" Then
                        If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "*23.a1: GENERATE HS Small Approxiamte E changes" & vbCrLf
                        SP_Commands = SP_Commands & Stars & "setwall " & WallNames(0) & vbCrLf
                        SP_Commands = SP_Commands & SP_Command
                    End If

                    SP_Command = PAR_GenerateSoilChangeCommandsLayerLinesIndex(DS.Soil_Changes, IgnoreLayerL, MyB, LtopsL, i, MyI.UnitSystem, Stars & Stars, WallCodeL, LayerIndexL, 0, DS)
                    If SP_Command <> "" Then
                        If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "*23.A: GENERATE SOIL CHANGE COMMANDS, AS DEFINED DIRECTLY BY USER FOR LEFT WALL" & vbCrLf
                        SP_Commands = SP_Commands & Stars & "setwall " & WallNames(0) & vbCrLf
                        SP_Commands = SP_Commands & SP_Command
                        SP_Commands = SP_Commands & vbCrLf
                    End If

                    'add gradual changes to right wall
                    SP_Command = ""
                    SP_Command = HS_CALC.SetNLengineSTIFFACcommands(i, LtopsR, ERatiosR, MySoils, Stars, MyBr, WallCodeR)

                    If SP_Command <> "" Then SP_Commands = SP_Commands & SP_Command & vbCrLf
                    If SP_Command <> "" Then
                        If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "*23.b1: GENERATE HS Small Approxiamte E changes" & vbCrLf
                        SP_Commands = SP_Commands & Stars & "setwall " & WallNames(1) & vbCrLf
                        SP_Commands = SP_Commands & SP_Command
                    End If

                    SP_Command = PAR_GenerateSoilChangeCommandsLayerLinesIndex(DS.Soil_Changes, IgnoreLayerR, MyBr, LtopsR, i, MyI.UnitSystem, Stars & Stars, WallCodeR, LayerIndexR, 1, DS)
                    If SP_Command <> "" Then
                        If Not OptionIgnoreParatieCommentsB Then SP_Commands = SP_Commands & Stars & "*23.B: GENERATE SOIL CHANGE COMMANDS, AS DEFINED DIRECTLY BY USER FOR RIGHT WALL" & vbCrLf
                        SP_Commands = SP_Commands & Stars & "setwall " & WallNames(1) & vbCrLf
                        SP_Commands = SP_Commands & SP_Command
                    End If

                    SP_Commands = SP_Commands & vbCrLf


                End If

            Catch ex As Exception

            End Try

            ' Closes the step; the engine reads everything between step and ENDSTEP as one stage.
            SP_Commands = SP_Commands & "ENDSTEP" & vbCrLf
            SP_Commands = SP_Commands & "*END DATA FOR STAGE " & i & " NAME: " & ST(i).Name & vbCrLf
            SP_Commands = SP_Commands & "***************************************************************" & vbCrLf
            SP_Commands = SP_Commands & vbCrLf

        Next


        ' Sets the report language line, followed by two closing comment lines.
        SP_Commands = SP_Commands & "set country english" & vbCrLf
        SP_Commands = SP_Commands & "*" & vbCrLf & "*"


        Try
            ' Copies each wall's arching pressures and wall elevations into the output arrays for
            ' the caller. Failures leave the arrays as they were.
            CopyWallArchingToArray(DS.Staging(0).Wres, ArchPress1_I, ArchPress1_J, ELwall1, DS)
        Catch ex As Exception

        End Try

        If DS.UseRightWall Then
            Try
                CopyWallArchingToArray(DS.Staging(1).Wres, ArchPress2_I, ArchPress2_J, ELwall2, DS)
            Catch ex As Exception

            End Try
        End If

        ' The assembled script is returned, ready to be saved for the engine.
        Return SP_Commands
    End Function
End Module
End Namespace
