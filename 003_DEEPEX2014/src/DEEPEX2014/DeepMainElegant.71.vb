Imports System.IO
Imports System.Threading
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_DesignSections
Imports DEEPEX2014.MOD_DeepCommandCenter

Namespace DEEPEX2014
    Partial Public Class DeepMainElegant
        Inherits System.Windows.Forms.Form

        Friend WithEvents TOG_GEN_AI_AllDesignSections As Elegant.Ui.ToggleButton
        Friend WithEvents TOG_GEN_AI_CalculateDS As Elegant.Ui.ToggleButton
        Friend WithEvents TOG_UsePlasticModulusSheetPiles As Elegant.Ui.ToggleButton
        Friend WithEvents TOG_NoWalls As Elegant.Ui.ToggleButton
        Friend WithEvents TOG_BIM_ExportGroundSurfaceAsSLAB As Elegant.Ui.ToggleButton

        Private Function FindBestDeepFile(directoryPath As String) As String

            ' Get all .deep files in main directory and subdirectories
            Dim deepFiles As New List(Of String)()

            ' Add files from the main directory
            deepFiles.AddRange(Directory.GetFiles(directoryPath, "*.deep"))

            ' Add files from all subdirectories, wrapping in try/catch in case of strange file system structure.
            Try
                Dim subdirectories = Directory.GetDirectories(directoryPath)
                For Each subdirectory In subdirectories
                    deepFiles.AddRange(Directory.GetFiles(subdirectory, "*.deep", SearchOption.AllDirectories))
                Next
            Catch ex As Exception
                ' Log or handle exception accessing subdirectories
                System.Diagnostics.Debug.WriteLine($"Error accessing subdirectory: {ex.Message}")
            End Try

            If deepFiles.Count = 0 Then
                Return String.Empty
            End If

            ' If multiple files exist, prioritize those containing "DK"
            Dim dkFiles As New List(Of String)()
            For Each deepFile In deepFiles
                Try
                    ' Read file content
                    Dim content = File.ReadAllText(deepFile)
                    ' Prioritize files containing "DK"
                    If content.Contains("DK") Then
                        dkFiles.Add(deepFile)
                    End If
                Catch ex As Exception
                    ' Handle file reading exceptions
                    System.Diagnostics.Debug.WriteLine($"Error reading file {deepFile}: {ex.Message}")
                End Try
            Next

            ' If we found DK files, use the newest one
            If dkFiles.Count > 0 Then
                ' Find the newest file based on write time
                Return dkFiles.OrderByDescending(Function(f) New FileInfo(f).LastWriteTime).First()
            End If

            ' Fallback to the first file found
            Return deepFiles(0)

        End Function

        Public Function GenerateDescription(ByVal filePath As String, ByRef i2 As Integer, ByVal MyFolderPath As String) As List(Of String)
            Dim description As New List(Of String)
            Dim iexample As Integer = i2
            description.Add(" ")
            description.Add("Example number " + iexample.ToString)
            description.Add(String.Format("File Processed: {0}", Path.GetFileName(filePath)))
            description.Add("Folder path: " + MyFolderPath)
            description.AddRange(Project3D.GenerateModelDescription(Project3D.DesignSections(0)))
            description.Add(" ")
            Return description
        End Function

        Public Function GenerateDescriptionJSON(ByVal filePath As String, ByRef i2 As Integer, ByVal MyFolderPath As String, OptIncludeResults As Boolean, Optional AllDesignSections As Boolean = False) As String
            Dim description As New Dictionary(Of String, Object)
            Dim iexample As Integer = i2


            ' File information section
            description.Add("fileInfo", New Dictionary(Of String, Object) From {
                {"exampleNumber", iexample},
                {"fileName", Path.GetFileName(filePath)},
                {"folderPath", MyFolderPath}
            })

            ' Model description from original GenerateDescription method
            Dim modelDescription As New List(Of Object)
            If AllDesignSections Then
                For i = 0 To Project3D.DesignSections.Count - 1
                    ' Skip design sections that are links if they have described them already; otherwise our training set will have redundent data.
                    If Project3D.DesignSections(i).LinkToDesignSection Then
                        If Not Project3D.DesignSections(i).LinkIndex = i Then  ' If the link index is the same as the current index, then stop trying to compare.
                            ' Get the other design section.
                            Dim otherDesignSection = Project3D.DesignSections(Project3D.DesignSections(i).LinkIndex)
                            ' If they have the same file description based on all the loaded components, then continue...
                            If otherDesignSection.ReturnAnalysisDescription = Project3D.DesignSections(i).ReturnAnalysisDescription Then
                                Continue For ' This goes to the next i in the main loop.
                            End If
                        End If
                    End If
                    Dim modelJson = Project3D.GenerateModelDescriptionJSON(Project3D.DesignSections(i), OptIncludeResults)
                    Dim modelDict = Newtonsoft.Json.JsonConvert.DeserializeObject(modelJson)
                    modelDescription.Add(modelDict)
                Next
            Else
                Dim modelJson = Project3D.GenerateModelDescriptionJSON(Project3D.DesignSections(0), OptIncludeResults)
                Dim modelDict = Newtonsoft.Json.JsonConvert.DeserializeObject(modelJson)
                modelDescription.Add(modelDict)
            End If
            description.Add("designSections", modelDescription)

            ' Serialize to JSON string
            Return Newtonsoft.Json.JsonConvert.SerializeObject(description, Newtonsoft.Json.Formatting.Indented)
        End Function

        Private Sub BTN_AI_GenerateProblemCases_Click(sender As Object, e As EventArgs) Handles BTN_AI_GenerateProblemCases.Click

            ProcessDeepFile(False, TOG_GEN_AI_AllDesignSections.Pressed, TOG_GEN_AI_CalculateDS.Pressed, 100)


        End Sub

        Private Sub TOG_UsePlasticModulusSheetPiles_Click(sender As Object, e As EventArgs) Handles TOG_UsePlasticModulusSheetPiles.Click
            Project3D.UsePlasticSectionModulusForSheetPiles = TOG_UsePlasticModulusSheetPiles.Pressed
            Project3D.ResetALLDesignSections()
            Refresh()
        End Sub

        ''' <summary>
        ''' Opens the example videos section of the website in the default browser
        ''' </summary>
        Private Sub BTN_ExampleVideos_Click(sender As Object, e As EventArgs) Handles BTN_ExampleVideos.Click
            Try
                Process.Start(New ProcessStartInfo() With {
                    .FileName = "https://www.geo-vendor.example/resources/examples-training-videos/example-videos",
                    .UseShellExecute = True
                })
            Catch ex As Exception
                MessageBox.Show("Error launching website: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub

        ''' <summary>
        ''' Opens the training videos section of the website in the default browser
        ''' </summary>
        Private Sub BTN_TrainingVideos_Click(sender As Object, e As EventArgs) Handles BTN_TrainingVideos.Click
            Try
                Process.Start(New ProcessStartInfo() With {
                    .FileName = "https://www.geo-vendor.example/resources/examples-training-videos/training-videos",
                    .UseShellExecute = True
                })
            Catch ex As Exception
                MessageBox.Show("Error launching website: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub

        Private Sub TOG_NoWalls_PressedChanged(sender As Object, e As EventArgs) Handles TOG_NoWalls.Click
            DeepCommandCenters.SetNoWallToDesignSection(nDesignSection, TOG_NoWalls.Pressed, Project3D)
            UpdateNewGUIdesignSection()
        End Sub

        'Handles uncaught application exceptions at the UI thread level

        Public Shared Sub Application_ThreadException(sender As Object, e As ThreadExceptionEventArgs)
            ' Check if it's the specific exception we want to suppress
            If TypeOf e.Exception Is ArgumentException AndAlso
               e.Exception.Message.Contains("child control") AndAlso
               e.Exception.Source = "System.Windows.Forms" Then

                ' Log it silently without crashing
                System.Diagnostics.Debug.WriteLine($"Suppressed known DLL cleanup issue: {e.Exception.Message}")
            Else
                ' For all other exceptions, log them but still prevent crashes during cleanup
                System.Diagnostics.Debug.WriteLine($"Unhandled exception: {e.Exception}")
            End If
        End Sub

        Private Sub TOG_BIM_ExportGroundSurfaceAsSLAB_Click(sender As Object, e As EventArgs) Handles TOG_BIM_ExportGroundSurfaceAsSLAB.Click
            If TOG_BIM_ExportGroundSurfaceAsSLAB.Pressed Then
                MOD_BIM_JSON_Export.ExportDeepEX3DtoJSONBIM.ExcavationExportType = 1 'this's a SLAB
            Else
                MOD_BIM_JSON_Export.ExportDeepEX3DtoJSONBIM.ExcavationExportType = 0 'shaped
            End If
        End Sub

        Private Sub SPLT_BIM_ButtonClick(sender As Object, e As EventArgs) Handles SPLT_BIM.ButtonClick
            Try


                Dim frmBIMEx As New FRM_BIM_EXPORT
                If frmBIMEx.GetVals And frmBIMEx.ExportBIM Then
                    ExportToBIM()
                End If
            Catch ex As Exception
                MessageBox.Show("Error: " & ex.Message, "BIM Export Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

        End Sub

        ''' <summary>
        ''' Opens the workshops and seminars page of the website
        ''' </summary>
        Private Sub BTN_Workshops_Click(sender As Object, e As EventArgs) Handles BTN_Workshops.Click
            Try
                ' Open the link in the default browser
                Dim processStartInfo As New ProcessStartInfo()
                processStartInfo.FileName = "https://www.geo-vendor.example/workshops-seminars"
                processStartInfo.UseShellExecute = True
                Process.Start(processStartInfo)
            Catch ex As Exception
                ' Handle any errors
                Try
                    System.Diagnostics.Process.Start("cmd", "/c start https://www.geo-vendor.example/workshops-seminars")
                Catch ex2 As Exception
                    ' Final fallback: show a message to the user
                    MessageBox.Show("Unable to open browser: " & ex2.Message)
                End Try
            End Try
        End Sub

        Private Sub BTN_UnsatOptions_Click(sender As Object, e As EventArgs) Handles BTN_UnsatOptions.Click
            Dim myDSparent = GetMyDSparent(Project3D.DesignSections, nDesignSection)
            Dim stagecur = Project3D.DesignSections(nDesignSection).StageCur
            Dim frm As New FRM_UnsatAnalysisSettings(Project3D.DesignSections(myDSparent), stagecur)
            If frm.GetVals Then
                ExamineAllLinks(myDSparent, Project3D.DesignSections)
                Call refreshViews()
                Me.Invalidate()
            End If
        End Sub

        Private Sub BTN_TransientParameters_Click(sender As Object, e As EventArgs) Handles BTN_TransientParameters.Click
            Dim myDSparent = GetMyDSparent(Project3D.DesignSections, nDesignSection)
            Dim stagecur = Project3D.DesignSections(nDesignSection).StageCur
            Dim frm As New FRM_TransientWaterAnalysis(Project3D.DesignSections(myDSparent), stagecur)
            If frm.GetVals Then
                ExamineAllLinks(myDSparent, Project3D.DesignSections)
                Call refreshViews()
                Me.Invalidate()
            End If
        End Sub

        Private Sub RestoreSoilsAfterComputation(ByRef MySoilsInit As List(Of Soil))
            Dim NeedToReturnSoils As Boolean = False
            Dim indexSoilReturn As New List(Of Integer)
            For i = 1 To MySoilsInit.Count - 1
                If CompareSoils(Project3D.Soils(i), MySoilsInit(i)) = False Then
                    indexSoilReturn.Add(i)
                End If
            Next
            If indexSoilReturn.Count > 0 Then
                For Each i In indexSoilReturn
                    'restore original soils.
                    Project3D.Soils(i) = MySoilsInit(i).Clone(True, True)
                Next
            End If
        End Sub

        ''' <summary>
        ''' This section will assign automatic pretensioning loads from the 3D finite element model to all the struts in the 3D Model.
        ''' (The other place it is executed is in MOD_3D_Project in the subroutine that Creates a 3D Auto DeepEX model, as this routine also assigns the stress level in each strut as computed by the finite element model.  In this case, however, we delay the commands for a dialog to access these levels.
        ''' </summary>
        ''' Updated to Version 25.2.1
        Private Sub BTN_FEM_3D_Prestress_Click(sender As Object, e As EventArgs) Handles BTN_FEM_3D_Prestress.Click
            Dim IndexStrut3Dinput As Integer = 0
            Dim strutStageIndex = WizardDeepEX3D.AssignStrut3DprestressesFromModel(Project3D, IndexStrut3Dinput, 0.5)
            If strutStageIndex Is Nothing Then Exit Sub
            If strutStageIndex.Count = 0 Then Exit Sub
            Dim myStrutPrestress As New FrmStrutPrestressManager(Project3D)
        End Sub

        ''' <summary>
        ''' This will open a new FRM which will allow you to specufy strut press levels for each stage in the model.
        ''' </summary>
        ''' Updated to Version 25.2.1
        Private Sub BTN_EditStrutPressLevels3D_Click(sender As Object, e As EventArgs) Handles BTN_EditStrutPressLevels3D.Click
            If Project3D.Struts3D Is Nothing Then Exit Sub
            If Project3D.Struts3D.Count = 0 Then Exit Sub
            Dim myStrutPrestress As New FrmStrutPrestressManager(Project3D)
        End Sub

        Public Class TemporaryDSindex
        End Class

        Private Async Sub BTN_ImportBoringsAI_Click(sender As Object, e As EventArgs) Handles BTN_ImportBoringsAI.Click
            Try
                ' Step 1: Let user select a PDF file
                Dim openFileDialog As New OpenFileDialog()
                openFileDialog.Filter = "PDF files (*.pdf)|*.pdf"
                openFileDialog.Title = "Select Geotechnical Report PDF"

                If openFileDialog.ShowDialog() = DialogResult.OK Then
                    Dim pdfPath As String = openFileDialog.FileName

                    ' Step 2: Load the schema instructions file
                    Dim instructionFilePath As String = DeepEX_BoringExtractor.SchemaInstructionsFileLocation
                    Dim instructionsText As String = System.IO.File.ReadAllText(instructionFilePath)

                    ' Step 3: Call the AI assistant
                    Dim response As String = Await CallBoringAIAssistantAsync(pdfPath, instructionFilePath, "Extract all borings and samples as defined by the schema.", "YOUR_ASSISTANT_ID", "gpt-4.1", 0.0)

                    ' Parse the JSON response from OpenAI and extract the "content" from the assistant reply
                    Dim aiResponseList As New List(Of String)
                    Try
                        Dim jsonResponse = Newtonsoft.Json.Linq.JObject.Parse(response)

                        ' The assistant response should be an array of messages under choices[0].message.content
                        Dim choices = DirectCast(jsonResponse("choices"), Newtonsoft.Json.Linq.JArray)
                        For Each choice As Newtonsoft.Json.Linq.JObject In choices
                            Dim content As String = CType(choice("message")("content"), String)
                            aiResponseList.Add(content)
                        Next
                    Catch ex As Exception
                        MessageBox.Show("Error: " & ex.Message, "AI Import Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try

                    ' Optionally: validate and pretty-print if response is JSON
                    Dim parsed As Newtonsoft.Json.Linq.JObject
                    Try
                        parsed = Newtonsoft.Json.Linq.JObject.Parse(aiResponseList(0))
                    Catch ex As Exception
                        MessageBox.Show("Error: " & ex.Message, "AI Import Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        Exit Sub
                    End Try
                    Dim nicelyFormatted As String = parsed.ToString(Newtonsoft.Json.Formatting.Indented)

                    ' Display for testing
                    MessageBox.Show(nicelyFormatted, "Extracted Boring Data")

                End If

            Catch ex As Exception
                MessageBox.Show("Error: " & ex.Message, "AI Import Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End Sub

        ''' <summary>
        ''' Uploads a PDF file to OpenAI for use by the borings assistant.
        ''' </summary>
        ''' <param name="filePath">Full path to the PDF file to upload.</param>
        ''' <returns>The id of the uploaded file.</returns>
        Private Async Function UploadPdfAsyncToBoringAssistant(filePath As String) As Task(Of String)
            Using httpClient As New Net.Http.HttpClient()
                httpClient.DefaultRequestHeaders.Authorization = New Net.Http.Headers.AuthenticationHeaderValue("Bearer", MOD_AI_Chat_Client.GetAgent())

                Using form As New Net.Http.MultipartFormDataContent()
                    Dim fileBytes As Object = System.IO.File.ReadAllBytes(filePath)
                    Dim fileContent = New Net.Http.ByteArrayContent(fileBytes)
                    fileContent.Headers.ContentType = New Net.Http.Headers.MediaTypeHeaderValue("application/pdf")
                    form.Add(fileContent, "file", System.IO.Path.GetFileName(filePath))
                    form.Add(New Net.Http.StringContent("assistants"), "purpose")

                    Dim uploadResponse As Object = Await httpClient.PostAsync("https://api.openai.com/v1/files", form)
                    Dim responseText As Object = Await uploadResponse.Content.ReadAsStringAsync()
                    Dim uploadJson = Newtonsoft.Json.Linq.JObject.Parse(responseText)
                    Dim fileID As String = uploadJson("id").ToString()
                    Return fileID
                End Using
            End Using
        End Function
    End Class
End Namespace
