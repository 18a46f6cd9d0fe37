Imports ElegantForm = Elegant.Ui.Form

Imports System.Speech
Imports System.Speech.Synthesis
Imports System.Speech.Recognition

Namespace DEEPEX2014
Partial Public Class DeepMainElegant
    Inherits Form

#Region "voice functions"

    ''' <summary>
    ''' The new engine is returned through ByRef D. The result is True only when the engine was
    ''' created, the grammar loaded and RecognizeAsync started. Every failure path disables
    ''' TOG_Speech, clears DeepVoiceIsOn and returns False.
    ''' </summary>
    Public Function SetDefaultVoiceRecOptions(ByRef D As SpeechRecognitionEngine) As Boolean

        ' The number recognizer is replaced on every call, not only on the first.
        MyNumberRecognizer = New NumberRecognizer

        ' Create a SpeechRecognitionEngine object and initialize to the 
        ' currently selected recognizer.
        Dim myRecognizer As RecognizerInfo = Nothing

        Try
            For Each r As RecognizerInfo In SpeechRecognitionEngine.InstalledRecognizers()


                ' Culture names such as "en-US" and "en-GB" both match, and the first match in
                ' enumeration order is used.
                If r.Culture.Name.StartsWith("en") Then
                    myRecognizer = r
                    Exit For
                End If
            Next

            ' With no English recognizer installed, the speech toggle is disabled so the user
            ' cannot switch voice on.
            If myRecognizer Is Nothing Then
                TOG_Speech.Enabled = False
                DeepVoiceIsOn = False
                Return False
            End If
        Catch ex As Exception

        End Try

        Try
            ' SetInputToDefaultAudioDevice throws when there is no capture device, and the catch
            ' reports that in TXT_Speech.
            D = New SpeechRecognitionEngine(myRecognizer)
            D.SetInputToDefaultAudioDevice()
        Catch ex As Exception
            TXT_Speech.Text = "Default audio device not found or voice is not enabled in this PC."
            TOG_Speech.Enabled = False
            DeepVoiceIsOn = False
            Debug.Print("English recognizer not found")
            Return False
        End Try

        Try
            ' DeepSpeech is created once and reused on later calls.
            If DeepSpeech Is Nothing Then
                DeepSpeech = New DeepSpeechClass
            End If
            ' The grammar is loaded only if DeepSpeech reports success so far. The load result
            ' overwrites wasSuccesful, so the next check sees the outcome of the load.
            If DeepSpeech.wasSuccesful Then DeepSpeech.wasSuccesful = DeepSpeech.LoadGramarToRecognitionEngine(D)
            If DeepSpeech.wasSuccesful Then
                ' RecognizeAsync without arguments recognizes one phrase and then raises
                ' RecognizeCompleted, which restarts it.
                D.RecognizeAsync()
            Else
                TOG_Speech.Enabled = False
                DeepVoiceIsOn = False
                Return False
            End If
        Catch ex As Exception
            TOG_Speech.Enabled = False
            DeepVoiceIsOn = False
            Return False
        End Try

        ' This method never sets DeepVoiceIsOn to True, so the toggle only mirrors the value the
        ' flag already had.
        TOG_Speech.Pressed = DeepVoiceIsOn

        Return True

    End Function
    ''' <summary>
    ''' Restarts single-phrase recognition after each phrase so the engine keeps listening. An
    ''' exception, such as one raised when recognition is already running, is ignored.
    ''' </summary>
    Private Sub DeepReco_RecognizeCompleted(ByVal sender As Object, ByVal e As System.Speech.Recognition.RecognizeCompletedEventArgs) Handles DeepRECO.RecognizeCompleted

        Try
            DeepRECO.RecognizeAsync()
        Catch ex As Exception

        End Try


    End Sub
    ''' <summary>
    ''' Any runtime error jumps to L0, which refreshes the views and resets the prompt text.
    ''' </summary>
    Private Sub DeepReco_SpeechRecognized(ByVal sender As Object, ByVal e As System.Speech.Recognition.RecognitionEventArgs) Handles DeepRECO.SpeechRecognized

        On Error GoTo L0

        If VoiceOffForForm = True Then Exit Sub

        If DeepEXisSpeaking = True Then Exit Sub

        ' "voice on" and "voice off" are tested before the DeepVoiceIsOn check, so voice can be
        ' switched back on by speaking while it is off.
        If e.Result.Text.ToLower = "voice off" Then
            DeepVoiceIsOn = False
            TXT_Speech.Text = "Voice detection is off!"
            TOG_Speech.Pressed = False
            Exit Sub

        ElseIf e.Result.Text.ToLower = "voice on" Then
            DeepVoiceIsOn = True
            TOG_Speech.Pressed = True

            TXT_Speech.Text = "Voice detection is on!"
            Exit Sub
        End If


        If DeepVoiceIsOn = False Then Exit Sub

        ' The wake phrase sets ReadyForCommand. DeepVoiceIsOn is cleared only around the spoken
        ' greeting, then set again before TimerVoice starts.
        If e.Result.Text.ToUpper = "HEY DEEPX" Then
            DeepCommandCenters.ReadyForCommand = True
            DeepVoiceIsOn = False
            TXT_Speech.Text = "Hi what would you like me to do?"
            DeepReco_SpeakBack("Hi what would you like me to do?")

            DeepVoiceIsOn = True
            TimerVoice.Start()
            Exit Sub
        End If


        ' The And operator evaluates both sides. Commands are accepted only after the wake phrase
        ' has set ReadyForCommand, which this method never clears.
        If e.Result.Words.Count > 0 And DeepCommandCenters.ReadyForCommand Then

            ' Below 0.5 the phrase is dropped. From 0.5 up to just under 0.8 the action handlers
            ' ask for confirmation, and at 0.8 or more they apply it directly; for example, 0.65
            ' triggers the confirmation dialog.
            If e.Result.Confidence >= 0.5 Then

                If e.Result.Text <> "" Then TXT_Speech.Text = e.Result.Text
                ' This is a whole-word test, so only text containing the separate word "and"
                ' takes the multiple-action path.
                If (" " & e.Result.Text.ToLower & " ").Contains(" and ") Then
                    DeepReco_MultipleActionCase(e)
                Else
                    DeepReco_SingleActionCase(e)
                End If
            End If

        End If
' This label is reached by falling through as well as by errors, so every phrase that gets past
' the early exits refreshes the views.
L0:     refreshViews()

L1:     TXT_Speech.Text = "I am ready to help!"

    End Sub
    ''' <summary>
    ''' The recognized words and the lowercased full text are mapped by DeepSpeech to a single
    ''' action result, which is then confirmed if needed and applied.
    ''' </summary>
    Private Sub DeepReco_SingleActionCase(ByVal e As System.Speech.Recognition.RecognitionEventArgs)
        Dim VC As MyVoiceCommandActionResult

        Dim words As List(Of String) = New List(Of String)

        For i = 0 To e.Result.Words.Count - 1
            words.Add(e.Result.Words(i).Text)
        Next

        VC = DeepSpeech.RecognizeVoiceActionResult(words, e.Result.Text.ToLower)

        ' Below 0.8 the guess is spoken and shown in a Yes/No dialog. Answering No jumps to L1,
        ' which skips applying the action and refreshing the views.
        If e.Result.Confidence < 0.8 Then

            DeepReco_SpeakBack(VC.MyDescribe, "I think you said", "Should I apply this action?")

            ' The dialog text is the question, a CRLF, and then the description words joined by
            ' spaces.
            Dim MsgS = "Should I apply this action?" & Chr(13) & Chr(10)

            If VC.MyDescribe.Count > 0 Then
                For i As Integer = 0 To VC.MyDescribe.Count - 1
                    MsgS += VC.MyDescribe(i) & " "
                Next
            End If

            If MsgBox(MsgS, vbYesNo, MyProgName & ":  Uncertain voice recognition") = vbNo Then GoTo L1

        End If


        If VC IsNot Nothing Then

            DeepReco_SpeakBack(VC.MyDescribe, "", "")

            ' The action applies to the current design section at its current stage.
            DeepCommandCenter.HandleVoiceCommandResult(Project3D, VC, Project3D.DesignSections, nDesignSection, Project3D.DesignSections(nDesignSection).StageCur, True)

            UpdateNewGUIdesignSection()

            ' Only the first matching intent is acted on. Intent 6 regenerates the wizard tabs,
            ' intent 8 recalculates only when reason code -100 is present, and intent 10 speaks a
            ' fixed reply.
            If VC.MyIntends.Contains(6) Then

                WizardTabsRegen(nDesignSection, -1)

            ElseIf VC.MyIntends.Contains(8) Then ' Calculations

                If VC.MyReasonActs.Contains(-100) Then
                    CalculateAllT_FromDEEP()
                End If

            ElseIf VC.MyIntends.Contains(10) Then

                Dim stext As String = "Technically speaking that is Jordan Avery. However, I rest on the knowledge of giants and on a great team that has put me together. A lot of my experience has come from you. Thank you!"

                DeepReco_SpeakBack(stext)

            End If

        End If

        refreshViews()

L1:     TXT_Speech.Text = "I am ready to help!"


    End Sub


    ''' <summary>
    ''' Follows the same steps as the single-action case, but DeepSpeech returns a list of results,
    ''' and the whole list goes to the list overload of HandleVoiceCommandResult.
    ''' </summary>
    Private Sub DeepReco_MultipleActionCase(ByVal e As System.Speech.Recognition.RecognitionEventArgs)
        Dim VCarr As List(Of MyVoiceCommandActionResult) = New List(Of MyVoiceCommandActionResult)
        Dim words As List(Of String) = New List(Of String)
        Dim j As String

        For i = 0 To e.Result.Words.Count - 1
            words.Add(e.Result.Words(i).Text)
        Next
        j = e.Result.Text.ToLower
        VCarr = DeepSpeech.RecognizeVoiceActionResultMultiple(words, j)

        If e.Result.Confidence < 0.8 Then

            DeepReco_SpeakBack(VCarr, "I think you said", "Should I apply this action?")

            Dim MsgS = "Should I apply this action?" & Chr(13) & Chr(10)

            If VCarr.Count > 0 Then
                ' When results exist, the whole dialog text is replaced by
                ' SynthesizeDescriptionString, so the question line is dropped.
                MsgS = VCarr(0).SynthesizeDescriptionString(VCarr)
            End If

            If MsgBox(MsgS, vbYesNo, MyProgName & ":  Uncertain voice recognition") = vbNo Then GoTo L1

        End If


        If VCarr.Count > 0 Then

            ' Each result's description is spoken in turn, and each call waits before the next one
            ' starts.
            For VCi As Integer = 0 To VCarr.Count - 1
                DeepReco_SpeakBack(VCarr(VCi).MyDescribe, "", "")
            Next

            DeepCommandCenter.HandleVoiceCommandResult(Project3D, VCarr, Project3D.DesignSections, nDesignSection, Project3D.DesignSections(nDesignSection).StageCur, True)

            UpdateNewGUIdesignSection()

        End If

        refreshViews()

L1:     TXT_Speech.Text = "I am ready to help!"

    End Sub
    ''' <summary>
    ''' KeyData includes the modifier keys, so only a plain Enter matches; Shift+Enter does not.
    ''' Exceptions from the typed-command path are swallowed.
    ''' </summary>
    Private Sub DeepReco_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TXT_Speech.KeyDown

        If e.KeyData = Keys.Enter Then

            Try
                DeepReco_TextEnter()
            Catch ex As Exception
            End Try

        End If

    End Sub
    ''' <summary>
    ''' Typed commands skip the confidence check and the wake phrase. They always use the
    ''' multiple-action recognizer, even when the text holds a single action.
    ''' </summary>
    Private Sub DeepReco_TextEnter()
        Dim VCarr As List(Of MyVoiceCommandActionResult) = New List(Of MyVoiceCommandActionResult)
        Dim words As List(Of String) = New List(Of String)

        Dim s As String = TXT_Speech.Text
        ' Line breaks are removed, and the text is lowercased to match the lowercased full text
        ' passed on the voice paths.
        s = s.Replace(Chr(13) & Chr(10), "")
        s = s.ToLower()

        ' Splitting on a single space keeps empty entries. For example, "add  anchor" with two
        ' spaces gives "add", "", "anchor", and all three are passed on.
        Dim words2() As String = s.Split(" ")

        If IsNothing(words2) Then GoTo L0

        For Each Str As String In words2
            words.Add(Str)
        Next

        VCarr = DeepSpeech.RecognizeVoiceActionResultMultiple(words, s)

        If VCarr.Count > 0 Then

            For VCi As Integer = 0 To VCarr.Count - 1
                DeepReco_SpeakBack(VCarr(VCi).MyDescribe, "", "")
            Next

            DeepCommandCenter.HandleVoiceCommandResult(Project3D, VCarr, Project3D.DesignSections, nDesignSection, Project3D.DesignSections(nDesignSection).StageCur, True)

            UpdateNewGUIdesignSection()

            ' Only the first result is checked for the recalculation intent.
            If VCarr(0).MyIntends.Contains(8) Then
                If VCarr(0).MyReasonActs.Contains(-100) Then
                    CalculateAllT_FromDEEP()

                End If

            End If

        End If

        refreshViews()

L0:
        Try
            ' Commands can add or remove design sections, so the list and tabs are rebuilt when
            ' the counts differ. For example, four sections give an upper bound of 3, while three
            ' list items give a last index of 2, so a rebuild happens.
            If Not Project3D.DesignSections.GetUpperBound(0) = LST_Sections.Items.Count - 1 Then

                UpdateDesignSectionListAndTabs(nDesignSection)

            End If
        Catch ex As Exception


        End Try

        TXT_Speech.Text = "I am ready to help!"


    End Sub
    Private Sub DeepReco_Speaking(ByVal sender As Object, ByVal e As System.Speech.Recognition.SpeechDetectedEventArgs) Handles DeepRECO.SpeechDetected

    End Sub
    ''' <summary>
    ''' A second RecognizeCompleted handler that shows the final text when confidence is strictly
    ''' above 0.5. Any error, including one from a missing result, is skipped by Resume Next.
    ''' </summary>
    Private Sub DeepReco_Speaking2(ByVal sender As Object, ByVal e As System.Speech.Recognition.RecognizeCompletedEventArgs) Handles DeepRECO.RecognizeCompleted

        On Error Resume Next

        If DeepVoiceIsOn = False Then Exit Sub
        If DeepEXisSpeaking = True Then Exit Sub

        If e.Result.Confidence > 0.5 Then
            If e.Result.Text <> "" Then TXT_Speech.Text = e.Result.Text

        End If

    End Sub
    ''' <summary>
    ''' Shows interim hypotheses in TXT_Speech while the user is still speaking, using the same flag
    ''' and confidence checks as the handler above.
    ''' </summary>
    Private Sub DeepReco_Hypothesized(ByVal sender As Object, ByVal e As System.Speech.Recognition.SpeechHypothesizedEventArgs) Handles DeepRECO.SpeechHypothesized

        On Error Resume Next

        If DeepVoiceIsOn = False Then Exit Sub
        If DeepEXisSpeaking = True Then Exit Sub

        If e.Result.Confidence > 0.5 Then
            If e.Result.Text <> "" Then TXT_Speech.Text = e.Result.Text

        End If

    End Sub
    ''' <summary>
    ''' Speaks asynchronously, and the SpeakCompleted handler disposes the synthesizer when speech
    ''' ends. DeepEXisSpeaking stays True until ModMain.wait(3) returns.
    ''' </summary>
    Private Sub DeepReco_SpeakBack(ByVal text As String)

        DeepEXisSpeaking = True

        Dim sp As SpeechSynthesizer = New SpeechSynthesizer()

        AddHandler sp.SpeakCompleted, Sub(s As Object, a As SpeakCompletedEventArgs) DirectCast(s, SpeechSynthesizer).Dispose()
        sp.SpeakAsync(text)
        ModMain.wait(3)

        DeepEXisSpeaking = False

    End Sub
    Private Sub DeepReco_SpeakBack(ByVal text As List(Of String), Optional ByVal TextStart As String = "", Optional ByVal TextEnd As String = "")

        DeepEXisSpeaking = True

        Dim sp As SpeechSynthesizer = New SpeechSynthesizer()

        Dim SpS As String = TextStart
        For i As Integer = 0 To text.Count - 1
            SpS = SpS & text(i) & " "
        Next
        SpS = SpS & vbCrLf
        SpS = SpS & TextEnd

        sp.Speak(SpS)
        sp.Dispose()

        ModMain.wait(3)

        DeepEXisSpeaking = False

    End Sub
    ''' <summary>
    ''' Flattens the descriptions of all results into one utterance and speaks it asynchronously,
    ''' disposing the synthesizer on completion.
    ''' </summary>
    Private Sub DeepReco_SpeakBack(ByRef VC As List(Of MyVoiceCommandActionResult), Optional ByVal TextStart As String = "", Optional ByVal TextEnd As String = "")

        DeepEXisSpeaking = True

        Dim sp As SpeechSynthesizer = New SpeechSynthesizer()

        Dim SpS As String = TextStart
        For i As Integer = 0 To VC.Count - 1
            For j As Integer = 0 To VC(i).MyDescribe.Count - 1
                SpS = SpS & VC(i).MyDescribe(j) & " "
            Next

        Next
        SpS = SpS & vbCrLf
        SpS = SpS & TextEnd

        AddHandler sp.SpeakCompleted, Sub(s As Object, a As SpeakCompletedEventArgs) DirectCast(s, SpeechSynthesizer).Dispose()
        sp.SpeakAsync(SpS)

        ModMain.wait(3)

        DeepEXisSpeaking = False

    End Sub
    ''' <summary>
    ''' Acts only once a recognition engine exists. Switching on is confirmed aloud, while switching
    ''' off only updates the text, and errors jump to the end.
    ''' </summary>
    Private Sub TOG_Speech_Click(sender As Object, e As EventArgs) Handles TOG_Speech.Click
        On Error GoTo L0
        If Not DeepRECO Is Nothing Then
            If TOG_Speech.Pressed = True Then
                DeepVoiceIsOn = True
                TXT_Speech.Text = "Speech recognition enabled"
                DeepReco_SpeakBack(TXT_Speech.Text)
            Else
                DeepVoiceIsOn = False
                TXT_Speech.Text = "Speech recognition stopped"
            End If

        End If
L0:
    End Sub
    ''' <summary>
    ''' Editions flagged as quay-wall-only or MSE-wall-only keep voice off without reading anything.
    ''' </summary>
    Private Sub CheckSpeechEnabledOnStartup()
        Dim FileName As String
        If VersionIsQuayWallOnly Then
            DeepVoiceIsOn = False

            Exit Sub
        End If

        If VersionIsMSEWALLOnly Then
            DeepVoiceIsOn = False

            Exit Sub
        End If
        Try
            FileName = VoiceDirect & "vstart.txt"

            If TOG_Speech.Enabled Then

                ' If vstart.txt exists in VoiceDirect, it is read through a DeepSpeechClass
                ' instance; otherwise FRM_SpeechIntro is constructed. In both cases the toggle
                ' then shows whatever DeepVoiceIsOn holds.
                If My.Computer.FileSystem.FileExists(FileName) Then
                    Dim DS As New DeepSpeechClass(True)
                    DS.ReadfileForVoiceOnOff(FileName)
                Else
                    Dim FRMSPEECH As New FRM_SpeechIntro
                End If

                TOG_Speech.Pressed = DeepVoiceIsOn

            End If
        Catch ex As Exception
            DeepVoiceIsOn = False
            TOG_Speech.Pressed = False
        End Try

    End Sub

#End Region 'Voice



    ''' <summary>
    ''' Three buttons share this handler. The clicked button's Tag is stored as ShowBoringOnSide,
    ''' and its icon is copied onto the split button so the ribbon shows the active mode; sender is
    ''' used late-bound.
    ''' </summary>
    Private Sub BTN_BOR_EXACT_Click(sender As Object, e As EventArgs) Handles BTN_BOR_EXACT.Click, BTN_BOR_SIDE.Click, BTN_BOR_SIDE_TABLE.Click

        Dim tag As Integer = sender.tag

        ShowBoringOnSide = tag

        SPL_BORING_SHOW.SmallImages.SetImage(Elegant.Ui.RibbonGroupState.Normal, sender.SmallImages.GetImage(Elegant.Ui.RibbonGroupState.Normal))

        refreshViews()

    End Sub

    ''' <summary>
    ''' The setting is stored on the parent design section, and links are re-examined from that
    ''' parent. If reading Pressed fails, the setting stays unchanged but the re-examination still
    ''' runs.
    ''' </summary>
    Private Sub TOG_CNmethodStiffness_Clicked(sender As Object, e As EventArgs) Handles TOG_CNmethodStiffness.Click
        Dim msp As Boolean
        Dim i As Integer = nDesignSection

        i = GetMyDSparent(Project3D.DesignSections, i)

        Try
            msp = sender.Pressed
            Project3D.DesignSections(i).UseCNmethodForSupportStiffness = msp
        Catch ex As Exception

        End Try

        ExamineAllLinks(i, Project3D.DesignSections)

        refreshViews()
        Invalidate()

    End Sub
    Private Sub Label8_Click(sender As Object, e As EventArgs) Handles Label8.Click

    End Sub

    Private Sub DeepMainElegant_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        ' Leaves room at the bottom for btnCalcAll plus 2.5 label heights, with a minimum of 10.
        ' For example, height 600, button 40 and label 20 give 600 - 40 - 50 = 510.
        SplitContainerCenter.SplitterDistance = Math.Max(SplitContainerCenter.Height - btnCalcAll.Height - LabelCalculate.Height * 2.5, 10)

    End Sub

    ''' <summary>
    ''' Only one FEM result is shown at a time, identified by the button's Tag. Clicking the active
    ''' one unpresses it and sets RESULT_VISIBLE to 0; any other click selects it only if the button
    ''' ends up pressed.
    ''' </summary>
    Private Sub TOG_FEM_DX_Click(sender As Object, e As EventArgs) Handles TOG_FEMprin_s3.Click, TOG_FEMprin_s2.Click, TOG_FE_YIELD_POINTS.Click, TOG_FE_DEFORMED_MESH.Click, TOG_FEMQ_qy.Click, TOG_FEMQ_qx.Click, TOG_FEMQ_absq.Click, TOG_FEMprin_s1.Click, TOG_FEMprin_LoadAngle.Click, TOG_FEMprin_FAILRAT.Click, TOG_FEM_WaterH.Click, TOG_FEM_Uwater.Click, TOG_FEM_Uexcess.Click, TOG_FEM_SVT.Click, TOG_FEM_SVE.Click, TOG_FEM_ShE.Click, TOG_FEM_SHEAR.Click, TOG_FEM_normu.Click, TOG_FEM_DZ.Click, TOG_FEM_DX.Click


        If FEMresultPlotter.RESULT_VISIBLE = sender.Tag Then
            sender.pressed = False
            FEMresultPlotter.RESULT_VISIBLE = 0
        Else
            If sender.Pressed Then
                FEMresultPlotter.RESULT_VISIBLE = sender.Tag
            End If
        End If
        refreshViews()

    End Sub
    Private Sub TOG_FEM_GF_Click(sender As Object, e As EventArgs)

        refreshViews()

    End Sub

    Private Sub TOG_FEM_MESH_Clicked(sender As Object, e As EventArgs) Handles TOG_FEM_MESH.Click

        FEMresultPlotter.MESH_VISIBLE = TOG_FEM_MESH.Pressed
        refreshViews()

    End Sub

    Private Sub TOG_FEM_DISP_COMB_change(sender As Object, e As EventArgs) Handles TOG_FEM_DISP_COMB.PressedChanged

    End Sub

    Private Sub TOG_ToeFS_passive_PressedChanged(sender As Object, e As EventArgs) Handles TOG_ToeFS_passive.PressedChanged

    End Sub

    ''' <summary>
    ''' Runs only if the optimiser dialog returns True, and uses the current design section rather
    ''' than its parent. The log opened before Try is closed in Finally even if optimisation throws,
    ''' and the shared SheetPileList is cleared both before and after.
    ''' </summary>
    Private Sub BTN_OPT_SUPPORT_LOCATIONS_Click(sender As Object, e As EventArgs) Handles BTN_OPT_SUPPORT_LOCATIONS.Click
        Dim MySWlog As ScratchWriter
        Dim msp As New FRM_ModelOptimizer

        If msp.GetValsAndOptModel Then


            MySWlog = New ScratchWriter
            ProgressBar1.Value = 0
            Dim num As Integer = nDesignSection

            MySWlog.StartFile(num)
            Try

                ModelOptimizer.SheetPileList.Clear()

                Dim model As New ModelOptimizer


                Dim ds As Double = msp.DepthStart
                Dim de As Double = msp.DepthEnd
                Dim dsn As Double = msp.DepthStep

                model.OptionControlDisplacements = msp.OptControlDX
                model.LimitDxMax = msp.LimitDX


                model.MultiThread = msp.MultiThread
                model.BatchSize = msp.BatchSize

                Project3D.DesignSections(num).ModelOptOptions.CopySupportVariations(model)

                ' The wall mode comes from ModelOptimizeOptions itself, not from the dialog or the
                ' section's options.
                model.OptimizeWallMode = ModelOptimizeOptions.OptimizeWallMode

                model.OptimizetModel(Project3D.DesignSections(num), ds, de, dsn, num, TXT_Anal_PRG, TXT_CalgMSG, ProgressBar1, 0, tabFormHash(TabControlDesignSection.SelectedTab), True, MySWlog, Project3D)

            Finally
                MySWlog.CloseFile()
            End Try

            ProgressBar1.Hide()

        End If

        ModelOptimizer.SheetPileList.Clear()

    End Sub
    Private Sub TOG_FS_embed_Circ_PressedChanged(sender As Object, e As EventArgs) Handles TOG_FS_embed_Circ.PressedChanged

    End Sub
    Private Sub BTN_CheckUpdates_Click(sender As Object, e As EventArgs) Handles BTN_CheckUpdates.Click

        Dim Up As New Deep_Updates

        Up.CheckUpdates()

    End Sub
    ''' <summary>
    ''' Opens the dialog for the parent section. The stage is read from the current section and
    ''' clamped so that -1 becomes 0. When the dialog returns True, links are re-examined.
    ''' </summary>
    Private Sub BTN_ImpactLoads_Click(sender As Object, e As EventArgs) Handles BTN_ImpactLoads.Click

        Dim DS As Integer = -1
        Dim SID As Integer = -1
        Dim msp As FRM_PassiveInteraction
        Dim WID As Integer

        DS = nDesignSection
        DS = GetMyDSparent(Project3D.DesignSections, DS)

        SID = Project3D.DesignSections(nDesignSection).StageCur
        SID = Math.Max(SID, 0)
        WID = -1
        Try
            msp = New FRM_PassiveInteraction(DS, SID, WID)
            If msp.GetVals Then

                ExamineAllLinks(DS, Project3D.DesignSections)

            End If

        Catch ex As Exception

        End Try
        refreshViews()
        Invalidate()


    End Sub
    ''' <summary>
    ''' Uses the same pattern as the impact-loads handler: parent section, clamped stage, wall index
    ''' -1, and a link re-examination when the dialog returns True.
    ''' </summary>
    Private Sub BTN_SteppedWall_Opt(sender As Object, e As EventArgs) Handles BTN_SteppedWalls_Opt.Click

        Dim DS As Integer = -1
        Dim SID As Integer = -1
        Dim msp As FRM_SteppedWall_Options
        Dim WID As Integer

        DS = nDesignSection
        DS = GetMyDSparent(Project3D.DesignSections, DS)

        SID = Project3D.DesignSections(nDesignSection).StageCur
        SID = Math.Max(SID, 0)
        WID = -1
        Try
            msp = New FRM_SteppedWall_Options(DS, SID, WID)
            If msp.GetVals Then

                ExamineAllLinks(DS, Project3D.DesignSections)

            End If

        Catch ex As Exception

        End Try
        refreshViews()
        Invalidate()

    End Sub
    Private Sub BTN_GetHoloDeepEX_Click(sender As Object, e As EventArgs) Handles BTN_GetHoloDeepEX.Click

        ' Only constructs the form; no Show call is made here.
        Dim F As New FRM_HoloDeepEX_About

    End Sub

    Private Sub TOG_3D_SECTIONS_PressedChanged(sender As Object, e As EventArgs) Handles TOG_3D_SECTIONS.PressedChanged

        Project3D_Deep.Show_3D_StructuralSections = TOG_3D_SECTIONS.Pressed
        refreshViews()
        Invalidate()


    End Sub

    ''' <summary>
    ''' Answering Yes limits the command to the current stage. The project is backed up before
    ''' command 78 is applied with the toggle's pressed state, and links are re-examined and views
    ''' refreshed even if the Try block fails.
    ''' </summary>
    Private Sub TOG_EQ_ActiveCFS_Click(sender As Object, e As EventArgs) Handles TOG_EQ_ActiveCFS.Click
        Dim msp As Boolean = TOG_EQ_ActiveCFS.Pressed
        Dim DS As Integer
        Dim SID As Integer
        Dim WID As Integer
        Dim ErrorCode As Integer = -1
        Dim MSgs, MSgT As String
        Dim CurrentOnly As Boolean

        Try

            DS = nDesignSection
            DS = GetMyDSparent(Project3D.DesignSections, DS)
            SID = Project3D.DesignSections(nDesignSection).StageCur
            WID = 0
            WID = CHK_UseWall.SelectedIndex
            WID = Math.Max(WID, 0)

            MSgs = lstr(5123)
            MSgT = lstr(5124)

            If MsgBox(MSgs, MsgBoxStyle.YesNo, MSgT) = MsgBoxResult.Yes Then
                CurrentOnly = True
            End If

            MyBackUp.BackUpProject(Project3D, 1, Nothing)
            ErrorCode = 78 'EQ cfs
            DeepCommandCenter.Apply_CalculationCommand(Project3D.DesignSections(DS), SID, ErrorCode, msp, 0, CurrentOnly, True, 0, 0)


        Catch ex As Exception

        End Try
        ExamineAllLinks(DS, Project3D.DesignSections)
        refreshViews()

    End Sub

    ''' <summary>
    ''' Follows the same steps as the active-CFS handler but applies command 79.
    ''' </summary>
    Private Sub TOG_EQ_MO_TO_ROCK_Click(sender As Object, e As EventArgs) Handles TOG_EQ_MO_TO_ROCK.Click
        Dim msp As Boolean = TOG_EQ_MO_TO_ROCK.Pressed
        Dim DS As Integer
        Dim SID As Integer
        Dim WID As Integer
        Dim ErrorCode As Integer = -1
        Dim MSgs, MSgT As String
        Dim CurrentOnly As Boolean

        Try

            DS = nDesignSection
            DS = GetMyDSparent(Project3D.DesignSections, DS)
            SID = Project3D.DesignSections(nDesignSection).StageCur
            WID = 0
            WID = CHK_UseWall.SelectedIndex
            WID = Math.Max(WID, 0)

            MSgs = lstr(5123)
            MSgT = lstr(5124)

            If MsgBox(MSgs, MsgBoxStyle.YesNo, MSgT) = MsgBoxResult.Yes Then
                CurrentOnly = True
            End If

            MyBackUp.BackUpProject(Project3D, 1, Nothing)
            ErrorCode = 79 ' EQ mobilization to rock
            DeepCommandCenter.Apply_CalculationCommand(Project3D.DesignSections(DS), SID, ErrorCode, msp, 0, CurrentOnly, True, 0, 0)


        Catch ex As Exception

        End Try
        ExamineAllLinks(DS, Project3D.DesignSections)
        refreshViews()

    End Sub

End Class
End Namespace
