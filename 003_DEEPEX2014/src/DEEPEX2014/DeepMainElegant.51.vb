Imports System.IO


Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits Form



    ''' <summary>
    ''' Opens and analyses every .DEEP file in B.MyFolderToBatch and writes each file's summary
    ''' table to batchtest.BATCH, without any second pass or comparison. An empty folder gives an
    ''' output holding only what StartFile writes.
    ''' </summary>
    Public Shared Sub GenerateBatchTestingNew(ByRef B As Object, ByRef MF As DeepMainElegant)


        '(1)* Open a file
        '(2)* Analyze a file (colors appear)
        '(3)* Create a summary init file data

        'SUMMARY TABLE DATA 

        Dim B1 As String = ""
        Dim MyDirectory As String
        Dim FD As New FolderBrowserDialog
        FD.RootFolder = Environment.SpecialFolder.Personal
        FD.Description = "Select the folder where .DEEP files are stored for testing"
        FD.ShowNewFolderButton = False


        '(A) Analyze the data and create a summary

        '  (1) creates a summary table first

        MyDirectory = B.MyFolderToBatch
        Dim P As New DirectoryInfo(MyDirectory)
        Dim Files As FileInfo() = P.GetFiles("*.DEEP")
        Dim F As FileInfo
        ' The output ends in .BATCH, so it sits in the tested folder without being picked up by
        ' the *.DEEP search on the next run.
        Dim MyFullDestinationBatchFile As String = MyDirectory + "\batchtest.BATCH"
        ' The summary display stays off for the whole loop and is only turned back on after the
        ' last file is closed.
        Show_AnalysisSummary = False

        '  (2) open a file and analyze

        Dim SummaryTable(,) As String
        Dim MyDestination As New ScratchWriter
        ' The two writers are open at the same time, so each method gives them different numbers,
        ' 201 and 202.
        MyDestination.MyFileNumber = 201
        MyDestination.DestinationFolder = MyDirectory
        MyDestination.DestinationFile = MyFullDestinationBatchFile
        MyDestination.StartFile()



        ' The index of each step here is the first index of B.CompletedB. A step's flag stays
        ' False when an exception stops the file before reaching it.
        Dim CalculationList(2) As String
        CalculationList(0) = "Open file"
        CalculationList(1) = "Analyze file"
        CalculationList(2) = "Create summary init file"
        B.ResetFromArrayFiles(Files, B, CalculationList)


        'INCLUDE TYPICAL RESULTS

        Global_IncludeResultsB = False
        ' For every open and analysis in the loop, results are not included and are ignored.
        Global_IgnoreResultsB = True
        Dim IndexOfFile As Integer = -1

        '**************************************** for every file ******************************************************

        For Each F In Files

            ' The try is per file, so one file that fails to open or analyse writes <NOCALC> and
            ' the batch moves on to the next file.
            Try
                IndexOfFile += 1
                MyDestination.WriteMSG("<START>")
                MyDestination.WriteMSG("<FILE> " + F.Name.ToString)

                MF.OpenAFile(F.FullName, False)
                ' This is the array's upper bound, not a count. A zero-based array with sections 0
                ' to 3 writes "<DS> 3".
                MyDestination.WriteMSG("<DS> " & Project3D.DesignSections.GetUpperBound(0))

                B.CompletedB(0, IndexOfFile) = True ' first calculation is open a file

                MF.CalculateAllT_FromDEEP()

                B.CompletedB(1, IndexOfFile) = True ' 2nd calculation is calculated all
                MyDestination.WriteMSG("<CALCULATED>")

                CreateSummaryTableAllDesignSectionsExtendedView(Project3D.DesignSections, SummaryTable, True, Project3D)

                B.CompletedB(2, IndexOfFile) = True '3rd calculation is summary init file results
                MyDestination.WriteTableDataString(SummaryTable, vbTab)

            Catch ex As Exception
                MyDestination.WriteMSG("<NOCALC>")
            End Try

            ' <END> is written outside the try, so every file's entry is closed whether it
            ' succeeded or not.
            MyDestination.WriteMSG("<END>")


        Next '********************************************************************************************************

        MyDestination.CloseFile()

        Show_AnalysisSummary = True

        Global_IncludeResultsB = False
        Global_IgnoreResultsB = False


    End Sub




    ''' <summary>
    ''' Writes batchtestB1.BATCH from the original files and batchtestB2.BATCH from the copies in
    ''' tempSaved, then compares the two into BatchLevelB.BATCH. Unlike the open-save variant, it
    ''' keeps any copies already in tempSaved rather than clearing the folder.
    ''' </summary>
    Public Shared Sub GenerateBatchTestingWithExistingFile(ByRef B As Object, ByRef MF As DeepMainElegant)


        '(1)* Open a file
        '(2)* Analyze a file (colors appear)
        '(3)* Create a summary init file data
        '(4)* Save a file in current version (and reopen the file) - 
        '(5)* Analyze a file after version change (checking maybe your code has changed the results, giving yourself an unclear idea
        '     as to whether an alteration has happened.
        '(6)* Validate the summary is correct after save
        '(5)* Ask the question "ALL RESULTS OK?"


        Dim B1 As String = ""


        '(A) Analyze the data and create a summary

        '  (1) creates a summary table first (before save)

        Dim MyDirectory As String = B.MyFolderToBatch
        Dim P As New DirectoryInfo(MyDirectory)
        Dim Files As FileInfo() = P.GetFiles("*.DEEP")
        Dim F As FileInfo
        Dim MyTemporarySaveFolder As String = MyDirectory + "\tempSaved"
        ' Make a folder for the saved file temporary:
        Try
            My.Computer.FileSystem.CreateDirectory(MyTemporarySaveFolder)

        Catch ex As Exception ' file name exists

        End Try

        '******************************************************************************************

        Dim MyFullDestinationFile As String
        Dim MyFullDestinationBatchFile As String = MyDirectory + "\batchtestB1.BATCH"
        Dim MyFullDestinationBatchFileB As String = MyDirectory + "\batchtestB2.BATCH"
        Show_AnalysisSummary = False

        '******************************************************************************************


        Dim SummaryTable(,) As String
        Dim MyDestination As New ScratchWriter
        MyDestination.MyFileNumber = 201
        MyDestination.DestinationFolder = MyDirectory
        MyDestination.DestinationFile = MyFullDestinationBatchFile
        MyDestination.StartFile()

        Dim MyDestination2 As New ScratchWriter
        MyDestination2.MyFileNumber = 202
        MyDestination2.DestinationFolder = MyDirectory
        MyDestination2.DestinationFile = MyFullDestinationBatchFileB
        MyDestination2.StartFile()


        'INCLUDE TYPICAL RESULTS

        AutoSaveResultsB = True

        Dim CalculationList(7) As String
        CalculationList(0) = "Open file"
        CalculationList(1) = "Analyze init file"
        CalculationList(2) = "Create summary init file"
        CalculationList(3) = "Save file in current version"
        CalculationList(4) = "Open new version file"
        CalculationList(5) = "Analyze new version file"
        CalculationList(6) = "Create summary new file"
        CalculationList(7) = "All results Ok?"

        B.ResetFromArrayFiles(Files, B, CalculationList)


        'INCLUDE TYPICAL RESULTS

        Global_IncludeResultsB = False
        Global_IgnoreResultsB = True
        Dim IndexOfFile As Integer = -1

        '**************************************** for every file ******************************************************

        For Each F In Files

            ' This is incremented before the try, so the column in B.CompletedB always matches the
            ' file's position in Files, even after a failure.
            IndexOfFile += 1


            Try

                '***************************************** INITIAL FILE ANALYSIS *************************************************

                MyDestination.WriteMSG("<START>")
                MyDestination.WriteMSG("<FILE> " + F.Name.ToString)

                MF.OpenAFile(F.FullName, False)
                MyDestination.WriteMSG("<DS> " & Project3D.DesignSections.GetUpperBound(0))


                B.CompletedB(0, IndexOfFile) = True ' first calculation is open a file

                MF.CalculateAllT_FromDEEP()

                B.CompletedB(1, IndexOfFile) = True ' 2nd calculation is calculated all
                MyDestination.WriteMSG("<CALCULATED>")


                CreateSummaryTableAllDesignSectionsExtendedView(Project3D.DesignSections, SummaryTable, True, Project3D)

                B.CompletedB(2, IndexOfFile) = True '3rd calculation is summary init file results


                MyDestination.WriteTableDataString(SummaryTable, vbTab)

                '***************************************** SAVED FILE ANALYIS *************************************************
                MyDestination2.WriteMSG("<START>")
                MyDestination2.WriteMSG("<FILE> " + F.Name.ToString)

                MyFullDestinationFile = MyTemporarySaveFolder + "\" + F.Name
                MyProjectFilename = MyFullDestinationFile

                B.CompletedB(3, IndexOfFile) = True '4th calculation is save file

                ' These flags differ from the loop's settings only for the reopen of the saved
                ' copy. They are put back right after it, before the summary is built.
                Global_IncludeResultsBatchB = True
                Global_IgnoreResultsB = False
                Global_IncludeResultsB = True

                ' Nothing in this method saves the project, so this reopen only works if a copy
                ' with the same name is already in tempSaved from an earlier run, for example one
                ' made by GenerateBatchTestingWithOpenSaveNew. A missing copy throws and ends this
                ' file's entry early.
                MF.OpenAFile(MyFullDestinationFile, False)

                B.CompletedB(4, IndexOfFile) = True ' 1st calc after saved file is open new file

                MyDestination2.WriteMSG("<DS> " & Project3D.DesignSections.GetUpperBound(0))


                Global_IncludeResultsBatchB = False
                Global_IgnoreResultsB = True
                Global_IncludeResultsB = False
                B.CompletedB(5, IndexOfFile) = True ' 2nd is calculate analysis
                MyDestination2.WriteMSG("<CALCULATED>")
                CreateSummaryTableAllDesignSectionsExtendedView(Project3D.DesignSections, SummaryTable, True, Project3D)
                B.CompletedB(6, IndexOfFile) = True ' 3rd section is create the summary of the results
                MyDestination2.WriteTableDataString(SummaryTable, vbTab)

                '***************************************** END OF SAVED FILE ANALYIS *************************************************

            Catch ex As Exception
                Global_IncludeResultsBatchB = False
                Global_IgnoreResultsB = True
                Global_IncludeResultsB = False
                MyDestination.WriteMSG("<NOCALC>")
            End Try

            MyDestination.WriteMSG("<END>")
            MyDestination2.WriteMSG("<END>")

        Next

        '*************************************************************************************************

        MyDestination.CloseFile()
        MyDestination2.CloseFile()

        Dim AllResults As BatchTestResult = B

        MyDestination.CompareBatchFiles(MyDestination.DestinationFile, MyDestination2.DestinationFile, MyDestination.DestinationFolder, AllResults, "BatchLevelB.BATCH")

        B = AllResults


        Show_AnalysisSummary = True

        Global_IncludeResultsB = False
        Global_IgnoreResultsB = False


    End Sub

    ''' <summary>
    ''' Analyses each original file, saves it to tempSaved, reopens and re-analyses the saved copy,
    ''' and compares the two summary outputs into BatchLevelB.BATCH.
    ''' </summary>
    Public Shared Sub GenerateBatchTestingWithOpenSaveNew(ByRef B As Object, ByRef MF As DeepMainElegant)


        '(1)* Open a file
        '(2)* Analyze a file (colors appear)
        '(3)* Create a summary init file data
        '(4)* Save a file in current version (and reopen the file) - 
        '(5)* Analyze a file after version change (checking maybe your code has changed the results, giving yourself an unclear idea
        '     as to whether an alteration has happened.
        '(6)* Validate the summary is correct after save
        '(5)* Ask the question "ALL RESULTS OK?"


        Dim B1 As String = ""


        '(A) Analyze the data and create a summary

        '  (1) creates a summary table first (before save)

        Dim MyDirectory As String = B.MyFolderToBatch
        Dim P As New DirectoryInfo(MyDirectory)
        Dim Files As FileInfo() = P.GetFiles("*.DEEP")
        Dim F As FileInfo
        Dim MyTemporarySaveFolder As String = MyDirectory + "\tempSaved"
        ' Make a folder for the saved file temporary:
        Try
            ' The folder is cleared so that every copy reopened below was saved in this run, not
            ' left over from an earlier one. Any failure to delete or create it is swallowed, and
            ' the save below then fails per file instead.
            If My.Computer.FileSystem.DirectoryExists(MyTemporarySaveFolder) Then
                My.Computer.FileSystem.DeleteDirectory(MyTemporarySaveFolder, Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)

            End If
            My.Computer.FileSystem.CreateDirectory(MyTemporarySaveFolder)

        Catch ex As Exception ' file name exists

        End Try

        '******************************************************************************************

        Dim MyFullDestinationFile As String
        Dim MyFullDestinationBatchFile As String = MyDirectory + "\batchtestB1.BATCH"
        Dim MyFullDestinationBatchFileB As String = MyDirectory + "\batchtestB2.BATCH"
        Show_AnalysisSummary = False

        '******************************************************************************************


        Dim SummaryTable(,) As String
        Dim MyDestination As New ScratchWriter
        MyDestination.MyFileNumber = 201
        MyDestination.DestinationFolder = MyDirectory
        MyDestination.DestinationFile = MyFullDestinationBatchFile
        MyDestination.StartFile()

        Dim MyDestination2 As New ScratchWriter
        MyDestination2.MyFileNumber = 202
        MyDestination2.DestinationFolder = MyDirectory
        MyDestination2.DestinationFile = MyFullDestinationBatchFileB
        MyDestination2.StartFile()


        'INCLUDE TYPICAL RESULTS

        AutoSaveResultsB = True


        Dim CalculationList(7) As String
        CalculationList(0) = "Open file"
        CalculationList(1) = "Analyze init file"
        CalculationList(2) = "Create summary init file"
        CalculationList(3) = "Save file in current version"
        CalculationList(4) = "Open new version file"
        CalculationList(5) = "Analyze new version file"
        CalculationList(6) = "Create summary new file"
        CalculationList(7) = "All results Ok?"

        B.ResetFromArrayFiles(Files, B, CalculationList)


        'INCLUDE TYPICAL RESULTS

        Global_IncludeResultsB = False
        Global_IgnoreResultsB = True
        Dim IndexOfFile As Integer = -1 ' first input file is 0


        For Each F In Files ' for every single file

            IndexOfFile += 1

            Try

                '***************************************** INITIAL FILE ANALYSIS *************************************************

                MyDestination.WriteMSG("<START>")
                MyDestination.WriteMSG("<FILE> " + F.Name.ToString)
                MF.OpenAFile(F.FullName, False)
                MyDestination.WriteMSG("<DS> " & Project3D.DesignSections.GetUpperBound(0)) ' how many design sections in the file?

                B.CompletedB(0, IndexOfFile) = True ' first calculation is open the file

                MF.CalculateAllT_FromDEEP()

                B.CompletedB(1, IndexOfFile) = True ' 2nd calculation is calculated all
                MyDestination.WriteMSG("<CALCULATED>")

                CreateSummaryTableAllDesignSectionsExtendedView(Project3D.DesignSections, SummaryTable, True, Project3D)

                B.CompletedB(2, IndexOfFile) = True '3rd calculation is summary init file results

                MyDestination.WriteTableDataString(SummaryTable, vbTab)

                '***************************************** END OF FILE ANALYSIS *************************************************



                '***************************************** SAVED PROJECT ANALYSIS *************************************************
                MyFullDestinationFile = MyTemporarySaveFolder + "\" + F.Name
                ' SaveProject takes no path, so the target is set first. The copy goes to
                ' tempSaved under the same file name, so the source .DEEP file is left as it was.
                MyProjectFilename = MyFullDestinationFile
                MF.SaveProject()


                B.CompletedB(3, IndexOfFile) = True '4th calculation is save file


                MyDestination2.WriteMSG("<START>")
                MyDestination2.WriteMSG("<FILE> " + F.Name.ToString)

                MF.OpenAFile(MyFullDestinationFile, False)

                B.CompletedB(4, IndexOfFile) = True ' 1st calc after saved file is open new file

                MyDestination2.WriteMSG("<DS> " & Project3D.DesignSections.GetUpperBound(0))

                MF.CalculateAllT_FromDEEP()
                B.CompletedB(5, IndexOfFile) = True ' 2nd is calculate analysis
                MyDestination2.WriteMSG("<CALCULATED>")
                CreateSummaryTableAllDesignSectionsExtendedView(Project3D.DesignSections, SummaryTable, True, Project3D)
                B.CompletedB(6, IndexOfFile) = True ' 3rd section is create the summary of the results
                MyDestination2.WriteTableDataString(SummaryTable, vbTab)

                '***************************************** END OF SAVED FILE ANALYIS *************************************************

            Catch ex As Exception
                ' Only the first output gets the failure marker. The second output's entry for
                ' this file just stops at whatever step was reached before <END>.
                MyDestination.WriteMSG("<NOCALC>")
            End Try

            MyDestination.WriteMSG("<END>")
            MyDestination2.WriteMSG("<END>")

        Next ' to next file


        '*************************************************************************************************

        MyDestination.CloseFile()
        ' Both outputs are closed before the comparison reads them.
        MyDestination2.CloseFile()

        ' B is typed Object, so this conversion happens at run time and throws if the caller did
        ' not pass a BatchTestResult.
        Dim AllResults As BatchTestResult = B

        MyDestination.CompareBatchFiles(MyDestination.DestinationFile, MyDestination2.DestinationFile, MyDestination.DestinationFolder, AllResults, "BatchLevelB.BATCH")

        ' B is ByRef, so the caller gets back whatever AllResults refers to after the comparison.
        B = AllResults

        Show_AnalysisSummary = True

        Global_IncludeResultsB = False
        Global_IgnoreResultsB = False


    End Sub

    ''' <summary>
    ''' Analyses each file twice in one session and compares the two summaries into
    ''' BatchLevelC.BATCH.
    ''' </summary>
    Public Shared Sub GenerateBatchTestingWithDoubleAnalysis(ByRef B As Object, ByRef MF As DeepMainElegant)


        '(1)* Open a file
        '(2)* Analyze a file for the first time (without the results?) (colors appear)
        '(3)* Create a summary init file data
        '(4) Analyze a file for the second time (colors appear)
        '(5) Create a summary init file data
        '(6) Does the summary init results = second time results?
        '(7) Is your data verified as correct?

        Dim B1 As String = ""


        '(A) Analyze the data and create a summary

        '  (1) creates a summary table first

        Dim MyDirectory As String = B.MyFolderToBatch
        Dim P As New DirectoryInfo(MyDirectory)
        Dim Files As FileInfo() = P.GetFiles("*.DEEP")
        Dim F As FileInfo

        '******************************************************************************************
        Dim MyTemporarySaveFolder As String = MyDirectory + "\tempSaved"

        Try
            If My.Computer.FileSystem.DirectoryExists(MyTemporarySaveFolder) Then
                My.Computer.FileSystem.DeleteDirectory(MyTemporarySaveFolder, Microsoft.VisualBasic.FileIO.DeleteDirectoryOption.DeleteAllContents)
            End If
            My.Computer.FileSystem.CreateDirectory(MyTemporarySaveFolder)

        Catch ex As Exception ' file name exists

        End Try

        '******************************************************************************************

        Dim MyFullDestinationBatchFile As String = MyDirectory + "\batchtestC1.BATCH"
        Dim MyFullDestinationBatchFileB As String = MyDirectory + "\batchtestC2.BATCH"
        Show_AnalysisSummary = False

        '******************************************************************************************


        Dim SummaryTable(,) As String
        Dim MyDestination As New ScratchWriter
        MyDestination.MyFileNumber = 201
        MyDestination.DestinationFolder = MyDirectory
        MyDestination.DestinationFile = MyFullDestinationBatchFile
        MyDestination.StartFile()

        Dim MyDestination2 As New ScratchWriter
        MyDestination2.MyFileNumber = 202
        MyDestination2.DestinationFolder = MyDirectory
        MyDestination2.DestinationFile = MyFullDestinationBatchFileB
        MyDestination2.StartFile()


        'INCLUDE TYPICAL RESULTS

        AutoSaveResultsB = True

        Dim CalculationList(5) As String
        CalculationList(0) = "Open file"
        CalculationList(1) = "Analyze init file"
        CalculationList(2) = "Create summary init file"
        CalculationList(3) = "Analyze file for second time"
        CalculationList(4) = "Create summary for second analysis"
        CalculationList(5) = "All results OK"

        B.ResetFromArrayFiles(Files, B, CalculationList)


        'INCLUDE TYPICAL RESULTS

        Global_IncludeResultsB = False
        Global_IgnoreResultsB = True
        Dim IndexOfFile As Integer = -1

        '**************************************** for every file ******************************************************

        For Each F In Files

            IndexOfFile += 1


            Try

                '***************************************** INITIAL FILE ANALYSIS *************************************************

                MyDestination.WriteMSG("<START>")
                MyDestination.WriteMSG("<FILE> " + F.Name.ToString)

                ' Both outputs get the header from the single open of the file, so an entry in C1
                ' and C2 always names the same file and section count.
                MyDestination2.WriteMSG("<START>")
                MyDestination2.WriteMSG("<FILE> " + F.Name.ToString)

                MF.OpenAFile(F.FullName, False)
                MyDestination.WriteMSG("<DS> " & Project3D.DesignSections.GetUpperBound(0))
                MyDestination2.WriteMSG("<DS> " & Project3D.DesignSections.GetUpperBound(0))

                B.CompletedB(0, IndexOfFile) = True ' first calculation is open a file

                MF.CalculateAllT_FromDEEP()

                B.CompletedB(1, IndexOfFile) = True ' 2nd calculation is calculated all
                MyDestination.WriteMSG("<CALCULATED>")

                CreateSummaryTableAllDesignSectionsExtendedView(Project3D.DesignSections, SummaryTable, True, Project3D)

                B.CompletedB(2, IndexOfFile) = True '3rd calculation is summary init file results


                MyDestination.WriteTableDataString(SummaryTable, vbTab)
                ' The project is analysed again without reopening, so batchtestC2 checks that a
                ' repeated analysis of the already analysed project gives the same summary as the
                ' first pass.
                MF.CalculateAllT_FromDEEP()
                B.CompletedB(3, IndexOfFile) = True ' 4th calculation is the second analysis

                MyDestination2.WriteMSG("<CALCULATED>")
                CreateSummaryTableAllDesignSectionsExtendedView(Project3D.DesignSections, SummaryTable, True, Project3D)

                B.CompletedB(4, IndexOfFile) = True ' 5th calculation is the summary of the second analysis
                MyDestination2.WriteTableDataString(SummaryTable, vbTab)


            Catch ex As Exception
                MyDestination.WriteMSG("<NOCALC>")
            End Try

            MyDestination.WriteMSG("<END>")
            MyDestination2.WriteMSG("<END>")

        Next

        '*************************************************************************************************

        MyDestination.CloseFile()
        MyDestination2.CloseFile()

        Dim AllResults As BatchTestResult = B

        MyDestination.CompareBatchFiles(MyDestination.DestinationFile, MyDestination2.DestinationFile, MyDestination.DestinationFolder, AllResults, "BatchLevelC.BATCH")

        B = AllResults


        Show_AnalysisSummary = True

        Global_IncludeResultsB = False
        Global_IgnoreResultsB = False


    End Sub


    Private Sub SPLT_Thrust_Click(sender As Object, e As EventArgs) Handles SPLT_THRUST.ButtonClick


        Try
            Dim F As New FRM_KaKp_MainOptions

        Catch ex As Exception

        End Try

        ' Views are refreshed even when creating the form throws, because that error is swallowed.
        refreshViews()
        Me.Invalidate()

    End Sub

End Class
End Namespace
