' Runs a chat window in which the user talks to an AI assistant about the open excavation project,
' and turns the assistant's replies into text, formatted wall and support recommendations, and
' model commands. A user message is added to chatHistory, saved to a JSON file, redrawn and sent
' through controller. getmessage then polls controller on the UI thread until a reply with a new
' timestamp arrives, and passes it to AssistandAppendMessage. That method splits a JSON reply into
' display text and command strings, which ClearCreateNewDesignSectionLEM rewrites and
' CallFunctionText runs against Project3D. chatHistory is the one source for both the txtChat
' transcript and the per-message icons, so each change is followed by DisplayChatHistory and
' showpictures, which rebuild both from scratch.
Imports System.IO
Imports Newtonsoft.Json.Linq
Imports System.Text.Json
Imports System.Net.Http.Headers
Imports System.Net.Http
Imports System.Text.Json.Serialization
Imports System.Drawing.Text
Imports System.Drawing.Imaging
Namespace DEEPEX2014
Public Class FRM_AI_CHAT
    Inherits Form
    ''' <summary>
    ''' Ordered list of every message that is shown and saved. The transcript, the icon positions
    ''' and the history file are all rebuilt from it, so change it only through AppendMessage,
    ''' AssistandAppendMessage or the clear handler, which save and redraw afterwards.
    ''' </summary>
    Dim chatHistory As New List(Of MOD_AI_Chat_Client.GPT_Message)
    ''' <summary>
    ''' Holds only a file name. LoadChatHistory and SaveChatHistory join it straight onto
    ''' Pythondirectory, so that directory string needs its trailing separator.
    ''' </summary>
    Dim historyFile As String = "history.json"
    Dim HistoryDirectory As String = ""
    ''' <summary>
    ''' Holds the PictureBox copies made by DisplayPictures, so showpictures can remove their
    ''' tooltips and dispose them before each rebuild.
    ''' </summary>
    Dim Icons As New List(Of PictureBox)
    Public instructions As String
    ''' <summary>
    ''' Set True as soon as any assistant reply is processed; nothing in this form resets it.
    ''' </summary>
    Public goteninfo As Boolean = False
    ''' <summary>
    ''' This form uses it through SendMessage_Query, get_messages, MessageAbort, CouldNotConnect,
    ''' CLEARMessages and SaveConvertationInstance.
    ''' </summary>
    Public controller As New MOD_AI_Chat_Client
    Public DeepMain As DeepMainElegant
    Public MessageTooltip As New ToolTip
    ''' <summary>
    ''' Timestamp of the last reply getmessage accepted; a polled message with the same timestamp
    ''' counts as already shown. It starts at the time the form was created.
    ''' </summary>
    Public ReicievedMessageTime As Date = Date.Now

    ''' <summary>
    ''' Flat holder for one recommended support read from the assistant's JSON. Every value is kept
    ''' as text except isHelicalAnchor, and GenerateWallMessageFromJson reads these fields to build
    ''' the support lines.
    ''' </summary>
    Public Class RecomendedSupport
        Public Property Number As String
        Public Property Type As String
        Public Property InstalledOnStage As String
        Public Property deactivationInfo As String
        Public Property TypeName As String
        Public Property Angle As String
        Public Property angleDescription As String
        Public Property isConnectedToHeelBlock As String
        Public Property elevation As String
        Public Property wallIndex As String
        Public Property wallDescription As String
        Public Property horizontalSpacing As String
        Public Property horizontalSpacingUnit As String
        Public Property isHelicalAnchor As Boolean
        Public Property description As String
        Public Property stringDescription As String
        ''' <summary>
        ''' Takes Object arguments and assigns them to String and Boolean properties through VB's
        ''' implicit conversion, so an argument that cannot convert throws here.
        ''' </summary>
        Public Sub New(ByVal Number As Object, ByVal Type As Object, ByVal InstalledOnStage As Object, ByVal deactivationInfo As Object, ByVal TypeName As Object, ByVal Angle As Object, ByVal angleDescription As Object, ByVal isConnectedToHeelBlock As Object, ByVal elevation As Object, ByVal wallIndex As Object, ByVal wallDescription As Object, ByVal horizontalSpacing As Object, ByVal horizontalSpacingUnit As Object, ByVal isHelicalAnchor As Object, ByVal description As Object, ByVal stringDescription As Object)
            Me.Number = Number
            Me.Type = Type
            Me.deactivationInfo = deactivationInfo
            Me.InstalledOnStage = InstalledOnStage
            Me.TypeName = TypeName
            Me.Angle = Angle
            Me.angleDescription = angleDescription
            Me.isConnectedToHeelBlock = isConnectedToHeelBlock
            Me.elevation = elevation
            Me.wallIndex = wallIndex
            Me.wallDescription = wallDescription
            Me.horizontalSpacing = horizontalSpacing
            Me.horizontalSpacingUnit = horizontalSpacingUnit
            Me.isHelicalAnchor = isHelicalAnchor
            Me.description = description
            Me.stringDescription = stringDescription
        End Sub
        ''' <summary>
        ''' Reads each key straight from the JSON object. A missing key gives Nothing from the
        ''' indexer and the ToString after it throws, which makes the caller drop that whole design
        ''' section. The description comes from the nested tiebackDetails object.
        ''' </summary>
        Public Sub New(ByVal sup As JObject)
            Number = sup("supportNumber").ToString
            Type = sup("type").ToString
            InstalledOnStage = sup("installedOnStage").ToString
            deactivationInfo = sup("deactivationInfo").ToString
            TypeName = sup("typeName").ToString
            Angle = sup("angle").ToString
            angleDescription = sup("angleDescription").ToString
            isConnectedToHeelBlock = sup("isConnectedToHeelBlock").ToString
            elevation = sup("elevation").ToString
            wallIndex = sup("wallIndex").ToString
            wallDescription = sup("wallDescription").ToString
            horizontalSpacing = sup("horizontalSpacing").ToString
            horizontalSpacingUnit = sup("horizontalSpacingUnit").ToString
            ' The text of the value is converted to Boolean implicitly, so anything other than a
            ' true/false word throws.
            isHelicalAnchor = sup("isHelicalAnchor").ToString
            description = sup("tiebackDetails")("description").ToString
            stringDescription = sup("stringDescription").ToString
        End Sub
    End Class

    ''' <summary>
    ''' InitializeComponent must run before lockAICHAT, createtooltips and LoadChatHistory, because
    ''' all three touch designer controls. DeepMain is stored first so later calls can refresh the
    ''' main window.
    ''' </summary>
    Public Sub New(ByRef deep As DeepMainElegant)
        DeepMain = deep
        InitializeComponent()
        ' In locked mode the inputs are disabled, but the stored history is still loaded and shown
        ' below.
        If MOD_AI_Chat_Client.Locked Then
            lockAICHAT()
        End If
        createtooltips()


        LoadChatHistory()
        checkforvisibilitybuttons()
        If VersionRelease Then
            BTN_Develop_Save_Train.Visible = True
        Else
            BTN_Develop_Save_Train.Visible = True
        End If
        ' Both recommendation buttons take their caption from the same field that
        ' SendMessageWallSelect writes into the transcript, so the button text and the shown user
        ' message match.
        BTN_WallRecomendation.Text = WallRecomendationText
        BTN_WallRecomendation2.Text = WallRecomendationText
        SelectCHat()
    End Sub

    ''' <summary>
    ''' Disables both input boxes, both send buttons and the clear button, replaces the Label3 text,
    ''' and shows Button1, whose click opens a web page.
    ''' </summary>
    Private Sub lockAICHAT()
        RichTextBox1.Enabled = False
        BTN_First_Send.Enabled = False
        btnSend.Enabled = False
        txtInput.Enabled = False
        btnChatClear.Enabled = False
        Label3.Text = "You are missing on some great stuff :(. Contact our team to get this module"
        Button1.Visible = True
    End Sub

    Private Sub createtooltips()
        Dim send As New ToolTip()
        send.ToolTipTitle = "Send Message"
        ' Set tooltip text for the button
        send.SetToolTip(BTN_First_Send, "Processes the provided input message and retrieves a response from the AI Assistant.")
        ' Set tooltip text for the button
        send.SetToolTip(btnSend, "Processes the provided input message and retrieves a response from the AI Assistant.")

        Dim clear As New ToolTip()
        clear.ToolTipTitle = "Clear Conversation"
        ' Set tooltip text for the button
        clear.SetToolTip(btnChatClear, "Removes all previously stored messages with the AI Assistant.")

        ' Only the title is set here. DisplayPictures gives each icon this tooltip, with that
        ' message's timestamp as the text.
        MessageTooltip.ToolTipTitle = "Message Sent at"
    End Sub

    ''' <summary>
    ''' Resizing changes how txtChat wraps its lines, so the transcript and every icon position are
    ''' rebuilt.
    ''' </summary>
    Private Sub FRM_AI_CHAT_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        DisplayChatHistory()
        showpictures()
    End Sub

    Private Sub FRM_AI_CHAT_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Optionally, set other properties
        Me.TopMost = False
        Me.Opacity = 0.9
        Me.FormBorderStyle = FormBorderStyle.Sizable
    End Sub

    ''' <summary>
    ''' Loads only when MOD_AI_Chat_Client.opened is set and the file exists and has text. The chat
    ''' layout is switched on only if the first stored message has content, so a saved empty array
    ''' leaves the form on its first screen.
    ''' </summary>
    Private Sub LoadChatHistory()
        ' Load chat history from file if it exists
        If MOD_AI_Chat_Client.opened Then
            If File.Exists(Pythondirectory & historyFile) Then
                Dim historyJson As String = File.ReadAllText(Pythondirectory & historyFile)
                If historyJson <> "" Then
                    chatHistory = JsonSerializer.Deserialize(Of List(Of MOD_AI_Chat_Client.GPT_Message))(historyJson)
                    If chatHistory.Count > 0 Then
                        If chatHistory(0).Content Is Nothing = False Then
                            Me.ChangeLayout()
                            controller.UseReseptionist = 2
                            DisplayChatHistory()
                            showpictures()
                        End If
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes the whole list, not just the newest message, and overwrites the file each time. After
    ''' a clear it writes an empty JSON array.
    ''' </summary>
    Private Sub SaveChatHistory()
        ' Save chat history to file
        Dim historyJson As String = JsonSerializer.Serialize(chatHistory, New JsonSerializerOptions With {.WriteIndented = True})
        File.WriteAllText(Pythondirectory & historyFile, historyJson)
    End Sub

    ''' <summary>
    ''' Resets the abort flag, switches to the chat layout, records and shows the user text, sends
    ''' it, then blocks in getmessage until a reply arrives or the wait times out. The layout switch
    ''' runs before the empty check, so even an empty send leaves the first screen.
    ''' </summary>
    Private Sub SendMessage(ByVal usermessage As String)
        ' Handle sending message here
        controller.MessageAbort = False
        ChangeLayout()
        If usermessage = "" Then
            Return
        End If

        Dim basicMessage As MOD_AI_Chat_Client.GPT_Message = New MOD_AI_Chat_Client.GPT_Message With {
            .Role = "user",
            .Content = usermessage,
            .Timestamp = DateTime.Now}

        ' The message is stored and drawn before the query goes out, so the user's text is visible
        ' while the reply is awaited.
        AppendMessage("user", usermessage, DateTime.Now)

        DisplayChatHistory()
        showpictures()
        checkforvisibilitybuttons()
        Refresh()
        txtInput.Clear()
        controller.SendMessage_Query(basicMessage)

        ' If the controller reports that it could not connect, no polling happens and no assistant
        ' message is added.
        If controller.CouldNotConnect = False Then

            getmessage()
            DisplayChatHistory()
            showpictures()
            Me.Refresh()
        End If

    End Sub
    ''' <summary>
    ''' Caption for both recommendation buttons, and the text shown in the transcript in place of
    ''' the JSON request.
    ''' </summary>
    Dim WallRecomendationText As String = "Wall and Support recommendation from project data"
    ''' <summary>
    ''' Same flow as SendMessage, except that the controller receives the full JSON request while
    ''' the transcript and history file store only WallRecomendationText. The project JSON therefore
    ''' never appears in txtChat.
    ''' </summary>
    Private Sub SendMessageWallSelect(ByVal usermessage As String)
        ' Handle sending message here
        controller.MessageAbort = False
        ChangeLayout()
        If usermessage = "" Then
            Return
        End If

        Dim basicMessage As MOD_AI_Chat_Client.GPT_Message = New MOD_AI_Chat_Client.GPT_Message With {
            .Role = "user",
            .Content = usermessage,
            .Timestamp = DateTime.Now}

        AppendMessage("user", WallRecomendationText, DateTime.Now)

        DisplayChatHistory()
        showpictures()
        checkforvisibilitybuttons()
        Refresh()
        txtInput.Clear()
        controller.SendMessage_Query(basicMessage)

        If controller.CouldNotConnect = False Then

            getmessage()
            DisplayChatHistory()
            showpictures()
            Me.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Turns one reply into display text and commands. A reply that parses as JSON gives its Text
    ''' value plus one formatted block per entry of designSections, and its Functions strings become
    ''' commands. A reply that does not parse is shown unchanged and yields no commands. Each key
    ''' sits in its own Try, so a missing Text or Functions key skips only that part.
    ''' </summary>
    Private Sub AssistandAppendMessage(ByVal role As String, ByVal message As String, ByVal dateTimeInput As DateTime)
        ' Append message to UI here
        goteninfo = True

        Dim displayMessage As String = ""
        Dim functions As New List(Of String)

        ' Try to parse the message as a JSON object
        Try
            Dim cleanedMessage As String = message.Trim()

            ' Check if the message starts with "```json" and remove it
            If cleanedMessage.StartsWith("```json") Then
                cleanedMessage = cleanedMessage.Substring(7) ' Remove the first 7 characters ("```json")
            End If

            ' Check if the message ends with "```" and remove it
            If cleanedMessage.EndsWith("```") Then
                cleanedMessage = cleanedMessage.Substring(0, cleanedMessage.Length - 3) ' Remove the last 3 characters ("```")
            End If


            ' Throws for text that is not JSON, which sends control to the outer Catch and the
            ' plain-text path.
            Dim parsedMessage As JObject = JObject.Parse(cleanedMessage)

            ' Extract "Text" and "Functions" from the JSON object
            Try


                Dim textContent As String = parsedMessage("Text").ToString()
                ' When Text is absent, displayMessage stays empty and only the formatted design
                ' sections, if any, are shown.
                displayMessage = textContent ' Update the message to be displayed
            Catch ex As Exception

            End Try
            Try


                ' A missing Functions key gives Nothing here, and reading its Count throws. That
                ' error is caught below and leaves functions empty.
                Dim functionsArray As JArray = parsedMessage("Functions")
                For i As Integer = 0 To functionsArray.Count - 1 Step 1
                    Dim functionDescription As String = functionsArray(i).ToString()
                    functions.Add(functionDescription)
                Next
            Catch ex As Exception

            End Try

            Try

                ' Extract and handle the "designSectionDetails" array
                Dim designSectionDetailsArray As JArray = parsedMessage("designSections")
                ' GenerateWallMessageFromJson throws on any missing key. The inner Try then drops
                ' only that section and keeps the other sections.
                For Each designSectionDetails As JObject In designSectionDetailsArray
                    Try
                        Dim structuredMessageWallRecomendation As String = GenerateWallMessageFromJson(designSectionDetails)
                        ' Each section's block goes after the Text value, with a blank line
                        ' between blocks.
                        displayMessage &= structuredMessageWallRecomendation & vbNewLine & vbNewLine
                    Catch ex As Exception

                    End Try
                Next
            Catch ex As Exception

            End Try
        Catch ex As Exception
            ' If parsing fails, treat the message as plain text
            displayMessage = message ' In the case of plain text, display the original message
        End Try

        ' Add the message to the chat history and save it
        Dim msg As MOD_AI_Chat_Client.GPT_Message = New MOD_AI_Chat_Client.GPT_Message With {
        .Role = role,
        .Content = displayMessage,
        .Timestamp = dateTimeInput
    }

        ' VB compares a String with Nothing as if it were an empty string, so an empty role or
        ' original message is neither stored nor saved. The commands below still run in that case.
        If role <> Nothing And message <> Nothing Then
            chatHistory.Add(msg)
            SaveChatHistory()

            DisplayChatHistory()
            showpictures()
        End If


        ' Must run before the loop. It edits the command list in place, moving a "with" clause
        ' onto the first create command for a deep excavation, circular or deadman section.
        ClearCreateNewDesignSectionLEM(functions)
        ' Handle functions, if any
        For Each func As String In functions
            ' Commands run against the project in list order. txtChat is cleared and the icons are
            ' rebuilt after each one.
            CallFunctionText(func)
            txtChat.Clear()
            showpictures()
        Next

        ' The views are refreshed once after all commands, not once per command. The 3D tab is
        ' added only when the project reports 3D items, and any exception there is ignored.
        If functions IsNot Nothing Then
            If functions.Count > 0 Then
                DeepMain.refreshViews()
                Try
                    If Project3D.Has3Ditems Then
                        DeepMain.Add_Frame3D_ViewTab()
                    End If
                Catch ex As Exception

                End Try
            End If
        End If


    End Sub

    ''' <summary>
    ''' Builds a readable bullet summary for one design section of the reply. Every wall key and
    ''' every special-element key is required, and a missing one throws so the caller skips the
    ''' section.
    ''' </summary>
    Private Function GenerateWallMessageFromJson(ByVal Jaray As JObject) As String
        Dim wallRecommendationTitle As String = Jaray("designSectionDetails")("excavation")("wallRecommendations")("recommendedWall").ToString
        Dim wallRecommendationArray As String = Jaray("designSectionDetails")("excavation")("wallRecommendations")("wallData").ToString
        Dim wallRecommendationType As String = Jaray("designSectionDetails")("excavation")("wallRecommendations")("recommendedWallTypeClassIndex").ToString
        Dim commentsArray As JArray = Jaray("designSectionDetails")("supports")
        ' If the nested supports array is absent, the top-level supports array is used instead. If
        ' both are absent, the For Each below throws and the section is skipped.
        If commentsArray Is Nothing = True Then
            commentsArray = Jaray("supports")
        End If
        Dim recomendedsupports As New List(Of RecomendedSupport)
        For Each supp As JObject In commentsArray
            recomendedsupports.Add(New RecomendedSupport(supp))
        Next
        Dim specials As String = ""

        ' Each special element is listed when its present value reads "true" in any letter case.
        ' For example, tiedowns and soil nails present give "tiedowns,Soil Nails,".
        If Jaray("designSectionDetails")("specialStructuralElements")("tiedowns")("present").ToString.ToLower = "true" Then
            specials &= "tiedowns,"
        End If

        If Jaray("designSectionDetails")("specialStructuralElements")("pilesOnSlab")("present").ToString.ToLower = "true" Then
            specials &= "Piles On Slab,"
        End If
        If Jaray("designSectionDetails")("specialStructuralElements")("pileElementsInSoil")("present").ToString.ToLower = "true" Then
            specials &= "Pile Elements In Soil,"
        End If

        If Jaray("designSectionDetails")("specialStructuralElements")("soilNails")("present").ToString.ToLower = "true" Then
            specials &= "Soil Nails,"
        End If
        If Jaray("designSectionDetails")("specialStructuralElements")("rockBolts")("present").ToString.ToLower = "true" Then
            specials &= "Rock Bolts,"
        End If

        If Jaray("designSectionDetails")("specialStructuralElements")("soilImprovement")("present").ToString.ToLower = "true" Then
            specials &= "Soil Improvement,"
        End If

        ' Drops the trailing comma, so "tiedowns,Soil Nails," becomes "tiedowns,Soil Nails". Every
        ' entry added above ends in a comma.
        If specials.Length > 1 Then
            specials = specials.Substring(0, specials.Length - 1)
        End If

        Dim displayMessage As String = "The recomendation for your design is: " & vbNewLine & vbNewLine &
                                        "- Wall recomendation: " & vbNewLine & "  • Wall: " & wallRecommendationTitle & vbNewLine &
                                        "  • Wall Data: " & wallRecommendationArray & vbNewLine &
                                        "  • Wall Type: " & wallRecommendationType & vbNewLine & vbNewLine &
                                        "- Supports recomendation: " & vbNewLine
        ' Supports are numbered from 1, in the order they appear in the JSON array.
        Dim indexer As Integer = 1
        ' Checks the JSON array count, which equals the number of parsed supports because each
        ' element became one RecomendedSupport.
        If commentsArray.Count < 1 Then
            displayMessage &= "No supports to recomend"
        End If
        For Each supp In recomendedsupports
            displayMessage &= " ‣ Support " & indexer & ": " & vbNewLine &
                                "  • Type: " & supp.TypeName & vbNewLine &
                                "  • Installed on stage: " & supp.InstalledOnStage & vbNewLine
            indexer += 1
            ' The deactivation line is written only when that value is non-empty. The other
            ' support fields are written even when they are empty.
            If supp.deactivationInfo <> "" Then
                displayMessage &= "  • Deactivation Info: " & supp.deactivationInfo & vbNewLine
            End If
            displayMessage &= "  • Angle: " & supp.Angle & "(" & supp.angleDescription & ")" & vbNewLine &
                                    "  • Elevation: " & supp.elevation & vbNewLine &
                                    "  • Installed on Wall: " & supp.wallDescription & vbNewLine &
                                    "  • Horizontial spacing: " & supp.horizontalSpacing & " " & supp.horizontalSpacingUnit & vbNewLine &
                                    "  • Helical Anchor: " & supp.isHelicalAnchor & vbNewLine &
                                    "  • String Description: " & supp.stringDescription & "(" & supp.description & ")" & vbNewLine & vbNewLine


        Next
        If specials <> "" Then
            displayMessage &= "- Special Structural Elements: " & specials
        End If

        ' VB string literals have no escape sequences, so these match the two-character texts
        ' backslash-r and backslash-n inside values. The first is replaced by spaces and the
        ' second by a real line break.
        displayMessage = displayMessage.Replace("\r", "      ")
        displayMessage = displayMessage.Replace("\n", vbNewLine)

        Return displayMessage


    End Function

    ''' <summary>
    ''' Stores one message, saves the full history and redraws. An empty role or message is dropped
    ''' because this comparison treats Nothing and an empty string as equal.
    ''' </summary>
    Private Sub AppendMessage(ByVal role As String, ByVal message As String, ByVal datesent As DateTime)
        ' Append message to UI here
        Dim msg As MOD_AI_Chat_Client.GPT_Message = New MOD_AI_Chat_Client.GPT_Message With {
        .Role = role,
        .Content = message,
        .Timestamp = datesent
    }

        If role <> Nothing And message <> Nothing Then
            chatHistory.Add(msg)
            SaveChatHistory()
            DisplayChatHistory()
            showpictures()

        End If

    End Sub

    ''' <summary>
    ''' Builds a reduced description of design section 0 and sends it as a recommendation request.
    ''' It copies the units, ground and water elevations, soil layers, adjacent structures, project
    ''' info, tunnel flag and six excavation values; other fields of the generated description are
    ''' left out.
    ''' </summary>
    Private Sub SendWallSuggestion()
        ' Hides the panel and the second recommendation button; the first-screen button keeps its
        ' current state.
        BTN_panel.Visible = False
        BTN_WallRecomendation2.Visible = False
        Dim jsonObject As New JObject
        Dim jsonarray As New List(Of Object)
        Dim objectDesignSection = Project3D.GenerateModelDescriptionJSON(Project3D.DesignSections(0), False)
        ' Deserializing to Object gives a late-bound JObject, so the key lookups below are
        ' resolved at run time. A missing top-level key adds a null value, while a missing nested
        ' object throws.
        Dim ModelObject As Object = Newtonsoft.Json.JsonConvert.DeserializeObject(objectDesignSection)
        Dim jsoObjectArraygen1 = DirectCast(ModelObject("soillayers"), JArray)
        Dim Designsection As New JObject
        Designsection.Add("lengthAndElevationUnits", ModelObject("lengthAndElevationUnits"))
        Designsection.Add("stressUnits", ModelObject("stressUnits"))
        Designsection.Add("structuralMaterialStrengthUnits", ModelObject("structuralMaterialStrengthUnits"))
        Designsection.Add("cohesionAndUndrainedShearStrengthUnits", ModelObject("cohesionAndUndrainedShearStrengthUnits"))
        Designsection.Add("initialGroundElevation", ModelObject("initialGroundElevation"))
        Designsection.Add("waterElevation", ModelObject("waterElevation"))
        Designsection.Add("soillayers", jsoObjectArraygen1)
        Designsection.Add("adjacentStructures", ModelObject("adjacentStructures"))
        Dim detailsObject = New JObject
        detailsObject.Add("projectInfo", ModelObject("designSectionDetails")("projectInfo"))
        detailsObject.Add("hasTunnels", ModelObject("designSectionDetails")("hasTunnels"))
        Dim excavationObject = New JObject
        excavationObject.Add("type", ModelObject("designSectionDetails")("excavation")("type"))
        excavationObject.Add("depth", ModelObject("designSectionDetails")("excavation")("depth"))
        excavationObject.Add("wallDepth", ModelObject("designSectionDetails")("excavation")("wallDepth"))
        excavationObject.Add("topOfWallElevation", ModelObject("designSectionDetails")("excavation")("topOfWallElevation"))
        excavationObject.Add("wallXCoordinate", ModelObject("designSectionDetails")("excavation")("wallXCoordinate"))
        excavationObject.Add("finalMinimumWaterElevation", ModelObject("designSectionDetails")("excavation")("finalMinimumWaterElevation"))


        detailsObject.Add("excavation", excavationObject)
        Dim JSonArraySections = New JArray
        Designsection.Add("designSectionDetails", detailsObject)


        JSonArraySections.Add(Designsection)

        ' The resulting shape is {"designSections":[{units, elevations, "soillayers",
        ' "adjacentStructures",
        ' "designSectionDetails":{"projectInfo","hasTunnels","excavation":{...}}}]}. This is the
        ' same designSections key that AssistandAppendMessage reads back from the reply.
        jsonObject.Add("designSections", JSonArraySections)


        Me.SendMessageWallSelect(jsonObject.ToString)
    End Sub
    ''' <summary>
    ''' Rebuilds the transcript from chatHistory, scrolls both the text box and VScrollBar1 to the
    ''' end, and gives focus back to the input box.
    ''' </summary>
    Private Sub DisplayChatHistory()
        ' Display chat history in UI
        txtChat.Clear()
        For Each msg In chatHistory
            DisplayMessage(msg)
        Next
        showpictures()
        ' Set focus on text box process
        txtChat.SelectionStart = txtChat.Text.Length ' Set the cursor position to the end of the text
        txtChat.ScrollToCaret() ' Scroll to the caret position
        SelectCHat()
        setscrollbar()
        ' setscrollbar has just recomputed Maximum, so this puts the custom bar at the bottom to
        ' match the caret.
        VScrollBar1.Value = VScrollBar1.Maximum
        Refresh()
    End Sub
    Dim iconindex As Integer
    ''' <summary>
    ''' Disposes every existing icon and rebuilds the icons from chatHistory. iconindex is reset so
    ''' each message's search in txtChat starts again from the beginning.
    ''' </summary>
    Private Sub showpictures()

        For Each icon As PictureBox In Icons
            MessageTooltip.SetToolTip(icon, Nothing)
            icon.Dispose()
        Next
        Icons.Clear()
        Panel2.Controls.Clear()
        Panel10.Controls.Clear()
        iconindex = 0
        For Each msg In chatHistory
            DisplayPictures(msg)
        Next

    End Sub

    ''' <summary>
    ''' Places one icon beside a message. It finds the first occurrence of the message text at or
    ''' after iconindex in txtChat, turns that character index into a point, and copies the user or
    ''' AI template icon to that height. A message whose start lies above the visible area (negative
    ''' Y) gets no icon.
    ''' </summary>
    Private Sub DisplayPictures(ByVal msg As MOD_AI_Chat_Client.GPT_Message)

        Dim sender As String = If(msg.Role = "user", "You:", "AI:")
        ' Append message with sender to RichTextBox
        If msg.Content <> "" And msg.Role <> "system" Then
            Dim FullMessage As String = msg.Content & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine
            Dim allindexes As List(Of Integer) = GetIndexes(txtChat.Text, msg.Content)
            ' If no occurrence lies at or after iconindex, indexer stays 0 and the icon is placed
            ' at the first character.
            Dim indexer As Integer = 0
            For I As Integer = 0 To allindexes.Count - 1 Step 1
                If allindexes(I) < iconindex Then

                Else
                    indexer = allindexes(I)
                    Exit For
                End If
            Next

            ' Moving one past the match makes the next search skip this occurrence. Two identical
            ' messages found at 0 and at a later index k therefore take 0 and then k.
            iconindex = indexer + 1
            Dim pos As Point = txtChat.GetPositionFromCharIndex(indexer)

            If msg.Role = "user" Then

                If pos.Y >= 0 Then
                    Dim copyTocorner As New PictureBox
                    copyTocorner.BackgroundImage = IconUser.BackgroundImage
                    copyTocorner.Size = IconUser.Size
                    copyTocorner.Anchor = IconUser.Anchor
                    copyTocorner.BackgroundImageLayout = IconUser.BackgroundImageLayout
                    copyTocorner.Margin = IconUser.Margin
                    copyTocorner.Location = New Point(IconUser.Location.X, pos.Y)
                    copyTocorner.Visible = True
                    Icons.Add(copyTocorner)
                    MessageTooltip.SetToolTip(Icons(Icons.Count - 1), msg.Timestamp.ToString)
                    ' User icons go into Panel10 and all other icons into Panel2, each at the X
                    ' position of its template icon.
                    Panel10.Controls.Add(Icons(Icons.Count - 1))
                End If
            Else

                If pos.Y >= 0 Then
                    Dim copyTocorner As New PictureBox
                    copyTocorner.BackgroundImage = IconAI.BackgroundImage
                    copyTocorner.Size = IconAI.Size
                    copyTocorner.Anchor = IconAI.Anchor
                    copyTocorner.BackgroundImageLayout = IconAI.BackgroundImageLayout
                    copyTocorner.Margin = IconAI.Margin
                    copyTocorner.Visible = True
                    copyTocorner.Location = New Point(IconAI.Location.X, pos.Y)
                    Icons.Add(copyTocorner)
                    MessageTooltip.SetToolTip(Icons(Icons.Count - 1), msg.Timestamp.ToString)
                    Panel2.Controls.Add(Icons(Icons.Count - 1))
                End If

            End If
        End If

    End Sub
    ''' <summary>
    ''' Returns every start index of SearchForThis, overlapping ones included, because each search
    ''' restarts one character after the last hit. For example, "aa" in "aaa" gives 0 and 1.
    ''' </summary>
    Private Function GetIndexes(ByVal SearchWithinThis As String, ByVal SearchForThis As String) As List(Of Integer)
        GetIndexes = New List(Of Integer)
        Dim LastIndex As Integer = SearchWithinThis.IndexOf(SearchForThis)
        Do Until LastIndex = -1
            GetIndexes.Add(LastIndex)
            LastIndex = SearchWithinThis.IndexOf(SearchForThis, LastIndex + 1)
        Loop
    End Function
    ''' <summary>
    ''' Appends one message followed by five line breaks of spacing, then selects just the appended
    ''' text to set its alignment: right for user messages, left otherwise. System messages and
    ''' empty content are skipped.
    ''' </summary>
    Private Sub DisplayMessage(ByVal msg As MOD_AI_Chat_Client.GPT_Message)
        ' Display individual chat message
        Dim sender As String = If(msg.Role = "user", "You:", "AI:")
        ' Append message with sender to RichTextBox
        If msg.Content <> "" And msg.Role <> "system" Then


            Dim FullMessage As String = msg.Content & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine
            ' Count - 1 is -1 on an empty box, so the first message takes the SelectAll branch.
            ' Later messages select from the old end to the new end.
            Dim oldlength As Integer = txtChat.Text.Count - 1
            txtChat.AppendText(FullMessage)
            Dim newlength As Integer = txtChat.Text.Count - 1
            If oldlength > 0 Then
                txtChat.Select(oldlength, newlength - oldlength)
            Else
                txtChat.SelectAll()
            End If

            If msg.Role = "user" Then
                txtChat.SelectionAlignment = HorizontalAlignment.Right
            Else
                txtChat.SelectionAlignment = HorizontalAlignment.Left
            End If

        End If
        SelectCHat()
    End Sub

    ''' <summary>
    ''' Enter alone sends the trimmed text and suppresses the key so no newline is typed.
    ''' Shift+Enter falls through and inserts a newline.
    ''' </summary>
    Private Sub TxtInput_KeyDown(sender As Object, e As KeyEventArgs) Handles txtInput.KeyDown
        If e.KeyCode = Keys.Enter Then
            If e.Shift Then
            Else
                SendMessage(txtInput.Text.Trim())
                e.SuppressKeyPress = True
            End If
        End If


        If txtInput.Text = "Message RenveVo assistant" Then
            txtInput.ForeColor = Color.DimGray
        Else
            txtInput.ForeColor = Color.Black
        End If

    End Sub
    ''' <summary>
    ''' The send button is hidden while the box is empty or shows its placeholder. The clear button
    ''' is shown only when there is history.
    ''' </summary>
    Private Sub checkforvisibilitybuttons()
        If txtInput.Text = "Write Message ..." Or txtInput.Text = "" Then
            btnSend.Visible = False
        Else
            btnSend.Visible = True
        End If
        If chatHistory.Count > 0 Then
            btnChatClear.Visible = True
        Else
            btnChatClear.Visible = False
        End If

    End Sub

    Private Sub TxtInput_Keyup(sender As Object, e As KeyEventArgs) Handles txtInput.KeyUp
        checkforvisibilitybuttons()

    End Sub

    ''' <summary>
    ''' Scrolling moves the text, so the icons are rebuilt to follow their messages.
    ''' </summary>
    Private Sub txtChat_Scroll(sender As Object, e As EventArgs) Handles txtChat.VScroll
        showpictures()

    End Sub

    Private Sub txtInput_Click(sender As Object, e As EventArgs) Handles txtInput.Click
        If txtInput.Text = "Write Message ..." Then
            txtInput.Text = ""
        End If
    End Sub
    Private Sub btnSend_Click_1(sender As Object, e As EventArgs) Handles btnSend.Click
        SendMessage(txtInput.Text.Trim())
        btnSend.Visible = False
    End Sub

    ''' <summary>
    ''' Clears both the local list and the controller's conversation, redraws an empty transcript,
    ''' and saves an empty array so the next LoadChatHistory stays on the first screen.
    ''' </summary>
    Private Sub btnChatClear_Click_1(sender As Object, e As EventArgs) Handles btnChatClear.Click

        chatHistory.Clear()
        controller.CLEARMessages()
        DisplayChatHistory()
        showpictures()
        SaveChatHistory()
        btnChatClear.Visible = False
        VScrollBar1.Visible = False
    End Sub

    ''' <summary>
    ''' Maps the bar position linearly onto a character index and scrolls there. For example, 1000
    ''' characters with Maximum 25 and Value 10 give 999*10/25 = 399.6, rounded to 400. A Maximum of
    ''' 0 maps to index 0.
    ''' </summary>
    Private Sub VScrollBar1_Scroll(sender As Object, e As ScrollEventArgs) Handles VScrollBar1.Scroll
        Dim nval As Integer = VScrollBar1.Value
        Dim nselection As Integer = If(VScrollBar1.Maximum > 0, ((txtChat.Text.Count - 1) * VScrollBar1.Value) / VScrollBar1.Maximum, 0)
        txtChat.SelectionStart = nselection  ' Set the cursor position to the end of the text
        txtChat.ScrollToCaret()
        SelectCHat()
        Me.Refresh()

    End Sub
    ''' <summary>
    ''' Sets Maximum to one step per 40 characters, and only once Panel11 is hidden. For example,
    ''' 419 characters give 420/40 = 10.5, which VB rounds to the even number 10.
    ''' </summary>
    Private Sub setscrollbar()

        If Panel11.Visible = False Then
            VScrollBar1.Visible = True
            VScrollBar1.Maximum = (txtChat.Text.Length + 1) / 40
        End If


    End Sub
    ''' <summary>
    ''' Wheel events also move VScrollBar1 and re-seek the text. Each event moves the bar by
    ''' Delta/30 steps (at least 1), clamped to 0..Maximum, so a standard 120 notch moves 4 steps.
    ''' Each branch requires Value &gt; 0 or Value &lt; Maximum, so Maximum is above 0 whenever the
    ''' division runs.
    ''' </summary>
    Private Sub txtChat_MouseWheel(sender As Object, e As MouseEventArgs) Handles txtChat.MouseWheel

        If VScrollBar1.Value > 0 And e.Delta > 0 Then
            If VScrollBar1.Value - Math.Max(e.Delta / 30, 1) > 0 Then
                VScrollBar1.Value -= Math.Max(e.Delta / 30, 1)
            Else
                VScrollBar1.Value = 0
            End If

            Dim nval As Integer = VScrollBar1.Value

            Dim nselection As Integer = ((txtChat.Text.Count - 1) * VScrollBar1.Value) / VScrollBar1.Maximum

            If nselection >= 0 Then
                txtChat.SelectionStart = nselection  ' Set the cursor position to the end of the text
                txtChat.ScrollToCaret()
                SelectCHat()
                Me.Refresh()
            End If
        ElseIf VScrollBar1.Value < VScrollBar1.Maximum And e.Delta < 0 Then
            If VScrollBar1.Value + Math.Max(Math.Abs(e.Delta / 30), 1) < VScrollBar1.Maximum Then
                VScrollBar1.Value += Math.Max(Math.Abs(e.Delta / 30), 1)
            Else
                VScrollBar1.Value = VScrollBar1.Maximum
            End If


            Dim nval As Integer = VScrollBar1.Value

            Dim nselection As Integer = ((txtChat.Text.Count - 1) * VScrollBar1.Value) / VScrollBar1.Maximum

            If nselection >= 0 Then
                txtChat.SelectionStart = nselection  ' Set the cursor position to the end of the text
                txtChat.ScrollToCaret()
                SelectCHat()
                Me.Refresh()
            End If
        End If


    End Sub
    ''' <summary>
    ''' Waits for the reply on the UI thread: up to 12 rounds of 7 polls, 250 ms apart, which is
    ''' about 21 seconds before it returns with no reply added. While waiting, txtInput shows dots
    ''' in a 30 pt bold font, painted by Refresh because the thread is sleeping.
    ''' </summary>
    Private Sub getmessage()


        Dim mysize As Object = txtInput.Font.Size
        ' Clones the original font so it can be restored after the dot animation.
        Dim myfont As System.Drawing.Font = txtInput.Font.Clone
        txtInput.Font = New System.Drawing.Font(myfont.FontFamily, 30, FontStyle.Bold)
        txtInput.Text = ""

        Dim waitForTheMessage As Boolean = True
        Dim MaxNumberofCurcles As Integer = 12
        Dim CurlNum As Integer = 0

        While waitForTheMessage = True And CurlNum < MaxNumberofCurcles
            CurlNum += 1
            For num As Integer = 0 To 6 Step 1

                ' An abort raised by the controller ends the wait and adds a fixed assistant
                ' message asking the user to try again.
                If controller.MessageAbort Then
                    controller.MessageAbort = False
                    waitForTheMessage = False
                    AssistandAppendMessage("assistant", "There might be a connection issue. Could you please rephrase or ask again?", DateTime.Now)
                    Exit For
                End If

                Dim msg As MOD_AI_Chat_Client.GPT_Message = controller.get_messages()


                If msg IsNot Nothing Then
                    ' A reply is accepted only when its timestamp differs from the last accepted
                    ' one, so repeated polls that return the same message are ignored.
                    If ReicievedMessageTime <> msg.Timestamp Then
                        AssistandAppendMessage(msg.Role, msg.Content, msg.Timestamp)
                        ReicievedMessageTime = msg.Timestamp
                        waitForTheMessage = False
                        Exit For
                    End If
                End If

                txtInput.Text = ""
                ' num runs from 0 to 6, so the input shows one to seven dots in turn.
                For i = 0 To num
                    txtInput.Text &= "."

                Next
                txtInput.Text &= vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine & vbNewLine
                txtInput.SelectionStart = txtChat.Text.Length ' Set the cursor position to the end of the text
                Me.Refresh()
                Threading.Thread.Sleep(250)


            Next
        End While

        txtInput.Text = ""
        txtInput.Font = myfont
        SelectCHat()

        Me.Refresh()
    End Sub
    ''' <summary>
    ''' This clears only the placeholder from txtInput, so text the user has typed but not sent is
    ''' kept across redraws, resizes and transcript clicks.
    ''' </summary>
    Private Sub SelectCHat()
        ' Set focus on text box process
        If txtInput.Text = "Write Message ..." Or txtInput.Text = "Message RenveVo assistant" Then
            txtInput.Text = ""
        End If
        txtInput.SelectionStart = txtInput.Text.Length
        txtInput.Select()
    End Sub
    ''' <summary>
    ''' Handles clicks on txtChat, despite its name, and sends focus back to the input box.
    ''' </summary>
    Private Sub txtChat_TextChanged(sender As Object, e As EventArgs) Handles txtChat.Click
        ' Set focus on text box process
        SelectCHat()
    End Sub

    ''' <summary>
    ''' Switches to the chat view. Both setscrollbar and txtInput_TextChanged test whether Panel11
    ''' is hidden.
    ''' </summary>
    Private Sub ChangeLayout()
        Panel5.Visible = True
        Panel11.Visible = False
        txtInput.Visible = True
        Panel2.BackColor = Color.White
        Panel10.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Lower-cases the command, drops line breaks, splits it on single spaces into words, and
    ''' passes both the words and the whole text to DeepSpeech.RecognizeVoiceActionResultMultiple.
    ''' Any actions returned go to DeepCommandCenter.HandleVoiceCommandResult for design section
    ''' nDesignSection at its current stage, and the main GUI is then updated.
    ''' </summary>
    Private Sub CallFunctionText(ByRef FunctionString As String)
        Dim actions As New List(Of MyVoiceCommandActionResult)
        Dim FinalCommandsList As List(Of String) = New List(Of String)
        Dim whole_command As String = FunctionString
        whole_command = whole_command.Replace(vbNewLine, "")
        whole_command = whole_command.ToLower
        'Creating Final Commands List
        Dim valArray As String() = whole_command.Split(" ")
        Dim command_to_recognize As String = whole_command

        If valArray IsNot Nothing Then
            For Each gg As String In valArray

                FinalCommandsList.Add(gg)
            Next
        Else
            Exit Sub
        End If

        actions = DeepSpeech.RecognizeVoiceActionResultMultiple(FinalCommandsList, command_to_recognize)

        If actions.Count > 0 Then

            DeepCommandCenter.HandleVoiceCommandResult(Project3D, actions, Project3D.DesignSections, nDesignSection, Project3D.DesignSections(nDesignSection).StageCur, True)
            DeepMain.UpdateNewGUIdesignSection()
            ' Only the first action's intents and reasons decide whether the extra recalculation
            ' runs.
            If actions(0).MyIntends.Contains(8) Then 'Depth change

                If actions(0).MyReasonActs.Contains(-100) Then 'Boundaries refreshment
                    DeepMain.CalculateAllT_FromDEEP()
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Send button on the first screen, used before the layout switch; SendMessage then moves the
    ''' form to the chat view.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles BTN_First_Send.Click
        SendMessage(RichTextBox1.Text.Trim())
    End Sub

    ''' <summary>
    ''' Clears the placeholder on the first keystroke and shows the first send button once there is
    ''' real text. Enter without Shift sends the text.
    ''' </summary>
    Private Sub RichTextBox1_KeyDOWN(sender As Object, e As KeyEventArgs) Handles RichTextBox1.KeyDown
        If RichTextBox1.Text = "Message RenveVo assistant" Then
            RichTextBox1.Text = ""
        End If
        If RichTextBox1.Text <> "" And RichTextBox1.Text <> "Message RenveVo assistant" Then
            BTN_First_Send.Visible = True
        End If
        If e.KeyCode = Keys.Enter Then
            If e.Shift Then
            Else
                SendMessage(RichTextBox1.Text.Trim())
                e.SuppressKeyPress = True
            End If
        End If


        If RichTextBox1.Text = "Message RenveVo assistant" Then
            RichTextBox1.ForeColor = Color.DimGray
        Else
            RichTextBox1.ForeColor = Color.Black
        End If

    End Sub
    Private Sub richclick(sender As Object, e As EventArgs) Handles RichTextBox1.Click
        If RichTextBox1.Text = "Message RenveVo assistant" Then
            RichTextBox1.Text = ""
        End If

    End Sub
    ''' <summary>
    ''' lockAICHAT makes this button visible. Its click opens a fixed web address through the shell.
    ''' </summary>
    Private Sub Button1_Click_1(sender As Object, e As EventArgs) Handles Button1.Click
        Dim url As String = "https://www.vendor.example/"
        Process.Start(url)
    End Sub

    ''' <summary>
    ''' Rewrites the command strings before they run so that a "with ..." clause belongs to a
    ''' section-creation command. For example, ["create new linked design section with depth 10",
    ''' "create deep excavation"] becomes ["create new linked design section", "create deep
    ''' excavation with depth 10"]. Trailing periods are stripped from each entry up to and
    ''' including the first match.
    ''' </summary>
    Private Sub ClearCreateNewDesignSectionLEM(ByRef v As List(Of String))
        If v Is Nothing Then Return
        If v.Count = 0 Then Return

        Dim isAfterCreateNew As Boolean = False
        Dim removedText As String = ""

        For I As Integer = 0 To v.Count - 1 Step 1
            If v(I).EndsWith(".") Then
                v(I) = v(I).TrimEnd("."c)
            End If
            If v(I).ToLower.StartsWith("create new linked design section") Then
                If v(I).ToLower.Contains("with") Then
                    v(I) = TrimWithText(v(I), removedText)
                    isAfterCreateNew = True
                    Exit For
                End If
            End If
        Next

        ' Fallback for a clause held in its own entry that starts with "with .". A space is
        ' prefixed so " with " is found at index 0, the text after it is captured, and that entry
        ' is removed.
        If isAfterCreateNew = False Then
            Dim toremove = -1
            For I As Integer = 0 To v.Count - 1 Step 1
                If v(I).ToLower.StartsWith("with .") Then
                    v(I) = TrimWithText(" " & v(I), removedText)
                    toremove = I
                    isAfterCreateNew = True
                    Exit For
                End If
            Next
            If toremove >= 0 Then
                v.RemoveAt(toremove)
            End If
        End If

        ' With no clause to move, the list keeps its entries and only the trailing periods are
        ' stripped.
        If isAfterCreateNew = False Then Return

        Dim nIndex1 As Integer = -1
        For I As Integer = 0 To v.Count - 1 Step 1
            If v(I).ToLower.Contains("create") Then
                If v(I).ToLower.Contains("deep excavation") Or v(I).ToLower.Contains("circular") Or v(I).ToLower.Contains("deadman") Then
                    nIndex1 = I
                    Exit For
                End If
            End If
        Next
        ' With no matching create command the clause is lost: the linked-section command has
        ' already been shortened, or the "with ." entry has already been removed.
        If nIndex1 < 0 Then Return
        ' If the target already contains " with .", the text is appended after it. Otherwise a new
        ' " with " clause is added.
        If v(nIndex1).ToLower.Contains(" with .") Then
            v(nIndex1) &= " " & removedText
        Else
            v(nIndex1) &= " with " & removedText
        End If

    End Sub

    ''' <summary>
    ''' Splits at the first " with ": the trimmed part before it is returned and the trimmed part
    ''' after it goes to extractedText. For example, "a with b c" returns "a" and sets "b c"; the 6
    ''' is the length of " with ". Without a match, the input is returned unchanged and
    ''' extractedText becomes empty.
    ''' </summary>
    Private Function TrimWithText(ByVal inputString As String, ByRef extractedText As String) As String
        Dim withIndex As Integer = inputString.IndexOf(" with ")

        If withIndex <> -1 Then
            Dim result As String = inputString.Substring(0, withIndex).Trim()
            extractedText = inputString.Substring(withIndex + 6).Trim()
            Return result
        Else
            extractedText = ""
            Return inputString
        End If
    End Function

    Private Sub BTN_Develop_Save_Train_Click(sender As Object, e As EventArgs) Handles BTN_Develop_Save_Train.Click
        controller.SaveConvertationInstance()
    End Sub

    ''' <summary>
    ''' Shows the first-screen recommendation button when the text mentions wall, support or
    ''' recomend, or when the box is empty.
    ''' </summary>
    Private Sub RichTextBox1_TextChanged(sender As Object, e As EventArgs) Handles RichTextBox1.TextChanged
        If RichTextBox1.Text.ToLower.Contains("wall") Or RichTextBox1.Text.ToLower.Contains("support") Or RichTextBox1.Text.ToLower.Contains("recomend") Or RichTextBox1.Text = "" Then
            BTN_WallRecomendation.Visible = True
        Else
            BTN_WallRecomendation.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' In VB, And binds tighter than Or, so the Panel11 test applies only to the empty-text case.
    ''' Text that mentions wall, support or recomend shows the panel and button in either layout.
    ''' </summary>
    Private Sub txtInput_TextChanged(sender As Object, e As EventArgs) Handles txtInput.TextChanged
        If txtInput.Text.ToLower.Contains("wall") Or txtInput.Text.ToLower.Contains("support") Or txtInput.Text.ToLower.Contains("recomend") Or txtInput.Text = "" And Panel11.Visible = False Then
            BTN_panel.Visible = True
            BTN_WallRecomendation2.Visible = True
        Else
            BTN_panel.Visible = False
            BTN_WallRecomendation2.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' Both recommendation buttons send the same request built from design section 0.
    ''' </summary>
    Private Sub BTN_WallRecomendation_Click(sender As Object, e As EventArgs) Handles BTN_WallRecomendation.Click
        SendWallSuggestion()
    End Sub

    Private Sub BTN_WallRecomendation2_Click(sender As Object, e As EventArgs) Handles BTN_WallRecomendation2.Click
        SendWallSuggestion()
    End Sub
End Class
End Namespace
