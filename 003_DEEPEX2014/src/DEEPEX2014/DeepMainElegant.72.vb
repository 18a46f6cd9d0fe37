' Sends boring-log PDFs to an AI service to extract borings and samples. The older routine builds
' a JSON request with a file id, instruction and schema, posts it with HttpClient and parses the
' reply. The current routine checks that the schema instructions file exists and hands the PDF and
' schema paths to MOD_AI_Chat_Client, returning its string result unchanged.
#Region "Imports"
Imports System.IO
Imports System.Net.Http
Imports System.Text
Imports Newtonsoft.Json.Linq
#End Region

Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits System.Windows.Forms.Form

#Region "Functions Subroutines"

    Private Async Function CallBoringAIAssistantAsync_OLD(fileId As String, schemaText As String) As Task(Of JObject)
        ' The Using block disposes the client when the function ends, including the early Nothing
        ' return.
        Using client As New HttpClient()
            ' When GetAgent yields Nothing, the function returns Nothing before any request is
            ' built or sent.
            Dim apiKey As String = MOD_AI_Chat_Client.GetAgent()
            If apiKey Is Nothing Then Return Nothing

            ' The key goes in as a Bearer token on this client's default headers, so it applies
            ' only to requests made here.
            client.DefaultRequestHeaders.Authorization = New System.Net.Http.Headers.AuthenticationHeaderValue("Bearer", apiKey)

            ' Corrected payload
            Dim payload = New JObject(
            New JProperty("assistant_id", "asst_YOUR_ASSISTANT_ID"),
            New JProperty("instructions", "Use the schema and embedded guidance provided."),
            New JProperty("model", "gpt-4.1"),
            New JProperty("input", New JArray(
                New JObject(
                    New JProperty("role", "user"),
                    New JProperty("content", "Extract boring logs and samples as defined by schema.")
                )
            )),
            New JProperty("attachments", New JArray(
                New JObject(
                    New JProperty("file_id", fileId)
                )
            )),
            New JProperty("response_format", New JObject(
                New JProperty("type", "json_schema"),
                New JProperty("json_schema", JObject.Parse(schemaText))
            ))
        )

            ' The payload is serialized as indented JSON text and sent as UTF-8 with a JSON
            ' content type.
            Dim content As New StringContent(payload.ToString(), Encoding.UTF8, "application/json")
            Dim response = Await client.PostAsync("https://api.openai.com/v1/responses", content)
            Dim result = Await response.Content.ReadAsStringAsync()

            ' The body is parsed whatever the HTTP status, so an error reply also comes back as a
            ' JObject; a non-JSON body makes Parse throw.
            Return JObject.Parse(result)
        End Using
    End Function


    ''' <summary>
    ''' Extracts boring logs and samples from a PDF through the AI chat client,
    ''' using the given schema instructions file, and returns the client's result.
    ''' </summary>
    Public Async Function CallBoringAIAssistantAsync(
        PDFpath As String,
        schemaInstructionsPath As String,
        Optional userInstruction As String = "Extract all borings and samples as defined by the schema.",
        Optional assistantId As String = "asst_YOUR_ASSISTANT_ID",
        Optional model As String = "gpt-4.1",
        Optional temperature As Double = 0
    ) As Task(Of String)

        ' The schema instructions path is checked before any client is created or upload
        ' attempted.
        If Not File.Exists(schemaInstructionsPath) Then
            Throw New FileNotFoundException("Could not find PDF file", schemaInstructionsPath)
        End If


        Dim success As String = ""
        Dim grabClient As New MOD_AI_Chat_Client


        ' The string returned here is passed straight back to the caller as the function's result.
        Dim newPdfFileId As String = Await grabClient.AttachPdfToAssistantAsync("BoringPDFextractor", userInstruction, PDFpath, schemaInstructionsPath)

        Return newPdfFileId

    End Function

#End Region


#Region "ZedGraph"
    ' DEX FUNCTIONS
    Public Delegate Sub delChangeText(ByVal S As String)


#End Region

End Class
End Namespace
