' Reads a line-based text input file into a Project3D_Deep and its first DesignSection, replacing
' the soils, materials, walls, supports, surcharges and stages already there. ImportFileFromABIM
' picks the file, cuts the project to one design section and calls ImportABIMFile. ImportABIMFile
' clears the model and reads the file on file number 61. Single-line records set options, START:
' blocks go to ReadStart and its Read* helpers until their END line, and each STEP block becomes a
' construction stage parsed by ReadStep. Blocks must come before what uses them: soils before
' PROFILE, materials before the walls and supports that name them, and walls and supports before
' the first STEP. After the last line, surfaces, supports, surcharges and model limits are
' adjusted to the walls that were read, and module-level flags carry options such as silent mode
' to the rest of the program.
Imports System.Text

Namespace DEEPEX2014
Module MOD_ImportABIM
    Public EnableABIMimport As Boolean = False
    Public GenerateAMIBoutput As Boolean
    ''' <summary>
    ''' Filled from the OUTPUT record with the text after the keyword, leading space included since
    ''' it is not trimmed; set to an empty string at the start of each import.
    ''' </summary>
    Public OutputFile As String

    ''' <summary>
    ''' Set True by a SILENT record; the import itself never sets it back to False.
    ''' </summary>
    Public RunInSilentMode As Boolean = False
    ''' <summary>
    ''' Set True by SHOW_SUMMARY and, like RunInSilentMode, only ever raised here, while the ByRef
    ''' ShowSummaryB flag of ImportABIMFile is reset on every import.
    ''' </summary>
    Public OptionShowSummaryTable As Boolean

    ''' <summary>
    ''' ImportABIMFile is the entry point. The private readers receive the open file number and keep
    ''' reading from where their caller stopped, so each block reader consumes its lines up to and
    ''' including its END line before control returns to the main loop.
    ''' </summary>
    Public Class ImportAbim
        Public FileToRead As String
        Sub New()
        End Sub
        ''' <summary>
        ''' Clears the project, applies the import defaults and reads the file to its end,
        ''' recognising records by the text they start with. Order in the file matters: UNIT resets
        ''' the rebar table and unit system used by later blocks, and the first STEP fixes the
        ''' support index lists and the initial surfaces from whatever has been read by then.
        ''' ShowSummaryB is reset to False and only a SHOW_SUMMARY record raises it.
        ''' </summary>
        Sub ImportABIMFile(ByRef MyFile As String, ByRef DS As DesignSection, ByRef ShowSummaryB As Boolean, ByRef P3 As Project3D_Deep)
            ' File number shared with ImportFileFromABIM, which closes 61 before and after the
            ' import; every Read* helper takes this number and keeps reading the same stream.
            Dim nFile As Integer = 61
            Dim S As String
            Dim MATNAME As String()
            Dim nST As Integer
            ' Positions in DS.Supports of each support kind, in file order, built once at the
            ' first STEP by SetSupportIndexes; CONST and REMOVE lines use them to turn a 1-based
            ' support number into a Supports position.
            Dim IndexSTR, IndexSLB, indexTB, indexRAK As Integer()
            ' Stays -1 when no ANALYSIS record is seen, in which case SetAnalysisType leaves
            ' UseSprings and UseConventional as the steps set them.
            Dim AnalysisType As Integer
            ' If the open fails, for example because file number 61 is still open, the number is
            ' closed and the open is tried once more; a second failure propagates to the caller.
            Try
                FileOpen(nFile, MyFile, OpenMode.Input)
            Catch ex As Exception
                FileClose(nFile)
                FileOpen(nFile, MyFile, OpenMode.Input)
            End Try
            ShowSummaryB = False

            'reset DS 
            Soil.RedimPreserve(P3.Soils, 0, False)
            ' The material, support and slab arrays are set to Nothing so later readers start them
            ' afresh; ResetNonExistingMaterials and ResetStandardItems supply defaults only for
            ' arrays still Nothing.
            P3.Steel = Nothing
            P3.Concrete = Nothing
            P3.RebarSteel = Nothing
            ' No walls and a single staging set remain; walls come back from WALL blocks and
            ' stages from each STEP after the first.
            DS.SetNumberOfWalls(0)
            DS.RedimPreserveStaging(0)
            ' Only a wall block with INDEX RIGHT turns this back on.
            DS.UseRightWall = False
            DS.Soil_Changes.Clear()

            DS.SoilNailFacings.Clear()
            DS.SoilNails.Clear()
            DS.Supports.Clear()
            DS.LineLoads.Clear()
            DS.WaleBeams.Clear()
            DS.Surcharges.Clear()
            DS.WallElements.Clear()
            P3.WallSections = Nothing
            P3.Buildings.Clear()
            P3.Footings.Clear()
            DS.MomentLoads.Clear()
            DS.PrescribedLoads.Clear()
            P3.Struts = Nothing
            P3.Tiebacks = Nothing
            P3.Slabs = Nothing


            ' Starts at -1 so that the first STEP record produces stage 0.
            nST = -1
            AnalysisType = -1

            OutputFile = ""
            ' On by default; a SILENT record turns it off.
            Show_AnalysisSummary = True
            Dim U8 As Encoding = Encoding.ASCII
            Dim U16 As Encoding = Encoding.Unicode

            ' Global thrust and Ka/Kp choices and the section's bond and no-tension options are
            ' set before parsing, so records in the file override only what they touch.
            SetDefaultDesignSectionSettingsForABIM(DS, P3)

            ' Each pass reads one top-level line. Block records (START:, STEP) hand the same file
            ' number to a reader that consumes lines up to its END, so the next pass resumes after
            ' the block.
            Do While Not EOF(nFile)
                S = LineInput(nFile)

                ' A leading asterisk marks a comment line; empty lines are skipped as well.
                If S.StartsWith("*") Then 'is commented, then ignore
                ElseIf S Is Nothing Then 'end of file is empty
                ElseIf S = "" Then 'end of file is empty
                Else

                    'READ RECORDS before START keyword
                    If S.StartsWith("PROJECT") Then 'get project name
                        ' Drops the seven characters of PROJECT and trims spaces, so 'PROJECT
                        ' Site A' gives 'Site A'.
                        P3.GeneralInfo.Name = S.Substring(7, S.Length - 7)
                        P3.GeneralInfo.Name = P3.GeneralInfo.Name.Trim(" ")
                    End If
                    If S.StartsWith("OUTPUT") Then 'set output files
                        ' Keeps everything after the six characters of OUTPUT, leading space
                        ' included.
                        OutputFile = S.Substring(6, S.Length - 6)
                    End If
                    If S.StartsWith("SILENT") Then 'no drawings generated
                        RunInSilentMode = True
                        Show_AnalysisSummary = False
                    End If
                    If S.StartsWith("SHOW_SUMMARY") Then
                        OptionShowSummaryTable = True
                        ShowSummaryB = True
                    End If
                    If S.StartsWith("UNIT") Then 'set units
                        ' Setting the units also refreshes the MyInfo copy, rebuilds the rebar
                        ' table and sets the size standard. UNIT must therefore come before blocks
                        ' that use rebars or conversion factors, such as SLAB, which looks up '#6'
                        ' in Rebars.
                        ReadUnits(S, DS.ProjectInfo, P3)
                        DS.MyInfo = DS.ProjectInfo
                        Rebars = Nothing
                        SetUpMETRICrebars(Rebars, DS.ProjectInfo.UnitSystem)
                        DS.SizeStandard = 2
                    End If
                    If S.StartsWith("LIMITS") Then 'set model limits
                        ' The left and right limits are used for the outer surface points at the
                        ' first STEP, so LIMITS must come before it.
                        ReadProjectLimits(S, DS.ProjectInfo)
                        DS.MyInfo = DS.ProjectInfo
                    End If
                    If S.StartsWith("WATER") Then
                        ' Only the second word is read, into the water data of the first wall's
                        ' staging.
                        ReadWater(S, DS)
                    End If
                    If S.StartsWith("START:") Then 'Subdivision of input data
                        ' MATNAME is shared by reference across the support blocks, so each
                        ' support's material name sits at the same index as its entry in
                        ' DS.Supports.
                        ReadStart(S, nFile, MATNAME, DS, P3.WallSections, P3)
                    End If
                    If S.StartsWith("MESH") Then 'set mesh size for calculations
                        ReadMesh(S, DS)
                    End If
                    If S.StartsWith("ANALYSIS") Then
                        ReadAnalysis(S, AnalysisType)
                    End If
                    If S.StartsWith("CONCRETE_CODE") Then
                        ReadConcreteCode(S, DS)
                    End If
                    If S.StartsWith("STEEL_CODE") Then
                        ReadSteelCode(S, DS)
                    End If
                    'Staged data
                    If S.StartsWith("STEP") Then
                        ' Stages are numbered from 0 in the order of STEP records; every STEP
                        ' after the first adds a stage before it is filled.
                        nST += 1


                        If (nST > 0) Then
                            DeepCommandCenter.AddStageDS(DS, P3)
                        End If
                        ' Drops 'STEP ' and the final character, so 'STEP 1:' becomes '1'; a STEP
                        ' line shorter than six characters makes Substring throw.
                        DS.Staging(0).S(nST).Name = S.Substring(5, S.Length - 6)
                        ' Stage 0 carries the initial defaults: soil bonds on, the default stage
                        ' methods for wall 0, and springs on.
                        If nST = 0 Then
                            DS.UseSoilBonds = True
                            DS.Staging(0).S(nST).SetDefaultStageMethods(DS, nST, 0)
                            DS.UseSprings = True
                        End If

                        ' With a right wall, AddRightWall is called on each STEP so that its
                        ' staging keeps pace with the left one. At stage 0 the left wall's methods
                        ' are copied to it, and each stage name is mirrored.
                        If DS.UseRightWall Then
                            DS.AddRightWall(P3)
                            If nST = 0 Then
                                DS.Staging(0).S(0).Copy_Methods(DS.Staging(1).S(0), True, True, True, False, True)
                            End If
                            DS.Staging(1).S(nST).Name = DS.Staging(0).S(nST).Name
                        End If

                        ' At stage 0 two field surcharges are made, both on wall 0. With a right
                        ' wall a third is added, the middle one gets WallIndex -1 and the third
                        ' WallIndex 1. ReadSurcharge picks among them by position: LEFT 0, CENTER
                        ' 1, and RIGHT 1 or 2.
                        If nST = 0 Then 'Set default surcharges
                            DS.Surcharges.Add(New Surcharge)
                            DS.Surcharges.Add(New Surcharge)
                            DS.Surcharges(0).WallIndex = 0
                            DS.Surcharges(1).WallIndex = 0
                            If DS.UseRightWall Then
                                DS.Surcharges.Add(New Surcharge)
                                DS.Surcharges(1).WallIndex = -1
                                DS.Surcharges(2).WallIndex = 1
                            End If
                            For ik As Integer = 0 To DS.Surcharges.Count - 1
                                Redim_SurchargeNstages(DS.Surcharges(ik), 0)
                                DS.Surcharges(ik).IsFieldSurcharge = True
                            Next
                        End If

                        ' Initial surfaces need the wall positions and the limits, and the index
                        ' lists need every support block, so all of these must appear in the file
                        ' before the first STEP.
                        If nST = 0 Then
                            SetInitialSurfaceLevels(DS)
                            SetSupportIndexes(DS, IndexSTR, IndexSLB, indexTB, indexRAK)
                        End If

                        ' ReadStep consumes the step's lines up to its END line.
                        ReadStep(nFile, DS, DS.ProjectInfo, nST, IndexSTR, IndexSLB, indexTB, indexRAK)
                    End If

                End If

            Loop
            ' The order here matters. Surface points are first snapped to the walls, so the
            ' support checks and the field surcharge spans use the snapped stage 0 surfaces. The
            ' model top and bottom need the boring and all walls.
            AdjustSurfacePointsNextToWalls(DS)
            AdjustSupportCoordinates(DS, P3)
            AdjustFieldSurchargeCoord(DS)
            SetModelTopBottom(DS, P3)
            ' Runs after all steps, so an ANALYSIS record overrides the UseSprings set at stage 0
            ' wherever it appears in the file.
            SetAnalysisType(DS, AnalysisType)
            ' Arrays still Nothing here mean the file had no block of that kind, and defaults are
            ' created for them.
            ResetStandardItems(P3.Tiebacks, P3.Slabs, P3.Struts, P3.GeneralInfo, P3)
        End Sub
        ''' <summary>
        ''' The words after UNIT are split but not read. Any UNIT record sets both the general info
        ''' and the design section info to metric and reinitialises both with ResetProjectInfo.
        ''' </summary>
        Private Sub ReadUnits(S As String, ByRef MyI As ProjectInformation, ByRef P3 As Project3D_Deep)
            Dim W As String()
            W = S.Split(" ")
            P3.GeneralInfo.UnitSystem = eUnitSystem.METRIC
            MyI.UnitSystem = eUnitSystem.METRIC
            ResetProjectInfo(P3.GeneralInfo, eUnitSystem.METRIC)
            ResetProjectInfo(MyI, eUnitSystem.METRIC)
        End Sub
        ''' <summary>
        ''' Expects 'LIMITS left right' separated by spaces; the second and third words are
        ''' converted implicitly, so a missing or non-numeric value throws.
        ''' </summary>
        Private Sub ReadProjectLimits(ByRef S As String, ByRef MyI As ProjectInformation)
            Dim W As String()
            S = S.Replace("  ", " ")
            S = S.Trim
            W = S.Split(" ")
            MyI.Left = W(1)
            MyI.Right = W(2)
        End Sub
        Private Sub ReadWater(ByRef S As String, ByRef DS As DesignSection)
            Dim W As String()
            S = S.Replace("  ", " ")
            S = S.Trim
            W = S.Split(" ")
            DS.Staging(0).Water.g = W(1)
        End Sub
        ''' <summary>
        ''' Dispatches on the word after 'START:' to the block reader, which reads up to the block's
        ''' END. An unknown block name reads nothing here, leaving the block's lines to the main
        ''' loop.
        ''' </summary>
        Private Sub ReadStart(s As String, nFile As Integer, ByRef MATNAME As String(), ByRef DS As DesignSection, ByRef WS As Wall(), ByRef P3 As Project3D_Deep)
            Dim W As String()
            W = s.Split(" ")
            Select Case W(1)
                Case "SOIL"
                    Dim ibsl As Integer = 0
                    ' Each soil is appended at an index equal to the current count; PROFILE lines
                    ' refer to soils by this index, and the index also selects the display colour.
                    ibsl = P3.Soils.Count - 1
                    ibsl += 1
                    Soil.RedimPreserve(P3.Soils, ibsl, False)
                    ReadSoil(nFile, P3.Soils(ibsl))
                    P3.Soils(ibsl).Color = GetSystemColor(ibsl)
                Case "PROFILE"
                    ' Always fills boring 1 and selects it for the design section.
                    ReadProfile(nFile, P3.Borings(1), P3.Soils, P3)
                    DS.BoringIndex = 1
                Case "MATERIAL"
                    ReadMaterial(nFile, P3.RebarSteel, P3.Concrete, P3.Steel)
                Case "WALL", "LEFTWALL", "RIGHTWALL"
                    ' Before any structural block, missing material arrays get defaults for the
                    ' current unit system, so name matching has something to search even without
                    ' MATERIAL blocks.
                    ResetNonExistingMaterials(P3.RebarSteel, P3.Concrete, P3.Steel, DS.ProjectInfo)
                    ReadWall(nFile, DS, WS, P3.Concrete, P3.RebarSteel, P3.Steel, False, P3)
                Case "WALLELEMENT"
                    ResetNonExistingMaterials(P3.RebarSteel, P3.Concrete, P3.Steel, DS.ProjectInfo)
                    ReadWall(nFile, DS, WS, P3.Concrete, P3.RebarSteel, P3.Steel, True, P3)
                Case "ANCHOR"
                    ResetNonExistingMaterials(P3.RebarSteel, P3.Concrete, P3.Steel, DS.ProjectInfo)
                    ReadAnchor(nFile, P3.Tiebacks, DS.Supports, DS.ProjectInfo, MATNAME, P3.RebarSteel, DS)
                Case "STRUT"
                    ResetNonExistingMaterials(P3.RebarSteel, P3.Concrete, P3.Steel, DS.ProjectInfo)
                    ReadStrut(nFile, P3.Struts, DS.Supports, DS.ProjectInfo, MATNAME, P3.Steel, DS, P3)
                Case "RAKER"
                    ResetNonExistingMaterials(P3.RebarSteel, P3.Concrete, P3.Steel, DS.ProjectInfo)
                    ReadRaker(nFile, P3.Struts, DS.Supports, DS.ProjectInfo, MATNAME, P3.Steel, DS)
                Case "SLAB"
                    ResetNonExistingMaterials(P3.RebarSteel, P3.Concrete, P3.Steel, DS.ProjectInfo)
                    ReadSlab(nFile, P3.Slabs, DS.Supports, DS.ProjectInfo, MATNAME, P3.Concrete, DS, P3)
            End Select

        End Sub
        ''' <summary>
        ''' Only the second word is used, and iterations are fixed at 40 whatever the file says.
        ''' </summary>
        Private Sub ReadMesh(ByRef s As String, ByRef DS As DesignSection)
            s = RemoveExtraWhitespace(s)
            Dim w As String()
            w = s.Split(" ")
            DS.PARATIE_Mesh = w(1)
            DS.PARATIE_Iterations = 40
        End Sub

        ''' <summary>
        ''' Keywords are matched in upper case; any other word leaves Atype unchanged, initially -1.
        ''' </summary>
        Private Sub ReadAnalysis(ByRef s As String, ByRef Atype As Integer)
            s = RemoveExtraWhitespace(s)
            Dim w As String()
            w = s.Split(" ")
            Select Case w(1).ToUpper
                Case "LEM"
                    Atype = 0
                Case "NL"
                    Atype = 1
                Case "LEM-NL"
                    Atype = 2
            End Select
        End Sub
        ''' <summary>
        ''' Maps LEM to conventional only, NL to springs only and LEM-NL to both. With no ANALYSIS
        ''' record (Atype -1), the flags set during reading are kept.
        ''' </summary>
        Private Sub SetAnalysisType(ByRef DS As DesignSection, ByRef Atype As Integer)
            Dim useSprings As Boolean
            Dim UseConventional As Boolean
            If Atype < 0 Then
                Exit Sub
            Else
                Select Case Atype
                    Case 0
                        UseConventional = True
                    Case 1
                        useSprings = True
                    Case 2
                        UseConventional = True
                        useSprings = True
                End Select
                DS.UseSprings = useSprings
                DS.UseConventional = UseConventional
            End If

        End Sub
        ''' <summary>
        ''' ACI gives index 0 and EC2 index 2; any other word falls back to 0. The same index is
        ''' applied to the section and to both the allowable and ultimate support checks.
        ''' </summary>
        Private Sub ReadConcreteCode(ByRef s As String, ByRef DS As DesignSection)
            s = RemoveExtraWhitespace(s)
            Dim w As String()
            w = s.Split(" ")
            Dim index1 As Integer = 0
            Select Case w(1).ToUpper
                Case "ACI"
                    index1 = 0
                Case "EC2"
                    index1 = 2
            End Select
            DS.ConcCodeIndex = index1
            DS.MySupportConcCodeALL = index1
            DS.MySupportConcCodeULT = index1
        End Sub
        ''' <summary>
        ''' The allowable and ultimate support indices differ only for ASD: ASD gives 0 and 2, LRFD
        ''' 2 and 2, EC3 5 and 5, and anything else 0 and 0.
        ''' </summary>
        Private Sub ReadSteelCode(ByRef s As String, ByRef DS As DesignSection)
            s = RemoveExtraWhitespace(s)
            Dim w As String()
            w = s.Split(" ")
            Dim index1 As Integer = 0
            Dim index2 As Integer = 0
            Select Case w(1).ToUpper
                Case "ASD"
                    index1 = 0
                    index2 = 2
                Case "LRFD"
                    index1 = 2
                    index2 = 2
                Case "EC3"
                    index1 = 5
                    index2 = 5
            End Select
            DS.SteelCodeIndex = index1
            DS.MySupportSteelCodeALL = index1
            DS.MySupportSteelCodeULT = index2

        End Sub
        ''' <summary>
        ''' Reads 'KEY: value' lines until one starts with END. The key is matched in upper case and
        ''' only the first word of the value is kept, so units after the number are ignored: 'PHI:
        ''' 30 deg' sets FR to 30. Derived values are filled in after the loop.
        ''' </summary>
        Private Sub ReadSoil(ByRef nFile As Integer, ByRef SL As Soil)
            Dim S As String
            Dim w As String()
            Dim W2 As String()
            ' -1 marks EUR as absent; a positive value read is turned into a ratio to E after the
            ' loop.
            Dim rEur As Double = -1
            ' The first field line after the START record is read and parsed inside the loop
            ' below.
            S = ""
            ' S starts empty so the loop is entered. The END line itself also passes through the
            ' Select, where it matches no key.
            Do While (S.StartsWith("END") = False)
                S = LineInput(nFile)
                S = S.Replace("  ", " ")
                S = S.Trim
                w = S.Split(":")
                w(0) = w(0).Trim
                Select Case w(0).ToUpper
                    Case "INDEX"
                    ' NAME also sets v, Kx, Kz and UseInVariation to fixed starting values. A TYPE
                    ' line must therefore come after NAME for the smaller clay Kx and Kz to
                    ' survive.
                    Case "NAME"
                        SL.Name = w(1)
                        SL.Name = SL.Name.Trim
                        SL.v = 0.35
                        SL.Kx = 0.001
                        SL.Kz = 0.001
                        SL.UseInVariation = True
                    Case "TYPE"
                        ' Only CLAY selects the undrained settings; every other type word is
                        ' treated as drained.
                        If w(1).ToUpper = "CLAY" Then
                            SL.SoilType = 1
                            SL.IsUndrained = True
                            SL.Coefh = 0
                            SL.Coefv = 1
                            SL.Kx = 0.00001
                            SL.Kz = 0.00001
                        Else
                            SL.SoilType = 0
                            SL.IsDrained = True
                            SL.Coefh = 1
                            SL.Coefv = 0

                        End If
                    Case "GAMMADRY"
                        w(1) = w(1).Trim
                        W2 = w(1).Split(" ")
                        SL.gd = W2(0)
                    Case "GAMMATOTAL"
                        w(1) = w(1).Trim
                        W2 = w(1).Split(" ")
                        SL.gt = W2(0)
                    Case "PHI"
                        w(1) = w(1).Trim
                        W2 = w(1).Split(" ")
                        SL.FR = W2(0)
                        ' KoNC follows from the friction angle: PHI 30 gives 1 − sin 30° = 0.5.
                        ' nOCR 0.5 is the exponent ReadProfile applies to OCR.
                        SL.KoNC = 1 - Math.Sin(SL.FR * Math.PI / 180)
                        SL.nOCR = 0.5
                    Case "C"
                        w(1) = w(1).Trim
                        W2 = w(1).Split(" ")
                        SL.c = W2(0)
                    Case "PHICV"
                        w(1) = w(1).Trim
                        W2 = w(1).Split(" ")
                        SL.FRcv = W2(0)
                    Case "PHIPEAK"
                        w(1) = w(1).Trim
                        W2 = w(1).Split(" ")
                        SL.FRpeak = W2(0)
                    Case "SU"
                        w(1) = w(1).Trim
                        W2 = w(1).Split(" ")
                        SL.Su = W2(0)
                    Case "ELASTICITYMODEL"
                        w(1) = w(1).Trim
                        W2 = w(1).Split(" ")
                        If W2(0) = "LINEAR" Then
                            SL.Model = 0
                        ElseIf w(1) = "EXP" Then
                            SL.Model = 1
                        End If
                    Case "BOND"
                        w(1) = w(1).Trim
                        W2 = w(1).Split(" ")
                        SL.Bond = W2(0)
                    Case "ELOAD", "EVC"
                        w(1) = w(1).Trim
                        W2 = w(1).Split(" ")
                        SL.E = W2(0)
                    Case "EUR"
                        w(1) = w(1).Trim
                        W2 = w(1).Split(" ")
                        rEur = W2(0)
                    Case "PREF"
                        w(1) = w(1).Trim
                        W2 = w(1).Split(" ")
                        SL.Pref = W2(0)

                    Case "EXP"
                        w(1) = w(1).Trim
                        W2 = w(1).Split(" ")
                        SL.m = W2(0)
                End Select
            Loop
            ' EUR is divided by E only after the loop, so the two lines may come in either order.
            ' EUR 30000 with E 10000 gives rEur 3; without EUR, rEur is 3.0.
            SL.rKur = 3.0
            If rEur > 0 Then
                SL.rEur = rEur / SL.E
            Else
                SL.rEur = 3.0
            End If
            ' PHICV or PHIPEAK left at zero falls back to PHI before the Rankine coefficients are
            ' computed from them.
            If SL.FRcv = 0 Then
                SL.FRcv = SL.FR
            End If
            If SL.FRpeak = 0 Then
                SL.FRpeak = SL.FR
            End If

            SL.KaCV = Rankine_Ka(SL.FRcv, False)
            SL.KpCV = Rankine_Kp(SL.FRcv, False)
            SL.KaP = Rankine_Ka(SL.FRpeak, False)
            SL.KpP = Rankine_Kp(SL.FRpeak, False)

        End Sub
        ''' <summary>
        ''' Reads 'name elevation soilIndex OCR' lines up to END, skipping blank and comment lines;
        ''' only the second to fourth words are used. Ko for each layer is KoNC of the referenced
        ''' soil times OCR raised to its nOCR, rounded to 3 places: KoNC 0.5, OCR 4 and nOCR 0.5
        ''' give 0.5 × 2 = 1.0. The referenced soil must already have been read.
        ''' </summary>
        Private Sub ReadProfile(ByRef nFile As Integer, ByRef B As Boring, ByRef SL As List(Of Soil), ByRef P3 As Project3D_Deep)
            B.ResetBoringLayersToSoilType1(SL, 1)
            Dim w As String()
            Dim S As String
            Dim I As Integer = 0
            Do
                S = LineInput(nFile)
                If S.Trim = "" Then
                ElseIf S.Trim.StartsWith("*") Then
                Else
                    S = RemoveExtraWhitespace(S)
                    w = S.Split(" ")
                    If w(0).StartsWith("END") Then Exit Do
                    B.MyLayers.Add(New SoilLayer)
                    I = B.MyLayers.Count - 1
                    B.MyLayers(I).EL = w(1)
                    B.MyLayers(I).LayerIndx = w(2)
                    B.MyLayers(I).OCR = w(3)
                    Dim W2 As Double = Math.Round(P3.Soils(B.MyLayers(I).LayerIndx).KoNC * B.MyLayers(I).OCR ^ P3.Soils(B.MyLayers(I).LayerIndx).nOCR, 3)
                    B.MyLayers(I).Ko = W2
                End If
            Loop
        End Sub
        ''' <summary>
        ''' Collects NAME, TYPE, E, FY and FC from 'KEY value' lines, dropping a colon after the
        ''' key, into one material. After END it appends that material to the steel, concrete or
        ''' rebar array chosen by TYPE. TYPE also sets g to 77 for steel and 25 for concrete; rebar
        ''' keeps the reset value.
        ''' </summary>
        Private Sub ReadMaterial(ByRef nFile As Integer, ByRef MREB As StructuralMaterial(), ByRef MC As StructuralMaterial(), ByRef MST As StructuralMaterial())
            Dim MS As StructuralMaterial
            Dim S As String
            Dim w As String()
            Dim I As Integer
            ResetStructuralMaterial(MS, 0)
            Do
                S = LineInput(nFile)
                S = S.Trim
                S = RemoveExtraWhitespace(S)
                If S = "" Then
                ElseIf S.StartsWith("*") Then
                Else
                    w = S.Split(" ")
                    If w(0).StartsWith("END") Then Exit Do
                    S = w(0).ToUpper
                    S = S.Replace(":", "")
                    Select Case S.ToUpper
                        Case "NAME"
                            MS.Name = w(1)
                        Case "TYPE"
                            Select Case w(1).ToUpper
                                Case "STEEL"
                                    MS.Type = 0
                                    MS.g = 77
                                Case "CONCRETE"
                                    MS.Type = 1
                                    MS.g = 25
                                Case "REBAR"
                                    MS.Type = 2
                            End Select
                        Case "E"
                            MS.E = w(1)
                        Case "FY"
                            MS.Fb = w(1)
                        Case "FC"
                            MS.Fc = w(1)
                    End Select
                End If
            Loop
            ' Derived strengths come from FY: Ft and Fut equal it and Fv is 0.6 times it, so FY
            ' 345 gives Fv 207.
            MS.FcTP = 0.1

            MS.Ft(0) = MS.Fb
            MS.Fut(0) = MS.Fb
            MS.Fv = 0.6 * MS.Fb
            ' The chosen array grows by one from its current upper bound, or starts at index 0
            ' when it is still Nothing. A material whose Type is none of 0, 1 or 2 is not stored.
            I = -1
            Select Case MS.Type
                Case 0
                    If Not MST Is Nothing Then I = MST.GetUpperBound(0)
                    I += 1
                    ReDim Preserve MST(I)
                    Copy_Material(MS, MST(I))
                Case 1
                    If Not MC Is Nothing Then I = MC.GetUpperBound(0)
                    I += 1
                    ReDim Preserve MC(I)
                    Copy_Material(MS, MC(I))
                Case 2
                    If Not MREB Is Nothing Then I = MREB.GetUpperBound(0)
                    I += 1
                    ReDim Preserve MREB(I)
                    Copy_Material(MS, MREB(I))
            End Select
        End Sub
        ''' <summary>
        ''' Fills only arrays that are Nothing, so materials already read are kept and defaults
        ''' appear only for kinds the file never defined.
        ''' </summary>
        Private Sub ResetNonExistingMaterials(ByRef MREB As StructuralMaterial(), ByRef MC As StructuralMaterial(), ByRef MST As StructuralMaterial(), ByRef MyI As ProjectInformation)
            If MREB Is Nothing Then DefaultRebarMaterials(MREB, MyI.UnitSystem)
            If MC Is Nothing Then DefaultConcreteMaterials(MC, MyI.UnitSystem)
            If MST Is Nothing Then DefaultSteelMaterials(MST, MyI.UnitSystem)
        End Sub
        ''' <summary>
        ''' Collapses runs of spaces to one and trims, so '  CONST   ANCHOR 2 ' becomes 'CONST
        ''' ANCHOR 2'. Empty or blank input returns Nothing, which VB's = treats as equal to an
        ''' empty string, so callers' S = "" checks still catch it.
        ''' </summary>
        Public Shared Function RemoveExtraWhitespace(ByVal _string As String) As String
            If _string = Nothing OrElse _string.Trim = "" Then Return Nothing
            _string = _string.Trim
            Dim MyWords As String() = _string.Split(" ")
            Dim MyString As String = Nothing
            For Each S As String In MyWords
                If S <> "" Then
                    MyString = MyString & " " & S
                End If
            Next
            MyString = MyString.Trim
            Return MyString
        End Function
        ''' <summary>
        ''' Each line 'name side elevation area material angle Lfree Lfix spacing prestress' adds
        ''' one Support and one Tieback at the ends of their arrays, and Support.Index links the
        ''' two. Reading stops at END, which returns from the method. Side RIGHT puts the anchor on
        ''' wall 1, BOTH sets WallIndexEnd to 1, and anything else means wall 0 only.
        ''' </summary>
        Private Sub ReadAnchor(ByRef nFile As Integer, ByRef TB() As Tieback, ByRef SP As List(Of Support), ByRef MyI As ProjectInformation, ByRef MATNAME As String(), ByRef MREB As StructuralMaterial(), ByRef DS As DesignSection)
            Dim IND_TB As Integer = -1
            If Not TB Is Nothing Then IND_TB = TB.GetUpperBound(0)
            Dim IND_TOT As Integer = -1
            Do
                Dim S As String = LineInput(nFile)
                S = S.Trim
                S = RemoveExtraWhitespace(S)
                If (S = "") Then Continue Do 'skip empty lines
                If S.StartsWith("*") Then Continue Do 'skip comment lines
                Dim w As String()
                w = S.Split(" ")
                If w(0).StartsWith("END") Then Exit Sub
                IND_TOT = SP.Count
                SP.Add(New Support)
                DS.TagManager.SetLastSupportTagAndIndex(DS)
                ReDim Preserve MATNAME(IND_TOT)
                IND_TB += 1
                ReDim Preserve TB(IND_TB)
                SP(IND_TOT).Index = IND_TB

                S = w(0).ToUpper
                SP(IND_TOT).WallIndex = 0
                SP(IND_TOT).WallIndexEnd = -1
                If w(1).ToUpper = "RIGHT" Then
                    SP(IND_TOT).WallIndex = 1
                    SP(IND_TOT).WallIndexEnd = -1
                End If
                If w(1).ToUpper = "BOTH" Then
                    SP(IND_TOT).WallIndexEnd = 1
                End If
                SP(IND_TOT).Z = w(2)

                TB(IND_TB).UseWire = True
                TB(IND_TB).Nstrands = 1
                ' The area is divided by ConvDX squared, and the strand diameter follows from that
                ' area: an area of π gives sqrt(4π/π) = 2. The free-length area equals the strand
                ' area.
                TB(IND_TB).Astrand = w(3) / MyI.ConvDX ^ 2
                TB(IND_TB).Dstrand = Math.Sqrt(4 * TB(IND_TB).Astrand / Math.PI)
                TB(IND_TB).AllSTR = 0.6
                TB(IND_TB).Afree = TB(IND_TB).Astrand
                TB(IND_TB).FSgeo = 2.0
                TB(IND_TB).Dfix = 12.0
                TB(IND_TB).Type = 2
                MATNAME(IND_TOT) = w(4)
                ' The rebar material is looked up by exact name; a name not read earlier gives -1.
                TB(IND_TB).RebarMatIndex = MatchSTRmaterial(w(4), MREB)
                TB(IND_TB).StrandColor = Drawing.Color.Black
                TB(IND_TB).FixColor = Drawing.Color.LightGray
                TB(IND_TB).Name = "ANCHOR" & IND_TB
                TB(IND_TB).UseWire = True

                SP(IND_TOT).Angle = w(5)
                ' Anchors on the right wall alone have their angle mirrored, so 15 becomes 165.
                If SP(IND_TOT).WallIndexEnd = -1 And SP(IND_TOT).WallIndex = 1 Then
                    SP(IND_TOT).Angle = 180 - SP(IND_TOT).Angle
                End If
                SP(IND_TOT).Lfree = w(6)
                SP(IND_TOT).Lfix = w(7)
                SP(IND_TOT).S = w(8)
                ' Per-stage arrays are sized before prestress is written at index 0;
                ' ActivateSupports later reads the value from index 0.
                REDIM_Support_Parameters(0, SP(IND_TOT))
                SP(IND_TOT).Prestress(0) = w(9)
            Loop
        End Sub
        ''' <summary>
        ''' Same fields as STRUT plus an angle: 'name side elevation area material angle Lfree
        ''' spacing prestress'. The section is a pipe with D fixed at 45. Its thickness tP is the
        ''' first root Solve_Quadratic returns for coefficients 1, 4·D and −4·A/π, with A the given
        ''' area divided by ConvDX squared. All pipe properties follow from D and tP and are equal
        ''' about both axes.
        ''' </summary>
        Private Sub ReadRaker(ByRef nFile As Integer, ByRef TB() As Strut, ByRef SP As List(Of Support), ByRef MyI As ProjectInformation, ByRef MATNAME As String(), ByRef MST As StructuralMaterial(), ByRef DS As DesignSection)
            Dim IND_TB As Integer = -1
            If Not TB Is Nothing Then IND_TB = TB.GetUpperBound(0)
            Dim IND_TOT As Integer = -1
            Dim Root2 As Double
            Do
                Dim S As String = LineInput(nFile)
                S = S.Trim
                S = RemoveExtraWhitespace(S)
                If (S = "") Then Continue Do 'skip empty lines
                If S.StartsWith("*") Then Continue Do 'skip comment lines

                Dim w As String()
                w = S.Split(" ")
                If w(0).StartsWith("END") Then Exit Sub
                IND_TOT = SP.Count
                SP.Add(New Support)
                DS.TagManager.SetLastSupportTagAndIndex(DS)
                ReDim Preserve MATNAME(IND_TOT)
                IND_TB += 1
                ReDim Preserve TB(IND_TB)
                SP(IND_TOT).Index = IND_TB

                S = w(0).ToUpper
                SP(IND_TOT).WallIndex = 0
                If w(1).ToUpper = "RIGHT" Then
                    SP(IND_TOT).WallIndex = 1
                End If
                SP(IND_TOT).Z = w(2)
                SP(IND_TOT).Type = Support.TYPES_SUPPORT.RAKER
                TB(IND_TB).BM.Type = 1
                TB(IND_TB).BM.A = w(3)
                TB(IND_TB).BM.A *= 1 / MyI.ConvDX ^ 2
                TB(IND_TB).BM.D = 45

                Solve_Quadratic(TB(IND_TB).BM.tP, Root2, 1, 4 * TB(IND_TB).BM.D, -4 * TB(IND_TB).BM.A / Math.PI)

                TB(IND_TB).BM.Ixx = PipeI(TB(IND_TB).BM.D, TB(IND_TB).BM.tP, 3)
                TB(IND_TB).BM.Sxx = PipeSxx(TB(IND_TB).BM.D, TB(IND_TB).BM.tP, 3)
                TB(IND_TB).BM.Zxx = PipeZ(TB(IND_TB).BM.D, TB(IND_TB).BM.tP, 3)
                TB(IND_TB).BM.Syy = TB(IND_TB).BM.Sxx
                TB(IND_TB).BM.Iyy = TB(IND_TB).BM.Ixx
                TB(IND_TB).BM.Zyy = TB(IND_TB).BM.Zxx
                ' Radii of gyration come from the pipe inertia and area: sqrt(I/A) for both axes
                ' and sqrt(J/A) for torsion.
                TB(IND_TB).BM.rX = Math.Sqrt(TB(IND_TB).BM.Ixx / TB(IND_TB).BM.A)
                TB(IND_TB).BM.rY = Math.Sqrt(TB(IND_TB).BM.Iyy / TB(IND_TB).BM.A)
                TB(IND_TB).BM.J = PipeJ(TB(IND_TB).BM.D, TB(IND_TB).BM.tP, 3)
                TB(IND_TB).BM.rT = Math.Sqrt(TB(IND_TB).BM.J / TB(IND_TB).BM.A)
                TB(IND_TB).SteelMatIndex = MatchSTRmaterial(w(4), MST)
                TB(IND_TB).Name = "STRUT" & IND_TB
                TB(IND_TB).ModelAsElastic = True

                MATNAME(IND_TOT) = w(4)
                SP(IND_TOT).Angle = w(5)
                SP(IND_TOT).Lfree = w(6)
                SP(IND_TOT).Lfix = 0.0
                SP(IND_TOT).S = w(7)
                REDIM_Support_Parameters(0, SP(IND_TOT))
                SP(IND_TOT).Prestress(0) = w(8)
            Loop
        End Sub
        ''' <summary>
        ''' Fields are 'name side elevation area material Lfree spacing prestress'; the angle is
        ''' fixed at 180 and no fixed length is used. Besides the pipe section built as for rakers,
        ''' Fy, E and weight come from the matched steel material. That material must already exist
        ''' in MST, because its index is used directly.
        ''' </summary>
        Private Sub ReadStrut(ByRef nFile As Integer, ByRef TB() As Strut, ByRef SP As List(Of Support), ByRef MyI As ProjectInformation, ByRef MATNAME As String(), ByRef MST As StructuralMaterial(), ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)
            Dim IND_TB As Integer = -1
            If Not TB Is Nothing Then IND_TB = TB.GetUpperBound(0)
            Dim IND_TOT As Integer = -1
            Dim Root2 As Double
            Do
                Dim S As String = LineInput(nFile)
                S = S.Trim
                S = RemoveExtraWhitespace(S)
                If (S = "") Then Continue Do 'skip empty lines
                If S.StartsWith("*") Then Continue Do 'skip comment lines

                Dim w As String()
                w = S.Split(" ")
                If w(0).StartsWith("END") Then Exit Sub
                IND_TOT = SP.Count
                SP.Add(New Support)
                DS.TagManager.SetLastSupportTagAndIndex(DS)
                ReDim Preserve MATNAME(IND_TOT)
                IND_TB += 1
                ReDim Preserve TB(IND_TB)
                SP(IND_TOT).Index = IND_TB

                S = w(0).ToUpper
                SP(IND_TOT).WallIndex = 0
                SP(IND_TOT).WallIndexEnd = -1
                If w(1).ToUpper = "RIGHT" Then
                    SP(IND_TOT).WallIndex = 1
                End If
                If w(1).ToUpper = "BOTH" Then
                    SP(IND_TOT).WallIndexEnd = 1
                End If
                SP(IND_TOT).Z = w(2)
                SP(IND_TOT).Type = Support.TYPES_SUPPORT.STRUT
                TB(IND_TB).BM.Type = 1
                TB(IND_TB).BM.A = w(3)
                TB(IND_TB).BM.A *= 1 / MyI.ConvDX ^ 2
                TB(IND_TB).BM.D = 45

                Solve_Quadratic(TB(IND_TB).BM.tP, Root2, 1, 4 * TB(IND_TB).BM.D, -4 * TB(IND_TB).BM.A / Math.PI)
                TB(IND_TB).BM.Ixx = PipeI(TB(IND_TB).BM.D, TB(IND_TB).BM.tP, 3)
                TB(IND_TB).BM.Iyy = TB(IND_TB).BM.Ixx
                TB(IND_TB).BM.Sxx = PipeSxx(TB(IND_TB).BM.D, TB(IND_TB).BM.tP, 3)
                TB(IND_TB).BM.Zxx = PipeZ(TB(IND_TB).BM.D, TB(IND_TB).BM.tP, 3)
                TB(IND_TB).BM.Zyy = TB(IND_TB).BM.Zxx
                TB(IND_TB).BM.Syy = TB(IND_TB).BM.Sxx
                TB(IND_TB).BM.rX = Math.Sqrt(TB(IND_TB).BM.Ixx / TB(IND_TB).BM.A)
                TB(IND_TB).BM.rY = Math.Sqrt(TB(IND_TB).BM.Iyy / TB(IND_TB).BM.A)
                TB(IND_TB).BM.J = PipeJ(TB(IND_TB).BM.D, TB(IND_TB).BM.tP, 3)
                TB(IND_TB).BM.rT = Math.Sqrt(TB(IND_TB).BM.J / TB(IND_TB).BM.A)
                TB(IND_TB).BM.Cw = 100000


                MATNAME(IND_TOT) = w(4)
                TB(IND_TB).SteelMatIndex = MatchSTRmaterial(w(4), MST)
                TB(IND_TB).BM.Fy = MST(TB(IND_TB).SteelMatIndex).Fb
                TB(IND_TB).BM.E = MST(TB(IND_TB).SteelMatIndex).E
                ' Weight is area times the material's g times ConvDX squared, which undoes the
                ' earlier division by ConvDX squared: in effect the input area times g.
                TB(IND_TB).BM.W = TB(IND_TB).BM.A * MST(TB(IND_TB).SteelMatIndex).g * P3.GeneralInfo.ConvDX ^ 2
                TB(IND_TB).Name = "STRUT" & IND_TB
                TB(IND_TB).BM.Section = TB(IND_TB).Name
                TB(IND_TB).ModelAsElastic = True


                SP(IND_TOT).Angle = 180
                SP(IND_TOT).Lfree = w(5)
                SP(IND_TOT).Lfix = 0.0
                SP(IND_TOT).S = w(6)
                REDIM_Support_Parameters(0, SP(IND_TOT))
                SP(IND_TOT).Prestress(0) = w(7)
            Loop
        End Sub
        ''' <summary>
        ''' Fields are 'name side elevation thickness material Lfree spacing'; slabs get zero
        ''' prestress. Each slab becomes a rectangular concrete section of width ConvLD with two #6
        ''' bars and C 5 at top and bottom. The #6 entry must exist in Rebars, which UNIT set up.
        ''' </summary>
        Private Sub ReadSlab(ByRef nFile As Integer, ByRef TB() As ConcreteSection, ByRef SP As List(Of Support), ByRef MyI As ProjectInformation, ByRef MATNAME As String(), ByRef MCONC As StructuralMaterial(), ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)
            Dim IND_TB As Integer = -1
            If Not TB Is Nothing Then IND_TB = TB.GetUpperBound(0)
            Dim IND_TOT As Integer = -1
            Do
                Dim S As String = LineInput(nFile)
                S = S.Trim
                S = RemoveExtraWhitespace(S)
                If (S = "") Then Continue Do 'skip empty lines
                If S.StartsWith("*") Then Continue Do 'skip comment lines
                Dim w As String()
                w = S.Split(" ")
                If w(0).StartsWith("END") Then Exit Sub
                IND_TOT = SP.Count
                SP.Add(New Support)
                DS.TagManager.SetLastSupportTagAndIndex(DS)
                ReDim Preserve MATNAME(IND_TOT)
                IND_TB += 1
                ReDim Preserve TB(IND_TB)
                SP(IND_TOT).Index = IND_TB
                S = w(0).ToUpper
                SP(IND_TOT).WallIndex = 0
                SP(IND_TOT).WallIndexEnd = -1
                If w(1).ToUpper = "RIGHT" Then
                    SP(IND_TOT).WallIndex = 1
                End If
                If w(1).ToUpper = "BOTH" Then
                    SP(IND_TOT).WallIndexEnd = 1
                End If
                SP(IND_TOT).Z = w(2)
                SP(IND_TOT).Type = Support.TYPES_SUPPORT.SLAB

                TB(IND_TB).Type = 0
                TB(IND_TB).H = w(3)
                ' Thickness is scaled by ConvLD, then A and Ixx use ConvLD as the width: with
                ' ConvLD 1 and thickness 0.5, A is 0.5 and Ixx is 0.125/12 ≈ 0.0104.
                TB(IND_TB).H *= MyI.ConvLD
                TB(IND_TB).A = MyI.ConvLD * TB(IND_TB).H
                TB(IND_TB).Ixx = TB(IND_TB).H ^ 3 * MyI.ConvLD / 12
                SlabResetReinforcementLayers(TB(IND_TB), 0, 0)
                TB(IND_TB).RStop(0).C = 5
                TB(IND_TB).RSbot(0).C = 5
                TB(IND_TB).RStop(0).N = 2
                TB(IND_TB).RSbot(0).N = 2
                TB(IND_TB).RStop(0).R = RebarFrom(Rebars, "#6")
                TB(IND_TB).RSbot(0).R = RebarFrom(Rebars, "#6")
                ' Weight uses the first concrete material's g, not the material named on the line.
                TB(IND_TB).W = TB(IND_TB).A * P3.Concrete(0).g * MyI.ConvDX ^ 2
                TB(IND_TB).RStop(0).Ast = TB(IND_TB).RStop(0).N * TB(IND_TB).RStop(0).R.Ast
                TB(IND_TB).RSbot(0).Ast = TB(IND_TB).RSbot(0).N * TB(IND_TB).RSbot(0).R.Ast

                MATNAME(IND_TOT) = w(4)
                TB(IND_TB).ConcMatIndex = MatchSTRmaterial(w(4), MCONC)
                SP(IND_TOT).Angle = 180
                SP(IND_TOT).Lfree = w(5)
                SP(IND_TOT).Lfix = 0.0
                SP(IND_TOT).S = w(6)
                REDIM_Support_Parameters(0, SP(IND_TOT))
                SP(IND_TOT).Prestress(0) = 0
            Loop
        End Sub
        ''' <summary>
        ''' Reads a STEP block's lines up to END and dispatches each on its first word, applying it
        ''' to stage iST. FOLW is accepted for FLOW and EXCA for EXCAVATION, and unknown words are
        ''' ignored.
        ''' </summary>
        Private Sub ReadStep(ByRef nFile As Integer, ByRef DS As DesignSection, ByRef MyI As ProjectInformation, ByRef iST As Integer, ByRef IndexSTR As Integer(), ByRef IndexSLB As Integer(), ByRef IndexTB As Integer(), ByRef IndexRAK As Integer())
            Do
                Dim S As String = LineInput(nFile)
                S = S.Trim
                S = RemoveExtraWhitespace(S)

                If (S = "") Then Continue Do 'skip empty lines
                If S.StartsWith("*") Then Continue Do 'skip comment lines
                Dim w As String()
                w = S.Split(" ")
                If w(0).StartsWith("END") Then Exit Sub
                S = w(0).ToUpper
                Select Case S
                    Case "GWL"
                        SetWaterLevels(w, DS, iST)
                    Case "CONST"
                        ActivateSupports(w, iST, DS, IndexSTR, IndexSLB, IndexTB, IndexRAK)
                    Case "SURCHARGE"
                        ReadSurcharge(w, DS, iST)
                    Case "REMOVE"
                        DeactivateSupports(w, iST, DS, IndexSTR, IndexSLB, IndexTB, IndexRAK)
                    Case "FLOW", "FOLW"
                        ReadFlow(w, DS, iST)
                    Case "SURFACE"
                        SetSurfaceLevelFromPoints(w, DS, iST)
                    Case "EXCA", "EXCAVATION"
                        SetSurfaceLevelsGeneral(w, DS, iST)
                    Case "FHWA"
                        ReadFHWA(w, DS, iST)
                    Case "PECK"
                        ReadPeck(w, DS, iST)
                    Case "ACTIVE"
                        ReadActive(w, DS, iST)
                    Case "GROUND"
                        ReadGRound(w, DS, iST)
                    Case "CHANGE"
                        ReadChange(w, DS, iST)
                End Select
            Loop
        End Sub
        ''' <summary>
        ''' Builds two-point surfaces for stage 0 at wall top elevation. Without a right wall, the
        ''' left surface runs from the left limit to the wall X, and the right surface from the wall
        ''' X plus its width to the right limit. With a right wall, the second point of wall 0's
        ''' right surface is placed at the right wall's X and top, and wall 1's left surface starts
        ''' at that same point.
        ''' </summary>
        Private Sub SetInitialSurfaceLevels(ByRef DS As DesignSection)
            DS.Staging(0).S(0).SurfaceL = New Dpoint(1) {}
            DS.Staging(0).S(0).SurfaceR = New Dpoint(1) {}
            DS.Staging(0).S(0).SurfaceL(0).X = DS.ProjectInfo.Left
            DS.Staging(0).S(0).SurfaceL(1).X = DS.Staging(0).MyWall.X
            DS.Staging(0).S(0).SurfaceL(0).Y = DS.Staging(0).MyWall.Top
            DS.Staging(0).S(0).SurfaceL(1).Y = DS.Staging(0).S(0).SurfaceL(0).Y

            DS.Staging(0).S(0).SurfaceR(0).X = Math.Round(DS.Staging(0).MyWall.X + DS.Staging(0).MyWall.W(), 3)
            DS.Staging(0).S(0).SurfaceR(0).Y = DS.Staging(0).MyWall.Top

            If DS.UseRightWall = False Then
                DS.Staging(0).S(0).SurfaceR(1).X = DS.ProjectInfo.Right
                DS.Staging(0).S(0).SurfaceR(1).Y = DS.Staging(0).S(0).SurfaceR(0).Y
            Else

                DS.Staging(1).S(0).SurfaceL = New Dpoint(1) {}
                DS.Staging(1).S(0).SurfaceR = New Dpoint(1) {}
                DS.Staging(0).S(0).SurfaceR(1).X = Math.Round(DS.Staging(1).MyWall.X, 3)
                DS.Staging(0).S(0).SurfaceR(1).Y = Math.Round(DS.Staging(1).MyWall.Top, 3)
                DS.Staging(1).S(0).SurfaceL(0).X = DS.Staging(0).S(0).SurfaceR(1).X
                DS.Staging(1).S(0).SurfaceL(0).Y = DS.Staging(0).S(0).SurfaceR(1).Y


                DS.Staging(0).S(0).SurfaceR(0).X = Math.Round(DS.Staging(1).MyWall.X + DS.Staging(1).MyWall.W(), 3)
                DS.Staging(0).S(0).SurfaceR(0).Y = DS.Staging(1).MyWall.Top

                DS.Staging(1).S(0).SurfaceR(1).X = DS.ProjectInfo.Right
                DS.Staging(1).S(0).SurfaceR(1).Y = DS.Staging(1).S(0).SurfaceR(0).Y
            End If

        End Sub

        ''' <summary>
        ''' Handles 'EXCA left right' and 'EXCA left middle right'. The left level flattens wall 0's
        ''' left surface. With two values the right level flattens wall 0's right surface out to the
        ''' right limit. With three values the middle level is applied to both sides of the ground
        ''' between the walls, and the last value to wall 1's right surface.
        ''' </summary>
        Private Sub SetSurfaceLevelsGeneral(ByRef L As String(), ByRef DS As DesignSection, ByRef iST As Integer)
            Dim MyVal As Double = L(1)
            'left side
            SetSurfaceLevel(DS.Staging(0).S(iST).SurfaceL, MyVal, DS.ProjectInfo.Left, DS.Staging(0).MyWall.X, DS)
            If L.GetUpperBound(0) = 2 Then 'one value for right side
                Dim MyVal2 As Double = L(2)
                SetSurfaceLevel(DS.Staging(0).S(iST).SurfaceR, MyVal2, Math.Round(DS.Staging(0).MyWall.X + DS.Staging(0).MyWall.W(), 3), DS.ProjectInfo.Right, DS)
            Else
                Dim MyVal2 As Double = L(2)
                SetSurfaceLevel(DS.Staging(0).S(iST).SurfaceR, MyVal2, Math.Round(DS.Staging(0).MyWall.X + DS.Staging(0).MyWall.W(), 3), Math.Round(DS.Staging(1).MyWall.X, 3), DS)
                SetSurfaceLevel(DS.Staging(1).S(iST).SurfaceL, MyVal2, Math.Round(DS.Staging(0).MyWall.X + DS.Staging(0).MyWall.W(), 3), Math.Round(DS.Staging(1).MyWall.X, 3), DS)
                Dim MyVal3 As Double = L(3)
                SetSurfaceLevel(DS.Staging(1).S(iST).SurfaceR, MyVal3, Math.Round(DS.Staging(1).MyWall.X + DS.Staging(1).MyWall.W(), 3), DS.ProjectInfo.Right, DS)
            End If
        End Sub
        ''' <summary>
        ''' Sets every point of the surface to MyVal and spaces the points evenly between Xleft and
        ''' Xright, keeping their count; a Nothing surface gets two points. With four points from 0
        ''' to 30, the inner ones land at 10 and 20.
        ''' </summary>
        Private Sub SetSurfaceLevel(ByRef S As Dpoint(), ByRef MyVal As Double, ByVal Xleft As Double, ByVal Xright As Double, ByRef DS As DesignSection)
            If S Is Nothing Then
                ReDim Preserve S(1)
            End If
            Dim I As Integer
            Dim Im As Integer = S.GetUpperBound(0)
            For I = 0 To Im
                S(I).Y = MyVal
            Next
            S(0).X = Xleft
            S(Im).X = Xright
            If Im > 1 Then
                For I = 1 To Im - 1
                    S(I).X = S(0).X + (S(Im).X - S(0).X) * I / Im
                Next
            End If
        End Sub
        ''' <summary>
        ''' Reads 'SURFACE side x1 y1 x2 y2 ...' and replaces the named surface with these points,
        ''' which start at the third word: 'SURFACE LEFT 0 10 5 8' gives (0,10) and (5,8). CENTER
        ''' writes the same points to wall 0's right surface and wall 1's left surface. RIGHT goes
        ''' to wall 1 when a right wall exists, otherwise to wall 0's right surface.
        ''' </summary>
        Private Sub SetSurfaceLevelFromPoints(ByRef L As String(), ByRef DS As DesignSection, ByRef iST As Integer)
            Dim xx(), yy() As Double
            Dim I As Integer
            ' N is two less than the last word index, so the step-2 loop visits each x word in
            ' turn.
            Dim N As Integer = L.GetUpperBound(0) - 2
            Dim Indxx As Integer = -1
            For I = 0 To N Step 2
                Indxx += 1
                ReDim Preserve xx(Indxx)
                ReDim Preserve yy(Indxx)

                xx(Indxx) = L(I + 2)
                yy(Indxx) = L(I + 3)
            Next
            Select Case L(1).ToUpper
                Case "LEFT"
                    ReDim DS.Staging(0).S(iST).SurfaceL(Indxx)
                    For I = 0 To Indxx
                        DS.Staging(0).S(iST).SurfaceL(I).X = xx(I)
                        DS.Staging(0).S(iST).SurfaceL(I).Y = yy(I)
                    Next
                Case "CENTER"
                    ReDim DS.Staging(0).S(iST).SurfaceR(Indxx)
                    ReDim DS.Staging(1).S(iST).SurfaceL(Indxx)
                    For I = 0 To Indxx
                        DS.Staging(0).S(iST).SurfaceR(I).X = xx(I)
                        DS.Staging(0).S(iST).SurfaceR(I).Y = yy(I)
                        DS.Staging(1).S(iST).SurfaceL(I).X = xx(I)
                        DS.Staging(1).S(iST).SurfaceL(I).Y = yy(I)
                    Next
                Case "RIGHT"
                    If DS.UseRightWall = True Then
                        ReDim DS.Staging(1).S(iST).SurfaceR(Indxx)
                        For I = 0 To Indxx
                            DS.Staging(1).S(iST).SurfaceR(I).X = xx(I)
                            DS.Staging(1).S(iST).SurfaceR(I).Y = yy(I)
                        Next
                    Else
                        ReDim DS.Staging(0).S(iST).SurfaceR(Indxx)
                        For I = 0 To Indxx
                            DS.Staging(0).S(iST).SurfaceR(I).X = xx(I)
                            DS.Staging(0).S(iST).SurfaceR(I).Y = yy(I)
                        Next
                    End If
            End Select

        End Sub
        ''' <summary>
        ''' Reads 'GWL a b' or 'GWL a b c'. With two values, wall 0's water gets Z = a and Zexc = b.
        ''' With three, wall 0 gets a and b and wall 1 gets b and c, so the middle level is shared.
        ''' </summary>
        Private Sub SetWaterLevels(ByRef L As String(), ByRef DS As DesignSection, ByRef iST As Integer)
            Dim myValL As Double = L(1)
            Dim myValR As Double
            Dim WW As GroundWaterStageData
            If L.GetUpperBound(0) = 2 Then 'one value for right side
                myValR = L(2)
                WW = DS.Water(0, iST)
                SetWaterLevel(myValL, myValR, WW, iST)
            Else
                Dim MyVal2 As Double = L(2)
                WW = DS.Water(0, iST)
                SetWaterLevel(myValL, MyVal2, WW, iST)
                myValR = L(3)
                WW = DS.Water(1, iST)
                SetWaterLevel(MyVal2, myValR, WW, iST)
            End If
        End Sub
        ''' <summary>
        ''' Z takes the first level and Zexc the second, and Dexc is cleared; iST is not used.
        ''' </summary>
        Private Sub SetWaterLevel(ByRef MyValL As Double, ByRef MyValR As Double, ByRef W As GroundWaterStageData, ByRef iST As Integer)
            W.Dexc = 0
            W.Z = MyValL
            W.Zexc = MyValR
        End Sub
        ''' <summary>
        ''' Handles 'CONST kind number'. For supports the number is 1-based within its kind and is
        ''' turned into a DS.Supports position through the index lists, so 'CONST STRUT 2' activates
        ''' the support at IndexSTR(1). WALLELEMENT instead takes a name, matched ignoring case, and
        ''' resizes that element's stage flags to the current stage count before marking it active.
        ''' </summary>
        Private Sub ActivateSupports(ByRef L As String(), ByRef iST As Integer, ByRef DS As DesignSection, ByRef IndexSTR As Integer(), ByRef IndexSLB As Integer(), ByRef IndexTB As Integer(), ByRef IndexRAK As Integer())
            Dim ind As Integer
            Dim indTOT As Integer
            Dim IsWallElement As Boolean = False
            ind -= 1
            Select Case L(1).ToUpper
                Case "ANCHOR"
                    ind = L(2) - 1
                    indTOT = IndexTB(ind)
                Case "RAKER"
                    ind = L(2) - 1
                    indTOT = IndexRAK(ind)
                Case "STRUT"
                    ind = L(2) - 1
                    indTOT = IndexSTR(ind)
                Case "SLAB"
                    ind = L(2) - 1
                    indTOT = IndexSLB(ind)
                Case "WALLELEMENT"
                    IsWallElement = True
            End Select
            If IsWallElement = False Then
                DS.Supports(indTOT).IsActive(iST) = True
                If iST > 0 Then
                    ' For a prestressed support activated after stage 0, the prestress is captured
                    ' first because the loop also zeroes stage 0. Earlier stages are then cleared,
                    ' and IsPrestressed is set at the activation stage.
                    If DS.Supports(indTOT).Prestress(0) <> 0 Then
                        Dim pre As Double = DS.Supports(indTOT).Prestress(0)
                        For iK As Integer = 0 To iST - 1
                            DS.Supports(indTOT).IsPrestressed(iK) = False
                            DS.Supports(indTOT).Prestress(iK) = 0
                        Next
                        DS.Supports(indTOT).IsPrestressed(iST) = (Not (pre = 0))
                    End If
                End If
            Else
                If DS.WallElements.Count = 0 Then Exit Sub
                For I As Integer = 0 To DS.WallElements.Count - 1
                    If DS.WallElements(I).Name.ToUpper = L(2).ToUpper Then
                        DS.WallElements(I).ResetStages(DS.GetNumberOfStages())
                        DS.WallElements(I).IsActive(iST) = True
                        Exit For
                    End If
                Next
            End If
        End Sub
        ''' <summary>
        ''' Counterpart of ActivateSupports for 'REMOVE kind number' or 'REMOVE WALLELEMENT name'.
        ''' It uses the same 1-based lookup and clears the active flag at this stage only.
        ''' </summary>
        Private Sub DeactivateSupports(ByRef L As String(), ByRef iST As Integer, ByRef DS As DesignSection, ByRef IndexSTR As Integer(), ByRef IndexSLB As Integer(), ByRef IndexTB As Integer(), ByRef IndexRAK As Integer())
            Dim ind As Integer
            Dim IsWallElement As Boolean = False
            Select Case L(1).ToUpper
                Case "ANCHOR"
                    ind = L(2) - 1
                    DS.Supports(IndexTB(ind)).IsActive(iST) = False
                Case "RAKER"
                    ind = L(2) - 1
                    DS.Supports(IndexRAK(ind)).IsActive(iST) = False
                Case "STRUT"
                    ind = L(2) - 1
                    DS.Supports(IndexSTR(ind)).IsActive(iST) = False
                Case "SLAB"
                    ind = L(2) - 1
                    DS.Supports(IndexSLB(ind)).IsActive(iST) = False
                Case "WALLELEMENT"
                    For I As Integer = 0 To DS.WallElements.Count - 1
                        If DS.WallElements(I).Name.ToUpper = L(2).ToUpper Then
                            DS.WallElements(I).IsActive(iST) = False
                            Exit For
                        End If
                    Next
            End Select
        End Sub

        ''' <summary>
        ''' Lists each support kind's positions in DS.Supports in file order: with supports strut,
        ''' slab, strut, IndexSTR is {0, 2} and IndexSLB is {1}. The list for a kind with no
        ''' supports stays Nothing.
        ''' </summary>
        Private Sub SetSupportIndexes(ByRef DS As DesignSection, ByRef IndexSTR As Integer(), ByRef IndexSLB As Integer(), ByRef IndexTB As Integer(), ByRef IndexRAK As Integer())
            IndexSTR = Nothing
            IndexRAK = Nothing
            IndexSLB = Nothing
            IndexTB = Nothing
            If DS.Supports.Count = 0 Then Exit Sub
            Dim indTB As Integer = -1
            Dim indSTR As Integer = -1
            Dim indSLB As Integer
            Dim indRAK As Integer = -1
            indSLB = -1
            For ik As Integer = 0 To DS.Supports.Count - 1
                Select Case DS.Supports(ik).Type
                    Case Support.TYPES_SUPPORT.TIEBACK
                        indTB += 1
                        ReDim Preserve IndexTB(indTB)
                        IndexTB(indTB) = ik
                    Case Support.TYPES_SUPPORT.STRUT
                        indSTR += 1
                        ReDim Preserve IndexSTR(indSTR)
                        IndexSTR(indSTR) = ik
                    Case Support.TYPES_SUPPORT.RAKER
                        indRAK += 1
                        ReDim Preserve IndexRAK(indRAK)
                        IndexRAK(indRAK) = ik
                    Case Support.TYPES_SUPPORT.SLAB
                        indSLB += 1
                        ReDim Preserve IndexSLB(indSLB)
                        IndexSLB(indSLB) = ik
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Reads one wall block into a new Wall appended to WS, then places it either in a wall
        ''' staging (left or right) or in a new wall element. Field lines are 'KEY value'; BEAM,
        ''' SHEET, REBAR and SHEARBARS lines pass the whole line to their readers. After END the
        ''' code derives the wall length from TOP and BOTTOM, the water width Swater and a concrete
        ''' section in Diaphragm(0) sized by wall type, and then matches material names.
        ''' </summary>
        Private Sub ReadWall(ByRef nFile As Integer, ByRef DS As DesignSection, ByRef WS As Wall(), ByRef MC As StructuralMaterial(), ByRef MREB As StructuralMaterial(), ByRef MST As StructuralMaterial(), ByRef IsWallElement As Boolean, ByRef P3 As Project3D_Deep)
            Dim A As String
            Dim W As String()
            Dim Wtemp As String
            Dim AA As Integer
            AA = -1
            If Not WS Is Nothing Then AA = WS.GetUpperBound(0)
            AA += 1
            ReDim Preserve WS(AA)
            Dim Wsize As String
            Dim Warea As Double
            Dim Waml As Double
            Dim Indx As Integer = 0
            Dim Wwidth As Double = -1
            Dim MyGWT_TOP As Double
            Dim WallSection As New Wall
            Dim WW As New WallInstance
            Dim WALLMAT As String
            Dim WALLREBMAT As String
            Dim WALLCONCMAT As String
            SetUpDefaultWall(WallSection, DS.ProjectInfo, 0, P3)
            ' Only the first wall read sets up the default RT wall data.
            If AA = 0 Then
                Set_Default_RTwall(DS.Staging(0).RT_Wal, WW, DS.ProjectInfo, P3)
            End If

            Do
                A = LineInput(nFile)
                A = A.Trim
                If A = "" Then
                ElseIf A.StartsWith("*") Then
                Else
                    A = RemoveExtraWhitespace(A)
                    W = A.Split(" ")
                    If W(0).StartsWith("END") Then Exit Do
                    ' Name is cleared before every field line, so Wtemp is what keeps the NAME
                    ' value; it is applied to the wall or element after the block.
                    WallSection.Name = ""
                    W(0) = W(0).Replace(":", "")
                    Select Case W(0).ToUpper
                        Case "NAME"
                            WallSection.Name = W(1)
                            Wtemp = W(1)
                        Case "INDEX"
                            ' INDEX RIGHT sends the wall to staging 1 and turns the right wall on;
                            ' any other INDEX value keeps index 0.
                            If WallSection.Name = "" Then WallSection.Name = "LEFT"
                            If W(1) = "RIGHT" Then
                                Indx = 1
                                If WallSection.Name = "" Then WallSection.Name = "RIGHT"
                            End If
                        Case "TYPE"
                            ' Drops the first six characters, which assumes the line starts
                            ' exactly with 'TYPE: ', leaving for example 'CONCRETE PILE'. Types
                            ' not listed keep the WallType set by SetUpDefaultWall.
                            Wsize = A.Remove(0, 6)
                            Select Case Wsize
                                Case "BEAM"
                                    WallSection.WallType = 0
                                    WallSection.UsePlainConcrete = False
                                    WallSection.UseReinforcement = False
                                Case "SHEET"
                                    WallSection.WallType = 1
                                Case "CONCRETE PILE", "CONCRETE"
                                    WallSection.WallType = 0
                                    WallSection.UsePlainConcrete = False
                                    WallSection.UseReinforcement = True
                                Case "DIAPHRAGM"
                                    WallSection.WallType = 4
                                    WallSection.UseReinforcement = True
                                Case "BEAM+CONCRETE"
                                    WallSection.WallType = 5
                                    WallSection.UsePlainConcrete = False
                                    WallSection.UseReinforcement = True
                            End Select
                        Case "SECANT_PILE"
                            WallSection.WallType = 3
                        Case "TANGENT_PILE"
                            WallSection.WallType = 2
                        Case "TOP"
                            WW.Top = W(1)
                        Case "BOTTOM"
                            ' BOTTOM is held as the base elevation, and the length becomes TOP
                            ' minus it, so TOP 0 and BOTTOM -15 give L 15.
                            MyGWT_TOP = W(1)
                        Case "X"
                            WW.X = W(1)
                            ' Waml keeps the X value for placing the staging wall or wall element
                            ' after the block.
                            Waml = W(1)
                        Case "XWALL"
                            WW.X = W(1)
                            Waml = W(1)
                        Case "AREA"
                            Warea = W(1)
                        Case "MAT_STEEL"
                            WALLMAT = W(1)
                        Case "MAT_REBAR"
                            WALLREBMAT = W(1)
                        Case "MAT_CONC"
                            WALLCONCMAT = W(1)
                        Case "CONCEFF"
                            WallSection.ConcreteEffectI = W(1)
                        Case "BEAM"
                            ' The whole normalised line is passed on, and these readers pick its
                            ' words by position.
                            ReadSteelBeam(A, WallSection.Beam, DS.ProjectInfo, WallSection.UseDoubleChannel)
                        Case "SHEET"
                            ReadSheetPile(A, WallSection.Sheet, DS.ProjectInfo)
                        Case "REBAR"
                            ReadWallbars(A, WallSection.Diaphragm(0), DS.ProjectInfo)
                        Case "SHEARBARS"
                            ReadWallShearbars(A, WallSection.Diaphragm(0), DS.ProjectInfo)
                        Case "THICK"
                            WallSection.W = W(1)
                        Case "WIDTH"
                            Wwidth = W(1)
                        Case "SPACE"
                            WallSection.S = W(1)
                        Case "PASSIVE"
                            WallSection.Spass = W(1)
                        Case "ACTIVE"
                            WallSection.Sact = W(1)
                    End Select
                End If
            Loop
            WW.IsSlave = False
            WW.L = WW.Top - MyGWT_TOP
            ' Swater starts as the spacing. A type 0 wall without reinforcement uses the beam
            ' flange width times ConvDX, and type 0 with reinforcement and secant piles use the
            ' thickness. A type 4 wall with WIDTH uses that width.
            WallSection.Swater = WallSection.S
            Select Case WallSection.WallType
                Case 0
                    If WallSection.UseReinforcement = False Then
                        WallSection.Swater = WallSection.Beam.bf * DS.ProjectInfo.ConvDX
                    Else
                        WallSection.Swater = WallSection.W
                    End If
                Case Else
            End Select

            WallSection.Diaphragm(0).Type = 4
            ' For types 0 to 3 the section is circular with diameter thickness/ConvDX, giving area
            ' πH²/4 and an inertia from PipeI with wall thickness H/2, which makes it solid. Types
            ' 4 and 5 are rectangles H deep and spacing/ConvDX wide, or WIDTH/ConvDX wide for type
            ' 4 with WIDTH.
            Select Case WallSection.WallType
                Case 0, 1, 2 ' beam, sheet-pile, tangent pile
                    WallSection.Diaphragm(0).H = WallSection.W / DS.ProjectInfo.ConvDX
                    WallSection.Diaphragm(0).Bf = WallSection.Diaphragm(0).H
                    WallSection.Diaphragm(0).Tw = WallSection.Diaphragm(0).H
                    WallSection.Diaphragm(0).A = Math.PI * WallSection.Diaphragm(0).H ^ 2 / 4
                    WallSection.Diaphragm(0).Ixx = PipeI(WallSection.Diaphragm(0).H, WallSection.Diaphragm(0).H * 0.5, 3)
                    WallSection.Diaphragm(0).Type = 4
                Case 3 ' secant pile
                    WallSection.Diaphragm(0).H = WallSection.W / DS.ProjectInfo.ConvDX
                    WallSection.Diaphragm(0).Bf = WallSection.Diaphragm(0).H
                    WallSection.Diaphragm(0).Tw = WallSection.Diaphragm(0).H
                    WallSection.Diaphragm(0).A = Math.PI * WallSection.Diaphragm(0).H ^ 2 / 4

                    WallSection.Diaphragm(0).Ixx = PipeI(WallSection.Diaphragm(0).H, WallSection.Diaphragm(0).H * 0.5, 3)
                    WallSection.Swater = WallSection.W

                    WallSection.Diaphragm(0).Type = 4
                Case 4, 5 'Diaphragm and beams + concrete 
                    WallSection.Diaphragm(0).H = WallSection.W / DS.ProjectInfo.ConvDX
                    WallSection.Diaphragm(0).Bf = WallSection.S / DS.ProjectInfo.ConvDX
                    WallSection.Diaphragm(0).Tw = WallSection.S / DS.ProjectInfo.ConvDX
                    If WallSection.WallType = 4 And Wwidth > 0 Then
                        WallSection.Diaphragm(0).Bf = Wwidth / DS.ProjectInfo.ConvDX
                        WallSection.Swater = Wwidth
                        WallSection.Diaphragm(0).Tw = WallSection.Diaphragm(0).Bf
                    End If
                    ' Rectangular inertia H³·B/12: H 0.8 and B 1 give 0.512/12 ≈ 0.0427.
                    WallSection.Diaphragm(0).Ixx = WallSection.Diaphragm(0).H ^ 3 * WallSection.Diaphragm(0).Bf / 12
                    WallSection.Diaphragm(0).A = WallSection.S * WallSection.W / DS.ProjectInfo.ConvDX ^ 2
                    WallSection.Diaphragm(0).Type = 0
            End Select
            WallSection.ConcMatIndex = 0
            WallSection.ConcSteelIndex = 0
            WallSection.SteelMatIndex = 0
            Dim WTC As New WallTypeClass
            ' The class index is taken before the material names are matched, from the type and
            ' section data alone.
            WallSection.WallTypeClassIndex = WTC.DetermineWallTypeClassInteger(WallSection)

            ' Material indices default to 0 and change only when a name was given; a name not
            ' found gives -1.
            If WALLCONCMAT <> "" Then WallSection.ConcMatIndex = MatchSTRmaterial(WALLCONCMAT, MC)
            If WALLREBMAT <> "" Then WallSection.ConcSteelIndex = MatchSTRmaterial(WALLREBMAT, MREB)
            If WALLMAT <> "" Then WallSection.SteelMatIndex = MatchSTRmaterial(WALLMAT, MST)


            ' When no name survives, walls are named 'Wall ' plus their staging index and elements
            ' 'Wall element ' plus their position; a NAME value in Wtemp then takes precedence.
            If WallSection.Name = "" Then
                If IsWallElement = False Then
                    If Wtemp = "" Then WallSection.Name = "Wall " & Indx
                Else
                    Dim ind As Integer = -1
                    If DS.WallElements.Count <> 0 Then ind = DS.WallElements.Count - 1
                    ind += 1
                    If Wtemp = "" Then
                        WallSection.Name = "Wall element " & ind
                    Else
                        WallSection.Name = Wtemp
                    End If
                End If
            End If

            CopyWallSection(WallSection, WS(AA), True, False, False)
            If IsWallElement = False Then
                If Indx = 0 Then 'Index=0 LEFT else RIGHT

                End If
                If Indx = 1 Then
                    If Indx = 1 Then DS.UseRightWall = True
                End If
                WW.MyWallIndex = AA
                ' After WW.Copy with the staging wall, X, name, Nd 200 and all four top and bottom
                ' fixity flags are set directly on the staging wall.
                WW.Copy(DS.Staging(Indx).MyWall, True, True)
                DS.Staging(Indx).MyWall.X = Waml
                DS.Staging(Indx).MyWall.Name = WallSection.Name
                DS.Staging(Indx).MyWall.Nd = 200
                DS.Staging(Indx).MyWall.FIX_ROT_bot = True
                DS.Staging(Indx).MyWall.FIX_ROT_top = True
                DS.Staging(Indx).MyWall.FIX_TR_bot = True
                DS.Staging(Indx).MyWall.FIX_TR_top = True
                If Wtemp <> "" Then DS.Staging(Indx).MyWall.Name = Wtemp

            Else 'wall element
                Dim W0 As Integer = WS.GetUpperBound(0)

                Dim ind As Integer = -1
                If DS.WallElements.Count <> 0 Then ind = DS.WallElements.Count - 1
                ind += 1
                ' A wall element keeps its own top and bottom from TOP and BOTTOM, a single
                ' section property pointing at slot AA of WS, and its side from INDEX.
                DS.WallElements.Add(New WallElement(WS(AA).Name, Indx, 0, DS, Waml, WW.Top, WW.Top - WW.L))
                ReDim Preserve DS.WallElements(ind).WallProperty(0)
                DS.WallElements(ind).WallProperty(0) = AA
                DS.WallElements(ind).WallIndex = Indx
                DS.WallElements(ind).UseDifferentWallSections = False
                If Wtemp <> "" Then DS.WallElements(ind).Name = Wtemp
            End If

        End Sub
        ''' <summary>
        ''' Expects 'BEAM shape A D bf tw tf k Ixx Zxx Sxx rX Iyy Zyy Syy rY J Cw designation', with
        ''' words at fixed positions. The designation at position 18 is read first, so the line
        ''' needs at least 19 words. Shape C gives type 3, 2C also marks a double member, O gives
        ''' type 1, and other words keep type 0. The Try blocks replace J with sqrt(Ixx² + Iyy²) and
        ''' Cw with 10000 when those words are not numeric.
        ''' </summary>
        Private Sub ReadSteelBeam(ByRef S As String, ByRef B As SteelBeam, ByRef MyI As ProjectInformation, ByRef IsDoubleMember As Boolean)
            Dim it0 As String()
            it0 = S.Split(" ")
            B.DES = it0(18)
            B.Section = it0(18)
            B.Name = it0(18)
            B.Type = 0
            IsDoubleMember = False
            Dim val As Double
            Select Case it0(1)
                Case "C"
                    B.Type = 3
                Case "2C"
                    B.Type = 3
                    IsDoubleMember = True
                Case "O"
                    B.Type = 1
            End Select
            B.A = it0(2)
            B.D = it0(3)
            B.bf = it0(4)
            B.tw = it0(5)
            ' tP copies the web thickness.
            B.tP = B.tw

            B.tf = it0(6)
            B.k = it0(7)
            B.Ixx = it0(8)
            B.Zxx = it0(9)
            B.Sxx = it0(10)
            B.rX = it0(11)
            B.Iyy = it0(12)
            B.Zyy = it0(13)
            B.Syy = it0(14)
            B.rY = it0(15)
            Try
                val = it0(16)
            Catch ex As Exception
                val = Math.Sqrt(B.Ixx ^ 2 + B.Iyy ^ 2)
                it0(16) = val
            End Try

            B.J = it0(16)
            B.rT = Math.Sqrt(B.J / B.A)
            Try
                val = it0(17)
            Catch ex As Exception
                val = 10000
                it0(17) = val
            End Try
            B.Cw = it0(17)

        End Sub
        ''' <summary>
        ''' Reads words by position: shape, b, h, one thickness used for both flange and web, Ixx,
        ''' Sxx and A. Shape is finally taken from the ninth word, replacing the value from the
        ''' second.
        ''' </summary>
        Private Sub ReadSheetPile(ByRef S As String, ByRef B As SheetPile, ByRef MyI As ProjectInformation)
            'SR ASTM A572-50 11590 3000 4600 121 64 396 46 34 8
            'b h Tp ? A Wu
            Dim it0 As String()
            it0 = S.Split(" ")
            B.Shape = it0(1)
            B.Manufacturer = " "
            B.HotRolled = "HR"
            B.Country = " "
            B.b = it0(2)
            B.h = it0(3)
            B.Tf = it0(4)
            B.Tw = it0(4)
            B.Ixx = it0(5)
            B.Sxx = it0(6)
            B.A = it0(7)
            B.Shape = it0(8)
            B.Alpha = 45
        End Sub
        ''' <summary>
        ''' Replaces the section with a new one that has one top and one bottom layer. 'REBAR 25 6
        ''' 7' gives bars named D25 with D 25/10 = 2.5, bar area π·2.5²/4 ≈ 4.91, N 6, C 7 and layer
        ''' area ≈ 29.45. With exactly seven words the bottom layer is read from words 4 to 6;
        ''' otherwise it copies the top layer.
        ''' </summary>
        Private Sub ReadWallbars(ByRef S As String, ByRef B As ConcreteSection, ByRef MyI As ProjectInformation)
            Dim it0 As String()
            it0 = S.Split(" ")
            B = New ConcreteSection(0)
            SlabResetReinforcementLayers(B, 0, 0)
            B.RStop(0).R.D = it0(1)
            B.RStop(0).R.D = Math.Round(B.RStop(0).R.D, 0)
            B.RStop(0).R.Name = "D" & Math.Round(B.RStop(0).R.D, 0)
            B.RStop(0).R.D = B.RStop(0).R.D / 10
            B.RStop(0).R.Ast = Math.PI * B.RStop(0).R.D ^ 2 / 4
            B.RStop(0).R.Standard = 2
            B.RStop(0).N = it0(2)
            B.RStop(0).C = it0(3)
            B.RStop(0).Ast = B.RStop(0).N * B.RStop(0).R.Ast
            If it0.GetUpperBound(0) = 6 Then
                B.RSbot(0).R.D = it0(4)
                B.RSbot(0).R.D = Math.Round(B.RSbot(0).R.D, 0)
                B.RSbot(0).R.Name = "D" & Math.Round(B.RSbot(0).R.D, 0)
                B.RSbot(0).R.D = B.RSbot(0).R.D / 10
                B.RSbot(0).R.Ast = Math.PI * B.RSbot(0).R.D ^ 2 / 4
                B.RSbot(0).R.Standard = 2
                B.RSbot(0).N = it0(5)
                B.RSbot(0).C = it0(6)
                B.RSbot(0).Ast = B.RSbot(0).N * B.RSbot(0).R.Ast
            Else
                B.RSbot(0).R = B.RStop(0).R
                B.RSbot(0).Ast = B.RStop(0).Ast
                B.RSbot(0).N = B.RStop(0).N
                B.RSbot(0).C = B.RStop(0).C
            End If


        End Sub
        ''' <summary>
        ''' 'SHEARBARS 12 20' sets a D12 bar with diameter 1.2 and area ≈ 1.13 and Sv 20. Sh is 20
        ''' too, because Sh falls back to Sv when there is no fourth word.
        ''' </summary>
        Private Sub ReadWallShearbars(ByRef S As String, ByRef B As ConcreteSection, ByRef MyI As ProjectInformation)
            Dim it0 As String()
            it0 = S.Split(" ")
            B.Rv.D = it0(1)
            B.Rv.Name = "D" & B.Rv.D
            B.Rv.D = B.Rv.D / 10
            B.Rv.Ast = Math.PI * B.Rv.D ^ 2 / 4
            B.Sv = it0(2)
            If it0.GetUpperBound(0) = 3 Then
                B.Sh = it0(3)
            Else
                B.Sh = it0(2)
            End If
        End Sub
        ''' <summary>
        ''' Returns the index of the first material whose name equals Name exactly, case included,
        ''' or -1 when none matches or the array is Nothing.
        ''' </summary>
        Private Function MatchSTRmaterial(ByRef Name As String, ByRef MAT As StructuralMaterial()) As Integer
            Dim Res As Integer = -1
            If Not MAT Is Nothing Then
                For I As Integer = 0 To MAT.GetUpperBound(0)
                    If MAT(I).Name = Name Then
                        Res = I
                        Exit For
                    End If
                Next
            End If
            Return Res
        End Function

        ''' <summary>
        ''' Handles 'SURCHARGE side q'. The value is set as Qz, with Qx 0, at this stage on the
        ''' field surcharge created at stage 0 for that side, and the surcharge is made active at
        ''' this stage. Side words are matched case-sensitively, and any unlisted side uses
        ''' surcharge 0.
        ''' </summary>
        Private Sub ReadSurcharge(ByRef L As String(), ByRef DS As DesignSection, ByRef iST As Integer)
            Dim ii As Integer = 0
            Select Case L(1)
                Case "LEFT"
                    ii = 0
                Case "RIGHT"
                    ii = 1
                    If DS.UseRightWall = True Then ii = 2
                Case "CENTER"
                    ii = 1
            End Select
            DS.Surcharges(ii).SetQxQz(iST, 0, L(2))
            DS.Surcharges(ii).IsSurface = True
            DS.Surcharges(ii).SetActive(iST, True)
            DS.Surcharges(ii).IsFieldSurcharge = True

        End Sub
        ''' <summary>
        ''' Spans each field surcharge over the stage 0 ground it sits on. Surcharge 0 runs from the
        ''' first left surface point to the left wall, and the outermost right one covers the whole
        ''' right surface of the last wall. With a right wall, surcharge 1 runs from the start of
        ''' wall 0's right surface to the right wall X.
        ''' </summary>
        Private Sub AdjustFieldSurchargeCoord(ByRef DS As DesignSection)
            If DS.Surcharges.Count <> 0 Then
                DS.Surcharges(0).X1 = DS.Staging(0).S(0).SurfaceL(0).X
                DS.Surcharges(0).X2 = DS.Staging(0).MyWall.X
                AdjustSurfaceSurcharge(DS.Surcharges(0), DS)

                If DS.UseRightWall = False Then
                    DS.Surcharges(1).X1 = DS.Staging(0).S(0).SurfaceR(0).X
                    DS.Surcharges(1).X2 = DS.Staging(0).S(0).SurfaceR(DS.Staging(0).S(0).SurfaceR.GetUpperBound(0)).X
                    AdjustSurfaceSurcharge(DS.Surcharges(1), DS)
                Else
                    DS.Surcharges(2).X1 = DS.Staging(1).S(0).SurfaceR(0).X
                    DS.Surcharges(2).X2 = DS.Staging(1).S(0).SurfaceR(DS.Staging(1).S(0).SurfaceR.GetUpperBound(0)).X
                    AdjustSurfaceSurcharge(DS.Surcharges(2), DS)

                    DS.Surcharges(1).X1 = DS.Staging(0).S(0).SurfaceR(0).X
                    DS.Surcharges(1).X2 = DS.Staging(1).MyWall.X
                    DS.Surcharges(1).IsSurface = True
                    AdjustSurfaceSurcharge(DS.Surcharges(1), DS)
                End If
            End If
            DS.ExamineSurcharges()

        End Sub
        ''' <summary>
        ''' HYDROSTATIC sets mode 1, SIMPLE 2 and FLOWNET 3, and other words keep 2; the mode goes
        ''' to every wall's water data for this stage.
        ''' </summary>
        Private Sub ReadFlow(ByRef L As String(), ByRef DS As DesignSection, ByRef iST As Integer)
            Dim iX As Integer = 2
            Select Case L(1)
                Case "HYDROSTATIC"
                    iX = 1
                Case "SIMPLE"
                    iX = 2
                Case "FLOWNET"
                    iX = 3
            End Select
            For I As Integer = 0 To DS.GetNumberOfWalls()
                DS.Water(I, iST).Mode = iX
            Next
        End Sub
        ''' <summary>
        ''' Rounds each wall X to 3 places. Then, for every stage, it ties the left surface's last
        ''' point to the wall X and starts the right surface 1 unit beyond it, so wall X 10.0004
        ''' gives 10 and 11. With a right wall, its surfaces are tied the same way, and its left
        ''' surface starts 1 past the left wall.
        ''' </summary>
        Private Sub AdjustSurfacePointsNextToWalls(ByRef DS As DesignSection)
            Dim ik As Integer
            Dim Nleft As Integer
            For ik = 0 To DS.GetNumberOfWalls()
                DS.Staging(ik).MyWall.X = Math.Round(DS.Staging(ik).MyWall.X, 3)
            Next
            For ik = 0 To DS.GetNumberOfStages()
                Nleft = DS.Staging(0).S(ik).SurfaceL.GetUpperBound(0)
                DS.Staging(0).S(ik).SurfaceL(Nleft).X = DS.Staging(0).MyWall.X
                DS.Staging(0).S(ik).SurfaceR(0).X = DS.Staging(0).MyWall.X + 1
            Next

            If DS.UseRightWall Then
                For ik = 0 To DS.Staging(1).S.Count - 1
                    Nleft = DS.Staging(1).S(ik).SurfaceL.GetUpperBound(0)
                    DS.Staging(1).S(ik).SurfaceL(0).X = DS.Staging(0).MyWall.X + 1
                    DS.Staging(1).S(ik).SurfaceL(Nleft).X = DS.Staging(1).MyWall.X
                    DS.Staging(1).S(ik).SurfaceR(0).X = DS.Staging(1).MyWall.X + 1
                Next
            End If
        End Sub
        ''' <summary>
        ''' Rechecks support coordinates and lengths against the stage 0 surfaces; the same pair of
        ''' calls is repeated once per wall.
        ''' </summary>
        Private Sub AdjustSupportCoordinates(ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)
            For ik As Integer = 0 To DS.GetNumberOfWalls()
                Recheck_SupportCoord(DS.Supports, DS.Staging(0).S, DS, P3)
                Recheck_SupportLengths(DS.Supports, DS.Staging(0).S, DS.ProjectInfo, DS, P3)
            Next
        End Sub
        ''' <summary>
        ''' Top is the elevation of boring layer 1 plus 10, rounded. Bottom is 10 below the lowest
        ''' of the wall bases, wall element bottoms and last boring layer, so walls down to -15 over
        ''' a last layer at -20 give a bottom of -30.
        ''' </summary>
        Private Sub SetModelTopBottom(ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)
            DS.ProjectInfo.Top = Math.Round(P3.Borings(DS.BoringIndex).MyLayers(1).EL + 10, 0)
            Dim ZBot As Double = DS.Staging(0).MyWall.Top - DS.Staging(0).MyWall.L
            If DS.UseRightWall = True Then
                ZBot = Math.Min(ZBot, DS.Staging(1).MyWall.Top - DS.Staging(1).MyWall.L)
            End If
            If DS.WallElements.Count <> 0 Then
                For IW As Integer = 0 To DS.WallElements.Count - 1
                    ZBot = Math.Min(ZBot, DS.WallElements(IW).Bottom)
                Next
            End If
            ZBot = Math.Min(ZBot, P3.Borings(1).MyLayers(P3.Borings(1).Nlayers).EL)
            DS.ProjectInfo.Bottom = Math.Round(ZBot - 10, 0)
            DS.MyInfo = DS.ProjectInfo
        End Sub
        ''' <summary>
        ''' PECK passes 2 to Update_CalcCommandTemp, and like FHWA it sets mClay 0.3 and
        ''' Drive_Ka_Mult 1.3 and copies them to the right wall.
        ''' </summary>
        Private Sub ReadPeck(ByRef L As String(), ByRef DS As DesignSection, ByRef iST As Integer)
            Dim nB As Integer = -1
            nB = 2
            Update_CalcCommandTemp(DS, iST, nB)
            DS.Staging(0).S(iST).mClay = 0.3
            DS.Staging(0).S(iST).Drive_Ka_Mult = 1.3
            If DS.UseRightWall = True Then
                DS.Staging(1).S(iST).mClay = DS.Staging(0).S(iST).mClay
                DS.Staging(1).S(iST).Drive_Ka_Mult = DS.Staging(0).S(iST).Drive_Ka_Mult
            End If

        End Sub
        ''' <summary>
        ''' nB ends at 0, the same as for ACTIVE, so FHWA differs from ACTIVE only by the mClay and
        ''' Drive_Ka_Mult settings.
        ''' </summary>
        Private Sub ReadFHWA(ByRef L As String(), ByRef DS As DesignSection, ByRef iST As Integer)
            Dim nB As Integer = -1
            nB = 6
            nB = 0
            Update_CalcCommandTemp(DS, iST, nB)
            DS.Staging(0).S(iST).mClay = 0.3
            DS.Staging(0).S(iST).Drive_Ka_Mult = 1.3
            If DS.UseRightWall = True Then
                DS.Staging(1).S(iST).mClay = DS.Staging(0).S(iST).mClay
                DS.Staging(1).S(iST).Drive_Ka_Mult = DS.Staging(0).S(iST).Drive_Ka_Mult
            End If
        End Sub
        Private Sub ReadActive(ByRef L As String(), ByRef DS As DesignSection, ByRef iST As Integer)
            Dim nB As Integer = -1
            nB = 0
            Update_CalcCommandTemp(DS, iST, nB)
        End Sub
        ''' <summary>
        ''' Applies calculation command nB to every wall at this stage.
        ''' </summary>
        Private Sub Update_CalcCommandTemp(ByRef DS As DesignSection, ByRef iST As Integer, ByRef nB As Integer)
            For ik As Integer = 0 To DS.GetNumberOfWalls()
                Dim nb2 As Integer = 0
                DeepCommandCenters.Update_Calc_CommandNewDS(DS, iST, nB, True, 0, False, False, ik, nb2)
            Next
        End Sub
        ''' <summary>
        ''' Only 'GROUND SETTLEMENT' is recognised, matched case-sensitively; it turns on settlement
        ''' calculation and Clough factors for the stage on each wall.
        ''' </summary>
        Private Sub ReadGRound(ByRef L As String(), ByRef DS As DesignSection, ByRef iST As Integer)
            Dim nB As Integer = -1

            Select Case L(1)
                Case "SETTLEMENT"
                    DS.Staging(0).S(iST).SETTL_Calc = True
                    DS.Staging(0).S(iST).Clough_Factors = True
                    If DS.UseRightWall = True Then
                        DS.Staging(1).S(iST).SETTL_Calc = True
                        DS.Staging(1).S(iST).Clough_Factors = True
                    End If
            End Select
        End Sub
        ''' <summary>
        ''' Handles 'CHANGE layer side property value' by adding one soil change that starts at this
        ''' stage. Side is DRIVING, RESISTING or BOTH. The property words GD, GT, GW, C, FR, KA, KP,
        ''' STIFF or EMULT, SU, EU, KWU, DRAINED, UNDRAINED and KX map in that order to 0 through
        ''' 13, and an unknown word gives 0.
        ''' </summary>
        Private Sub ReadChange(ByRef L As String(), ByRef DS As DesignSection, ByRef iST As Integer)
            Dim i1 As Integer
            ' Any failure in a CHANGE line jumps to the end, where the change added for that
            ' line is removed again.
            On Error GoTo L34
            Dim indSL As Integer = -1
            indSL = DS.Soil_Changes.Count - 1
            DS.Soil_Changes.Add(New SOIL_CHANGE)
            indSL = DS.Soil_Changes.Count - 1
            DS.Soil_Changes(indSL).IsAppliedToLayer = True


            ' A non-numeric layer or value raises an error here or below, and the handler removes
            ' the change just added.
            DS.Soil_Changes(indSL).nLayer = L(1)
            DS.Soil_Changes(indSL).nACT = iST

            Select Case L(2).ToUpper
                Case "DRIVING"
                    DS.Soil_Changes(indSL).TYPE = CHANGE_PROPERTY_TYPES.APPLYTODRIVING
                Case "RESISTING"
                    DS.Soil_Changes(indSL).TYPE = CHANGE_PROPERTY_TYPES.APPLYTORESISTING

                Case "BOTH"
                    DS.Soil_Changes(indSL).TYPE = CHANGE_PROPERTY_TYPES.APPLYTODRIVINGANDRESISTING
            End Select
            Select Case L(3).ToUpper
                Case "GD"
                    i1 = 0
                Case "GT"
                    i1 = 1
                Case "GW"
                    i1 = 2
                Case "C"
                    i1 = 3
                Case "FR"
                    i1 = 4
                Case "KA"
                    i1 = 5
                Case "KP"
                    i1 = 6
                Case "STIFF", "EMULT"
                    i1 = 7
                Case "SU"
                    i1 = 8
                Case "EU"
                    i1 = 9
                Case "KWU"
                    i1 = 10
                Case "DRAINED"
                    i1 = 11
                Case "UNDRAINED"
                    i1 = 12
                Case "KX"
                    i1 = 13

            End Select
            DS.Soil_Changes(indSL).VAR = i1
            DS.Soil_Changes(indSL).VAL = L(4)
            Exit Sub
L34:
            If indSL >= 0 Then DS.Soil_Changes.RemoveAt(indSL)
        End Sub
        ''' <summary>
        ''' Sets the global thrust and Ka/Kp choices plus the section's bond, no-tension and
        ''' solve-until-stage options before parsing. nDesignSection selects which section has
        ''' Auto_SoikKo_Paratie turned off.
        ''' </summary>
        Private Sub SetDefaultDesignSectionSettingsForABIM(ByRef DS As DesignSection, ByRef P3 As Project3D_Deep)
            ThrustModeAuto = True
            ThrustUserMode = ThrustModes.RANKINE
            EnableWallFrictionAdjust = True
            EnableSlopeAngleAdjust = True
            EnableEqKpChanges = True
            P3.DesignSections(nDesignSection).Auto_SoikKo_Paratie = False
            Global_KaMethod = 0
            Global_KpMethod = 0
            DS.UseSoilBonds = True
            DS.OptionNoTension = True
            DS.OptionSolveUntilStage = False
        End Sub
        Private Sub ResetStandardItems(ByRef TB() As Tieback, ByRef SL() As ConcreteSection, ByRef STR() As Strut, ByRef MyI As ProjectInformation, ByRef P3 As Project3D_Deep)
            If TB Is Nothing Then
                SetDefaultTiebacks(MyI, TB, P3)
            End If
            If STR Is Nothing Then
                SetDefaultStruts(MyI, STR, P3)
            End If
            If SL Is Nothing Then
                SetDefaultSlabs(MyI, SL, P3)
            End If
        End Sub
    End Class

    ''' <summary>
    ''' Entry point: when the name is empty, a file dialog is shown. The project is cut to its first
    ''' design section, which the import then overwrites. Returns True only if the import finished;
    ''' any exception, including a failed open after a cancelled dialog, is shown in a message box
    ''' and gives False. File number 61 is closed before and after in either case.
    ''' </summary>
    Public Function ImportFileFromABIM(ByVal MyFile As String, ByRef Show_SummaryB As Boolean, ByRef P3 As Project3D_Deep) As Boolean
        Dim Res As Boolean = False
        Dim ABmy As New ImportAbim
        FileClose(61)
        Try
            If MyFile = "" Then
                Dim Myimp As New OpenFileDialog
                Myimp.Title = "Select file to import from ABIM"
                If Myimp.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                    MyFile = Myimp.FileName
                End If
            Else


            End If
            ReDim Preserve P3.DesignSections(0)
            ABmy.ImportABIMFile(MyFile, P3.DesignSections(0), Show_SummaryB, P3)
            Res = True
        Catch ex As Exception
            MsgBox(ex.ToString, , "Import ABIM: Error importing")
        End Try
        FileClose(61)
        Return Res
    End Function

End Module
End Namespace
