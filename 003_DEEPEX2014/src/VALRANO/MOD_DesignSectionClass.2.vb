' Runs the finite element workflow for a design section and manages its folders. It also holds the
' helpers that read and adjust that section's stage results. One run goes in this order: clear or
' create the model and results folders, build a systematicInteractor in the shared
' femInteractorSYS field, mesh it, write it to disk, run the engine, and import the results. The
' full run then passes the imported results through the section's post-processing methods. Stage
' flags (IsCalculated, FEM_IsCalculated, FEM_ResultsAvailable) are shared state that the other
' helpers here check before working on a stage.
Option Strict Off
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_Supports
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_XmlResults
Imports System.Xml.XPath
Imports DEEPEX2014.MODprojectInfo

Namespace DEEPEX2014
Partial Module MOD_DesignSectionClass

    Partial Public Class DesignSection

        ''' <summary>
        ''' Full run for one parallel task: every file goes under the section's "parallel" folder in
        ''' a subfolder "analysis" &amp; TaskIndex, so tasks with different TaskIndex values on the
        ''' same NDES do not write into each other's folders. Ends by setting IsCalculated.
        ''' </summary>
        Public Sub PerformFEMforParallel(ByRef NDES As Integer, ByRef DS As DesignSection, ByRef MySL As List(Of Soil), ByRef TaskIndex As Integer)
            Dim H = True
            'first create all the model folders
            Dim myModelFolder As String
            Dim AnalysisResultsFolder As String
            Dim AnalysisFolder As String
            Dim EngineFolder As String
            Dim GMSHfolder As String
            ' Ensure the section-level parallel folder exists first; its path is then reused as
            ' the base for this task's analysis, model and results folders.
            myModelFolder = FEMgetModelFolderParallel(NDES)

            If My.Computer.FileSystem.DirectoryExists(myModelFolder) = False Then
                My.Computer.FileSystem.CreateDirectory(myModelFolder)
            End If

            ' Example: NDES 2 and TaskIndex 3 give FEMsolutionsDirectory &
            ' "DS2\parallel\analysis3\model".
            myModelFolder = myModelFolder & "\analysis" & TaskIndex & "\model"
            AnalysisResultsFolder = FEMgetModelFolderParallel(NDES) & "\analysis" & TaskIndex & "\results"
            AnalysisFolder = FEMgetModelFolderParallel(NDES) & "\analysis" & TaskIndex & "\"

            ' For each of the three folders, an existing folder is removed with everything in it
            ' and a missing one is created, so no files from an earlier run remain.
            If My.Computer.FileSystem.DirectoryExists(AnalysisFolder) Then
                My.Computer.FileSystem.DeleteDirectory(AnalysisFolder, Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)
            Else
                My.Computer.FileSystem.CreateDirectory(AnalysisFolder)
            End If
            If My.Computer.FileSystem.DirectoryExists(myModelFolder) Then
                My.Computer.FileSystem.DeleteDirectory(myModelFolder, Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)
            Else
                My.Computer.FileSystem.CreateDirectory(myModelFolder)
            End If
            If My.Computer.FileSystem.DirectoryExists(AnalysisResultsFolder) Then
                My.Computer.FileSystem.DeleteDirectory(AnalysisResultsFolder, Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)
            Else
                My.Computer.FileSystem.CreateDirectory(AnalysisResultsFolder)
            End If
            EngineFolder = FEMgetEngineFolder()
            GMSHfolder = FEMgetGmshFolder()

            ' The interactor is kept in the shared femInteractorSYS field, so a later call to any
            ' of the FEM runners here replaces it.
            femInteractorSYS = New systematicInteractor(DS, MySL, 1, ProjectInfo.Left, ProjectInfo.Right, ProjectInfo.Bottom, ProjectInfo.Top, MeshDiscritization)
            ' Generation, recording, running and importing must stay in this order: the model has
            ' to be written to myModelFolder before RunAnalysis reads it, and ImportData reads
            ' what RunAnalysis leaves in the results folder.
            femInteractorSYS.GenerateFEMSystemPlastic(GMSHfolder, True)
            femInteractorSYS.RecordModel(myModelFolder)
            ' Unlike PerformFEMonlygroundflow, this passes False for the next-to-last flag and
            ' lets DS.RunFromLastStage set the last one.
            Call femInteractorSYS.RunAnalysis(NDES, AnalysisFolder, myModelFolder, AnalysisResultsFolder, DS, EngineFolder, AlgorithmicMethod, FEMcombinealgorithms, False, DS.RunFromLastStage)
            Call femInteractorSYS.ImportData(AnalysisResultsFolder, NDES, DS)
            Call FEMresultPlotter.importData(AnalysisResultsFolder, NDES, StageCur, DS, True)
            ' The adjustments below run only after ImportData has loaded FEM results into DS, and
            ' they form the post-processing chain that PerformFEMonlygroundflow does not perform.
            Call DS.AdjustMomentShearSupportFEM()
            Call DS.SetLeftRightMomentsFEMslabs()
            Call DS.AdjustWallSupportResultsForSafetyFactorAllStages(True)
            Call DS.PlaceNetWaterPressures()
            Call DS.PassSupportElementAxialForcesFromFEM()
            Call DS.PassSupportPileAxialForcesFromFEM()
            Call DS.FEMpassAnalysisResultsTXTtoScratchFile(AnalysisResultsFolder, "AnalysisReport.txt", Nothing)
            Call DS.SetWavePressuresAllStages(Project3D)
            Call DS.SetSegmentalJointResultsForAllTunnels(Project3D)
            Call SegmentalJointCalculator.CalculateStressesForAllStagesForAllTunnelInstances(DS.TunnelInstances, Nothing, DS.ProjectInfo)
            Call DS.SetTBMsegmentalOtherChecksForAllTunnels(Project3D)
            Call DS.FEM_RTWALL_MOMENTSBELOWSTEM_ADJUST()
            ' The flag is set only after every step above returns; if any of them throws, it is
            ' not set.
            IsCalculated = True
        End Sub
        ''' <summary>
        ''' Builds the FEM model in memory only: the folders are reset, but nothing is recorded to
        ''' disk, run or imported.
        ''' </summary>
        Public Sub loadFEM(ByRef NDES As Integer, ByRef DS As DesignSection, ByRef MySL As List(Of Soil), ByRef MyScratch As ScratchWriter)
            Dim H = True
            'first create all the model folders
            Dim myModelFolder As String
            Dim myResultFolder As String
            Dim FEMsolfolder As String
            Dim EngineFolder As String
            Dim GMSHfolder As String

            myModelFolder = FEMgetModelFolder(NDES)
            myResultFolder = FEMgetRegultsFolder(NDES)
            FEMsolfolder = FEMgetSolutionsFolder(NDES)
            EngineFolder = FEMgetEngineFolder()
            GMSHfolder = FEMgetGmshFolder()
            ' Wipes or creates the section's solutions, model and results folders before the model
            ' is generated.
            Call FEMclearAndCreateResultFolders(NDES)
            'generate the model in memory
            femInteractorSYS = New systematicInteractor(DS, MySL, 1, ProjectInfo.Left, ProjectInfo.Right, ProjectInfo.Bottom, ProjectInfo.Top, MeshDiscritization)
            ' Passes False where the running methods pass True to GenerateFEMSystemPlastic.
            Call femInteractorSYS.GenerateFEMSystemPlastic(GMSHfolder, False)
        End Sub


        ''' <summary>
        ''' Runs the analysis in the section's own folders rather than a parallel subfolder, and
        ''' imports and plots the results without the post-processing chain or setting IsCalculated.
        ''' </summary>
        Public Sub PerformFEMonlygroundflow(ByRef NDES As Integer, ByRef DS As DesignSection, ByRef MySL As List(Of Soil), ByRef MyScratch As ScratchWriter)
            Dim H = True
            Dim myModelFolder As String
            Dim myResultFolder As String
            Dim FEMsolfolder As String
            Dim EngineFolder As String
            Dim GMSHfolder As String

            myModelFolder = FEMgetModelFolder(NDES)
            myResultFolder = FEMgetRegultsFolder(NDES)
            FEMsolfolder = FEMgetSolutionsFolder(NDES)
            EngineFolder = FEMgetEngineFolder()
            GMSHfolder = FEMgetGmshFolder()

            ' The folders must be reset before the model is recorded into them.
            Call FEMclearAndCreateResultFolders(NDES)
            ' Only stage 0 of the first wall is flagged to reset displacements; every later stage
            ' of that wall is cleared, so displacements carry over from stage 1 onward.
            DS.Staging(0).S(0).FE_resetdisps = True
            For i = 1 To DS.Staging(0).S.Count - 1
                DS.Staging(0).S(i).FE_resetdisps = False
            Next

            femInteractorSYS = New systematicInteractor(DS, MySL, 1, ProjectInfo.Left, ProjectInfo.Right, ProjectInfo.Bottom, ProjectInfo.Top, MeshDiscritization)
            Call femInteractorSYS.GenerateFEMSystemPlastic(GMSHfolder, True)
            Call femInteractorSYS.RecordModel(myModelFolder)
            ' The solutions folder (FEMsolutionsDirectory & "DS" & NDES & "\") serves as the
            ' analysis folder here.
            Call femInteractorSYS.RunAnalysis(NDES, FEMsolfolder, myModelFolder, myResultFolder, DS, EngineFolder, AlgorithmicMethod, FEMcombinealgorithms, True, False)
            Call femInteractorSYS.ImportData(myResultFolder, NDES, DS)
            Call FEMresultPlotter.importData(myResultFolder, NDES, StageCur, DS, True)

        End Sub

        ''' <summary>
        ''' Prepares a parallel analysis under "parallel\Analysis" &amp; AnalID: the folders are
        ''' reset and the model is generated and written to disk, but no analysis is run here.
        ''' </summary>
        Public Sub PrepareForFEM_parallel(ByRef NDES As Integer, ByRef AnalID As Integer, ByRef DS As DesignSection, ByRef MySL As List(Of Soil))
            Dim H = True
            'first create all the model folders
            Dim myModelFolder As String
            Dim GMSHfolder As String

            myModelFolder = FEMgetModelFolder_parallel(AnalID)
            GMSHfolder = FEMgetGmshFolder()
            ' The folders are reset before recording, so the model folder holds only this model's
            ' files.
            Call FEMclearAndCreateResultFolders_parallel(AnalID)
            femInteractorSYS = New systematicInteractor(DS, MySL, 1, ProjectInfo.Left, ProjectInfo.Right, ProjectInfo.Bottom, ProjectInfo.Top, MeshDiscritization)
            Call femInteractorSYS.GenerateFEMSystemPlastic(GMSHfolder, True)
            Call femInteractorSYS.RecordModel(myModelFolder)
        End Sub
        ''' <summary>
        ''' Turns an engine return code into per-stage flags on every wall: -1 means every stage
        ''' finished, and any other code N marks stages 0 to N-2 as calculated and stage N-1 as the
        ''' stage that stopped.
        ''' </summary>
        Public Sub adjustReturnCode(ByRef returnCode As Integer, ByRef DS As DesignSection)
            ' First clear every stage's flags, so stages beyond the reported stop point stay not
            ' calculated.
            For Wi = 0 To DS.GetNumberOfWalls()
                For i = 0 To DS.GetNumberOfStages()
                    'reset all to false..if return cod is <= number of stages
                    DS.Staging(Wi).S(i).FEM_IsCalculated = False
                    DS.Staging(Wi).S(i).IsCalculated = DS.Staging(Wi).S(i).FEM_IsCalculated
                    DS.Staging(Wi).S(i).FEM_ResultsAvailable = False
                Next
            Next
            'set results and FEM_IsCalculated to true according to the return code
            If returnCode = -1 Then 'this means that the entire analysis was completed so set all to true
                ' Return code -1: every stage of every wall is calculated and has results.
                For Wi = 0 To DS.GetNumberOfWalls()
                    For i = 0 To DS.GetNumberOfStages()
                        DS.Staging(Wi).S(i).FEM_IsCalculated = True
                        DS.Staging(Wi).S(i).IsCalculated = DS.Staging(Wi).S(i).FEM_IsCalculated
                        DS.Staging(Wi).S(i).FEM_ResultsAvailable = True
                    Next
                Next
            Else
                'if returncode = 5 (has run for a 5 stages and then exited due to an error so set results for 0 to 3 and FEMIscalculated to true as well
                For Wi = 0 To DS.GetNumberOfWalls()
                    ' Example from the comment above: returnCode 5 marks stages 0 to 3 as
                    ' calculated with results, and then stage 4 below.
                    For i = 0 To returnCode - 2
                        DS.Staging(Wi).S(i).FEM_IsCalculated = True
                        DS.Staging(Wi).S(i).IsCalculated = DS.Staging(Wi).S(i).FEM_IsCalculated
                        DS.Staging(Wi).S(i).FEM_ResultsAvailable = True
                    Next
                    ' The stage that stopped keeps FEM_ResultsAvailable True, so its partial
                    ' results can still be read, while both calculated flags stay False.
                    DS.Staging(Wi).S(returnCode - 1).FEM_IsCalculated = False 'Set the failed code to not be calculated
                    DS.Staging(Wi).S(returnCode - 1).IsCalculated = False 'Set the failed code to not be calculated
                    DS.Staging(Wi).S(returnCode - 1).FEM_ResultsAvailable = True 'Set the failed code to have some results
                Next
            End If
        End Sub
        ''' <summary>
        ''' Resets the three per-section folders used by loadFEM and PerformFEMonlygroundflow; an
        ''' existing folder is removed with its contents and a missing one is created.
        ''' </summary>
        Public Sub FEMclearAndCreateResultFolders(ByRef nDES As Integer)
            'first delete all the model and solutions folders if they already exist
            Dim FEMSoil As String
            Dim myModelFolder As String
            Dim myResultFolder As String
            FEMSoil = FEMgetSolutionsFolder(nDES)
            ' The solutions folder is the parent of the model and results folders, so it is
            ' handled first.
            If My.Computer.FileSystem.DirectoryExists(FEMSoil) Then
                My.Computer.FileSystem.DeleteDirectory(FEMSoil, Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)
            Else
                My.Computer.FileSystem.CreateDirectory(FEMSoil)
            End If
            myModelFolder = FEMgetModelFolder(nDES)

            If My.Computer.FileSystem.DirectoryExists(myModelFolder) Then
                My.Computer.FileSystem.DeleteDirectory(myModelFolder, Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)
            Else
                My.Computer.FileSystem.CreateDirectory(myModelFolder)
            End If

            myResultFolder = FEMgetRegultsFolder(nDES)
            If My.Computer.FileSystem.DirectoryExists(myResultFolder) Then
                My.Computer.FileSystem.DeleteDirectory(myResultFolder, Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)
            Else
                My.Computer.FileSystem.CreateDirectory(myResultFolder)
            End If
        End Sub
        ''' <summary>
        ''' Same reset as FEMclearAndCreateResultFolders, but for the folders under
        ''' "parallel\Analysis" &amp; analid.
        ''' </summary>
        Public Sub FEMclearAndCreateResultFolders_parallel(ByRef analid As Integer)
            'first delete all the model and solutions folders if they already exist
            Dim FEMSoil As String
            Dim myModelFolder As String
            Dim myResultFolder As String
            FEMSoil = FEMgetSolutionsFolder_parallel(analid)
            If My.Computer.FileSystem.DirectoryExists(FEMSoil) Then
                My.Computer.FileSystem.DeleteDirectory(FEMSoil, Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)
            Else
                My.Computer.FileSystem.CreateDirectory(FEMSoil)
            End If
            myModelFolder = FEMgetModelFolder_parallel(analid)

            If My.Computer.FileSystem.DirectoryExists(myModelFolder) Then
                My.Computer.FileSystem.DeleteDirectory(myModelFolder, Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)
            Else
                My.Computer.FileSystem.CreateDirectory(myModelFolder)
            End If

            myResultFolder = FEMgetRegultsFolder_parallel(analid)
            If My.Computer.FileSystem.DirectoryExists(myResultFolder) Then
                My.Computer.FileSystem.DeleteDirectory(myResultFolder, Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)
            Else
                My.Computer.FileSystem.CreateDirectory(myResultFolder)
            End If
        End Sub
        ''' <summary>
        ''' All path helpers append directly to FEMsolutionsDirectory without adding a separator, so
        ''' that value must end with one. Example: nDES 2 gives FEMsolutionsDirectory &amp;
        ''' "DS2\parallel".
        ''' </summary>
        Public Function FEMgetModelFolderParallel(ByRef nDES As Integer) As String
            Return FEMsolutionsDirectory & "DS" & nDES & "\parallel"
        End Function

        Public Function FEMgetModelFolder(ByRef nDES As Integer) As String
            Return FEMsolutionsDirectory & "DS" & nDES & "\model"
        End Function
        Public Function FEMgetModelFolder_parallel(ByRef analid As Integer) As String
            Return FEMsolutionsDirectory & "parallel\Analysis" & analid & "\model"
        End Function
        Public Function FEMgetRegultsFolder(ByRef nDES As Integer) As String
            Return FEMsolutionsDirectory & "DS" & nDES & "\results"
        End Function
        Public Function FEMgetRegultsFolder_parallel(ByRef analid As Integer) As String
            Return FEMsolutionsDirectory & "parallel\Analysis" & analid & "\results"
        End Function
        ''' <summary>
        ''' Unlike the model and results helpers, this path ends with a backslash.
        ''' </summary>
        Public Function FEMgetSolutionsFolder(ByRef nDES As Integer) As String
            Return FEMsolutionsDirectory & "DS" & nDES & "\"
        End Function
        Public Function FEMgetSolutionsFolder_parallel(ByRef analid As Integer) As String
            Return FEMsolutionsDirectory & "parallel\Analysis" & analid & "\"
        End Function
        Public Function FEMSoilTestsFolder() As String
            Return FEMsolutionsDirectory & "SoilTests"
        End Function
        ''' <summary>
        ''' The engine path is built from ParentDirectory plus FEMengineDirectory; it does not
        ''' depend on FEMsolutionsDirectory.
        ''' </summary>
        Public Function FEMgetEngineFolder() As String
            Return ParentDirectory & FEMengineDirectory
        End Function
        Public Function FEMgetGmshFolder() As String
            Return GMSHdirectory
        End Function
        ''' <summary>
        ''' Copies the engine's text report into the scratch writer, one line at a time, under a
        ''' heading line.
        ''' </summary>
        Public Sub FEMpassAnalysisResultsTXTtoScratchFile(ByRef FEMresultfolder As String, ByRef FileRes As String, Optional ByRef MyScratch As ScratchWriter = Nothing)
            ' With no writer, the method returns before the file is checked or opened.
            If MyScratch Is Nothing Then Exit Sub
            ' From here on, any error moves on to the next statement, so a failed read does not
            ' stop the method from reaching FileClose.
            On Error Resume Next
            Dim myFile As String
            myFile = FEMresultfolder & "\" & FileRes
            If My.Computer.FileSystem.FileExists(myFile) = False Then Exit Sub
            ' Uses the fixed file number 233, so two calls running at the same time would use the
            ' same handle.
            FileOpen(233, myFile, OpenMode.Input)

            If MyScratch IsNot Nothing Then
                Call MyScratch.WriteMSG("Finite element engine output")
            End If
            ' Each LineInput reads and writes one line of the report until end of file.
            While EOF(233) = False
                If MyScratch IsNot Nothing Then
                    Call MyScratch.WriteMSG(LineInput(233))
                End If
            End While
            FileClose(233)
        End Sub

        ''' <summary>
        ''' Sets the suggested wall friction for every wall, based on its wall type and class. Walls
        ''' of any type not listed below keep the first setting.
        ''' </summary>
        Public Sub FEM_SetSuggestedWallFrictionSettings(ByRef P3 As Project3D_Deep)
            Dim Fr1 As Double = 80 'frictional angle between the sand and struts and walers (Fr_sw)   'suggested setting
            Dim Fr2 As Double = 50 'frictional angle between the sand and RC walls (Fr_cw)            'suggested setting
            Dim Fr3 As Double = 66 'tieback walls  'suggested setting
            ' Resets the shared AlgorithmicMethod field to 0, which later RunAnalysis calls read.
            AlgorithmicMethod = 0
            For iw = 0 To Me.GetNumberOfWalls
                ' Default for each wall; a WallType that no Case matches keeps this value.
                Dim Frgridg As Double = Fr1
                Dim WG As Wall = Me.GetWallSection(iw, P3)
                Select Case WG.WallType
                    Case 0
                        Select Case WG.WallTypeClassIndex
                            Case 33, 42 'Case IntegratedPilingBridge, IntegratedPilingRetention
                                Frgridg = Fr2
                            Case 0, 6 'Case Profile, AlumPileWall
                                Frgridg = Fr1
                            Case 40 'Case SheetPileBridge2015
                                Frgridg = Fr2
                            Case Else
                                ' For other class indexes, compare the wall width with the beam
                                ' depth converted by ConvDX, both rounded to 3 decimals. Example:
                                ' W 0.6 and D 0.4 with ConvDX 1 give 0.6 > 0.4, so Fr1; a width
                                ' equal to or below the depth gives Fr2.
                                Dim bw As Double = WG.W
                                Dim db1 As Double = Math.Round(WG.Beam.D * ProjectInfo.ConvDX, 3)
                                If Math.Round(bw, 3) > db1 Then
                                    Frgridg = Fr1
                                Else
                                    Frgridg = Fr2
                                End If
                        End Select

                    Case 1, 8, 9
                        'RC Wall
                        Frgridg = Fr2
                    Case 10
                        'Tieback wall
                        Frgridg = Fr3
                End Select
                'Set wall to grid setting
                Me.Staging(iw).MyWall.DFRP = Frgridg
                ' Friction type 1 and the per-stage flags make every stage use the DFRP value set
                ' above.
                Me.Staging(iw).MyWall.DFrictionType = 1
                For ii = 0 To Me.GetNumberOfStages()
                    Me.Staging(iw).S(ii).UseWallFRA = True
                    Me.Staging(iw).S(ii).UseWallFRP = True
                Next
            Next
        End Sub

        ''' <summary>
        ''' Computes wave and flood pressures on each wall for each stage. Any exception ends the
        ''' whole loop silently, so stages and walls after the failing one keep their earlier
        ''' pressures.
        ''' </summary>
        Public Sub SetWavePressuresAllStages(ByRef P3 As Project3D_Deep)

            Try
                For iStage = 0 To GetNumberOfStages()

                    ' A new soil code is built for each stage so that Return_TempUserCode can fill
                    ' it with that stage's settings, and every wall at that stage uses the same
                    ' code.
                    Dim UserCodeTemp As New General_SoilCode
                    Call Return_TempUserCode(iStage, UserCodeTemp)
                    ' Both load types are computed only when their setting is above 0, using the
                    ' first case, S(0), of the stage's code.
                    For i = 0 To GetNumberOfWalls()
                        '****************** LOADS *********************
                        If Staging(i).S(iStage).WaveSettings.DesignMethod > 0 Then
                            Staging(i).S(iStage).WaveSettings.CalculateWavePressures(iStage, Me, i, Staging(i).S(iStage).MyXML, Staging(i).Wres, P3, True, UserCodeTemp, UserCodeTemp.S(0).UseGlobalMultiplierInParatie, UserCodeTemp.S(0).F_DriveEarth)
                        End If

                        'Set Flood Depth Wall loads
                        If Staging(i).S(iStage).FloodSettings.CalculationMode > 0 Then
                            'Set wall load settings from the righsight walll pressure results
                            Call MOD_FloodLoads.FloodLoadCalculatorASCE7.CalculateFloodPressuresOnWallSide(Me, iStage, i, Staging(i).Wres,
                                                                                   UserCodeTemp.S(0),
                                                                                   P3.WallSections,
                                                                                   UserCodeTemp.S(0).UseGlobalMultiplierInParatie, UserCodeTemp.S(0).F_DriveEarth, False, False, Staging(i).S(iStage).MyXML)
                        End If
                    Next
                Next
            Catch ex As Exception

            End Try
        End Sub
        ''' <summary>
        ''' Looks up the soil at point X, Z by passing this section's boring at BoringIndex, the
        ''' UseCustomLineMode field and 0 as the last argument to SoilAt_XYZ.
        ''' </summary>
        Public Function SoilAt_XYZ_DS(ByRef MyN As Integer, ByRef X As Double, ByRef Z As Double, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef UseRadians As Boolean, ByRef UseSlopeCodeB As Boolean, ByRef ForceNailMassParametersB As Boolean, ByRef Slabs() As ConcreteSection, ByRef Borings As List(Of MOD_BoringClass.Boring), ByRef P3 As Project3D_Deep) As Soil
            'this one is used for running the FEM with the custom line dti dr mode
            SoilAt_XYZ_DS = SoilAt_XYZ(MyN, X, Z, Me, Borings(BoringIndex), MySoils, tempUserCode, UseRadians, UseCustomLineMode, UseSlopeCodeB, ForceNailMassParametersB, Slabs, P3, 0)
        End Function
        ''' <summary>
        ''' Ground level at the wall for stage MyN: the higher of the last point of the left surface
        ''' and the first point of the right surface. Example: left ends at 10.0 and right starts at
        ''' 8.5, giving 10.0.
        ''' </summary>
        Public Function GroundElev(ByRef MyN As Integer) As Double
            GroundElev = Math.Max(Staging(0).S(MyN).SurfaceL(Staging(0).S(MyN).SurfaceL.GetUpperBound(0)).Y, Staging(0).S(MyN).SurfaceR(0).Y)
        End Function

        ''' <summary>
        ''' Single-side version: the stage index is capped at the last stage, and MySide 0 or below
        ''' reads the last left-surface point, while anything above reads the first right-surface
        ''' point.
        ''' </summary>
        Public Function GroundElev(ByRef MyN1 As Integer, ByRef MySide As Integer) As Double
            Dim MyN = Math.Min(MyN1, GetNumberOfStages())

            If MySide <= 0 Then
                GroundElev = Staging(0).S(MyN).SurfaceL(Staging(0).S(MyN).SurfaceL.GetUpperBound(0)).Y
            Else
                GroundElev = Staging(0).S(MyN).SurfaceR(0).Y
            End If

        End Function

        ''' <summary>
        ''' Returns -1 when the point lies left of or on the wall line and 1 when it lies to the
        ''' right; the point is first rotated into the wall's frame when the section is turned by
        ''' AngleFromY.
        ''' </summary>
        Public Function PointIsOnSide(ByRef MyN As Integer, ByRef x11 As Double, ByRef y11 As Double, ByRef Windex As Integer) As Integer
            Dim x1 As Double = x11
            Dim y1 As Double = y11
            ' With no rotation the comparison uses the raw coordinates; the local copies keep the
            ' caller's ByRef values unchanged.
            If AngleFromY = 0 Then GoTo 100
            ' Rotates about the wall's X, Y by -AngleFromY, so afterwards only the x coordinate
            ' has to be compared with the wall's X.
            Rotate_Coordinates(x1, y1, Staging(Windex).MyWall.X, Staging(Windex).MyWall.Y, RAD(-AngleFromY))
100:
            If x1 <= Staging(Windex).MyWall.X Then
                PointIsOnSide = -1
            Else
                PointIsOnSide = 1
            End If
        End Function

        ''' <summary>
        ''' Applies the partial factors of a soil code case: the friction angle is reduced on its
        ''' tangent, and c and Su are divided by their factors; a factor of exactly 1 skips its
        ''' step.
        ''' </summary>
        Public Function SoilAdjustDueToDesignApproach(ByRef mySL As Soil, ByRef S As SoilCodeCase) As Soil
            Dim ssTemp As Soil = mySL
            If S.F_Fr = 1 Then GoTo 1002
            ' Example: FR 30 with F_Fr 1.25 gives tan 30 = 0.5774, divided by 1.25 = 0.4619, and
            ' atan of that is 24.791 degrees after rounding to 3 decimals.
            ssTemp.FR = Math.Round(Math.Atan(Math.Tan(RAD(ssTemp.FR)) / S.F_Fr) * 180 / Math.PI, 3)
1002:
            If S.F_C = 1 Then GoTo 1003
            ' Example: c 20 with F_C 1.25 becomes 16.
            ssTemp.c = ssTemp.c * (1 / S.F_C)
1003:
            If S.F_Su = 1 Then GoTo 1004
            ssTemp.Su = ssTemp.Su * (1 / S.F_Su)
1004:
            Return ssTemp
        End Function
        ''' <summary>
        ''' Looks up the user's current soil code, fills a fresh code for stage 0 with it, and
        ''' applies that code's first case to every soil in the list.
        ''' </summary>
        Public Sub AdjustSoilsForDesignApproach(ByRef SL As List(Of Soil))
            Dim tempint As Integer = Return_CurrentUserSoilCode()
            Dim temp As General_SoilCode = New General_SoilCode()
            Reset_SoilCode(temp)
            ' The code is reset before it is filled, so it holds no values left from an earlier
            ' use.
            Call Return_TempUserCode(0, tempint, temp)

            Call AdjustSoilsForDesignApproach(SL, temp.S(0))
        End Sub
        ''' <summary>
        ''' Calls SoilAdjustDueToDesignApproach on each soil of SL in order; the soil it returns is
        ''' not stored back in SL.
        ''' </summary>
        Public Sub AdjustSoilsForDesignApproach(ByRef SL As List(Of Soil), ByRef S As SoilCodeCase)
            For i = 0 To SL.Count - 1
                Call SoilAdjustDueToDesignApproach(SL(i), S)
            Next
        End Sub

        ''' <summary>
        ''' Sets the section's largest moment (Mmax) and support reaction (Rmax), each as an
        ''' absolute value divided by its wall's or support's S value.
        ''' </summary>
        Public Sub SetMaxMinMomentsReactions(ByRef WallSections() As Wall)
            'over ride the subsequent setting over ride the max and min moment settings
            Dim i As Integer

            ' Mmax first takes the largest value from the staged wall results; the wall elements
            ' below can only raise it.
            Mmax = 0
            Rmax = 0
            For j = 0 To Me.GetNumberOfWalls()
                Mmax = Math.Max(Mmax, Math.Abs(Staging(j).Wres.RES.MmaxP / Staging(j).MyWall.S))
                Mmax = Math.Max(Mmax, Math.Abs(Staging(j).Wres.RES.MmaxN / Staging(j).MyWall.S))
            Next
            Try
                ' The global envelope is set before MmaxN and MmaxP are read; a failure inside the
                ' Try keeps whatever maximum was reached so far.
                If WallElements.Count > 0 Then
                    WallElements(0).SetInitialGlobalEnvelope(WallElements)
                    For i = 0 To WallElements.Count - 1
                        Mmax = Math.Max(Mmax, Math.Abs(WallElements(i).MmaxN / WallSections(WallElements(i).WallProperty(0)).S))
                        Mmax = Math.Max(Mmax, Math.Abs(WallElements(i).MmaxP / WallSections(WallElements(i).WallProperty(0)).S))
                    Next
                End If
            Catch ex As Exception

            End Try
            Try
                ' Starts at -1, so with no supports Rmax stays -1 rather than 0.
                Rmax = -1
                For i = 0 To Supports.Count - 1
                    Rmax = Math.Max(Rmax, Math.Abs(Supports(i).Rmax) / Supports(i).S)
                    Rmax = Math.Max(Rmax, Math.Abs(Supports(i).Rmin) / Supports(i).S)
                Next
            Catch ex As Exception

            End Try
        End Sub
        ''' <summary>
        ''' Largest absolute wall displacement over all walls, taken from DXmax and DXmin; the
        ''' return value starts at 0, so the result is never negative.
        ''' </summary>
        Public Function GetMaxDX() As Double
            For j = 0 To Me.GetNumberOfWalls()
                GetMaxDX = Math.Max(GetMaxDX, Math.Max(Math.Abs(Staging(j).Wres.DXmax), Math.Abs(Staging(j).Wres.DXmin)))
            Next
        End Function
        Public Sub SetInclinedWallAngles()
            For j = 0 To Me.GetNumberOfWalls
                ' Slurry walls are skipped; any other wall gets its inclined-wall setup only when
                ' WallIsInclined is set.
                If Staging(j).MyWall.WallType = WallTypes.Slurry Then GoTo 1002
                If Staging(j).MyWall.WallIsInclined = True Then Set_InclinedWallB(Staging(j).Wres, Staging(j).MyWall)
1002:
            Next
        End Sub
        ''' <summary>
        ''' Computes the toe wedge safety factor for every wall and stage, using a soil code filled
        ''' for each stage from SoilCodeIndex.
        ''' </summary>
        Public Sub CalculateTipResistances(ByVal SoilCodeIndex1 As Integer, ByRef MySoils As List(Of Soil), ByRef MyB As MOD_BoringClass.Boring, ByRef P3 As Project3D_Deep)
            Dim SoilCodeIndex As Integer = SoilCodeIndex1

            Dim MyUserCode As New General_SoilCode
            Call Reset_SoilCode(MyUserCode)

            For j = 0 To Me.GetNumberOfWalls()
                For i = 0 To Me.GetNumberOfStages()
                    ' -1 marks a stage with no result; it stays -1 when the stage is not
                    ' calculated or the wall is not active at that stage.
                    Staging(j).S(i).TipWedgeFS.FS = -1
                    If Staging(j).S(i).IsCalculated = False Then GoTo 1000
                    If WallIsActive(i, j) = False Then GoTo 1000
                    ' The same code object is refilled for each stage. The wedge is checked on the
                    ' side opposite DR_Side.
                    Call Return_TempUserCode(i, SoilCodeIndex, MyUserCode)
                    'always use the drained calcs here!!
                    Staging(j).S(i).TipWedgeFS.FS = Staging(j).S(i).TipWedgeFS.ToeBaseWedgeFS(i, Staging(j).Wres, Staging(j).S(i), Me, -Staging(j).S(i).DR_Side, MyUserCode, MySoils, MyB, j, P3)
1000:
                Next
            Next
        End Sub

        ''' <summary>
        ''' Returns the lowest toe wedge safety factor over all walls, or -1 when no wall has one.
        ''' </summary>
        Public Function ReturnCriticalDS_FStipWedge() As Double
            ReturnCriticalDS_FStipWedge = -1

            ' The first wall counts only if its value is above 0; walls after it count when their
            ' value is 0 or more.
            Dim myValue As Double = ReturnCriticalDS_FStipWedge(Staging(0).S)
            If myValue > 0 Then
                ReturnCriticalDS_FStipWedge = myValue
            End If

            ' With one wall or none, the first wall's result is final.
            If GetNumberOfWalls() <= 0 Then GoTo 1001

            Dim value As Double
            For iii = 1 To GetNumberOfWalls()
                value = ReturnCriticalDS_FStipWedge(Staging(iii).S)
                ' Negative values are skipped. Example: the first wall gives -1, then 1.4 and 1.2
                ' follow, so the result becomes 1.4 and then 1.2.
                If value >= 0 Then
                    If ReturnCriticalDS_FStipWedge >= 0 Then
                        ReturnCriticalDS_FStipWedge = Math.Min(ReturnCriticalDS_FStipWedge, value)
                    Else
                        ReturnCriticalDS_FStipWedge = value
                    End If
                End If
            Next

1001:


        End Function
    End Class
End Module
End Namespace
