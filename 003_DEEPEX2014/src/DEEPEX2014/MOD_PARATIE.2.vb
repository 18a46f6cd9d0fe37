' Runs one design section through an external non-linear spring engine and loads its results back
' into the section's staging data. PARATIE_RunFile builds a local boring, writes the engine input
' text with one of three generators chosen by NL_ANALYSIS_TYPE and the soil-zone count, and saves
' it as .d and .kbd files. It then reserves the shared engine under NLengineLock and runs three
' external programs in a fixed order, waiting for each one. Results come from an .XYE text file or
' from a results XML, depending on NL_ENGINE_PREFERENCE. Per-wall, per-stage post-processing then
' rebuilds surcharges, water, arching, safety factors, wave and flood loads and total horizontal
' pressures, before the reservation flags are cleared at the very end.
Namespace DEEPEX2014
    Partial Module MOD_PARATIE

        ''' <summary>
        ''' Guards only the check-and-set of NLengineIsRunning and NLdesignSectionRunning in the
        ''' wait loop below. Because of this, two sections running at the same time cannot both see
        ''' the engine as free and both claim it.
        ''' </summary>
        Private ReadOnly NLengineLock As New Object

        ''' <summary>
        ''' Returns True once the outer Try reaches its end. That happens even when reading the
        ''' results fails, because that failure is caught and reported inside, so True means the
        ''' model was generated and run, not that results exist. The .d and .kbd files are written
        ''' to s plus an extension, while the engine runs in myTempDir on MyJobName and results are
        ''' read from myTempDir &amp; MyJobName. For the engine to see the input just written, s has
        ''' to name that same file stem.
        ''' </summary>
        Public Function PARATIE_RunFile(ByVal s As String, ByVal MyJobName As String, ByVal MySoils As List(Of Soil), ByRef SoilCodeIndex1 As Integer,
                                 ByRef DS As DesignSection, ByRef TXT_Up As TextBox, ByRef nDES As Integer,
                                 ByRef PBAR As ProgressBar, ByRef PBARbase As Integer, ByRef UseCustomLineMode As Boolean,
                                 ByRef MyFRM As FormMainNew, ByRef MyScratch As ScratchWriter, ByRef DSindex As Integer, ByRef P3 As Project3D_Deep,
                                 ByVal OptCreateDSdirectory As Boolean) As Boolean
            ' Legacy VB file numbers are offset by DSindex so that sections running in parallel
            ' use different handles. For example, DSindex 3 gives 103 for the .d/.kbd writes and
            ' 163 for the results read, and the two ranges stay apart while DSindex is below 60.
            Dim FileNumD As Integer = 100 + DSindex
            Dim FileNumResults As Integer = 160 + DSindex
            Dim DfileText As String
            Dim StageXML As New MyXML_Result
            PARATIE_RunFile = False
            Dim txt As String
            Dim txt2 As String
            Dim txt3 As String
            Dim action_command As String
            Dim SurchargeNote As String = ""
            Dim ibar As Integer
            Dim I As Integer
            Dim J As Integer
            Dim myTempDir As String
            ' Decimal separator of the current culture. It decides the comma-to-dot rewrite of the
            ' engine input and the dot-to-comma rewrite of the text results read back.
            Dim r As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
            Dim Qmsg As String
            Dim Wave As New General_SoilCode(0)
            Dim FoundWave As Integer = 0
            ' Fixed command script, saved as the .kbd file that wgen is started with in "kbd"
            ' mode.
            Dim ArchMessage As String = "set country english" & vbCrLf
            ArchMessage += "read" & vbCrLf
            ArchMessage += "gdev hpgl dummy" & vbCrLf
            ArchMessage += "End" & vbCrLf
            ArchMessage += "s" & vbCrLf
            ' Progress is split into 8 OutStage checkpoints spread over the stage count.
            ' GetNumberOfStages is the highest stage index (loops run 0 To it), so for 4 stages
            ' (GetNumberOfStages = 3) OutStep = 4 / 8 = 0.5, and checkpoint 8 lands at PBARbase +
            ' 4.
            Dim OutStep As Double = (DS.GetNumberOfStages + 1) / 8
            Dim OutStage As Integer = 0

            Dim nNodes As Integer
            Dim Nstages As Integer
            Nstages = DS.GetNumberOfStages
            nNodes = DS.Staging(0).MyWall.Nd
            ' Sized from the left wall's node count and the highest stage index. A VB bound n
            ' gives indices 0 to n. These arching arrays are filled through the NL_ANALYSIS_TYPE 0
            ' generators and read back per stage by PassArchingValsToWall; the WATER set serves
            ' the right wall.
            Dim ForxArch(nNodes, Nstages) As Double
            Dim PresxArchtemp(nNodes, Nstages) As Double
            Dim Dxarch(nNodes) As Double
            Dim ForxArchWATER(nNodes, Nstages) As Double
            Dim PresxArchWATERtemp(nNodes, Nstages) As Double
            Dim DxarchWATER(nNodes) As Double

            'Arrays filled by the impact stress and file generation routines
            Dim MyXMLresults() As MyXML_Result
            ' These start unassigned. The impact-stress call fills the per-stage arrays only when
            ' the section has a right wall, and the generator call is expected to fill
            ' MyXMLresults, because the surcharge steps later index it by stage.
            Dim EL_High() As Integer
            Dim iEQside() As Integer
            Dim Press_V1() As Double
            Dim Press_V1_Water() As Double
            Dim ForxV1Vertical() As Double
            Dim ForxV1Water() As Double
            Dim VIndex() As Double
            Dim ELmat() As Double
            Dim IsEqualValue() As Boolean

            ' Filled only in NL_ANALYSIS_TYPE 1, before the engine runs, from the existing wall
            ' results. They are handed back to the soil after the run by
            ' PAR_PassLateralStressBackToSoil.
            Dim Z_H_LEFT(,) As Double
            Dim Z_PasMob_H_LEFT(,) As Double
            Dim Z_PasDesign_H_LEFT(,) As Double
            Dim Z_PasConstruction_H_LEFT(,) As Double
            Dim Z_H_RIGHT(,) As Double
            Dim Z_PasMob_H_RIGHT(,) As Double
            Dim Z_PasDesign_H_RIGHT(,) As Double
            Dim Z_PasConstruction_H_RIGHT(,) As Double
            ' Per-wall vertical and water pressure and force arrays. They are copied out of Wres
            ' by Paratie_CopyWallVerticalAndWaterArrays, once with its last argument False and,
            ' when arching is used, once more with True after surcharges are recomputed.
            Dim Press_V1_Left(,) As Double
            Dim Press_V1_Water_Left(,) As Double
            Dim ForxV1Left(,) As Double
            Dim ForxV1_Water_Left(,) As Double
            Dim Press_V2_Left(,) As Double
            Dim ForxV2Left(,) As Double
            Dim Press_V1_Right(,) As Double
            Dim Press_V1_Water_Right(,) As Double
            Dim ForxV1Right(,) As Double
            Dim ForxV1_Water_Right(,) As Double
            Dim Press_V2_Right(,) As Double
            Dim ForxV2Right(,) As Double

            Dim BasalFSvalue As Double
            Dim EQ_FlexibleSurcharge As Boolean
            Dim AbutmentMsg As String

            ' Two-tab prefix used to indent scratch-log messages written by the called routines.
            Dim StrNL As String = vbTab & vbTab
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG(" " & vbCrLf & " ")

            Dim MSG As String = "********************************************************************************"
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG(MSG)
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG(MSG)
            MSG = "** START NON-LINEAR ELASTOPLASTIC SOLUTION FOR DESIGN SECTION " & DS.Name
            If MyScratch IsNot Nothing Then MyScratch.WriteMSG(MSG)

            'LOCAL BORINGS
            Dim MyBoring As New Boring(True, False)
            ' Builds a local boring from the section's project boring. Only this local one
            ' receives the SPT estimates and clay splitting and is passed to the input generators;
            ' the post-processing steps further down use P3.Borings(DS.BoringIndex) directly.
            P3.Borings(DS.BoringIndex).CopyTo(MyBoring, False, False)

            'UPDATE BORING FROM SPT
            If DS.SPTindex >= 0 And DS.SPTindex < P3.SPT_Records.Count Then
                MSG = "* SOIL PROPERTIES ESTIMATED FROM SPT AT RANGE " & Math.Round(DS.Soil_Equation.RANGE_PERCENT, 3) & "%"
                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(MSG)
                DeepCommandCenter.EstimateSoilsForLayersFromSPT(MyBoring, DS, MySoils, P3.SPT_Records(DS.SPTindex), DS.Soil_Equation, P3.Slabs, P3)
            End If
            'SPLIT BORING IN CLAY LAYERS
            If DS.SuProfileTags.Count > 0 Then
                ' Clay layers are split into slices of SplitDZ: 5 for UnitSystem 0 or 1, and 1 for
                ' higher unit systems. Splitting only happens when the section has Su profile
                ' tags.
                Dim SplitDZ As Double = 5.0#
                If DS.ProjectInfo.UnitSystem > 1 Then SplitDZ = 1
                MyBoring.SplitClayLayers(SplitDZ, DS.ProjectInfo.Bottom, MySoils)
            End If
            Try
                ' Sets the working folder. Every later engine file path is built on myTempDir.
                If WriteTemporaryFilesInMyDocuments Then myTempDir = PARATIE_TemporaryDirectory
                ' With a per-section folder, the run works in myTempDir followed by nDES (for
                ' example ...\2 for section 2). Files left in an existing folder are deleted, and
                ' any delete error is ignored. The folder is then prepared with
                ' CopyFinpToNLdirectory, and myTempDir is redirected to it with a trailing
                ' backslash, so every later file lands inside it.
                If OptCreateDSdirectory Then
                    Dim ParaDir As String = myTempDir & nDES
                    If My.Computer.FileSystem.DirectoryExists(ParaDir) Then
                        Try
                            Dim lststrName() As String
                            lststrName = System.IO.Directory.GetFiles(ParaDir)
                            For Each strFound As String In lststrName
                                My.Computer.FileSystem.DeleteFile(strFound)
                            Next
                        Catch ex As Exception

                        End Try
                    Else
                        My.Computer.FileSystem.CreateDirectory(ParaDir)
                    End If
                    CopyFinpToNLdirectory(ParaDir)
                    myTempDir = ParaDir & "\"
                End If

                Dim ParatieFolder As String = PARATIE_FOLDER_LEG
                Dim wParaFolder As Integer = 0
                ' Preference 1 and 2 select two other engine folders; any other value keeps the
                ' legacy folder. All three executables below are taken from the chosen folder.
                Select Case NL_ENGINE_PREFERENCE
                    Case 1
                        ParatieFolder = PARATIE_FOLDER_NLP
                    Case 2
                        ParatieFolder = PARATIE_FOLDER_DX
                End Select
                txt3 = ParatieFolder & "wgen.exe"
                txt = ParatieFolder & "PMain.exe"
                txt2 = ParatieFolder & "ppara.exe"
                If Show_SpringFiles Then MsgBox("NL FILE LOCATIONS" & vbCrLf & txt3 & vbCrLf & txt & vbCrLf & txt2)
                ' Applies the clay limit to the project boring in P3, not to the local MyBoring
                ' copy built above.
                PARATIE_CLAY_FcvFpeakLimit(P3.Borings(DS.BoringIndex), MySoils)
                'UPDATE RIGHT SIDE IMPACT PRESSURES
                If DS.UseRightWall Then
                    Try
                        Qmsg = ""
                        CalculateImpactStressesForPARATIE(DS, EL_High, Press_V1, Press_V1_Water, ForxV1Vertical, IsEqualValue, iEQside, ForxV1Water, VIndex, ELmat, Qmsg, StrNL)
                        If Qmsg <> "" Then
                            If MyScratch IsNot Nothing Then MyScratch.WriteMSG(Qmsg)
                            Qmsg = ""
                        End If
                    Catch ex As Exception
                    End Try
                End If

                ' Clears earlier outputs for this job in the working folder. This matters because
                ' the result steps below judge engine success by whether the .XYE or results XML
                ' file exists.
                PAR_DeleteAnalysisFiles(myTempDir, MyJobName, True)

                Calc_Message = "Final spring model generation" & vbCrLf
                Update_TXTbox(TXT_Up, Calc_Message)

                ' Spring results for every stage on both walls are marked as not calculated before
                ' the run. The failure handler resets them the same way if results cannot be read.
                For I = 0 To DS.GetNumberOfStages
                    DS.Staging(0).S(I).SpringIsCalculated = False
                    If DS.UseRightWall Then DS.Staging(1).S(I).SpringIsCalculated = False
                Next
                DfileText = ""
                Try
                    ' Type 0 builds the full model, using the soil-zone generator when the section
                    ' has soil zones. Type 1 first saves the existing lateral, vertical and water
                    ' stresses from Wres so they can be passed back after the run. Any other type
                    ' leaves DfileText empty.
                    Select Case DS.NL_ANALYSIS_TYPE
                        Case 0
                            '-----------------FULL DS NL ROUTINE---------------------
                            If DS.SoilZones.Count = 0 Then
                                ' This is the only generator call that also receives wParaFolder,
                                ' which is 0 here.
                                DfileText = Generate_PARAGEN_FILE_NEW(DS.Staging(0).S, DS.Supports, DS.ProjectInfo, MyBoring,
                                                         False, MySoils, SoilCodeIndex1, DS,
                                                         IsEqualValue, iEQside, Press_V1, Press_V1_Water, ForxV1Vertical, P3.Concrete, P3.Steel, P3.RebarSteel, P3.UserMat, nDES,
                                                         ForxV1Water, VIndex, ELmat, OptionIgnoreParatieCommentsB, UseCustomLineMode, MyXMLresults, ForxArch, PresxArchtemp, ForxArchWATER, PresxArchWATERtemp, Dxarch, DxarchWATER, MyScratch, P3, wParaFolder)
                            Else
                                DfileText = Generate_PARAGEN_FILE_NEW_SoilZones(DS.Staging(0).S, DS.Supports, DS.ProjectInfo, MyBoring,
                                                 False, MySoils, SoilCodeIndex1, DS,
                                                 IsEqualValue, iEQside, Press_V1, Press_V1_Water, ForxV1Vertical, P3.Concrete, P3.Steel, P3.RebarSteel, P3.UserMat, nDES,
                                                 ForxV1Water, VIndex, ELmat, OptionIgnoreParatieCommentsB, UseCustomLineMode, MyXMLresults, ForxArch, PresxArchtemp, ForxArchWATER, PresxArchWATERtemp, Dxarch, DxarchWATER, MyScratch, P3)
                            End If
                        Case 1
                            '-----------------EXTERNAL NL ROUTINE---------------------
                            Paratie_LateralStressArrays(DS, DS.Staging(0).Wres, Z_H_LEFT, Z_PasMob_H_LEFT, Z_PasDesign_H_LEFT, Z_PasConstruction_H_LEFT)
                            If DS.UseRightWall Then Paratie_LateralStressArrays(DS, DS.Staging(1).Wres, Z_H_RIGHT, Z_PasMob_H_RIGHT, Z_PasDesign_H_RIGHT, Z_PasConstruction_H_RIGHT)
                            ' In type 1, Dxarch and DxarchWATER are reused to hold each wall's
                            ' RES.EL array rather than arching data. They are handed back to
                            ' PAR_PassLateralStressBackToSoil after the engine run.
                            Array_Copy(DS.Staging(0).Wres.RES.EL, Dxarch) 'copy earth pressure distribution
                            If DS.UseRightWall Then Array_Copy(DS.Staging(1).Wres.RES.EL, DxarchWATER) 'copy earth pressure distribution

                            Paratie_CopyWallVerticalAndWaterArrays(DS.Staging(0).Wres, Press_V1_Left, Press_V1_Water_Left, ForxV1Left, ForxV1_Water_Left, Press_V2_Left, ForxV2Left, False)
                            If DS.UseRightWall Then
                                Paratie_CopyWallVerticalAndWaterArrays(DS.Staging(1).Wres, Press_V1_Right, Press_V1_Water_Right, ForxV1Right, ForxV1_Water_Right, Press_V2_Right, ForxV2Right, False)
                            End If
                            DfileText = Generate_PARAGEN_FILE_CN(DS.Staging(0).S, DS.Supports, DS.ProjectInfo, MyBoring,
                                                 False, MySoils, SoilCodeIndex1, DS,
                                                 IsEqualValue, iEQside, Press_V1, Press_V1_Water, ForxV1Vertical, P3.Concrete, P3.Steel, P3.RebarSteel, P3.UserMat, nDES,
                                                 ForxV1Water, VIndex, ELmat, OptionIgnoreParatieCommentsB, UseCustomLineMode, MyXMLresults, Dxarch, DxarchWATER, MyScratch, P3)
                    End Select
                    ' First progress checkpoint. CInt rounds to the nearest integer with ties
                    ' going to even, so PBARbase 10 and OutStep 0.5 give CInt(10.5) = 10, and the
                    ' bar moves only at later checkpoints.
                    OutStage = 1
                    ibar = CInt(PBARbase + OutStage * OutStep)
                    UpdateProgressBar(PBAR, ibar)
                Catch ex As Exception
                    MsgBox("Error generating .d file" & vbCrLf & ex.ToString, , "Error: Generation of .d file")
                End Try
                ' The engine input needs dots as decimal separators. Under a comma culture every
                ' comma in the generated text becomes a dot, so "1,25" is written as "1.25".
                If r = "," Then
                    DfileText = DfileText.Replace(",", ".")
                End If
                'Write .d file
                Try
                    ' Closes the handle in case an earlier failed run left it open. FileOpen would
                    ' fail on a number that is already in use.
                    FileClose(FileNumD)
                Catch ex As Exception
                End Try
                ' OpenMode.Output creates or truncates the file. PrintLine writes the whole text
                ' followed by a line break.
                FileOpen(FileNumD, s & ".d", OpenMode.Output)
                PrintLine(FileNumD, DfileText)
                FileClose(FileNumD)
                'Write the .kbd command file
                Try
                    FileClose(FileNumD)
                Catch ex As Exception
                End Try
                FileOpen(FileNumD, s & ".kbd", OpenMode.Output)
                PrintLine(FileNumD, ArchMessage)
                FileClose(FileNumD)

                'Reserve the use of the NL engine - multiple sections may try to use it
                Do
                    SyncLock NLengineLock
                        If Not NLengineIsRunning AndAlso NLdesignSectionRunning < 0 Then
                            NLengineIsRunning = True
                            NLdesignSectionRunning = nDES
                            Exit Do
                        End If
                    End SyncLock
                    Call wait(0.5!)
                Loop
                NLdesignSectionRunning = nDES
                ' Sets the process-wide current directory. The external commands below use bare
                ' job names, which resolve against this folder.
                My.Computer.FileSystem.CurrentDirectory = myTempDir
                'RUN WGEN
                action_command = """" & txt3 & """" & " " & MyJobName & " kbd < " & MyJobName & ".d"
                Calc_Message = "Call wgen: " & action_command & vbCrLf
                Update_TXTbox(TXT_Up, Calc_Message)
                Shell(action_command, AppWinStyle.Hide, True)
                OutStage = 2
                ibar = CInt(PBARbase + OutStage * OutStep)
                UpdateProgressBar(PBAR, ibar)
                'RUN STAGED CONSTRUCTION
                Calc_Message = "Final spring model analysis" & vbCrLf
                Update_TXTbox(TXT_Up, Calc_Message)
                OutStage = 3
                ibar = CInt(PBARbase + OutStage * OutStep)
                UpdateProgressBar(PBAR, ibar)
                action_command = """" & txt & """" & " " & MyJobName & " SOLV > tempjb1"
                Calc_Message = "Call Para: " & action_command & vbCrLf

                ' GETPW is called only when IsVM is False. If it throws, the message goes to the
                ' console and KEYPW keeps its initial value.
                Dim KEYPW As String = "1234567890123456"
                Try
                    If IsVM = False Then GETPW(KEYPW)
                Catch ex As Exception
                    Console.WriteLine(ex.Message)
                End Try
                ' The solver gets the job name and KEYPW as arguments, and its console output is
                ' directed to the file tempjb1 in the working folder.
                action_command = """" & txt & """" & " " & MyJobName & " " & KEYPW & " > tempjb1"

                Update_TXTbox(TXT_Up, Calc_Message)
                Shell(action_command, AppWinStyle.Hide, True)
                OutStage = 4
                ibar = CInt(PBARbase + OutStage * OutStep)
                UpdateProgressBar(PBAR, ibar)
                Calc_Message = "Final spring model output generation" & vbCrLf
                Update_TXTbox(TXT_Up, Calc_Message)
                OutStage = 5
                ibar = CInt(PBARbase + OutStage * OutStep)
                UpdateProgressBar(PBAR, ibar)

                'Paths are quoted because they may contain spaces
                action_command = """" & txt2 & """" & " " & """" & myTempDir & MyJobName & """" & " export"
                Calc_Message = "Call Post Processing: " & action_command & vbCrLf
                Update_TXTbox(TXT_Up, Calc_Message)

                Shell(action_command, AppWinStyle.Hide, True)
                OutStage = 6
                ibar = CInt(PBARbase + OutStage * OutStep)
                UpdateProgressBar(PBAR, ibar)

                'Marks End of NL ENGINE ANALYSIS
                NLengineIsRunning = False

                Calc_Message = "Final spring model output retrieval" & vbCrLf
                Calc_Message += "Please wait." & vbCrLf
                Update_TXTbox(TXT_Up, Calc_Message)

                ' Preference 1 reads the results XML. Every other preference reads the .XYE text
                ' file.
                Dim ResultsFileType As Integer = 0
                If NL_ENGINE_PREFERENCE = 1 Then ResultsFileType = 1

                Try
                    Dim strmp As String = ""
                    Dim StrLine As String = ""
                    Dim CMDP As String
                    Dim contin2 As Boolean
                    Dim UseArchingB As Boolean
                    Dim DrSide As Integer
                    Dim EQ_FlexibleWall As Boolean
                    Dim EQ_Active As Boolean
                    Dim moment_multiplier As Double
                    Dim strOutput As String
                    Select Case ResultsFileType
                        Case 0
                            '------------FILE BASED RESULTS----------------
                            CMDP = myTempDir & MyJobName & ".XYE"
                            FileOpen(FileNumResults, CMDP, OpenMode.Input)
                            If UseFullFileRead Then
                                Do Until EOF(FileNumResults)
                                    StrLine = LineInput(FileNumResults)
                                    strmp = strmp & StrLine & vbCrLf
                                Loop
                                If r = "," Then strmp = strmp.Replace(".", ",")
                                Calc_Message = "Read NL engine results: " & CMDP & vbCrLf
                                Update_TXTbox(TXT_Up, Calc_Message)
                                Call PAR_ResultsToDeep(strmp, DS.ProjectInfo.UnitSystem, DS, TXT_Up)
                            Else
                                FILE_PAR_ResultsToDeep(DS.ProjectInfo.UnitSystem, DS, TXT_Up, FileNumResults, P3)
                            End If

                            Try
                                FileClose(FileNumResults)
                            Catch ex As Exception
                            End Try
                        Case 1
                            '------------XML RESULTS----------------
                            CMDP = myTempDir & MyJobName & ".results.xml"
                            ' Each Shell call above waits for its program to end, so a missing XML file
                            ' means the engine wrote no results; the Catch below reports it.
                            If Not My.Computer.FileSystem.FileExists(CMDP) Then Throw New System.IO.FileNotFoundException("NL engine results file not found", CMDP)
                            NLxmlResultReader.ReadNLengineXMLresults(CMDP, DS)
                    End Select

                    ' For ShapeType 2, MyXML is grown to match HoopI when HoopI is longer. For
                    ' example, HoopI bound 12 against MyXML bound 10 resizes MyXML to bound 12, so
                    ' every HoopI index has an XML slot.
                    If DS.ShapeType = 2 Then
                        If DS.Staging(0).Wres IsNot Nothing Then
                            If DS.Staging(0).Wres.RES IsNot Nothing Then
                                Dim Ubound1 As Integer = DS.Staging(0).Wres.RES.HoopI.GetUpperBound(0)
                                Dim Ubound2 As Integer = DS.Staging(0).Wres.RES.MyXML.GetUpperBound(0)
                                If Ubound1 > Ubound2 Then
                                    MyXML_Result.RedimPreserveMyXML(DS.Staging(0).Wres.RES.MyXML, Ubound1)
                                End If
                            End If
                        End If
                    End If

                    OutStage = 7
                    ibar = CInt(PBARbase + OutStage * OutStep)
                    UpdateProgressBar(PBAR, ibar)

                    Try
                        ' The wall node count is taken from the engine's results (the upper bound
                        ' of dx, which is the last node index). The Poisson-related arrays are
                        ' then resized to match before they are reset. Errors for the left wall
                        ' are swallowed.
                        DS.Staging(0).MyWall.Nd = DS.Staging(0).Wres.dx.GetUpperBound(0)
                        Dim WallNodes As Integer = DS.Staging(0).MyWall.Nd
                        DS.Staging(0).Wres.RedimPoissonEtc(WallNodes, DS.GetNumberOfStages)
                        ReSet_PoissonVALS(P3.Borings(DS.BoringIndex), DS.Staging(0).Wres, DS.Staging(0).S, DS.Staging(0).Water, MySoils, DS.ProjectInfo)
                    Catch ex As Exception
                    End Try
                    ' This right-wall step has no local Try. An exception here jumps to the
                    ' results-failure handler below.
                    If DS.UseRightWall And DS.GetNumberOfWalls > 0 Then
                        DS.Staging(1).MyWall.Nd = DS.Staging(1).Wres.dx.GetUpperBound(0)
                        Dim WallNodesRight As Integer = DS.Staging(1).MyWall.Nd
                        DS.Staging(1).Wres.RedimPoissonEtc(WallNodesRight, DS.GetNumberOfStages)
                        ReSet_PoissonVALS(P3.Borings(DS.BoringIndex), DS.Staging(1).Wres, DS.Staging(1).S, DS.Staging(1).Water, MySoils, DS.ProjectInfo)
                    End If
                    ' The excavation index is found for each stage of each wall. It falls back to
                    ' 0 when Find_iExc throws.
                    For I = 0 To DS.GetNumberOfStages
                        Try
                            DS.Staging(0).Wres.RES.iExc(I) = Find_iExc(DS.Staging(0).Wres, DS.Staging(0).S(I))
                        Catch ex As Exception
                            DS.Staging(0).Wres.RES.iExc(I) = 0
                        End Try
                        If DS.UseRightWall Then
                            Try
                                DS.Staging(1).Wres.RES.iExc(I) = Find_iExc(DS.Staging(1).Wres, DS.Staging(1).S(I))
                            Catch ex As Exception
                                DS.Staging(1).Wres.RES.iExc(I) = 0
                            End Try
                        End If
                    Next

                    ' contin2 comes from stage 0's STRIP_UseParatie flag and is forced False in
                    ' type 1. It is passed to every surcharge call below, and arching is
                    ' considered only when it is True and some stage on either wall uses EQ.
                    contin2 = DS.Staging(0).S(0).STRIP_UseParatie
                    If DS.NL_ANALYSIS_TYPE = 1 Then contin2 = False
                    UseArchingB = False

                    If contin2 Then
                        For I = 0 To DS.GetNumberOfStages
                            If DS.Staging(0).S(I).EQ_Use Then UseArchingB = True
                            If DS.UseRightWall Then
                                If DS.Staging(1).S(I).EQ_Use Then UseArchingB = True
                            End If
                        Next I
                        ' Vertical stresses are recomputed only when arching is needed. The wall
                        ' arrays are copied out first with the last argument False, and the same
                        ' copy runs again with True after the surcharges have been rebuilt.
                        If UseArchingB Then
                            'CALCULATES VERTICAL STRESSES ONLY, NOT LATERAL STRESSES
                            Call Paratie_CopyWallVerticalAndWaterArrays(DS.Staging(0).Wres, Press_V1_Left, Press_V1_Water_Left, ForxV1Left, ForxV1_Water_Left, Press_V2_Left, ForxV2Left, False)
                            If DS.UseRightWall Then
                                Call Paratie_CopyWallVerticalAndWaterArrays(DS.Staging(1).Wres, Press_V1_Right, Press_V1_Water_Right, ForxV1Right, ForxV1_Water_Right, Press_V2_Right, ForxV2Right, False)
                            End If
                            Call Paratie_CalculateClassicVerticalStresses(DS, DS.Staging(0).S, DS.Staging(0).Water, P3.Borings(DS.BoringIndex), MySoils, DS.ProjectInfo, SoilCodeIndex1, UseCustomLineMode, MyScratch, P3)
                        End If
                    End If

                    'LEFT WALL - SPRING STRENGTHS, SURCHARGES, WATER AND BASAL FS
                    Try
                        ' Spring strengths are set up first. In type 1, the lateral stresses saved
                        ' before the run are then handed back to the soil for both walls, before
                        ' any per-stage surcharge work.
                        SetUp_SoilSpringStrengths(P3.Borings(DS.BoringIndex), DS.Staging(0).Wres, DS.Staging(0).S, DS.Staging(0).Water, MySoils, UserSoilCodes(SoilCodeIndex1), DS, False, 0, UseCustomLineMode, True, DS.Staging(0).MyWall, MyScratch, P3.Borings, P3.Soils, P3.SPT_Records, P3.CPTlogs, P3)
                        If DS.NL_ANALYSIS_TYPE = 1 Then
                            PAR_PassLateralStressBackToSoil(DS, DS.Staging(0).Wres, 0, Z_H_LEFT, Z_PasMob_H_LEFT, Z_PasDesign_H_LEFT, Z_PasConstruction_H_LEFT, Dxarch, ForxV1Left, ForxV1_Water_Left, Press_V1_Left, Press_V1_Water_Left)
                            If DS.UseRightWall Then
                                PAR_PassLateralStressBackToSoil(DS, DS.Staging(1).Wres, 1, Z_H_RIGHT, Z_PasMob_H_RIGHT, Z_PasDesign_H_RIGHT, Z_PasConstruction_H_RIGHT, DxarchWATER, ForxV1Right, ForxV1_Water_Right, Press_V1_Right, Press_V1_Water_Right)
                            End If
                        End If
                        DS.Staging(0).Wres.RES.x = DS.MyWall(0).X
                        For I = 0 To DS.GetNumberOfStages
                            ' Loads stage I's user code into Wave. Its S(0) factors drive the EQ
                            ' switch, basal requirements and later multipliers for this stage.
                            DS.Return_TempUserCode(I, SoilCodeIndex1, Wave)
                            DrSide = DS.Staging(0).S(I).DR_Side
                            EQ_FlexibleWall = False
                            EQ_Active = DS.Staging(0).S(I).EQ_Use
                            ' EQ methods 4 and 6 set both flexible flags, but EQ_WallIsRigid then
                            ' overrides both back to False.
                            If DS.Staging(0).S(I).EQ_Use Then
                                EQ_FlexibleSurcharge = False
                                If DS.Staging(0).S(I).EQ_Method = 4 Or DS.Staging(0).S(I).EQ_Method = 6 Then
                                    EQ_FlexibleWall = True
                                    EQ_FlexibleSurcharge = True
                                End If
                                If DS.Staging(0).S(I).EQ_WallIsRigid Then
                                    EQ_FlexibleWall = False
                                    EQ_FlexibleSurcharge = False
                                End If
                            End If
                            ' A zero F_EQ turns off EQ loading for the stage, even when the stage
                            ' itself has EQ enabled.
                            If Wave.S(0).F_EQ = 0 Then EQ_Active = False
                            Calc_ALL_WallSurcharges(I, DS.Staging(0).Wres, DS.Staging(0).S(I), P3.Borings(DS.BoringIndex), DS.ProjectInfo, DS.Water(0, I), True, EQ_Active, EQ_FlexibleWall, DrSide, 0, MySoils, DS, Wave, False, 1.0, EQ_FlexibleSurcharge, SurchargeNote, FoundWave, False, True, True, False, False, contin2, UseCustomLineMode, StrNL, MyXMLresults(I), False, False, DS.OptUseDistributionSurchargeApproachLEM, DS.Staging(0).MyWall, DS.GetWallSection(0, P3), MyScratch, P3, True, False)
                            ' Arching values are moved onto the wall only in type 0, because only
                            ' the type 0 generators receive the arching arrays.
                            If DS.Staging(0).S(I).ArchingSettingsNL.ConsiderArching And DS.NL_ANALYSIS_TYPE = 0 Then
                                PassArchingValsToWall(DS.Staging(0).Wres, ForxArch, PresxArchtemp, Dxarch, I)
                                DS.Staging(0).S(I).ArchingSettingsNL.PassArchingStressesToSoilSprings(DS.Staging(0).Wres, I, DrSide)
                            End If
                            ' Net water pressures are placed after the surcharge call for the same
                            ' stage.
                            Place_NetWaterPressuresToWall(I, DS.Staging(0).Wres, DrSide, 1.0, 1.0, True)
                            Try
                                ' The simple-flow hydraulic safety factor is computed only for
                                ' water mode 2. Errors in it, and in the hydraulic gradient below,
                                ' are ignored so the other stages still run.
                                If DS.Staging(0).S(I).Water.Mode = 2 Then
                                    Calculate_FShyd_SimpleFlow(I, DS.Staging(0).S(I), DS.Staging(0).Wres, DS.Water(0, I), Wave.S(0), DS.ProjectInfo, False, StageXML, DS.Staging(0).Water)
                                End If
                            Catch ex As Exception
                            End Try
                            Try
                                HydraulicGradient_Calculate(DS.Staging(0).Wres, I, DS.Water(0, I), DS.ProjectInfo, DS.Staging(0).MyWall, DS.Staging(0).S(I), DS)
                            Catch ex As Exception
                            End Try
                            Try
                                ' The basal safety factor is recomputed only for non-conventional
                                ' analyses, and only for stages that ask for it while the base
                                ' wall is active. FS_BasalIsCalculated is cleared first and set
                                ' again once the value is stored.
                                If Not DS.UseConventional Then
                                    DS.Staging(0).S(I).FS_BasalIsCalculated = False
                                    If DS.Staging(0).S(I).Calculate_BasalFS And DS.BaseWallIsActive(0, I) Then
                                        If MyScratch IsNot Nothing Then MyScratch.WriteMSG(vbCrLf & StrNL & "1st wall Stage: " & I & ", calculate basal FS after non-linear solution")
                                        MSG = ""
                                        DS.Staging(0).S(I).FS_BasalStability = Calculate_BasalFSIndex(I, DS.Staging(0).Wres, P3.Borings(DS.BoringIndex), DS.Staging(0).S(I), DS.Staging(0).S(I), DS.Water(0, I), DS.ProjectInfo, MySoils, Wave, DS, BasalFSvalue, UseCustomLineMode, MSG, StrNL, True, DS.Staging(0).S(I).MyXML, 0, DS.Staging(0).MyWall, P3)
                                        DS.Staging(0).S(I).FS_BasalIsCalculated = True
                                        SetMinBasalFSrequirements(DS.Staging(0).S(I).ToeFS_required, Wave.S(0))
                                        If MyScratch IsNot Nothing Then MyScratch.WriteMSG(MSG)
                                    End If
                                End If
                            Catch ex As Exception
                                DS.Staging(0).S(I).FS_BasalIsCalculated = True
                            End Try
                        Next
                    Catch ex As Exception
                    End Try

                    'RIGHT WALL - SPRING STRENGTHS, SURCHARGES, WATER AND BASAL FS
                    Try
                        ' The right wall block is gated on the wall count rather than
                        ' UseRightWall. GetNumberOfWalls is the highest wall index, so a value
                        ' above 0 means a second wall exists.
                        If DS.GetNumberOfWalls > 0 Then
                            SetUp_SoilSpringStrengths(P3.Borings(DS.BoringIndex), DS.Staging(1).Wres, DS.Staging(1).S, DS.Staging(1).Water, MySoils, UserSoilCodes(SoilCodeIndex1), DS, False, 1, UseCustomLineMode, True, DS.Staging(1).MyWall, MyScratch, P3.Borings, P3.Soils, P3.SPT_Records, P3.CPTlogs, P3)
                            DS.Staging(1).Wres.RES.x = DS.MyWall(1).X
                            For I = 0 To DS.GetNumberOfStages
                                DrSide = DS.Staging(1).S(I).DR_Side
                                DS.Return_TempUserCode(I, SoilCodeIndex1, Wave)
                                EQ_FlexibleWall = False
                                EQ_Active = DS.Staging(1).S(I).EQ_Use
                                If DS.Staging(1).S(I).EQ_Use Then
                                    EQ_FlexibleSurcharge = False
                                    If DS.Staging(1).S(I).EQ_Method = 4 Or DS.Staging(1).S(I).EQ_Method = 6 Then
                                        EQ_FlexibleWall = True
                                        EQ_FlexibleSurcharge = True
                                    End If
                                    If DS.Staging(1).S(I).EQ_WallIsRigid Then
                                        EQ_FlexibleWall = False
                                        EQ_FlexibleSurcharge = False
                                    End If
                                End If
                                If Wave.S(0).F_EQ = 0 Then EQ_Active = False
                                Calc_ALL_WallSurcharges(I, DS.Staging(1).Wres, DS.Staging(1).S(I), P3.Borings(DS.BoringIndex), DS.ProjectInfo, DS.Water(1, I), True, EQ_Active, EQ_FlexibleWall, DrSide, 1, MySoils, DS, Wave, False, 1.0, EQ_FlexibleSurcharge, SurchargeNote, FoundWave, False, True, True, False, False, contin2, UseCustomLineMode, StrNL, MyXMLresults(I), False, False, DS.OptUseDistributionSurchargeApproachLEM, DS.Staging(1).MyWall, DS.GetWallSection(1, P3), MyScratch, P3, True, False)
                                If DS.Staging(1).S(I).ArchingSettingsNL.ConsiderArching And DS.NL_ANALYSIS_TYPE = 0 Then
                                    PassArchingValsToWall(DS.Staging(1).Wres, ForxArchWATER, PresxArchWATERtemp, DxarchWATER, I)
                                    DS.Staging(1).S(I).ArchingSettingsNL.PassArchingStressesToSoilSprings(DS.Staging(1).Wres, I, DrSide)
                                End If
                                Place_NetWaterPressuresToWall(I, DS.Staging(1).Wres, DrSide, 1.0, 1.0, True)
                                Try
                                    If DS.Water(1, I).Mode = 2 Then
                                        Calculate_FShyd_SimpleFlow(I, DS.Staging(1).S(I), DS.Staging(1).Wres, DS.Water(1, I), Wave.S(0), DS.ProjectInfo, False, StageXML, DS.Staging(1).Water)
                                    End If
                                Catch ex As Exception
                                End Try
                                Try
                                    HydraulicGradient_Calculate(DS.Staging(1).Wres, I, DS.Water(1, I), DS.ProjectInfo, DS.Staging(1).MyWall, DS.Staging(1).S(I), DS)
                                Catch ex As Exception
                                End Try
                                Try
                                    If Not DS.UseConventional Then
                                        DS.Staging(1).S(I).FS_BasalIsCalculated = False
                                        If DS.Staging(1).S(I).Calculate_BasalFS And DS.WallIsActive(I, 1) Then
                                            If MyScratch IsNot Nothing Then MyScratch.WriteMSG(vbCrLf & StrNL & "2nd wall (right) Stage: " & I & ", calculate basal FS after non-linear solution")
                                            MSG = ""
                                            ' The right wall's basal calculation also receives the
                                            ' left wall's stage for the same index as its second
                                            ' stage argument.
                                            DS.Staging(1).S(I).FS_BasalStability = Calculate_BasalFSIndex(I, DS.Staging(1).Wres, P3.Borings(DS.BoringIndex), DS.Staging(1).S(I), DS.Staging(0).S(I), DS.Water(1, I), DS.ProjectInfo, MySoils, Wave, DS, BasalFSvalue, UseCustomLineMode, MSG, StrNL, True, DS.Staging(1).S(I).MyXML, 1, DS.Staging(1).MyWall, P3)
                                            DS.Staging(1).S(I).FS_BasalIsCalculated = True
                                            SetMinBasalFSrequirements(DS.Staging(1).S(I).ToeFS_required, Wave.S(0))
                                            If MyScratch IsNot Nothing Then MyScratch.WriteMSG(MSG)
                                        End If
                                    End If
                                Catch ex As Exception
                                    DS.Staging(1).S(I).FS_BasalIsCalculated = True
                                End Try
                            Next
                            'IMPACT BEARING ON RETAINING WALLS
                            If DS.UseRightWall Then
                                ' For each stage, iEQside gives the loaded wall index, and a
                                ' negative value skips the stage. iEQside 0 places the
                                ' retaining-wall bearing on wall 1 with side 1. Any other
                                ' non-negative value places it on wall 0 with side -1. Abutment
                                ' pile effects are added only when that wall is active in the
                                ' stage.
                                If DS.Staging(0).MyWall.UseRT_Wall Or DS.Staging(1).MyWall.UseRT_Wall Then
                                    Dim myRT_Index As Integer
                                    Dim RTwallIndex As Integer
                                    Dim RTside As Integer
                                    For RTstage As Integer = 0 To DS.GetNumberOfStages
                                        myRT_Index = iEQside(RTstage)
                                        RTwallIndex = 0
                                        RTside = -1
                                        If myRT_Index >= 0 Then
                                            If myRT_Index = 0 Then RTwallIndex = 1
                                            If RTwallIndex = 1 Then RTside = 1
                                            CALC_RT_Wall_ImpactSurchargeBearing(RTstage, DS.Staging(RTwallIndex).RT_Wal, DS.Staging(myRT_Index).Wres, DS.Staging(myRT_Index).S(RTstage), myRT_Index, DS, DS.MyWall(myRT_Index), P3)
                                            If DS.WallIsActive(RTstage, RTwallIndex) Then
                                                DeepCalculator.CalculateAbutmentPileEffectsOnWall(DS.Staging(RTwallIndex).RT_Wal, DS.Staging(myRT_Index).S(RTstage), RTstage, DS, Wave, FoundWave, AbutmentMsg, RTside, False, 1.0, RTwallIndex, myRT_Index, MySoils, DS.Staging(myRT_Index).Wres, DS.MyWall(myRT_Index), MyScratch, P3)
                                            End If
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    Catch ex As Exception
                    End Try

                    Try
                        If UseArchingB Then
                            ' Second copy of the wall arrays, this time with the last argument
                            ' True, after surcharges and arching have been rebuilt. Unlike the
                            ' earlier steps, a failure here is shown to the user.
                            Call Paratie_CopyWallVerticalAndWaterArrays(DS.Staging(0).Wres, Press_V1_Left, Press_V1_Water_Left, ForxV1Left, ForxV1_Water_Left, Press_V2_Left, ForxV2Left, True)
                            If DS.UseRightWall Then
                                Call Paratie_CopyWallVerticalAndWaterArrays(DS.Staging(1).Wres, Press_V1_Right, Press_V1_Water_Right, ForxV1Right, ForxV1_Water_Right, Press_V2_Right, ForxV2Right, True)
                            End If
                        End If
                    Catch ex As Exception
                        MsgBox("Error placing initial nl engine stress results to walls" & vbCrLf & ex.ToString, vbOKOnly, "ERROR: Copying initial wall stresses")
                    End Try

                    ' Every stage on both walls is marked as calculated, even if individual
                    ' post-processing steps above swallowed errors.
                    Try
                        For I = 0 To DS.GetNumberOfStages
                            DS.Staging(0).S(I).IsCalculated = True
                            If DS.GetNumberOfWalls > 0 Then DS.Staging(1).S(I).IsCalculated = True
                        Next
                    Catch ex As Exception
                    End Try

                    'WAVE AND FLOOD LOADS
                    Try
                        ' J runs from 0 to GetNumberOfWalls inclusive, so each existing wall is
                        ' visited. Wave pressures are computed when the stage has a design method
                        ' above 0, and flood pressures when its calculation mode is above 0.
                        For I = 0 To DS.GetNumberOfStages
                            DS.Return_TempUserCode(I, SoilCodeIndex1, Wave)
                            For J = 0 To DS.GetNumberOfWalls
                                If DS.Staging(J).S(I).WaveSettings.DesignMethod > 0 Then DS.Staging(J).S(I).WaveSettings.CalculateWavePressures(I, DS, J, DS.Staging(J).S(I).MyXML, DS.Staging(J).Wres, P3, True, Wave, Wave.S(0).UseGlobalMultiplierInParatie, Wave.S(0).F_DriveEarth)
                                If DS.Staging(J).S(I).FloodSettings.CalculationMode > 0 Then
                                    MOD_FloodLoads.FloodLoadCalculatorASCE7.CalculateFloodPressuresOnWallSide(DS, I, J, DS.Staging(J).Wres, Wave.S(0), P3.WallSections, Wave.S(0).UseGlobalMultiplierInParatie, Wave.S(0).F_DriveEarth, False, False, DS.Staging(J).S(I).MyXML)
                                End If
                            Next
                        Next
                    Catch ex As Exception
                    End Try

                    moment_multiplier = 1

                    Try
                        For I = 0 To DS.GetNumberOfStages
                            DS.Return_TempUserCode(I, SoilCodeIndex1, Wave)
                            MSG = ""
                            ' With the conventional safety factor enabled, the mobilized passive
                            ' safety factor is computed for both walls. If DivideRatEnd is set,
                            ' FS_PassiveCheckAllWall then overwrites ToeFS_Mob, and both walls'
                            ' text is gathered in strOutput before a single log write.
                            If DS.Staging(0).S(I).PARATIE_UseConventionalFS Then
                                Try
                                    DS.Staging(0).S(I).ToeFS_Mob = FSpassive_Mobilized(I, DS.Staging(0).S(I), DS.Staging(0).Wres, 0, DS.ProjectInfo, DS, DS.Water(0, I), MySoils, P3.Borings(DS.BoringIndex), Wave, TXT_Up, DS.Staging(0).S(I).ToeFSmob_Fres, DS.Staging(0).S(I).ToeFSmob_Fdr, UseCustomLineMode, StrNL, MSG, MyFRM, DS.Staging(0).MyWall, MyScratch, P3)
                                    If DS.UseRightWall Then
                                        DS.Staging(1).S(I).ToeFS_Mob = FSpassive_Mobilized(I, DS.Staging(1).S(I), DS.Staging(1).Wres, 1, DS.ProjectInfo, DS, DS.Water(1, I), MySoils, P3.Borings(DS.BoringIndex), Wave, TXT_Up, DS.Staging(1).S(I).ToeFSmob_Fres, DS.Staging(1).S(I).ToeFSmob_Fdr, UseCustomLineMode, StrNL, MSG, MyFRM, DS.Staging(1).MyWall, MyScratch, P3)
                                    End If
                                Catch ex As Exception

                                End Try
                            End If
                            If Wave.S(0).DivideRatEnd Then
                                strOutput = ""
                                DS.Staging(0).S(I).ToeFS_Mob = FS_PassiveCheckAllWall(DS, DS.Staging(0).S(I).DR_Side, I, 0, strOutput, StrNL, Wave)
                                If DS.UseRightWall Then
                                    DS.Staging(1).S(I).ToeFS_Mob = FS_PassiveCheckAllWall(DS, DS.Staging(1).S(I).DR_Side, I, 1, strOutput, StrNL, Wave)
                                End If
                                If MyScratch IsNot Nothing Then MyScratch.WriteMSG(strOutput)
                                strOutput = ""
                            End If

                            ' The multiplier is reset to 1 for each stage. When the global
                            ' multiplier is on, that stage's wall moments, shears and support
                            ' reactions are scaled by F_DriveEarth; for example, 1.35 raises a 100
                            ' moment to 135.
                            moment_multiplier = 1
                            If Wave.S(0).UseGlobalMultiplierInParatie Then
                                moment_multiplier = Wave.S(0).F_DriveEarth
                                Calc_Message = "Multiply Wall moment/shear and support reactions from NL analysis by m= " & moment_multiplier & vbCrLf
                                Call Update_TXTbox(TXT_Up, Calc_Message)
                                DS.AdjustWallSupportResultsForSafetyFactor(I, moment_multiplier)
                            End If
                        Next
                    Catch ex As Exception
                    End Try

                    ' Conventional stages first have FS_Active set to -1 and both companions set
                    ' to 0. If FSparatie_TrueVsActive then throws for a wall, that wall keeps
                    ' these reset values.
                    Try
                        For I = 0 To DS.GetNumberOfStages
                            If DS.Staging(0).S(I).PARATIE_UseConventionalFS Then
                                DS.Staging(0).S(I).FS_Active = -1
                                DS.Staging(0).S(I).FS_Active_TRUE = 0
                                DS.Staging(0).S(I).FS_Active_Theory = 0
                                If DS.UseRightWall Then
                                    DS.Staging(1).S(I).FS_Active = -1
                                    DS.Staging(1).S(I).FS_Active_TRUE = 0
                                    DS.Staging(1).S(I).FS_Active_Theory = 0
                                End If
                            End If
                        Next
                        For I = 0 To DS.GetNumberOfStages
                            If DS.Staging(0).S(I).PARATIE_UseConventionalFS Then
                                Call DS.Return_TempUserCode(I, SoilCodeIndex1, Wave)
                                Try
                                    DS.Staging(0).S(I).FS_Active = FSparatie_TrueVsActive(I, DS.Staging(0).S(I), DS.Staging(0).Wres, 0, DS.ProjectInfo, DS, DS.Water(0, I), MySoils, P3.Borings(DS.BoringIndex), Wave, TXT_Up, DS.Staging(0).S(I).FS_Active_Theory, DS.Staging(0).S(I).FS_Active_TRUE, UseCustomLineMode, StageXML, MyFRM, DS.Staging(0).MyWall, MyScratch, P3)
                                Catch ex As Exception

                                End Try
                                Try
                                    If DS.UseRightWall Then
                                        DS.Staging(1).S(I).FS_Active = FSparatie_TrueVsActive(I, DS.Staging(1).S(I), DS.Staging(1).Wres, 1, DS.ProjectInfo, DS, DS.Water(1, I), MySoils, P3.Borings(DS.BoringIndex), Wave, TXT_Up, DS.Staging(1).S(I).FS_Active_Theory, DS.Staging(1).S(I).FS_Active_TRUE, UseCustomLineMode, StageXML, MyFRM, DS.Staging(1).MyWall, MyScratch, P3)
                                    End If
                                Catch ex As Exception

                                End Try
                            End If
                        Next
                    Catch ex As Exception
                    End Try
                    ' Impact wall loads are placed only on stages flagged in IsEqualValue, on the
                    ' wall given by iEQside. Wall 0 receives the vertical force with its sign
                    ' flipped.
                    If DS.UseRightWall Then
                        Try
                            For I = 0 To DS.GetNumberOfStages
                                If IsEqualValue(I) Then
                                    If iEQside(I) = 0 Then
                                        Call PlaceWallLoadOnWallSurcharge(I, DS.Staging(0).Wres, 0.0, Press_V1(I), -ForxV1Vertical(I), Press_V1_Water(I), 1.0)  'NOTE NEGATIVE SIGN
                                    Else
                                        Call PlaceWallLoadOnWallSurcharge(I, DS.Staging(1).Wres, 0.0, Press_V1(I), ForxV1Vertical(I), Press_V1_Water(I), 1.0)
                                    End If
                                End If
                            Next
                        Catch ex As Exception
                        End Try
                    End If

                    ' Excavation springs are zeroed after all surcharge and water steps. Only then
                    ' are total horizontal soil pressures summed onto the walls.
                    SetExcavationSpringsToZero(DS)

                    'Place total horizontal stress
                    Call Place_TotalSoilHorPress(DS)
                    OutStage = 8
                    ibar = CInt(PBARbase + OutStage * OutStep)
                    UpdateProgressBar(PBAR, ibar)

                    ' For two-wall sections, base-slab displacements are set for every stage for
                    ' supports of Type 3 that end on a wall index above 0 and carry a positive
                    ' effective moment.
                    If DS.UseRightWall Then
                        Try
                            For Each P As Support In DS.Supports
                                If P.Type = 3 And P.WallIndexEnd > 0 Then
                                    If P.MomentEffective > 0 Then
                                        P.SetBaseSlabDisplacementsAllStages(P3.Slabs(P.Index), DS, MySoils, P3.Slabs, P3)
                                    End If
                                End If
                            Next
                        Catch ex As Exception
                        End Try
                    End If

                    FileClose(FileNumResults)
                Catch ex As Exception
                    FileClose(FileNumResults)
                    If My.Computer.FileSystem.FileExists(myTempDir & MyJobName & ".XYE") Then
                        Calc_Message = "ERROR OPENING NL ANALYSIS RESULTS for design section:" & nDES & vbCrLf
                        Update_TXTbox(TXT_Up, Calc_Message)
                    Else
                        DfileText = "Spring model collapses or does not converge. Results not available."
                        Dim MaxElements As Integer = 200
                        Try
                            If DS.Surcharges.Count - 1 > 0 Then
                                MaxElements = 110
                            End If
                        Catch ex2 As Exception

                        End Try

                        If DS.Staging(0).MyWall.Nd > MaxElements Then
                            DfileText += vbCrLf & "Wall 0 may have too many elements (nD)." & vbCrLf & "Suggestion: Reduce to 100."
                        End If
                        If DS.UseRightWall Then
                            If DS.Staging(1).MyWall.Nd > MaxElements Then
                                DfileText += vbCrLf & "Right Wall may have too many elements (nD)." & vbCrLf & "Suggestion: Reduce to 100."
                            End If
                        End If

                        If DS.STAT_Use = False Then
                            Calc_Message = DfileText & vbCrLf & "Change project parameters to obtain results." & vbCrLf
                            Update_TXTbox(TXT_Up, Calc_Message)
                        End If
                    End If
                    ' After a failure, spring results are marked as not calculated again, so later
                    ' code does not treat the stages as solved.
                    Try
                        For I = 0 To DS.GetNumberOfStages
                            DS.Staging(0).S(I).SpringIsCalculated = False
                            If DS.UseRightWall And DS.GetNumberOfWalls > 0 Then DS.Staging(1).S(I).SpringIsCalculated = False
                        Next
                    Catch ex2 As Exception

                    End Try
                End Try

                ' Reached also after a results failure, because that failure is caught inside.
                PARATIE_RunFile = True
            Catch ex As Exception
                Calc_Message = "Error generating NL engine model file for design section:" & nDES & vbCrLf
                Call Update_TXTbox(TXT_Up, Calc_Message)
            End Try
            'SHOW NL ENGINE MESSAGES
            Try
                ' The engine's .JOU messages are shown whatever the outcome. Errors while reading
                ' them are ignored.
                Dim JouFile As String = myTempDir & MyJobName & ".JOU"
                Calc_Message = PARATIE_getOutFileMessages(JouFile, DS, True, True)
                Update_TXTbox(TXT_Up, Calc_Message)
            Catch ex As Exception
            End Try
            'COPY THE ANALYSIS FILES TO THE PROJECT DIRECTORY
            Try
                ' Builds the copy target from the project file name. For C:\A\site.x and section 2
                ' it is C:\A\site\Paratie\DS2_Files\. With UseWorkDirectory it is
                ' WorkDirectory\site\Paratie\DS2_Files\. A name without a dot makes Substring
                ' throw, which the outer Catch turns into skipping the whole copy.
                If DS.CopyParatieDirectory Or UseWorkDirectory Then
                    If MyProjectFilename <> "" Then
                        Dim NLfolder As String
                        Dim myJobFile As String
                        Dim DestFile As String
                        Dim DC3 As Integer
                        DC3 = MyProjectFilename.LastIndexOf("\")
                        If UseWorkDirectory = False Then
                            NLfolder = MyProjectFilename.Substring(0, DC3 + 1)
                            myJobFile = MyProjectFilename.Substring(DC3 + 1, MyProjectFilename.Length - DC3 - 1)
                            DC3 = myJobFile.LastIndexOf(".")
                            myJobFile = myJobFile.Substring(0, DC3)
                        Else
                            NLfolder = WorkDirectory & "\"
                            DC3 = MyProjectFilename.LastIndexOf("\")
                            myJobFile = MyProjectFilename.Substring(DC3 + 1, MyProjectFilename.Length - DC3 - 1)
                            DC3 = myJobFile.LastIndexOf(".")
                            myJobFile = myJobFile.Substring(0, DC3)
                        End If

                        NLfolder = NLfolder & myJobFile & "\Paratie\"
                        Dim FolderExists As Boolean = My.Computer.FileSystem.DirectoryExists(NLfolder)
                        If Not FolderExists Then
                            My.Computer.FileSystem.CreateDirectory(NLfolder)
                        End If

                        NLfolder = NLfolder & "DS" & nDES & "_Files\"
                        FolderExists = My.Computer.FileSystem.DirectoryExists(NLfolder)
                        If Not FolderExists Then
                            My.Computer.FileSystem.CreateDirectory(NLfolder)
                        Else
                            ' An existing section folder has this job's earlier files removed
                            ' first. CopyFile without the overwrite argument throws when the
                            ' destination already exists.
                            PAR_DeleteAnalysisFiles(NLfolder, MyJobName, False)
                        End If
                        'copy main calc file
                        Try
                            ' Each file is copied in its own Try, so a file the engine never
                            ' wrote, such as the .XYE after a failure, does not stop the remaining
                            ' copies.
                            DestFile = NLfolder & MyJobName & ".d"
                            My.Computer.FileSystem.CopyFile(myTempDir & MyJobName & ".d", DestFile)
                        Catch ex As Exception
                        End Try
                        Try
                            DestFile = NLfolder & MyJobName & ".D51"
                            My.Computer.FileSystem.CopyFile(myTempDir & MyJobName & ".D51", DestFile)
                        Catch ex As Exception
                        End Try
                        'copy input file
                        Try
                            DestFile = NLfolder & MyJobName & ".INP"
                            My.Computer.FileSystem.CopyFile(myTempDir & MyJobName & ".INP", DestFile)
                        Catch ex As Exception
                        End Try
                        'copy out file
                        Try
                            DestFile = NLfolder & MyJobName & ".OUT"
                            My.Computer.FileSystem.CopyFile(myTempDir & MyJobName & ".OUT", DestFile)
                        Catch ex As Exception
                        End Try
                        'copy .dtb file
                        Try
                            DestFile = NLfolder & MyJobName & ".DTB"
                            My.Computer.FileSystem.CopyFile(myTempDir & MyJobName & ".DTB", DestFile)
                        Catch ex As Exception
                        End Try
                        'copy .jou file
                        Try
                            DestFile = NLfolder & MyJobName & ".JOU"
                            My.Computer.FileSystem.CopyFile(myTempDir & MyJobName & ".JOU", DestFile)
                        Catch ex As Exception
                        End Try
                        'copy .xye file
                        Try
                            DestFile = NLfolder & MyJobName & ".XYE"
                            My.Computer.FileSystem.CopyFile(myTempDir & MyJobName & ".XYE", DestFile)
                        Catch ex As Exception
                        End Try
                    End If
                End If
            Catch ex As Exception
            End Try
            ' Always reached after the blocks above. It clears both reservation flags so a section
            ' waiting in the polling loop can claim the engine.
            NLengineIsRunning = False
            NLdesignSectionRunning = -1
        End Function

    End Module
End Namespace
