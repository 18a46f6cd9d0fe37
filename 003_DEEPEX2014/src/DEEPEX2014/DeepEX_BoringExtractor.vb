' Uploads a PDF to the OpenAI files endpoint, asks the responses endpoint to extract borings and
' samples shaped by a JSON schema file, and writes the returned JSON into a timestamped file.
' RunAsync drives the sequence: upload, extract, delete the uploaded file, then save. Two shared
' fields configure every instance. The schema path must be set before RunAsync, and the output
' folder falls back to TXTdata\AI_Imports under ParentDirectory when blank. All requests go
' through one HttpClient carrying the bearer key set in the constructor.
Imports System.IO
Imports System.Net.Http
Imports System.Net.Http.Headers
Imports System.Text
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Namespace DEEPEX2014
Public Class DeepEX_BoringExtractor
    Private ReadOnly _apiKey As String
    Private ReadOnly _http As HttpClient
    Public Shared SchemaInstructionsFileLocation As String = ""
    Public Shared OutputFolderLocation As String = ""

    ''' <summary>
    ''' An explicit apiKey takes precedence over the OPENAI_API_KEY environment variable. If both
    ''' are null or whitespace, construction throws before any client is created.
    ''' </summary>
    Public Sub New(Optional apiKey As String = Nothing)
        _apiKey = If(apiKey, Environment.GetEnvironmentVariable("OPENAI_API_KEY"))
        If String.IsNullOrWhiteSpace(_apiKey) Then
            Throw New InvalidOperationException("Set OPENAI_API_KEY env var or pass apiKey.")
        End If
        _http = New HttpClient()
        _http.DefaultRequestHeaders.Authorization = New AuthenticationHeaderValue("Bearer", _apiKey)
    End Sub

    ''' <summary>
    ''' The resolved folder is written back to the shared field, so later saves from any instance
    ''' reuse the same path.
    ''' </summary>
    Private Function EnsureOutputFolder() As String
        Dim folder As String = OutputFolderLocation
        If String.IsNullOrWhiteSpace(folder) Then
            folder = Path.Combine(ParentDirectory, "TXTdata", "AI_Imports")
        End If
        If Not Directory.Exists(folder) Then Directory.CreateDirectory(folder)
        OutputFolderLocation = folder
        Return folder
    End Function

    Public Function SaveJsonOutputs(baseName As String, jsonText As String) As String
        Dim folder = EnsureOutputFolder()
        ' The timestamp has one-second resolution, so saving base name "B12" twice within the same
        ' second yields the same B12_yyyyMMdd_HHmmss.json path, and WriteAllText overwrites the
        ' first file.
        Dim timestamp = DateTime.Now.ToString("yyyyMMdd_HHmmss")
        Dim filePath = Path.Combine(folder, $"{baseName}_{timestamp}.json")
        ' The text is parsed before writing, so model output that is not valid JSON throws here
        ' and no file is created.
        File.WriteAllText(filePath, JToken.Parse(jsonText).ToString(Formatting.Indented))
        Return filePath
    End Function

    Public Async Function RunAsync(
    pdfPath As String,
    Optional userInstruction As String = "Extract all borings and samples as defined by the schema.",
    Optional assistantId As String = "asst_YOUR_ASSISTANT_ID",
    Optional model As String = "gpt-4o"
) As Task(Of String)
        ' This setting is checked before uploading, so a missing schema path fails without sending
        ' anything.
        If String.IsNullOrWhiteSpace(SchemaInstructionsFileLocation) Then Throw New InvalidOperationException("SchemaInstructionsFileLocation is not set.")

        Dim fileId = Await UploadPdfAsync(pdfPath)
        Dim raw As String = Nothing
        Dim failure As Exception = Nothing
        ' The exception is held rather than rethrown at once, so the uploaded file is deleted
        ' whether or not extraction succeeds. ExceptionDispatchInfo then rethrows it with its
        ' original stack trace.
        Try
            raw = Await ExtractBoringsWithAssistantAsync(fileId, SchemaInstructionsFileLocation, userInstruction, assistantId, model)
        Catch ex As Exception
            failure = ex
        End Try
        Await DeleteUploadedFileAsync(fileId)
        If failure IsNot Nothing Then System.Runtime.ExceptionServices.ExceptionDispatchInfo.Capture(failure).Throw()
        Dim baseName = Path.GetFileNameWithoutExtension(pdfPath)
        Return SaveJsonOutputs(baseName, raw)
    End Function

    ''' <summary>
    ''' Deletion is best effort: HttpRequestException is swallowed and the response status is never
    ''' checked, so a failed delete cannot hide the extraction outcome.
    ''' </summary>
    Private Async Function DeleteUploadedFileAsync(fileId As String) As Task
        Try
            Using resp = Await _http.DeleteAsync("https://api.openai.com/v1/files/" & Uri.EscapeDataString(fileId))
            End Using
        Catch ex As HttpRequestException
        End Try
    End Function

    ''' <summary>
    ''' Returns the server-assigned id from the "id" field of the upload response. A non-success
    ''' status throws with the status code and the response body. The whole PDF is read into memory
    ''' before sending.
    ''' </summary>
    Public Async Function UploadPdfAsync(pdfPath As String) As Task(Of String)
        If Not File.Exists(pdfPath) Then Throw New FileNotFoundException(pdfPath)

        Dim filesUrl = "https://api.openai.com/v1/files"

        Using form As New MultipartFormDataContent()
            ' The "assistants" purpose field is sent alongside the file part in the same multipart
            ' form.
            form.Add(New StringContent("assistants"), "purpose")
            Dim pdfBytes = File.ReadAllBytes(pdfPath)
            Dim fileContent As New ByteArrayContent(pdfBytes)
            fileContent.Headers.ContentType = MediaTypeHeaderValue.Parse("application/pdf")
            form.Add(fileContent, "file", Path.GetFileName(pdfPath))

            Dim uploadResp = Await _http.PostAsync(filesUrl, form)
            Dim uploadBody = Await uploadResp.Content.ReadAsStringAsync()
            If Not uploadResp.IsSuccessStatusCode Then
                Throw New Exception($"File upload failed: {uploadResp.StatusCode} {uploadBody}")
            End If
            Dim doc = JObject.Parse(uploadBody)
            Return doc("id").ToString()
        End Using
    End Function

    Public Async Function ExtractBoringsWithAssistantAsync(
    fileId As String,
    schemaInstructionsPath As String,
    Optional userInstruction As String = "Extract all borings and samples as defined by the schema.",
    Optional assistantId As String = "asst_YOUR_ASSISTANT_ID",
    Optional model As String = "gpt-4o",
    Optional temperature As Double = 0.0
) As Task(Of String)
        If Not File.Exists(schemaInstructionsPath) Then
            Throw New FileNotFoundException("Schema+Instructions JSON not found.", schemaInstructionsPath)
        End If

        ' The schema file's whole JSON object is passed unchanged as the json_schema value of
        ' response_format.
        Dim templateSchema As JObject = JObject.Parse(File.ReadAllText(schemaInstructionsPath))
        Dim responsesUrl = "https://api.openai.com/v1/responses"

        ' The default temperature of 0.0 is sent explicitly with every request.
        Dim payload As JObject = New JObject From {
        {"assistant_id", assistantId},
        {"instructions", "Use the schema and embedded guidance provided."},
        {"model", model},
        {"input", New JArray From {
            New JObject From {
                {"role", "user"},
                {"content", userInstruction}
            }
        }},
        {"attachments", New JArray From {
            New JObject From {
                {"file_id", fileId}
            }
        }},
            {"response_format", New JObject From {
                {"type", "json_schema"},
                {"json_schema", templateSchema}
        }},
        {"temperature", temperature}
    }


        Dim content = New StringContent(payload.ToString(), Encoding.UTF8, "application/json")
        Dim resp = Await _http.PostAsync(responsesUrl, content)
        Dim body = Await resp.Content.ReadAsStringAsync()
        If Not resp.IsSuccessStatusCode Then
            Throw New Exception($"Extraction failed: {resp.StatusCode} {body}")
        End If

        Dim doc = JObject.Parse(body)
        ' Only the text of the first content part of the first output entry is returned; any
        ' further entries or parts are ignored.
        Dim outputText As String = doc("output")(0)("content")(0)("text").ToString()

        Return outputText
    End Function
End Class
End Namespace
