' Supports the design-section workflow with a set of shared helpers: text labels for support
' behaviour, the temporary-folder tree, progress-bar sizing and redraw, slab support load
' combinations, a combined axial–moment ratio, removal of second-wall items, curve interpolation,
' stage activation and a cavity check call. ExamineTemporaryFileDirectory builds every working
' folder under the user's documents folder and then assigns the resulting paths to shared
' variables and to static members of other types. DetermineProgressBarValue produces the maximum
' and step that callers then feed, value by value, to UpdateProgressBar. Most routines swallow
' exceptions and leave their outputs at whatever they held when the failure occurred.
Imports System.Diagnostics.Eventing.Reader
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms.ComponentModel.Com2Interop
Imports DevExpress.DataProcessing.InMemoryDataProcessor
Imports DevExpress.XtraRichEdit.Model
Imports DEEPEX2014.MOD_Mesher
Imports DEEPEX2014.MOD_WallElements
Imports DEEPEX2014.MOD_FEM
Imports DEEPEX2014.MOD_PARAFEM
Imports Newtonsoft
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq
Imports winPARATIE_csharp

Namespace DEEPEX2014
Partial Module MOD_DesignSections

    ''' <summary>
    ''' Maps a support type code to the behaviour label printed for it. Tiebacks and Struts are
    ''' indexed with MyIndex, and columns are also looked up in the Struts array. An exception, such
    ''' as an index past the array end, is swallowed and the label reached so far is returned.
    ''' </summary>
    Public Function GetSupportBehaviorString(ByRef Type As Integer, ByRef MyIndex As Integer, ByRef Windex As Integer, ByRef WindexEnd As Integer, ByRef SpringIsElastoplasticB As Boolean, ByRef Tiebacks() As Tieback,
                                             ByRef Struts() As Strut) As String
        ' Returned unchanged for any code not handled below, and for slab cases that match neither
        ' slab test.
        Dim S As String = "N/A"

        Try

            Select Case Type

                Case SupportCode.Tieback
                    ' A tieback that uses wire is labelled purely elastic; any other tieback is
                    ' labelled elastic-perfectly plastic.
                    If Tiebacks(MyIndex).UseWire = False Then
                        S = "Linear elastic-perfectly plastic"
                    Else
                        S = "Linear elastic"
                    End If
                Case SupportCode.Strut
                    If Struts(MyIndex).ModelAsElastic = False Then
                        S = "Linear elastic-perfectly plastic"
                    Else
                        S = "Linear elastic"
                    End If

                Case SupportCode.Column
                    If Struts(MyIndex).ModelAsElastic = False Then
                        S = "Linear elastic-perfectly plastic"
                    Else
                        S = "Linear elastic"
                    End If
                ' For slabs, a negative end wall index gives elastoplastic. Two valid indices on
                ' different walls give elastic, for example 0 and 1. The same wall at both ends,
                ' or a negative start index with a valid end index, leaves "N/A".
                Case SupportCode.Slab
                    If WindexEnd < 0 Then
                        S = "Linear elastic-perfectly plastic"
                    End If
                    If WindexEnd >= 0 And Windex >= 0 Then
                        If Windex <> WindexEnd Then
                            S = "Linear elastic"
                        End If
                    End If
                Case SupportCode.FixedReactionSupport
                    S = "Fixed reaction (Rigid)"
                Case SupportCode.Spring
                    If SpringIsElastoplasticB = False Then
                        S = "Linear elastic spring"
                    Else
                        S = "Elastoplastic spring"
                    End If

                Case SupportCode.LoadingPotential
                    S = "Waler as linear elastic spring"


            End Select


        Catch ex As Exception

        End Try

        Return S

    End Function


    ''' <summary>
    ''' Builds the temporary-folder tree and publishes its paths. Names ending in a backslash are
    ''' joined directly to the root. Names without one are joined as they are and get the backslash
    ''' added when they are published at the end.
    ''' </summary>
    Public Sub ExamineTemporaryFileDirectory()
        Dim CB As String
        Dim FF As String
        Dim T As String = ""
        Dim NLdir As String = "NLresults\"
        Dim CaverDir As String = "Concrete\"
        Dim SteelDir As String = "Steel\"
        Dim BackUpDir As String = "Backup\"
        Dim ScratchDir As String = "ScratchFiles\"
        Dim ImportCPTdir As String = "ImportCPT\"
        Dim DXFdir As String = "DXFsettings\"
        Dim XMLdir As String = "calcReport\"
        Dim RecentFilesdir As String = "Recentfiles\"
        Dim VoiceDir As String = "Voice\"
        Dim FEMdir As String = "FEM\"
        Dim DEFAULTdir As String = "DEFAULT\"
        Dim CwBtdir As String = "LatPile"
        Dim HoloDeepDir As String = "HoloDeep"
        Dim GMSHdir As String = "GMSH"
        Dim GMSH3Ddir As String = "GMSH3D"
        Dim hout3 As String = "3dgraphics"
        Dim MapsDir As String = "Maps"
        Dim PlanImageDir As String = "PlanImages"
        Dim CloudDir As String = "Cloud"
        Dim GIFdir As String = "GIF"
        Dim PYTHONdir As String = "Python"
        Dim PythonDataDir As String = "Data"
        Dim BoringExtractionDir As String = "BoringExtraction\"
        Try


            CB = GetDeepEXDocumentsFolder()

            ' A trailing separator is required so that TemporaryFilesDirectory is appended inside
            ' the documents folder rather than onto its last name.
            If CB.EndsWith("\") = False Then CB &= "\"

            ' When temporary files are not kept in the documents folder, the sub ends here. No
            ' folder is created, no shared path is assigned, and the LEM marker file check below
            ' is skipped.
            If WriteTemporaryFilesInMyDocuments = False Then Exit Sub


            T = CB
            ' Every later path is T plus a subfolder name. With CB "D:\Docs\" and
            ' TemporaryFilesDirectory "Temp\", NLdir becomes "D:\Docs\Temp\NLresults\". Nothing
            ' adds a separator between T and the names.
            T = T & TemporaryFilesDirectory

            ' Only the path is assigned here; this routine does not create the 3Dtemp folder.
            DeepMainElegant.Opath = T & "3Dtemp\"

            NLdir = T & NLdir
            CaverDir = T & CaverDir
            SteelDir = T & SteelDir
            BackUpDir = T & BackUpDir
            ScratchDir = T & ScratchDir
            ImportCPTdir = T & ImportCPTdir
            XMLdir = T & XMLdir
            RecentFilesdir = T & RecentFilesdir
            VoiceDir = T & VoiceDir

            FEMdir = T & FEMdir
            DEFAULTdir = T & DEFAULTdir
            HoloDeepDir = T & HoloDeepDir
            GMSHdir = T & GMSHdir

            GMSH3Ddir = T & GMSH3Ddir

            hout3 = T & hout3

            MapsDir = T & MapsDir
            CwBtdir = T & CwBtdir
            PlanImageDir = T & PlanImageDir
            CloudDir = T & CloudDir
            GIFdir = T & GIFdir
            PYTHONdir = T & PYTHONdir
            ' The Python data folder is nested inside the Python folder, joined with a forward
            ' slash, which Windows file APIs accept.
            PythonDataDir = PYTHONdir & "/" & PythonDataDir
            BoringExtractionDir = T & BoringExtractionDir

            ' The root is created first so that every subfolder created below has a parent.
            If My.Computer.FileSystem.DirectoryExists(T) = False Then
                My.Computer.FileSystem.CreateDirectory(T)
                CB = CB
            End If
            If My.Computer.FileSystem.DirectoryExists(DEFAULTdir) = False Then
                My.Computer.FileSystem.CreateDirectory(DEFAULTdir)
                CB = CB
            End If
            ' settingsPath is replaced only when a Default.xml file is already present; otherwise
            ' it keeps its previous value.
            If My.Computer.FileSystem.FileExists(DEFAULTdir & "Default.xml") Then
                settingsPath = DEFAULTdir & "Default.xml"
            End If
            defaultDeepPath = DEFAULTdir & "Default.deep"
            ' Quay-wall-only and MSE-wall-only builds use the FileEXT extension for the default
            ' project file instead of ".deep".
            If VersionIsQuayWallOnly Or VersionIsMSEWALLOnly Then
                defaultDeepPath = DEFAULTdir & "Default" & FileEXT
            End If
            ' The default report logo is copied from the install folder only when missing.
            ' reportLogoDirectory is set only after a successful copy, and a failed copy is
            ' ignored.
            Try

                If My.Computer.FileSystem.FileExists(DEFAULTdir & "logoDefault.jpg") = False Then
                    My.Computer.FileSystem.CopyFile(ParentDirectory & "TXTdata\logoDefault.jpg", DEFAULTdir & "logoDefault.jpg")
                    FRM_Reports.reportLogoDirectory = DEFAULTdir
                End If

            Catch ex As Exception

            End Try
            If My.Computer.FileSystem.DirectoryExists(NLdir) = False Then
                My.Computer.FileSystem.CreateDirectory(NLdir)
                CB = CB
            End If

            ' Seeds the nonlinear-results folder with finp.txt from the install TempFiles folder.
            ' An existing copy is never overwritten.
            Try
                FF = ParentDirectory & "TempFiles\finp.txt"
                If My.Computer.FileSystem.FileExists(NLdir & "\" & "finp.txt") = False Then
                    My.Computer.FileSystem.CopyFile(FF, NLdir & "\" & "finp.txt")
                End If
            Catch ex As Exception

            End Try


            If My.Computer.FileSystem.DirectoryExists(CaverDir) = False Then
                My.Computer.FileSystem.CreateDirectory(CaverDir)
                CB = CB
            End If

            If My.Computer.FileSystem.DirectoryExists(SteelDir) = False Then
                My.Computer.FileSystem.CreateDirectory(SteelDir)
                CB = CB
            End If
            If My.Computer.FileSystem.DirectoryExists(BackUpDir) = False Then
                My.Computer.FileSystem.CreateDirectory(BackUpDir)
                CB = CB
            End If

            ' ScratchWriter receives the scratch folder whether or not the folder had to be
            ' created.
            If My.Computer.FileSystem.DirectoryExists(ScratchDir) = False Then
                My.Computer.FileSystem.CreateDirectory(ScratchDir)
                ScratchWriter.CommonDestinationFolder = ScratchDir


                CB = CB
            Else

                ScratchWriter.CommonDestinationFolder = ScratchDir

            End If
            If My.Computer.FileSystem.DirectoryExists(ImportCPTdir) = False Then
                My.Computer.FileSystem.CreateDirectory(ImportCPTdir)
                CB = CB
            Else


            End If

            If My.Computer.FileSystem.DirectoryExists(XMLdir) = False Then
                My.Computer.FileSystem.CreateDirectory(XMLdir)
                CB = CB
            End If
            If My.Computer.FileSystem.DirectoryExists(RecentFilesdir) = False Then
                My.Computer.FileSystem.CreateDirectory(RecentFilesdir)
                CB = CB
            End If
            If My.Computer.FileSystem.DirectoryExists(VoiceDir) = False Then
                My.Computer.FileSystem.CreateDirectory(VoiceDir)
            End If

            If My.Computer.FileSystem.DirectoryExists(FEMdir) = False Then
                My.Computer.FileSystem.CreateDirectory(FEMdir)
            End If
            If My.Computer.FileSystem.DirectoryExists(FEMdir & "\" & "model") = False Then
                My.Computer.FileSystem.CreateDirectory(FEMdir & "\" & "model")
            End If
            If My.Computer.FileSystem.DirectoryExists(FEMdir & "\" & "results") = False Then
                My.Computer.FileSystem.CreateDirectory(FEMdir & "\" & "results")
            End If

            If My.Computer.FileSystem.DirectoryExists(HoloDeepDir) = False Then
                My.Computer.FileSystem.CreateDirectory(HoloDeepDir)
            End If
            If My.Computer.FileSystem.DirectoryExists(GMSHdir) = False Then
                My.Computer.FileSystem.CreateDirectory(GMSHdir)
            End If
            If My.Computer.FileSystem.DirectoryExists(GMSH3Ddir) = False Then
                My.Computer.FileSystem.CreateDirectory(GMSH3Ddir)
            End If
            If My.Computer.FileSystem.DirectoryExists(hout3) = False Then
                My.Computer.FileSystem.CreateDirectory(hout3)
            End If
            ' If the maps folder already exists, the map image file from an earlier run is
            ' deleted.
            If My.Computer.FileSystem.DirectoryExists(MapsDir) = False Then
                My.Computer.FileSystem.CreateDirectory(MapsDir)
            Else
                If My.Computer.FileSystem.FileExists(MapsDir & "\" & MapReference.MapImageFileName) Then
                    My.Computer.FileSystem.DeleteFile(MapsDir & "\" & MapReference.MapImageFileName)
                End If
            End If

            If My.Computer.FileSystem.DirectoryExists(PlanImageDir) = False Then
                My.Computer.FileSystem.CreateDirectory(PlanImageDir)
            End If
            If My.Computer.FileSystem.DirectoryExists(CwBtdir) = False Then
                My.Computer.FileSystem.CreateDirectory(CwBtdir)
            End If
            If My.Computer.FileSystem.DirectoryExists(CloudDir) = False Then
                My.Computer.FileSystem.CreateDirectory(CloudDir)
            End If
            If My.Computer.FileSystem.DirectoryExists(GIFdir) = False Then
                My.Computer.FileSystem.CreateDirectory(GIFdir)
                CB = CB
            End If
            If My.Computer.FileSystem.DirectoryExists(PYTHONdir) = False Then
                My.Computer.FileSystem.CreateDirectory(PYTHONdir)
                CB = CB
            End If
            If My.Computer.FileSystem.DirectoryExists(PythonDataDir) = False Then
                My.Computer.FileSystem.CreateDirectory(PythonDataDir)
                CB = CB
            End If
            If My.Computer.FileSystem.DirectoryExists(BoringExtractionDir) = False Then
                My.Computer.FileSystem.CreateDirectory(BoringExtractionDir)
                CB = CB
            End If


            ' Publishes the paths to shared variables. The folders named without a trailing
            ' backslash get one here, so every published folder path ends in a separator.
            SteelWorldTempFiles = SteelDir
            CaverTempFilesDirectory = CaverDir

            PARATIE_TemporaryDirectory = NLdir
            BackUp_Directory = BackUpDir
            ImportCPTdirectory = ImportCPTdir
            XMLcalcDirectory = XMLdir
            VoiceDirect = VoiceDir
            FEMsolutionsDirectory = FEMdir
            HoloTempDirectory = HoloDeepDir

            GMSHdirectory = GMSHdir & "\"
            Pythondirectory = PYTHONdir & "\"
            PythonDataDirectory = PythonDataDir & "\"
            GMSH3Ddirectory = GMSH3Ddir & "\"
            Graphics3Ddirectory = hout3 & "\"
            OpenSeesDIR = CwBtdir & "\"
            MapReference.MapDirectory = MapsDir & "\"
            ProjectPlanImage.PlanImageDirectory = PlanImageDir & "\"
            DXremoteCheck.GeneralDirectory = CloudDir & "\"
            DrawDeepEX2D.GIFimageDirectory = GIFdir & "\"
            ' The boring extraction schema is read from the install folder, not the temporary
            ' tree.
            DeepEX_BoringExtractor.SchemaInstructionsFileLocation = ParentDirectory & "TXTdata\Instructions\boring_bundle.schema.v1.1.json"
            DeepEX_BoringExtractor.OutputFolderLocation = BoringExtractionDir


        Catch ex As Exception
            ' Any failure above shows the full exception text. Paths not yet assigned at the point
            ' of failure keep their earlier values.
            MsgBox("Error with temporary directory" & vbCrLf & ex.ToString, , MyProgName & ":  " & "Error")
        End Try

        Try
            ' A marker file in the temporary root switches the program to LEM-only mode. Its
            ' absence leaves the flag as it was.
            If My.Computer.FileSystem.FileExists(T & "LEMVERSIONONLY.TXT") Then
                VersionIsLimitedToLEMfixed = True
            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Seeds any target folder with finp.txt in the same way as the startup routine. It adds the
    ''' missing separator, never overwrites an existing file and ignores copy errors.
    ''' </summary>
    Public Sub CopyFinpToNLdirectory(TargDir As String)

        Try
            Dim FF As String
            FF = ParentDirectory & "TempFiles\finp.txt"
            If TargDir.EndsWith("\") = False Then TargDir = TargDir & "\"
            If My.Computer.FileSystem.FileExists(TargDir & "finp.txt") = False Then
                My.Computer.FileSystem.CopyFile(FF, TargDir & "finp.txt")
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Counts the work units of a run to size a progress bar. A negative DS_Index counts all
    ''' sections; otherwise only that one section is counted.
    ''' </summary>
    Public Sub DetermineProgressBarValue(ByRef DS() As DesignSection, ByRef DS_Index As Integer, ByRef BarIncrement As Double, ByRef BarMaxValue As Integer, ByRef StandardizeTo100 As Boolean)
        Dim k As Integer
        Dim j As Integer
        Dim MaxTimes As Integer = 0
        Dim UPPERB As Integer = 0
        Dim LB As Integer
        Try


            If DS_Index < 0 Then
                LB = 0
                UPPERB = DS.GetUpperBound(0)

            Else
                LB = DS_Index
                UPPERB = DS_Index
            End If
            ' A conventional section adds stages+1 for each wall, looping 0 to GetNumberOfWalls
            ' inclusive, and springs add 8. If GetNumberOfWalls returns 1 with 5 stages and
            ' springs are used, the total is 2×6+8 = 20. Standardised, that gives a maximum of 100
            ' and steps of 5.
            For j = LB To UPPERB

                If DS(j).UseConventional = True Then
                    For k = 0 To DS(j).GetNumberOfWalls()
                        MaxTimes = MaxTimes + (DS(j).GetNumberOfStages + 1)
                    Next
                End If
                If DS(j).UseSprings Then MaxTimes = MaxTimes + (1 + 7)
            Next
            BarMaxValue = MaxTimes
            BarIncrement = 1

            ' Standardising scales the counted total: the maximum becomes 100 and each step is
            ' 100 divided by the counted total.
            If StandardizeTo100 Then
                BarMaxValue = 100
                ' Math.Max keeps the division defined when nothing was counted. A count of 0 gives
                ' a single step of 100.
                BarIncrement = 100 / Math.Max(MaxTimes, 1)
            End If

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Sets the bar and forces an immediate repaint. DoEvents then lets queued window messages,
    ''' including user input, run before returning, so the bar redraws during long loops on the UI
    ''' thread. A value outside the bar's range makes ProgressBar.Value throw, which is ignored.
    ''' </summary>
    Public Sub UpdateProgressBar(ByRef PBAR As ProgressBar, ByRef VAL As Integer)

        If PBAR Is Nothing Then
            Return
        End If

        Try
            PBAR.Value = VAL
            PBAR.Invalidate()
            PBAR.Refresh()
            Application.DoEvents()
        Catch ex As Exception

        End Try


    End Sub

    ''' <summary>
    ''' Fills the load-combination arrays for one slab support at stage iST. There are 9 rows, or 11
    ''' with UseFE. VY1, MYY1 and MT1 stay all zero, and an inactive support leaves every array
    ''' zero. ConvM and ConvF convert moments and forces.
    ''' </summary>
    Public Sub DetermineSlabSupportCombinations(ByRef SP As Support, ByRef iST As Integer, ByRef NA1() As Double, ByRef VX1() As Double, ByRef VY1() As Double,
                                              ByRef MX1() As Double, ByRef MYY1() As Double, ByRef MT1() As Double, ByRef ConvM As Double, ByRef ConvF As Double, UseFE As Boolean)
        Dim counter As Integer = 8

        If UseFE Then counter = 10

        If SP.uBottom(iST) > 0 Then

        End If

        ' ReDim without Preserve replaces the caller's arrays with new zeroed ones, because the
        ' arguments are ByRef.
        ReDim NA1(0 To counter)
        ReDim VX1(0 To counter)
        ReDim VY1(0 To counter)
        ReDim MX1(0 To counter)
        ReDim MYY1(0 To counter)
        ReDim MT1(0 To counter)
        Dim II As Integer
        If SP.IsActive(iST) Then


            ' Rows 0–8 combine three moment cases with three axial levels. The moment cases are
            ' centre moment with no shear, then left and right moment with their shears. The axial
            ' levels are 0, Fx and Fx×FS_ULT. With Fx = 100, FS_ULT = 1.5 and ConvF = 1, the axial
            ' values are 0, 100 and 150.
            II = 0
            NA1(II) = 0
            ' A NaN centre moment is overwritten with 0 on the support itself, not just in the
            ' output.
            If Double.IsNaN(SP.MCFactored(iST)) Then SP.MCFactored(iST) = 0
            MX1(II) = SP.MCFactored(iST) * ConvM
            VX1(II) = 0
            II = II + 1

            NA1(II) = SP.Fx(iST) * ConvF
            MX1(II) = SP.MCFactored(iST) * ConvM
            VX1(II) = 0
            II = II + 1

            NA1(II) = SP.Fx(iST) * SP.FS_ULT(iST) * ConvF
            MX1(II) = SP.MCFactored(iST) * ConvM
            VX1(II) = 0
            II = II + 1

            NA1(II) = 0
            MX1(II) = SP.MLfactored(iST) * ConvM
            VX1(II) = SP.VLfactored(iST) * ConvF
            II = II + 1

            NA1(II) = SP.Fx(iST) * ConvF
            MX1(II) = SP.MLfactored(iST) * ConvM
            VX1(II) = SP.VLfactored(iST) * ConvF
            II = II + 1

            NA1(II) = SP.Fx(iST) * SP.FS_ULT(iST) * ConvF
            MX1(II) = SP.MLfactored(iST) * ConvM
            VX1(II) = SP.VLfactored(iST) * ConvF
            II = II + 1

            NA1(II) = 0
            MX1(II) = SP.MRfactored(iST) * ConvM
            VX1(II) = SP.VRfactored(iST) * ConvF
            II = II + 1

            NA1(II) = SP.Fx(iST) * ConvF
            MX1(II) = SP.MRfactored(iST) * ConvM
            VX1(II) = SP.VRfactored(iST) * ConvF
            II = II + 1

            NA1(II) = SP.Fx(iST) * SP.FS_ULT(iST) * ConvF
            MX1(II) = SP.MRfactored(iST) * ConvM
            VX1(II) = SP.VRfactored(iST) * ConvF

            If SP.uBottom(iST) > 0 Then

            End If

            ' The FE rows 9 and 10 pair the factored maximum and minimum forces from ReturnFmax
            ' and ReturnFmin with the centre moment and zero shear.
            If UseFE Then
                II = II + 1

                NA1(II) = SP.ReturnFmax(iST, True) * SP.FS_ULT(iST) * ConvF
                MX1(II) = SP.MCFactored(iST) * ConvM
                VX1(II) = 0

                II = II + 1

                NA1(II) = SP.ReturnFmin(iST) * SP.FS_ULT(iST) * ConvF
                MX1(II) = SP.MCFactored(iST) * ConvM
                VX1(II) = 0
            End If


        Else

        End If

    End Sub
    ''' <summary>
    ''' Returns the ratio of the current (P, M) vector length to the ultimate one. For P = 30 and M
    ''' = 40 (length 50), against Pult = 60 and Mult = 80 (length 100), the result is 0.5. Double
    ''' division does not throw, so zero ultimate values give Infinity, or NaN if the current values
    ''' are also zero.
    ''' </summary>
    Public Function CombinedCheckMP(ByRef Paxial As Double, ByRef MxCurrent As Double, ByRef PultComb As Double, ByRef MultComb As Double) As Double
        Dim C As Object

        Try

            C = Math.Sqrt(Paxial ^ 2 + MxCurrent ^ 2) / Math.Sqrt(PultComb ^ 2 + MultComb ^ 2)
        Catch ex As Exception
            C = 100
        End Try

        Return C

    End Function
    ''' <summary>
    ''' Deletes everything tied to wall index 1 from a design section: supports at either end,
    ''' on-wall line loads, on-wall surcharges, prescribed loads, moment loads and wall elements.
    ''' Each category has its own Try, so a failure in one does not stop the others.
    ''' </summary>
    Public Sub RemoveSecondWallItems(ByRef DS As DesignSection, ByRef nDES As Integer, ByRef P3 As Project3D_Deep)

redoS:

        Try
            Dim k As Integer
            Dim j As Integer
            k = DS.Supports.Count - 1

            If k < 0 Then Exit Try

            For j = k To 0 Step -1

                If DS.Supports(j).WallIndexEnd = 1 Or DS.Supports(j).WallIndex = 1 Then
                    Erase_Support(j, DS.Supports, DS, True, P3)
                    ' After each helper deletion the scan restarts from the end of the list.
                    ' Removal continues until no matching support remains.
                    GoTo redoS
                End If

            Next

        Catch ex As Exception

        End Try


        Try
            ' Line loads are removed with RemoveAt while walking backwards, so indices not yet
            ' visited remain valid without restarting.
            For iLL As Integer = DS.LineLoads.Count - 1 To 0 Step -1
                Dim LL = DS.LineLoads(iLL)
                If LL.IsOnWall And LL.WallIndex = 1 Then
                    DS.LineLoads.RemoveAt(iLL)
                End If

            Next

        Catch ex As Exception

        End Try


redoS2:

        Try
            Dim k As Integer
            Dim j As Integer
            k = DS.Surcharges.Count - 1
            For j = k To 0 Step -1

                If DS.Surcharges(j).IsOnWall And DS.Surcharges(j).WallIndex = 1 Then
                    Erase_Surcharge(j, DS.Surcharges)
                    GoTo redoS2
                End If

            Next

        Catch ex As Exception

        End Try
redoPL:
        Try

            If DS.PrescribedLoads.Count = 0 Then Exit Try
            Dim k As Integer
            Dim j As Integer
            k = DS.PrescribedLoads.Count - 1
            For j = k To 0 Step -1

                If DS.PrescribedLoads(j).WallIndex = 1 Then
                    PrescribedLoad.Delete_PrescribedLoad(DS.PrescribedLoads, j)
                    GoTo redoPL
                End If

            Next

        Catch ex As Exception

        End Try

redoML:
        Try

            If DS.MomentLoads.Count = 0 Then Exit Try
            Dim k As Integer
            Dim j As Integer
            k = DS.MomentLoads.Count - 1
            For j = k To 0 Step -1

                If DS.MomentLoads(j).WallIndex = 1 Then
                    MomentLoad.DeleteMomentLoad(DS.MomentLoads, j)
                    GoTo redoML
                End If

            Next

        Catch ex As Exception

        End Try


redoWE:

        Try
            Dim k As Integer
            Dim j As Integer
            k = DS.WallElements.Count - 1
            For j = k To 0 Step -1

                If DS.WallElements(j).WallIndex = 1 Then
                    ' Wall element deletion also receives the 3D project and the section number.
                    MOD_WallElements.DeleteWallElement(P3, DS.WallElements, j, DS, nDES)
                    GoTo redoWE
                End If

            Next

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Reads the selected curve from the sender by late binding and interpolates Y at MyXval. When
    ''' Find_VALatX reports no valid value, neither output changes.
    ''' </summary>
    Public Sub InterpolateValuesFromCorrelationControl(ByRef sender As Object, ByRef MyXval As Double, ByRef MyYval As Double, ByRef TXT As Object, RoundDigits As Integer)
        Dim XV() As Double
        Dim YV() As Double

        Try


            XV = sender.selectedCurveXValues
            YV = sender.selectedCurveYValues
            Dim NewVAL As Double
            Dim IsValid As Boolean = Find_VALatX(XV, YV, MyXval, NewVAL, 0)
            If IsValid = True Then
                ' MyYval is rounded but the text box gets the unrounded value. With NewVAL 12.3456
                ' and RoundDigits 2, MyYval is 12.35 and the text shows 12.3456.
                MyYval = Math.Round(NewVAL, RoundDigits)
                TXT.Text = NewVAL
            End If
        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' Sets a range of sender.IsActive entries, reached by late binding, to active or inactive
    ''' according to a menu code. Code 3, or any code outside 1–9, changes nothing.
    ''' </summary>
    Public Sub HandleItemActivationByIntegerCode(ByRef sender As Object, ByRef iST As Integer, ByRef nST As Integer, ByRef MyMenuTag As Integer)
        Dim II As Integer
        Dim UB As Integer
        Dim C1 As Integer
        Dim C2 As Integer
        Dim B As Boolean = False
        Dim K As Boolean = False
        Try
            UB = sender.IsActive.GetUpperBound(0)
            ' UB is clipped to the array size, but iST is not. For codes 6 and 7, an iST beyond
            ' the array sets the entries up to the end and then throws, and the exception is
            ' swallowed. For nST 10, an upper bound of 7 and iST 3, code 5 clears entries 3–7.
            UB = Math.Min(nST, UB)
            Select Case MyMenuTag
                Case 1
                    'ToolStripMenuItem_ActivateStage
                    C1 = iST
                    C2 = iST
                    B = True
                    K = True
                Case 2
                    'ToolStripMenuItem_DeactivateStage
                    C1 = iST
                    C2 = iST
                    B = False
                    K = True
                Case 3

                Case 4
                    C1 = iST
                    C2 = UB
                    B = True
                    K = True
                Case 5
                    'ToolStripMenuItem_DeactivateRemainingStages
                    C1 = iST
                    C2 = UB
                    B = False
                    K = True

                Case 6 'ToolStripMenuItem_ActivateAllToLeft
                    C1 = 0
                    C2 = iST
                    B = True
                    K = True
                Case 7 'ToolStripMenuItem_DeactivateAllToLeft
                    C1 = 0
                    C2 = iST
                    B = False
                    K = True
                Case 8 'ToolStripMenuItem_ActivateAllStages
                    C1 = 0
                    C2 = UB
                    B = True
                    K = True
                Case 9 'ToolStripMenuItem_DeactivateAllStages
                    C1 = 0
                    C2 = UB
                    B = False
                    K = True
            End Select
            If K = True Then

                For II = C1 To C2

                    sender.IsActive(II) = B

                Next
            End If

        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Runs CHECKDEEPXCAV(0). It returns 30303 when that call completes and 3231 when it throws;
    ''' the initial 3232 is replaced on both paths.
    ''' </summary>
    Public Function HandleCavity(ByRef M As Object) As Integer
        Dim FF As Integer = 3232
        Try
            CHECKDEEPXCAV(0)
            FF = 30303
        Catch ex As Exception
            ' An 80-character string is passed to GETERROR, and whatever it holds afterwards is
            ' shown in the message box.
            Dim BF As String = "12345678901234567890123456789012345678901234567890123456789012345678901234567890"

            GETERROR(BF)
            MsgBox(BF, , "ERROR: Error with Caver.Dll")
            FF = 3231
        End Try

        Return FF
    End Function
End Module
End Namespace
