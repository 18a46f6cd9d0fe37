' Drives the 2D displacement forecast for one design section. It shows a loading screen and checks
' that the Python engine can load its modules. It then forecasts either one user-chosen wall stage
' or every stage in turn. Each stage's result is compared with a success string, and the failing
' stages are gathered into one message shown at the end. The caller sets the public fields before
' calling RunForecast2D; they pick the section, the user mode and whether fitted values are used.
Namespace DEEPEX2014
Public Class ForecastControl
    Public Checkpredict As Boolean = False
    ''' <summary>
    ''' -1 means no section has been chosen. RunForecast2D then falls back to ModMain.nDesignSection
    ''' and stores it here, so later calls keep that section.
    ''' </summary>
    Public DesignSectionIndex As Integer = -1
    Public GotInputs As Boolean = False
    Public option_Algorithm As Integer = 0 '0:AI analysis and fitting; 1: Fitting
    Public option_PythonAlgorithm As Integer = 0 'Algorithm for calculating the ai analysis 0: AI base fitting, 1:AI base fitting + ai analysis, 2: deepex polynoimals  + ai


    Public User_difined As Boolean = False
    Public User_SelectedWall As Integer = 0
    Public User_Stage_Input As Integer = 0
    Public User_Stage_Prediction As Integer = 0
    Public Use_Fitted_Values As Boolean = True
    ''' <summary>
    ''' Only the value GRU does any work; any other value just shows the loading screen and then
    ''' disposes of it.
    ''' </summary>
    Public Sub RunForecast2D(Optional ByVal RNN As String = "GRU")

        Dim flagError As Boolean = False
        Dim ErrorText = "Could not perform AI analysis for the following walls due to missing data: "
        Dim AI_Loader As New FRM_AI_Loading_Screen
        AI_Loader.initialize()
        AI_Loader.Show()


        If DesignSectionIndex = -1 Then DesignSectionIndex = ModMain.nDesignSection

        'predicts with GRU best fitiing from ai
        If RNN = "GRU" Then
            Dim DocumentFolder = MOD_DesignSections.GetDeepEXDocumentsFolder


            Dim PythonEnginedirectory = DocumentFolder & "\" & ModMain.TemporaryFilesDirectory & "Python\PythonEngine\python.exe"

            Dim PipModules As String() = {"Pip", "tensorflow"}
            Dim readyToRun As Boolean = MOD_Python.PrepareModules(PipModules, PythonEnginedirectory, AI_Loader, False)
            'If the required modules cannot be imported the process is terminated
            If readyToRun Then
                If User_difined Then
                    ' AI wall analysis and forecast based on user inputs
                    AI_Loader.AddFirst(0)
                    ' User mode ignores the returned value, so a failure here never adds to the
                    ' error message.
                    Dim XX_1 = ForecastProperty.UserDefinedForecastDisplacement(Project3D.DesignSections(DesignSectionIndex).Staging(User_SelectedWall), User_Stage_Input, User_Stage_Prediction, Use_Fitted_Values, AI_Loader, True, -1, -1)
                Else
                    ' Auto wall analysis and forecast.
                    Dim StageIndex As Integer = -1
                    For Each stage In Project3D.DesignSections(DesignSectionIndex).Staging
                        StageIndex += 1
                        AI_Loader.AddFirst(StageIndex)
                        Dim result As String = ForecastProperty.ForecastDisplacement(stage, Use_Fitted_Values, AI_Loader)
                        Dim appendErrorText As Boolean = True
                        ' Any result other than this exact string counts as a failure for that
                        ' stage.
                        If result = "Analysis Successfull" Then appendErrorText = False
                        If appendErrorText Then
                            flagError = True
                            ' Stages are labelled by their zero-based position followed by a
                            ' comma, so the third stage reads Wall_2,.
                            ErrorText &= "Wall_" & StageIndex & ","
                        End If
                    Next
                End If
            Else
                AI_Loader.Hide()
            End If
        End If
        If flagError Then
            ' Drops the trailing comma left by the last wall added; flagError is only set once at
            ' least one wall was appended.
            ErrorText = ErrorText.Substring(0, ErrorText.Length - 1)
            If AI_Loader.Visible Then
                MsgBox(ErrorText)
            End If
        End If
        AI_Loader.Hide()
        AI_Loader.Dispose()
    End Sub
    Public Sub ForecastDesignSection2D(ByRef DS As DesignSection)

        For stage_index = 0 To DS.Staging.Count - 1
            If DS.Staging(stage_index).MyWall.UseRT_Wall And (DS.Staging(stage_index).RT_Wal.GeneralType = 0 Or DS.Staging(stage_index).RT_Wal.GeneralType = 3) Then

            End If
        Next
    End Sub

End Class
End Namespace
