' Talks to the OpenAI Assistants and chat-completions endpoints for the application. It keeps one
' conversation thread per user, saved to a local file, posts user messages into it, starts runs
' with a chosen assistant and reads the newest reply back. On first use SelectAssistant lists the
' account's assistants whose names contain the selection marker; when more than one matches, a
' one-shot chat completion acting as receptionist picks one by index, otherwise the single match
' is loaded. The API key lives in shared state, built from a fixed prefix plus text passed to
' Retrieve or read from a local key file. Callers send with SendMessage_Query and then poll
' get_messages; SaveConvertationInstance appends a thread as one JSON training line, and
' AttachPdfToAssistantAsync sends a PDF straight to chat completions.
Imports Newtonsoft.Json.Linq
Imports System.Net
Imports System.Text
Imports System.Text.Json
Imports System.Text.Json.Serialization
Imports DEEPEX2014
Imports System.Threading
Imports System.Net.Http

Namespace DEEPEX2014
''' <summary>
''' Thread id, history and receptionist state belong to each instance, while the key, the loaded
''' assistant and the HttpClient are Shared, so every instance uses the same key and the most
''' recently loaded assistant.
''' </summary>
Public Class MOD_AI_Chat_Client


    ''' <summary>
    ''' Set to True once GetResopnses has parsed at least one message; nothing in this class sets it
    ''' back to False.
    ''' </summary>
    Public Shared opened As Boolean = False
    ''' <summary>
    ''' Compared with the Integer field UseReseptionist; Unselected (0) means the next
    ''' SelectAssistant call must pick an assistant and replace the thread.
    ''' </summary>
    Public Enum ReceptionistState
        Unselected
        Selected_No_Receptionist
        Selected_With_Receptionist

    End Enum
    '/////////////////
    Public Shared Locked As Boolean = False
    ''' <summary>
    ''' Starts as the bare key prefix, and Retrieve or RetrieveKeyLocally append the rest; equality
    ''' with the bare prefix is the test for "no key loaded yet".
    ''' </summary>
    Private Shared Sk_Agent As String = "sk-proj-"


    '/////////////////
    Public Class GPT_Message
        ''' <summary>
        ''' Role text as the API uses it, such as "user", "assistant" or "system"; get_messages
        ''' treats any role other than "user" as a reply.
        ''' </summary>
        Public Property Role As String
        Public Property Content As String
        ''' <summary>
        ''' SelectResponse uses this value to find the newest message, so it must come from the
        ''' server's created_at and not from the local clock.
        ''' </summary>
        Public Property Timestamp As DateTime ' Timestamp of the message

    End Class

    ''' <summary>
    ''' An assistant id and its raw name; the name also serves as the description shown to the
    ''' receptionist.
    ''' </summary>
    Public Class PickAssistant
        Public description As String
        Public ID As String

        Public Sub New()

        End Sub
        Public Sub New(ByVal AssistantID As String,
                       ByVal Assistant_name As String)

            ID = AssistantID
            description = Assistant_name
        End Sub
    End Class

    ''' <summary>
    ''' Holds a subset of an assistant's settings; tools, resources, metadata and response_format
    ''' stay as raw JSON text.
    ''' </summary>
    Public Class OpenAI_Assistant
        Public Name As String
        Public ID As String
        Public instructions As String
        Public Model As String
        Public top_p As Double
        Public Temperature As Double
        Public response_format As String
        Public tools As String
        Public Tools_Resorses As String
        Public metadata As String
        Public Sub New()

        End Sub
        ''' <summary>
        ''' top_p and temperature arrive as text and are converted to Double on assignment; a JSON
        ''' null gives "", the conversion throws, and the Try leaves every later field unset while
        ''' Model, instructions, ID and Name keep their values.
        ''' </summary>
        Public Sub New(ByVal AssistantID As String,
                       ByVal Assistant_name As String,
                       ByVal Assistant_model As String,
                       ByVal Assistant_Instrtuctions As String,
                       ByVal Assistant_tools As String,
                       ByVal Assistant_top_p As String,
                       ByVal Assistant_temperature As String,
                       ByVal Assistant_reasoning_effort As String,
                       ByVal Assistant_tool_resources As String,
                       ByVal Assistant_metadata As String,
                       ByVal Assistant_response_format As String)
            Try


                Model = Assistant_model
                instructions = Assistant_Instrtuctions
                ID = AssistantID
                Name = Assistant_name
                top_p = Assistant_top_p
                Temperature = Assistant_temperature
                response_format = Assistant_response_format
                Tools_Resorses = Assistant_tool_resources
                metadata = Assistant_metadata
            Catch ex As Exception

            End Try
        End Sub
    End Class

    ''' <summary>
    ''' Prefix of the receptionist's system prompt; CreateAssistantQuery appends one "index:
    ''' description" line per assistant, so the expected reply is a list index.
    ''' </summary>
    Public GPT_Receptionist_instructions As String = "
        You will respond to the users message with just an integer corresponding to the assistant that is more suitable to use. If you are not 100% sure of the right assistant then the default response should be the integer corresponding to ""Assistant for DeepEX model generation"".

        The integers corresponding to the assistant are:


 "


    '//////////////////////////////////////////////////////////////////////////////////////////

    Dim DontSwitch As Boolean = False
    ''' <summary>
    ''' Rebuilt from the server by GetResopnses on every poll, so it mirrors the thread instead of
    ''' growing as a local log.
    ''' </summary>
    Private GPT_chat_History As List(Of GPT_Message) = New List(Of GPT_Message)()
    ''' <summary>
    ''' Full thread id; save_threadID stores only the part after the first underscore, and
    ''' load_threadID adds the "thread_" prefix back.
    ''' </summary>
    Private UserThreadID As String = ""
    Public QueryInstructions As String = ""
    ''' <summary>
    ''' Holds a ReceptionistState value as Integer; CLEARMessages and an &amp;SWITCH&amp; reply
    ''' reset it to 0, which forces a new selection and a new thread on the next send.
    ''' </summary>
    Public UseReseptionist As Integer = 0
    ''' <summary>
    ''' Last question sent, kept so get_messages can resend it after the assistant asks to switch.
    ''' </summary>
    Public OpenAi_question As GPT_Message = New GPT_Message()
    ''' <summary>
    ''' Set when SendMessage_Query fails; this class never clears it.
    ''' </summary>
    Public CouldNotConnect As Boolean = False
    ''' <summary>
    ''' Set once CreateMessage has used up its retries.
    ''' </summary>
    Public MessageAbort As Boolean = False

    '////////////////////////////////////////////////////////////////////////////////////////////

    Public selection As String = "*"
    ' Create an instance of HttpClient
    Private Shared ReadOnly http As HttpClient = New HttpClient(New HttpClientHandler() With {
    .AutomaticDecompression = System.Net.DecompressionMethods.GZip Or System.Net.DecompressionMethods.Deflate
    })
    ''' <summary>
    ''' Filled by RetrieveAssistants; positions in this list are the integers the receptionist
    ''' prompt lists and its reply is used to index.
    ''' </summary>
    Private Assistants As List(Of PickAssistant) = New List(Of PickAssistant)()
    ''' <summary>
    ''' Shared and Nothing until RetrieveAssistant succeeds; while it is Nothing, the run step in
    ''' SendMessage_Query throws and is reported as a connection failure.
    ''' </summary>
    Shared Deep_Assistant As OpenAI_Assistant
    Public BoringResponse As String = ""

    ''' <summary>
    ''' Runs once before the class is first used, which is while HttpClient settings such as Timeout
    ''' can still be changed.
    ''' </summary>
    Shared Sub New()
        http.Timeout = TimeSpan.FromMinutes(5)
    End Sub

    '//////////////////////////////////////////////////
    Public Shared Sub Retrieve(agent As String)
        ' Appends on every call, so calling twice doubles the suffix; afterwards
        ' RetrieveKeyLocally does nothing because the key no longer equals the bare prefix.
        Sk_Agent = Sk_Agent + agent
    End Sub

    ''' <summary>
    ''' When VersionRelease is set, returns whatever key Retrieve has built; otherwise a throwaway
    ''' instance exists only to call the instance method RetrieveKeyLocally, which fills the shared
    ''' key from the key file.
    ''' </summary>
    Public Shared Function GetAgent() As String
        If VersionRelease Then

            Return Sk_Agent

        End If

        Dim operationPass As New MOD_AI_Chat_Client
        operationPass.RetrieveKeyLocally()
        Return Sk_Agent
    End Function

    ''' <summary>
    ''' Builds a one-off prompt list for SendToReceptionist without touching the thread history.
    ''' </summary>
    Private Sub AppendMessage(ByVal MessageList As List(Of GPT_Message), ByVal MSG_role As String, ByVal MSG_content As String, ByVal MSG_date As DateTime)
        ' Create a new GPT_Message object
        Dim newMessage As New GPT_Message() With {
                .Role = MSG_role,
                .Content = MSG_content,
                .Timestamp = MSG_date
            }

        ' Add the new message to the list
        MessageList.Add(newMessage)
    End Sub
    ''' <summary>
    ''' Writes into GPT_chat_History; GetResopnses is its only caller here.
    ''' </summary>
    Private Sub AppendMessage(ByVal MSG_role As String, ByVal MSG_content As String, ByVal MSG_date As DateTime)
        ' Create a new GPT_Message object
        Dim newMessage As New GPT_Message() With {
                .Role = MSG_role,
                .Content = MSG_content,
                .Timestamp = MSG_date
            }

        ' Add the new message to the list
        GPT_chat_History.Add(newMessage)
    End Sub
    ''' <summary>
    ''' Only runs assistant selection, and on first use thread replacement, for the message; it does
    ''' not post the message to a thread.
    ''' </summary>
    Public Sub Send_User_Message(ByVal MSG_role As String,
                                 ByVal MSG_content As String,
                                 ByVal MSG_date As DateTime)

        Dim user_input_message As New GPT_Message With {
                .Role = MSG_role,
                .Content = MSG_content,
                .Timestamp = MSG_date
            }
        SelectAssistant(user_input_message)


    End Sub
    ''' <summary>
    ''' Order matters: key, then assistant selection (which may replace the thread), then posting
    ''' the message to the current thread id, then starting a run. The reply is not awaited here;
    ''' callers poll get_messages.
    ''' </summary>
    Public Sub SendMessage_Query(ByRef UserMessage As GPT_Message)

        Try
            ' Release builds narrow the assistant list to names containing "#", while other builds
            ' load the key from file and keep the current selection marker.
            If VersionRelease Then
                selection = "#"
            Else

                RetrieveKeyLocally()
            End If

            'need to create a message based on a user prompt and a thread. if the thread is not recorded then i need to select an perform an update on the thread and run the message.
            OpenAi_question = UserMessage
            SelectAssistant(UserMessage)
            CreateMessage(UserThreadID, UserMessage)
            ' RunThreadWithAssistant swallows its own errors, so only a Nothing Deep_Assistant
            ' (NullReferenceException on .ID) or earlier failures reach the catch below.
            RunThreadWithAssistant(UserThreadID, Deep_Assistant.ID)
            Dim dette = 0
        Catch ex As Exception
            MsgBox("Could not connect to DeepEX Assistant. Please make sure you have a stable internet connection. If a stable connection exists then restart the application.")
            CouldNotConnect = True
        End Try


    End Sub
    ''' <summary>
    ''' Refetches the thread and returns its newest message. It returns Nothing while the newest
    ''' message is still the user's (the run has not answered yet), after a switch resend, or on any
    ''' error, so callers poll until they get a message.
    ''' </summary>
    Public Function get_messages() As GPT_Message

        Try
            GetResopnses(UserThreadID)
            Dim response_message As GPT_Message = SelectResponse()

            ' The reply is cut at the first occurrence of this marker character, and everything
            ' after it is dropped.
            If response_message.Content.Contains("ã") Then

                response_message.Content = response_message.Content.Substring(0, response_message.Content.IndexOf("ã"))
            End If



            ' The newest message being the user's means no assistant reply exists yet, so the code
            ' falls through to return Nothing.
            If response_message.Role <> "user" Then

                ' &SWITCH& in a reply resets receptionist selection for the next send, and
                ' DontSwitch makes CreateMessage append the instruction not to return the marker
                ' again.
                If response_message.Content.Contains("&SWITCH&") Then
                    DontSwitch = True
                    UseReseptionist = 0
                    response_message.Content = response_message.Content.Replace("&SWITCH&", "")
                    ' Example: "&SWITCH&Try the other tool please" leaves 25 characters with no
                    ' brace and is shown to the user; "&SWITCH&{…}" or a short remainder causes
                    ' the saved question to be resent and Nothing to be returned.
                    If response_message.Content.Length > 20 And response_message.Content.Contains("{") = False Then
                        Return response_message


                    Else
                        ' With UseReseptionist now 0, SendMessage_Query selects again and replaces
                        ' the thread before posting the saved question.
                        SendMessage_Query(OpenAi_question)
                        Return Nothing

                    End If
                Else
                    DontSwitch = False
                    Return response_message

                End If
            End If
        Catch ex As Exception

        End Try
        Return Nothing
    End Function

    '///////////////////////////////////////////
    Private Sub CreateThreadController()


        ' An existing thread is deleted first so the old conversation is not reused, and a new one
        ' is created either way; DeleteThread handles WebException itself, and the catch covers
        ' any other error.
        If UserThreadID <> "" Then

            Try
                DeleteThread(UserThreadID)
                CreateThread()
            Catch ex As Exception
                CreateThread()
            End Try

        Else
            CreateThread()
        End If

    End Sub
    ''' <summary>
    ''' Linear scan for the latest Timestamp; the comparison is strict, so ties keep the earlier
    ''' index. Example: 10:00, 10:05, 10:05 gives index 1. An empty history throws on the first
    ''' element, and get_messages catches that and returns Nothing.
    ''' </summary>
    Private Function SelectResponse() As GPT_Message
        Dim choice As New GPT_Message
        Dim currentTime As DateTime = GPT_chat_History(0).Timestamp()
        Dim ChoiceIndex As Integer = 0
        For i As Integer = 0 To GPT_chat_History.Count - 1
            If currentTime < GPT_chat_History(i).Timestamp() Then
                ChoiceIndex = i
                currentTime = GPT_chat_History(i).Timestamp()
            End If
        Next
        choice = GPT_chat_History.Item(ChoiceIndex)
        Return choice

    End Function
    ''' <summary>
    ''' Clears the history before fetching, so a failed fetch leaves it empty: listmessages returns
    ''' "", JObject.Parse throws, and the exception reaches get_messages.
    ''' </summary>
    Private Sub GetResopnses(ByRef ThreadId As String)
        If ThreadId <> "" Then
            GPT_chat_History.Clear()
            Dim resp As String = listmessages(UserThreadID)
            Dim response_json = JObject.Parse(resp)
            Dim dataArray = response_json("data")
            Dim messages As New List(Of GPT_Message)

            For Each item In dataArray

                Try

                    ' Messages whose first content part has no text.value throw here and are
                    ' skipped by the per-item Try, so they never enter the history.
                    Dim content As String = item("content")(0)("text")("value").ToString()
                    Dim role As String = item("role").ToString()
                    Dim created_ut As String = item("created_at").ToString()
                    ' created_at is Unix seconds as text, converted to Double when passed.
                    Dim created_date = UnixTimestampToDate(created_ut)
                    AppendMessage(role, content, created_date)
                    opened = True
                Catch ex As Exception
                End Try
            Next

        End If
    End Sub

    ''' <summary>
    ''' Adds the seconds to the Unix epoch in UTC, then converts to the machine's local zone; for
    ''' example 90 gives the epoch plus one minute thirty seconds, shifted by the local offset.
    ''' </summary>
    Public Function UnixTimestampToDate(unixTimestamp As Double) As DateTime
        Dim dateTime As New DateTime(1970, 1, 1, 0, 0, 0, DateTimeKind.Utc)
        Return dateTime.AddSeconds(unixTimestamp).ToLocalTime()
    End Function
    ''' <summary>
    ''' The next send will select an assistant again and replace the thread.
    ''' </summary>
    Public Sub CLEARMessages()
        UseReseptionist = 0
        GPT_chat_History.Clear()
    End Sub

    ''' <summary>
    ''' Creates a thread with an empty POST body. On success it stores and saves the new id; on any
    ''' failure it clears the id and saves an empty value, so the next load_threadID finds no
    ''' thread.
    ''' </summary>
    Private Sub CreateThread(Optional ByVal Assistantid As String = "")
        If Assistantid <> "" Then
        End If



        Dim ThreadUrl As String = "https://api.openai.com/v1/threads"

        ' Metadata for the thread
        Dim metadata As String = ""

        ' Convert the metadata object to a byte array (UTF-8 encoded JSON)
        Dim BodyReq As Byte() = Encoding.UTF8.GetBytes(metadata)

        ' A new WebClient per request, disposed by Using; every call in this class sends the
        ' Bearer key and the assistants=v2 beta header.
        Using client As New WebClient()
            Try
                ' Set custom headers for the request

                client.Headers(HttpRequestHeader.Authorization) = "Bearer " & Sk_Agent
                client.Headers.Add("OpenAI-Beta", "assistants=v2")
                client.Headers(HttpRequestHeader.ContentType) = "application/json"

                ' Send the POST request with the JSON body
                Dim result As String = client.UploadString(ThreadUrl, "POST", metadata)

                ' Process the result (thread data)
                Dim threadData As Object = JsonSerializer.Deserialize(Of Dictionary(Of String, Object))(result)

                ' Extract and save the thread ID
                If threadData.ContainsKey("id") Then
                    UserThreadID = threadData("id").ToString()
                    save_threadID()
                End If

            Catch ex As Exception
                UserThreadID = ""
                save_threadID()
            End Try
        End Using

    End Sub

    ''' <summary>
    ''' Returns the thread JSON, or "" when the body is empty or a WebException occurs; the error
    ''' body is written to the console, and other exception types propagate.
    ''' </summary>
    Private Function RetrieveThread(ByRef ThreadId As String) As String

        ' Define the URL for the retrieving the assistant
        Dim RetrieveUrl As String = "https://api.openai.com/v1/threads/" & ThreadId

        Try
            ' Make the GET request
            Using client As New WebClient()
                client.Headers(HttpRequestHeader.Authorization) = "Bearer " & Sk_Agent
                client.Headers(HttpRequestHeader.ContentType) = "application/json"
                client.Headers.Add("OpenAI-Beta", "assistants=v2")

                ' Retrieve the response
                Dim check As String = client.DownloadString(RetrieveUrl)
                If check <> "" Then
                    Return check
                End If
            End Using

        Catch ex As WebException
            ' Handle any web exceptions (e.g., network issues, invalid requests, authentication failures)
            If ex.Response IsNot Nothing Then
                Using reader As New System.IO.StreamReader(ex.Response.GetResponseStream())
                    Dim errorMessage As String = reader.ReadToEnd()
                    Console.WriteLine("Error: " & errorMessage)
                End Using
            Else
                Console.WriteLine("WebException occurred: " & ex.Message)
            End If
        End Try
        Return ""
    End Function
    Private Sub UpdateThread(ByRef ThreadId As String, ByRef MessageToSend As GPT_Message)

        Dim check_thread As Boolean = False
        Dim add_message_to_thread_uri As String = "https://api.openai.com/v1/threads/" & ThreadId
        Dim MessageToSend_json As String = "{
            ""role"": """ + MessageToSend.Role + """,
            ""content"": """ + MessageToSend.Content + """
        }"
        Try
            ' Make the GET request
            Using client As New WebClient()
                client.Headers(HttpRequestHeader.Authorization) = "Bearer " & Sk_Agent
                client.Headers(HttpRequestHeader.ContentType) = "application/json"
                client.Headers.Add("OpenAI-Beta", "assistants=v2")

                ' Retrieve the response
                Dim check As String = client.DownloadString(add_message_to_thread_uri)
                If check <> "" Then
                    check_thread = True
                Else

                End If
            End Using

        Catch ex As WebException
            ' Handle any web exceptions (e.g., network issues, invalid requests, authentication failures)
            If ex.Response IsNot Nothing Then
                Using reader As New System.IO.StreamReader(ex.Response.GetResponseStream())
                    Dim errorMessage As String = reader.ReadToEnd()
                    Console.WriteLine("Error: " & errorMessage)
                End Using
            Else
                Console.WriteLine("WebException occurred: " & ex.Message)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the response body contains "true"; any other body, or a WebException
    ''' whose error body is logged, gives False.
    ''' </summary>
    Private Function DeleteThread(ByRef ThreadId As String) As Boolean


        ' Define the URL for the delete thread API endpoint
        Dim deleteUrl As String = $"https://api.openai.com/v1/threads/{ThreadId}"

        ' Create the HttpWebRequest object
        Dim request As HttpWebRequest = CType(WebRequest.Create(deleteUrl), HttpWebRequest)

        ' Set the method to DELETE
        request.Method = "DELETE"

        ' Set the necessary headers
        request.Headers.Add("Authorization", "Bearer " & Sk_Agent)
        request.Headers.Add("OpenAI-Beta", "assistants=v2")
        request.ContentType = "application/json"


        ' Get the response
        Try
            Dim response As HttpWebResponse = CType(request.GetResponse(), HttpWebResponse)

            ' Read the response stream
            Using stream = response.GetResponseStream()
                Using reader As New System.IO.StreamReader(stream)
                    Dim result As String = reader.ReadToEnd()
                    If result.Contains("true") Then
                        Return True


                    End If
                    Console.WriteLine("Thread deleted successfully: " & result)
                End Using
            End Using

        Catch ex As WebException
            ' Handle web exceptions (e.g., error response)
            If ex.Response IsNot Nothing Then
                Using responseStream As HttpWebResponse = CType(ex.Response, HttpWebResponse)
                    Using reader As New System.IO.StreamReader(responseStream.GetResponseStream())
                        Dim errorResponse As String = reader.ReadToEnd()
                        Console.WriteLine("Failed to delete thread: " & errorResponse)
                    End Using
                End Using
            Else
                Console.WriteLine("Request error: " & ex.Message)
            End If
        End Try
        Return False
    End Function
    ''' <summary>
    ''' Reads choices[0].message.content, which may be a string or an array of parts whose text is
    ''' either a plain string or an object with value. Missing pieces give bracketed placeholder
    ''' text instead of exceptions, though invalid JSON still throws in Parse. Example:
    ''' [{"text":"Hi"},{"text":{"value":" there"}}] gives "Hi there".
    ''' </summary>
    Private Function ExtractAssistantText(ByVal jsonResponse As String) As String
        Dim root = Newtonsoft.Json.Linq.JObject.Parse(jsonResponse)
        Dim choicesToken = root("choices")

        If choicesToken Is Nothing OrElse Not choicesToken.Any() Then
            Return "[no choices]"
        End If

        ' Get first choice
        Dim lastChoice = choicesToken(0)
        Dim messageToken = lastChoice("message")
        If messageToken Is Nothing Then
            Return "[no message]"
        End If

        Dim contentToken = messageToken("content")
        If contentToken Is Nothing Then
            Return "[no content]"
        End If

        ' Handle both string and array formats
        If contentToken.Type = JTokenType.String Then
            Return CStr(contentToken)
        ElseIf contentToken.Type = JTokenType.Array Then
            Dim sb As New StringBuilder()

            For Each part As JToken In contentToken
                Dim partType = CStr(part("type"))

                ' Parts whose text is absent or of another shape are skipped silently.
                If Not part("text") Is Nothing AndAlso part("text").Type = JTokenType.String Then

                    sb.Append(CStr(part("text")))

                ElseIf part("text") IsNot Nothing AndAlso part("text").Type = JTokenType.Object AndAlso part("text")("value") IsNot Nothing Then

                    sb.Append(CStr(part("text")("value")))
                Else

                End If
            Next

            ' Trimmed after joining; when every part was empty the caller gets "[no text parts]"
            ' instead of "".
            Dim result = sb.ToString().Trim()
            Return If(result = "", "[no text parts]", result)
        Else
            Return "[unsupported content type: " & contentToken.Type.ToString() & "]"
        End If
    End Function

    ''' <summary>
    ''' The text escaped for use inside a hand-built JSON string: quotes, backslashes, line breaks,
    ''' tabs and other control characters.
    ''' </summary>
    Private Shared Function JsonEscaped(ByVal text As String) As String
        ' UnsafeRelaxedJsonEscaping leaves characters such as <, > and non-ASCII letters as they
        ' are and escapes only what JSON requires; the result has no surrounding quotes, so
        ' callers add them.
        Return JsonEncodedText.Encode(text, System.Text.Encodings.Web.JavaScriptEncoder.UnsafeRelaxedJsonEscaping).ToString()
    End Function

    ''' <summary>
    ''' Posts one message to the thread. The role is inserted unescaped, so it must be a plain role
    ''' name. The content is escaped, followed by a space and, when DontSwitch is set, the no-switch
    ''' note. Example: He said "hi" becomes He said \"hi\" with a trailing space.
    ''' </summary>
    Private Sub CreateMessage(ByRef threadId As String, ByRef MessageToSend As GPT_Message, Optional TimesMessageSent As Integer = 0)

        Dim messageUrl As String = "https://api.openai.com/v1/threads/" & threadId & "/messages"

        Dim UseReseptionistMessage As String = ""
        If DontSwitch Then
            UseReseptionistMessage = "(Don't Return &SWITCH&)"
        End If
        ' The content is JSON-escaped, so quotes, backslashes, line breaks, tabs and other control
        ' characters are valid inside the hand-built JSON string.
        Dim messageContent As String = JsonEscaped(MessageToSend.Content)
        Dim jsonContent As String = "{ 
            ""role"": """ + MessageToSend.Role + """,
            ""content"": """ + messageContent + " " + UseReseptionistMessage + """
        }"
        Dim jsonByteArray As Byte() = Encoding.UTF8.GetBytes(jsonContent)

        Using client As New WebClient()
            Try
                ' Set custom headers for the request
                client.Headers(HttpRequestHeader.Authorization) = "Bearer " & Sk_Agent
                client.Headers.Add("OpenAI-Beta", "assistants=v2")
                client.Headers(HttpRequestHeader.ContentType) = "application/json"

                ' Send the POST request with the byte array body
                Dim responseString As String = client.UploadString(messageUrl, "POST", jsonContent)

                ' Process the result (message data)
                Dim messageData As Object = JsonSerializer.Deserialize(Of Dictionary(Of String, Object))(responseString)

            Catch ex As Exception

                ' Retries with counts 1 to 10, which makes 11 attempts in all and 10 × 200 ms = 2
                ' s of blocking sleep on the calling thread before MessageAbort is set.
                If TimesMessageSent < 10 Then 'try for 2 seconds
                    Thread.Sleep(200)
                    CreateMessage(threadId, MessageToSend, TimesMessageSent + 1)
                Else
                    MessageAbort = True

                End If
            End Try
        End Using
    End Sub
    ''' <summary>
    ''' Returns the thread's message list JSON, or "" on a WebException, which makes the JSON parse
    ''' in GetResopnses fail.
    ''' </summary>
    Private Function listmessages(ByRef threadId) As String
        ' Define the values for your message
        Dim CheckResults As String = "" ' Content of the message

        ' Define the URL for the request


        Dim messageGetUrl As String = "https://api.openai.com/v1/threads/" & threadId & "/messages"


        Try
            Using client As New WebClient()
                client.Headers(HttpRequestHeader.Authorization) = "Bearer " & Sk_Agent
                client.Headers(HttpRequestHeader.ContentType) = "application/json"
                client.Headers.Add("OpenAI-Beta", "assistants=v2")

                CheckResults = client.DownloadString(messageGetUrl)
                Dim aa As Integer = 0
            End Using

        Catch ex As WebException
            ' Handle any web exceptions (e.g., network issues, invalid requests, authentication failures)
            'When running it on client mode it is possible no internet connection exists. and therefore
            'it is not necessary to catch exceptions. Just discard the connection and send a different message to the client i
        End Try
        Return CheckResults
    End Function

    ''' <summary>
    ''' Ascending order with a limit of 90 keeps the training export in chronological order; a
    ''' thread longer than that is cut to its first 90 messages.
    ''' </summary>
    Private Function Add_Conv_To_Train_listmessages(ByRef threadId) As String
        ' Define the values for your message
        Dim CheckResults As String = "" ' Content of the message

        ' Define the URL for the request
        Dim messageGetUrl As String = "https://api.openai.com/v1/threads/" & threadId & "/messages?order=asc&limit=90"


        Try
            Using client As New WebClient()
                client.Headers(HttpRequestHeader.Authorization) = "Bearer " & Sk_Agent
                client.Headers(HttpRequestHeader.ContentType) = "application/json"
                client.Headers.Add("OpenAI-Beta", "assistants=v2")

                CheckResults = client.DownloadString(messageGetUrl)
                Dim aa As Integer = 0
            End Using

        Catch ex As WebException
            ' Handle any web exceptions (e.g., network issues, invalid requests, authentication failures)
            'When running it on client mode it is possible no internet connection exists. and therefore
            'it is not necessary to catch exceptions. Just discard the connection and send a different message to the client i
        End Try
        Return CheckResults
    End Function
    ''' <summary>
    ''' Starts a run and does not wait for it to finish. Errors are swallowed, so a failed run shows
    ''' only as get_messages returning Nothing, because the newest message stays the user's.
    ''' </summary>
    Private Sub RunThreadWithAssistant(ByRef threadId As String, ByRef AssistantID As String)
        ' Define the URL for the run
        Dim createRunUrl As String = "https://api.openai.com/v1/threads/" & threadId & "/runs"

        ' Define the JSON content for the run
        Dim jsonContent As String = "{
            ""assistant_id"": """ + AssistantID + """
        }"

        ' Convert the message to a byte array (UTF-8 encoded JSON)
        Dim jsonByteArray As Byte() = Encoding.UTF8.GetBytes(jsonContent)

        Using client As New WebClient()
            Try
                ' Set custom headers for the request
                client.Headers(HttpRequestHeader.Authorization) = "Bearer " & Sk_Agent
                client.Headers.Add("OpenAI-Beta", "assistants=v2")
                client.Headers(HttpRequestHeader.ContentType) = "application/json"

                ' Send the POST request with the JSON body
                Dim responseString As String = client.UploadString(createRunUrl, "POST", jsonContent)
                Dim runData As Object = JsonSerializer.Deserialize(Of Dictionary(Of String, Object))(responseString)

            Catch ex As Exception
                ''do nothing
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Loads the saved thread id if none is held. While selection is pending it lists assistants,
    ''' uses the receptionist when more than one matches, or loads the single match, then replaces
    ''' the thread. With no matches, Item(0) throws to the caller.
    ''' </summary>
    Public Sub SelectAssistant(ByRef messageInput As GPT_Message)
        If UserThreadID = "" Then

            load_threadID()
        End If
        If UseReseptionist = ReceptionistState.Unselected Then
            QueryInstructions = ""
            RetrieveAssistants()
            If Assistants.Count > 1 Then
                ' The state is set before the receptionist is asked, so a failed receptionist call
                ' is not retried; Deep_Assistant keeps its previous value, or stays Nothing.
                UseReseptionist = ReceptionistState.Selected_With_Receptionist
                QueryInstructions += GPT_Receptionist_instructions
                CreateAssistantQuery(Assistants)
                SendToReceptionist(QueryInstructions, messageInput)
            Else
                RetrieveAssistant(Assistants.Item(0).ID)
                UseReseptionist = ReceptionistState.Selected_No_Receptionist
            End If
            ' Runs on every selection, so even a thread id just loaded from file is deleted and
            ' replaced, and each newly chosen assistant starts a fresh conversation.
            CreateThreadController()
        End If
    End Sub
    ''' <summary>
    ''' Index i is the assistant's position in the list, which the receptionist's reply is used to
    ''' index back into. Example with selection "*": names "*Docs*" and "Model *" give " 0: Docs"
    ''' and " 1: Model ", since Replace removes every occurrence.
    ''' </summary>
    Private Sub CreateAssistantQuery(ByRef PickAssistants As List(Of PickAssistant))
        For i As Integer = 0 To PickAssistants.Count - 1
            If PickAssistants(i).description.Contains(selection) Then

                QueryInstructions += " " + CStr(i) + ": " + PickAssistants(i).description.Replace(selection, "") + vbCrLf

            End If
        Next
    End Sub
    ''' <summary>
    ''' One-shot chat completion on gpt-4o-mini with the instructions as system message and the
    ''' user's text as user message; the reply is expected to be a bare list index.
    ''' </summary>
    Private Sub SendToReceptionist(ByRef Instructions As String, ByRef messageInput As GPT_Message)
        Dim gpt_url As String = "https://api.openai.com/v1/chat/completions"
        Dim newMessages As New List(Of GPT_Message)
        AppendMessage(newMessages, "system", Instructions, DateTime.Now)
        AppendMessage(newMessages, "user", messageInput.Content, DateTime.Now)
        ' Prepare the request body
        Dim Prompt_messages As New List(Of Object)
        For Each Item_message As GPT_Message In newMessages
            Prompt_messages.Add(New With {
                .role = Item_message.Role,
                .content = Item_message.Content
            })

        Next
        Dim requestBody As Object = New With {
                    .model = "gpt-4o-mini",
                    .messages = Prompt_messages
                }

        ' Anonymous-type properties serialize under their declared lower-case names, which are the
        ' field names the endpoint reads.
        Dim json = JsonSerializer.Serialize(requestBody)

        Using client As New WebClient()
            Try


                ' Set custom headers for the request
                client.Headers(HttpRequestHeader.Authorization) = "Bearer " & Sk_Agent
                client.Headers(HttpRequestHeader.ContentType) = "application/json"

                ' Send the POST request with the byte array body
                Dim responseString As String = client.UploadString(gpt_url, "POST", json)

                ' Process the result (message data)
                Dim messageData As Object

                messageData = JsonSerializer.Deserialize(Of Dictionary(Of String, Object))(responseString)

                ' Select the assistant named in the reply
                If messageData.ContainsKey("choices") Then
                    ' choices[0] is re-serialized to text and parsed again with JsonDocument to
                    ' reach message.content.
                    Dim assistantContent = messageData("choices")(0).ToString()
                    Dim contentReply = JsonDocument.Parse(assistantContent).RootElement()
                    Dim stri = contentReply.GetProperty("message").GetProperty("content").ToString
                    Try
                        ' The reply text is converted implicitly to an index, so "1" selects
                        ' Assistants(1); a non-numeric or out-of-range reply throws, is ignored,
                        ' and leaves Deep_Assistant unchanged.
                        RetrieveAssistant(Assistants(stri).ID)
                    Catch ex As Exception
                    End Try
                Else
                End If
            Catch ex As Exception
            End Try
        End Using
    End Sub
    ''' <summary>
    ''' Replaces Assistants with every listed assistant whose name contains selection. The list is
    ''' cleared only after a successful download, so after a WebException the old list remains;
    ''' other errors, such as a missing name, propagate.
    ''' </summary>
    Public Sub RetrieveAssistants()

        Dim url As String = "https://api.openai.com/v1/assistants"
        Dim CheckResults As String = ""
        Try
            Using client As New WebClient()
                client.Headers(HttpRequestHeader.Authorization) = "Bearer " & Sk_Agent
                client.Headers(HttpRequestHeader.ContentType) = "application/json"
                client.Headers.Add("OpenAI-Beta", "assistants=v2")
                CheckResults = client.DownloadString(url)
                Dim response_json = JObject.Parse(CheckResults)
                Dim dataArray = response_json("data")
                Assistants.Clear()
                For Each item In dataArray
                    If item("name").ToString.Contains(selection) Then
                        Assistants.Add(New PickAssistant(item("id").ToString, item("name").ToString))

                    End If
                Next
            End Using
        Catch ex As WebException
            ''do nothing
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the shared Deep_Assistant; if a field is missing, ToString on Nothing throws inside
    ''' the inner Try and the previous assistant stays loaded.
    ''' </summary>
    Private Sub RetrieveAssistant(ByRef Assistand_id As String)

        Dim url As String = "https://api.openai.com/v1/assistants/" + Assistand_id
        Dim CheckResults As String = ""
        Try
            Using client As New WebClient()
                client.Headers(HttpRequestHeader.Authorization) = "Bearer " & Sk_Agent
                client.Headers(HttpRequestHeader.ContentType) = "application/json"
                client.Headers.Add("OpenAI-Beta", "assistants=v2")
                CheckResults = client.DownloadString(url)
                Try
                    Dim response_json = JObject.Parse(CheckResults)
                    Deep_Assistant = New OpenAI_Assistant(
                                                                AssistantID:=response_json("id").ToString, Assistant_name:=response_json("name").ToString,
                                                                       Assistant_model:=response_json("model").ToString,
                                                                       Assistant_Instrtuctions:=response_json("instructions").ToString,
                                                                       Assistant_tools:=response_json("tools").ToString,
                                                                       Assistant_top_p:=response_json("top_p").ToString,
                                                                       Assistant_temperature:=response_json("temperature").ToString,
                                                                       Assistant_reasoning_effort:=response_json("reasoning_effort").ToString,
                                                                       Assistant_tool_resources:=response_json("tool_resources").ToString,
                                                                       Assistant_metadata:=response_json("metadata").ToString,
                                                                       Assistant_response_format:=response_json("response_format").ToString
                                                                       )

                Catch ex As Exception

                End Try

            End Using
        Catch ex As WebException
            ''do nothing
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first listed assistant whose name contains the given text, or an empty instance
    ''' with Nothing model and instructions when none matches or the download fails. A null top_p or
    ''' temperature fails conversion and propagates, since only WebException is caught.
    ''' </summary>
    Private Function RetrieveSpecificAssistantinstructions(ByRef assistantstring As String) As OpenAI_Assistant
        Dim url As String = "https://api.openai.com/v1/assistants"
        Dim CheckResults As String = ""
        Dim newAssistant As New OpenAI_Assistant() ' Initialize to an empty instance
        Try
            Using client As New WebClient()
                client.Headers(HttpRequestHeader.Authorization) = "Bearer " & Sk_Agent
                client.Headers(HttpRequestHeader.ContentType) = "application/json"
                client.Headers.Add("OpenAI-Beta", "assistants=v2")

                CheckResults = client.DownloadString(url)
                Dim response_json = JObject.Parse(CheckResults)
                Dim dataArray = response_json("data")

                For Each item In dataArray

                    If item("name").ToString.Contains(assistantstring) Then
                        newAssistant.Name = item("name").ToString
                        newAssistant.Model = item("model").ToString
                        newAssistant.instructions = item("instructions").ToString
                        newAssistant.top_p = item("top_p").ToString
                        newAssistant.Temperature = item("temperature").ToString

                        Return newAssistant
                    End If
                Next
            End Using



        Catch ex As WebException
            ''do nothing
        End Try
        Return newAssistant
    End Function
    ''' <summary>
    ''' Stores only the second underscore-separated piece: "thread_abc" saves "abc", "thread_a_b"
    ''' saves "a", and an id without an underscore saves an empty line, which load_threadID reads as
    ''' no thread.
    ''' </summary>
    Private Sub save_threadID()
        Dim filePath As String = Pythondirectory & "Keys/Saved_Key.txt"
        Dim ID As String() = UserThreadID.Split("_")
        Dim SaveID As String = ""
        If ID.Length > 1 Then
            SaveID = ID(1)
        Else

        End If
        If Not System.IO.Directory.Exists(Pythondirectory) Then
            My.Computer.FileSystem.CreateDirectory(Pythondirectory)
        End If
        If Not System.IO.Directory.Exists(Pythondirectory & "Keys") Then
            My.Computer.FileSystem.CreateDirectory(Pythondirectory & "Keys")
        End If
        If Not System.IO.File.Exists(filePath) Then
            ' Create the file.
            Dim fs As System.IO.FileStream = System.IO.File.Create(filePath)
            fs.Close()
            Dim objWriter As System.IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(filePath, True)

            ' Write to the file.
            objWriter.WriteLine(SaveID)
            ' Close the file.
            objWriter.Close()

        Else
            ' Truncates the existing file first so it only ever holds the latest id.
            System.IO.File.WriteAllText(filePath, "")
            Dim objWriter As System.IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(filePath, True)

            ' Write to the file.

            objWriter.WriteLine(SaveID)
            ' Close the file.
            objWriter.Close()

        End If

    End Sub
    ''' <summary>
    ''' Creates the folders and an empty file when missing; otherwise the last non-empty line wins
    ''' and gets the "thread_" prefix.
    ''' </summary>
    Private Sub load_threadID()
        Dim filePath As String = Pythondirectory & "Keys/Saved_Key.txt"

        If Not System.IO.Directory.Exists(Pythondirectory) Then
            My.Computer.FileSystem.CreateDirectory(Pythondirectory)
        End If
        If Not System.IO.Directory.Exists(Pythondirectory & "Keys") Then
            My.Computer.FileSystem.CreateDirectory(Pythondirectory & "Keys")
        End If
        If Not System.IO.File.Exists(filePath) Then
            ' Create the file.
            Dim fs As System.IO.FileStream = System.IO.File.Create(filePath)
            fs.Close()
            UserThreadID = ""
        Else
            Dim lines As String() = IO.File.ReadAllLines(filePath)
            For Each s As String In lines
                If s <> "" Then
                    UserThreadID = "thread_" + s
                End If

            Next

        End If

    End Sub
    ''' <summary>
    ''' Acts only while the key is the bare prefix and appends every non-empty line of the key file
    ''' in order, so a file with two lines yields prefix + line1 + line2.
    ''' </summary>
    Private Sub RetrieveKeyLocally()
        If Sk_Agent = "sk-proj-" Then

            Dim filePath As String = Pythondirectory & "Keys/SK_Key.txt"
            If Not System.IO.File.Exists(filePath) Then
                ' Create the file.
                Dim fs As System.IO.FileStream = System.IO.File.Create(filePath)
                fs.Close()

            Else
                Dim lines As String() = IO.File.ReadAllLines(filePath)
                For Each s As String In lines
                    If s <> "" Then
                        Sk_Agent = Sk_Agent + s
                    End If
                Next
            End If

        End If
    End Sub


    ''' <summary>
    ''' Loads the thread id and key if needed, fetches up to 90 messages oldest first and turns them
    ''' into one JSON line: the assistant's instructions as the system message, then each message
    ''' with its role. Returns silently when the fetch gives "".
    ''' </summary>
    Public Sub SaveConvertationInstance()
        If UserThreadID = "" Then

            load_threadID()
        End If
        If Sk_Agent = "sk-proj-" Then
            RetrieveKeyLocally()
        End If
        Dim SingleTrainThread As String = "{" & Chr(34) & "messages" & Chr(34) & ": ["

        Dim Roles As New List(Of String)
        Dim content As New List(Of String)
        Dim msg_number As New List(Of Integer)
        Dim totcont As String = ""
        Dim filestring As String = Pythondirectory & "Keys/GPT_Train.json"

        Dim resp As String = Add_Conv_To_Train_listmessages(UserThreadID)
        If resp = "" Then Return
        Dim response_json = JObject.Parse(resp)
        Dim dataArray = response_json("data")
        Dim assistantID As String = ""


        For Each item In dataArray
            ' Ends with the assistant_id of the last message that carries a non-empty one; it is
            ' used only when no assistant is loaded yet.
            If item("assistant_id") IsNot Nothing Then
                If item("assistant_id").ToString <> "" Then
                    assistantID = item("assistant_id").ToString
                Else

                End If

            End If
            Roles.Add(item("role").ToString())
            ' A message whose first content part has no text.value throws here, and nothing in
            ' this method catches it.
            content.Add(item("content")(0)("text")("value").ToString())

            msg_number.Add(item("created_at").ToString())
        Next
        If Deep_Assistant Is Nothing Then
            RetrieveAssistant(assistantID)
        End If

        ' Each saved conversation is one JSON object on one line: the assistant's instructions as
        ' the system message, followed by the thread's messages in order. The text is
        ' JSON-escaped, so each line stays valid JSON.
        SingleTrainThread += "{" & Chr(34) & "role" & Chr(34) & ":" & Chr(34) & "system" & Chr(34) & ", " & Chr(34) & "content" & Chr(34) & ":" & Chr(34) + JsonEscaped(Deep_Assistant.instructions) & Chr(34) & "}"
        For i As Integer = 0 To content.Count - 1
            ' Roles go in unescaped and content escaped, matching the system entry above.
            SingleTrainThread = SingleTrainThread & "," & "{" & Chr(34) & "role" & Chr(34) & ":" & Chr(34) & Roles(i) & Chr(34) & ", " & Chr(34) & "content" & Chr(34) & ":" & Chr(34) & JsonEscaped(content(i)) & Chr(34) & "}"
        Next
        SingleTrainThread = SingleTrainThread & "]}"
        If resp <> "" Then
            resp.Replace(vbLf, " \\n ").Replace(vbCr, "").Replace(vbCrLf, " \\n ")


            If Not System.IO.Directory.Exists(Pythondirectory) Then
                My.Computer.FileSystem.CreateDirectory(Pythondirectory)
            End If
            If Not System.IO.Directory.Exists(Pythondirectory & "Keys") Then
                My.Computer.FileSystem.CreateDirectory(Pythondirectory & "Keys")
            End If
            ' The shared file is appended to, one line per call, so saving the same thread twice
            ' adds two lines.
            If Not System.IO.File.Exists(filestring) Then
                ' Create the file.
                Dim fs As System.IO.FileStream = System.IO.File.Create(filestring)
                fs.Close()
                Dim objWriter As System.IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(filestring, True)


                ' Write to the file.
                objWriter.WriteLine(SingleTrainThread)
                ' Close the file.
                objWriter.Close()

            Else
                Dim objWriter As System.IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(filestring, True)

                ' Write to the file.

                objWriter.WriteLine(SingleTrainThread)
                ' Close the file.
                objWriter.Close()

            End If

            'The writer should write to a json file to be selected after.
            Dim threadfilestring As String = Pythondirectory & "Keys/GPT_Train_" & UserThreadID & ".json"
            ' The per-thread file holds only the latest snapshot: it is created and written once,
            ' then overwritten on later saves.
            If Not System.IO.File.Exists(threadfilestring) Then
                ' Create the file.
                Dim fs As System.IO.FileStream = System.IO.File.Create(threadfilestring)
                fs.Close()
                Dim objWriter As System.IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(threadfilestring, True)


                ' Write to the file.
                objWriter.WriteLine(SingleTrainThread)
                ' Close the file.
                objWriter.Close()

            Else
                System.IO.File.WriteAllText(threadfilestring, SingleTrainThread)
            End If

        End If

    End Sub

    ' Asynchronously attach a PDF to an OpenAI Assistant chat
    Async Function AttachPdfToAssistantAsync(AssistantName As String, UserMessage As String, pdfPath As String, schemaInstructionsPath As String) As Task(Of String)
        '// Ensure API key is available (Loads Sk_Agent securely)
        Dim VerifyAgent = MOD_AI_Chat_Client.GetAgent()

        '// Encode the PDF file to Base64
        Dim encodedPdfBase64 As String = ""
        Dim encodedSchemaInstructions As String = ""

        ' A missing PDF path or schema path ends the call with Nothing before any request is made.
        If pdfPath IsNot Nothing Then
            encodedPdfBase64 = Await EncodePdfToBase64(pdfPath)
        Else
            Return Nothing
        End If
        If schemaInstructionsPath IsNot Nothing Then

            encodedSchemaInstructions = Await ReadAndRenameJsonSchema(schemaInstructionsPath)
        Else
            Return Nothing
        End If

        ' Matched by name substring; when nothing matches, the empty instance leads
        ' UploadPDFBASE64 to send empty instructions.
        Dim SpecificAssistant As OpenAI_Assistant = RetrieveSpecificAssistantinstructions(AssistantName)

        '///////////////////////////////////////////////////////////////////////////////////////////////////
        'Upload Text and BASE64 to a Specific Assistant
        '///////////////////////////////////////////////////////////////////////////////////////////////////
        Dim Base64Chat As String = Await UploadPDFBASE64(UserMessage,
                                                            SpecificAssistant,
                                                            encodedPdfBase64,
                                                            System.IO.Path.GetFileName(pdfPath),
                                                            encodedSchemaInstructions)


        ' Raw chat-completion response JSON, or Nothing when the request failed;
        ' ExtractAssistantText can pull the reply text out of it.
        Return Base64Chat


    End Function
    ''' <summary>
    ''' Returns the schema pretty-printed with its title set, or on any failure the text "Error
    ''' reading schema: …" instead of throwing, so callers get a string either way. There is no
    ''' Await inside, so it runs synchronously.
    ''' </summary>
    Async Function ReadAndRenameJsonSchema(filePath As String, Optional renameTitle As Boolean = True) As Task(Of String)
        Try

            ' Read the JSON schema file
            Dim jsonContent As String = System.IO.File.ReadAllText(filePath)

            ' Parse JSON
            Dim jsonObject As JObject = JObject.Parse(jsonContent)

            ' Optionally rename the schema title
            If renameTitle Then
                jsonObject("title") = "Output schema"
            End If


            Return jsonObject.ToString(Newtonsoft.Json.Formatting.Indented)
        Catch ex As Exception
            Return $"Error reading schema: {ex.Message}"
        End Try
    End Function

    ''' <summary>
    ''' Reads the whole file into memory; Base64 is 4/3 the size, so a 3 MB PDF becomes 4 MB of
    ''' text. A missing file throws FileNotFoundException, which propagates through the caller's
    ''' Await.
    ''' </summary>
    Private Async Function EncodePdfToBase64(pdfPath As String) As Task(Of String)
        If Not System.IO.File.Exists(pdfPath) Then
            Throw New System.IO.FileNotFoundException("PDF file not found: " & pdfPath)
        End If

        Dim pdfBytes As Byte() = System.IO.File.ReadAllBytes(pdfPath)
        Dim base64Pdf As String = Convert.ToBase64String(pdfBytes)

        Return base64Pdf
    End Function

    ''' <summary>
    ''' Sends the assistant's instructions as system text and a user message holding the PDF as a
    ''' data URI plus the question. Uses its own HttpClient with a 10-minute timeout and no proxy,
    ''' disposed in Finally.
    ''' </summary>
    Private Async Function UploadPDFBASE64(MessageToSend As String, assistant As OpenAI_Assistant, BASE64String As String, filename As String, Schema As String, Optional TimesMessageSent As Integer = 0) As Task(Of String)
        Dim url As String = "https://api.openai.com/v1/chat/completions"

        ' Create an HttpClientHandler
        Dim httpHandler As New HttpClientHandler() With {
            .AllowAutoRedirect = True,
            .AutomaticDecompression = System.Net.DecompressionMethods.GZip Or System.Net.DecompressionMethods.Deflate,
            .UseProxy = False
        }

        ' Create HttpClient with the custom handler
        Dim client As New HttpClient(httpHandler)
        client.Timeout = TimeSpan.FromMinutes(10)

        TimesMessageSent += 1
        ' Prepare the data URI for the PDF file
        Dim modelString As String = If(assistant.Model, "")

        If modelString.Contains("gpt-4.1") Or modelString.Contains("gpt-4.1-mini") Or modelString.Contains("gpt-4o") Or modelString.Contains("gpt-5") Then

        Else
            modelString = "gpt-4.1-mini"

        End If
        Dim dataUri As String = "data:application/pdf;base64," & BASE64String
        ' The request is sent with gpt-5 whatever model the assistant has.
        modelString = "gpt-5"
        ' Prepare the request body
        Dim assistantInstructions = If(assistant.instructions, "")
        Dim requestBody As New Dictionary(Of String, Object) From {
                {"model", modelString},
                {
                    "messages", New Object() {
                        New Dictionary(Of String, Object) From {
                            {"role", "system"},
                            {"content", New Object() {
                                New Dictionary(Of String, Object) From {
                                    {"type", "text"},
                                    {"text", assistantInstructions}
                                }
                            }}
                        },
                        New Dictionary(Of String, Object) From {
                            {"role", "user"},
                            {"content", New Object() {
                                New Dictionary(Of String, Object) From {
                                    {"type", "file"},
                                    {"file", New Dictionary(Of String, Object) From {
                                        {"filename", filename},
                                        {"file_data", dataUri}
                                    }}
                                },
                                New Dictionary(Of String, Object) From {
                                    {"type", "text"},
                                    {"text", MessageToSend}
                                }
                            }}
                        }
                    }
                }
            }


        ' Serialize and validate JSON
        Dim payload As String = JsonSerializer.Serialize(requestBody, New JsonSerializerOptions() With {.Encoder = System.Text.Encodings.Web.JavaScriptEncoder.UnsafeRelaxedJsonEscaping
        })
        Dim jsonBody As String = JsonSerializer.Serialize(requestBody, New JsonSerializerOptions() With {.Encoder = System.Text.Encodings.Web.JavaScriptEncoder.UnsafeRelaxedJsonEscaping
           })
        ' Parsing and disposing checks that the body is valid JSON, throwing before any request is
        ' sent if it is not.
        JsonDocument.Parse(jsonBody).Dispose()

        ' Prepare and send the request
        Dim request As New HttpRequestMessage(HttpMethod.Post, url)
        request.Headers.Authorization = New Headers.AuthenticationHeaderValue("Bearer", Sk_Agent)
        request.Content = New StringContent(jsonBody, Encoding.UTF8, "application/json")
        Try
            ' Response and body are late-bound Object values, so members such as
            ' IsSuccessStatusCode resolve at run time.
            Dim response As Object = Await client.SendAsync(request)
            Dim responseString As Object = Await response.Content.ReadAsStringAsync()
            ' Validate response
            If Not response.IsSuccessStatusCode Then
                ' Caught immediately below, so a non-success status ends as Nothing, just as a
                ' network error does.
                Throw New Exception($"HTTP {CInt(response.StatusCode)}: {responseString}")
            End If
            Return responseString
        Catch ex As Exception
            Dim failedAttempt As Object = 0
            Return Nothing
        Finally
            ' Disposing the client also disposes its handler, so each call opens fresh
            ' connections.
            request.Dispose()
            client.Dispose()
        End Try
    End Function
End Class
End Namespace
