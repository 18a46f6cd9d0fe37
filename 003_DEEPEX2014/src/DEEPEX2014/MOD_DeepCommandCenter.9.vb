' Routes perform-type voice command results to optimization work on design sections.
' HandlePerformCommands checks the command's reason codes and hands optimize requests to
' HandleOptimize. HandleOptimize then takes one of two paths. It either runs a toe embedment
' optimization for one wall, with output going through a ScratchWriter. Or it redesigns the parent
' design section, writes the resulting text to a temporary file and opens that file in Notepad.
' The DS array, the section index and the Project3D_Deep object are passed ByRef down through each
' step.
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MODwater
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_DeepSpeech
Imports DEEPEX2014.MOD_Methodology
Imports DEEPEX2014.MODsettings_and_Loading

Namespace DEEPEX2014
Partial Module MOD_DeepCommandCenter
    Partial Public Class DeepCommandCenters

        Sub HandlePerformCommands(ByRef MyVC As MyVoiceCommandActionResult, ByRef DS() As DesignSection,
                                  ByRef DSindex As Integer, ByRef MyN As Integer, ByRef P3 As Project3D_Deep)
            ' Reason code -98 in the command's reason list selects the optimization path.
            If MyVC.MyReasonActs.Contains(-98) = True Then
                HandleOptimize(MyVC, DS, DSindex, P3)
            ElseIf MyVC.MyReasonActs.Contains(-100) = True Then
            End If
        End Sub

        Sub HandleOptimize(ByRef MyVC As MyVoiceCommandActionResult, ByRef DS() As DesignSection, ByRef DSindex As Integer, ByRef P3 As Project3D_Deep)

            ' Reason code -50 in the same list narrows the request to wall embedment. Without it,
            ' the parent section is redesigned as a whole.
            If MyVC.MyReasonActs.Contains(-50) = True Then
                HandleOptimizeWallEmbedment(MyVC, DS, DSindex, P3)
            Else
                OptimizeDesignSections(DS, DSindex, P3)
            End If

        End Sub

        Sub OptimizeDesignSections(ByRef DS() As DesignSection, ByRef DSindex As Integer, ByRef P3 As Project3D_Deep)
            ' The redesign runs on the index GetMyDSparent returns for DSindex, not on DSindex
            ' itself. That index also appears in the report header and the output file name.
            Dim myDSparent As Integer = GetMyDSparent(DS, DSindex)
            Dim T1 As String = Reports.lstr(5221)
            Dim T2 As String = Reports.lstr(5000)
            Dim X As String = Reports.lstr(5222) & myDSparent & Reports.lstr(5223) & P3.DesignSections(myDSparent).Name & ControlChars.NewLine
            ' Style 4 is a Yes/No box. Nothing is redesigned or written unless the user answers
            ' Yes.
            If MsgBox(T1, 4, T2) = MsgBoxResult.Yes Then
                Redesign_DesignSection_All(DS(myDSparent), DS(myDSparent).DEEP_RED, myDSparent, X, P3, False)
                ' File number 195 is closed first so that FileOpen on the same number does not
                ' fail if it is still open.
                FileClose(195)
                Dim OutFile As String = GetDeepEXDocumentsFolder()
                ' There is one file per parent index. For example, index 3 gives
                ' OptimizationResults_3.TXT in the temporary folder under the documents folder.
                ' Output mode replaces any earlier file of that name.
                OutFile &= "\" & TemporaryFilesDirectory & "OptimizationResults_" & myDSparent & ".TXT"
                FileOpen(195, OutFile, OpenMode.Output)
                PrintLine(195, X)
                FileClose(195)
                Dim PROCESS As New System.Diagnostics.Process
                ' The path goes with "/" (as Windows also takes it): Mono parses the arguments as a
                ' shell does, where a "\" escapes the next character and is lost.
                PROCESS.StartInfo = New System.Diagnostics.ProcessStartInfo("notepad.exe", OutFile.Replace("\", "/"))
                PROCESS.Start()
            End If

        End Sub

        Sub HandleOptimizeWallEmbedment(ByRef MyVC As MyVoiceCommandActionResult, ByRef DS() As DesignSection, ByRef DSindex As Integer, ByRef P3 As Project3D_Deep)
            Dim Wall_index As Integer = -1
            ' Reason 125 picks wall 0 and reason 126 picks wall 1. If both are present, 126 wins
            ' because it is checked last. If neither is present, the -1 start value is lifted to 0
            ' by Math.Max.
            If MyVC.MyReasonActs.Contains(125) = True Then Wall_index = 0
            If MyVC.MyReasonActs.Contains(126) = True Then Wall_index = 1
            Wall_index = Math.Max(Wall_index, 0)
            Dim MyScratch As New ScratchWriter
            ' StartFile receives DSindex and CloseFile runs after the optimizer returns, so the
            ' scratch output of this one run is bracketed between them.
            MyScratch.StartFile(DSindex)
            OptimizeWallEmbedment(DS(DSindex), Wall_index, DSindex, MyScratch, P3)
            MyScratch.CloseFile()
        End Sub
        Sub OptimizeWallEmbedment(ByRef DS As DesignSection, ByRef wINDEX As Integer, ByRef DSindex As Integer, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep)
            ' Only sections with UseConventional set are optimized. Any other section returns with
            ' nothing done.
            If DS.UseConventional = False Then
                Return
            End If
            Dim Myman As New MOD_DeepCalculationCenter.DeepCalculationManager
            Dim Lindex As Integer = 0
            Dim Rindex As Integer = DS.GetNumberOfWalls
            Dim COMNO As Integer = -1

            Dim minFSrow As Integer()
            ' ReDim takes the upper bound, so 4 stages give 5 entries, numbered 0 to 4. Each entry
            ' starts at -1 before the optimizer receives the array.
            ReDim minFSrow(DS.GetNumberOfStages)
            For i = 0 To minFSrow.GetUpperBound(0)
                minFSrow(i) = -1
            Next


            Dim S As New List(Of Soil)
            ' A new Soil is created for each project soil and filled through CopyTo. This list,
            ' not P3.Soils, is what the optimizer is given.
            For i As Integer = 0 To P3.Soils.Count - 1
                S.Add(New Soil)
                P3.Soils.Item(i).CopyTo(S(i), False)
            Next

            Dim dSoilCode As Integer = 0
            Dim DefaultMatod As New General_SoilCode
            Reset_SoilCode(DefaultMatod)

            ' These text boxes and this progress bar are created here and are not added to any
            ' form in this method.
            Dim TextOutFS As New TextBox
            Dim TextOutStatus As New TextBox
            Dim MyProgressBar As New ProgressBar
            ' The soil list S fills two parameters. COMNO enters as -1 and Lindex as 0, and the
            ' custom line mode comes from the section.
            Myman.Optimize_ToeEmbedment(P3.Borings(DS.BoringIndex), DS.DEEP_RED, wINDEX, S, DefaultMatod, DS, TextOutFS, COMNO, DSindex, TextOutStatus, MyProgressBar, Lindex, DS.UseCustomLineMode, Nothing, minFSrow, S, MyScratch, P3)

        End Sub

    End Class
End Module

End Namespace
