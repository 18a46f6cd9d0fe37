' Handles keys pressed in the form's command text box and turns the typed text into project edits.
' Ctrl+Z and Ctrl+Y go straight to the restore handlers. On the key whose code equals
' SEL_ITEM_RIGHTSURFACE, the uppercased text is first checked against a long set of typed
' keywords, which toggle module flags, run diagnostics or edit design sections. Text that no
' keyword consumes is then offered, from the Jump1 label, to whichever drawing command
' DeepCommandManager reports active. Those commands collect points across key presses in
' form-level state (ClickIs, DrawDeepEX2D.ClickedX/ClickedY, PointSelectX/PointSelectY, Xcur/Zcur,
' SEL_i) and finish when the text does not read as a point or when enough points have been given.
' Most paths end at Jumps, which re-examines section links, clears the box and redraws before
' UpdateCurrentCommand runs at TheEnd.
Namespace DEEPEX2014
Partial Public Class FormMainNew
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Control flow moves between four labels with GoTo. Jump1 starts the drawing-command handling,
    ''' Jumps is the common finish, Jump2 serves keys other than the command key, and TheEnd
    ''' refreshes the command state. The local m starts as the key value, but many branches reuse it
    ''' as scratch. The Jump2 test is reached directly from the key check, before any reuse, so it
    ''' still sees the key code there. Most blocks catch and discard their own exceptions, so a
    ''' badly formed typed command usually just has no effect.
    ''' </summary>
    Public Sub MTXT_COMMAND_KD(sender As Object, ex As KeyEventArgs) Handles MTXT_Command.KeyDown

        Dim [iS] As Integer, i As Integer
        Dim sTMP As String, stmp2 As String, s As String, Sf As String
        Dim Answer As Integer
        Dim Recogned As Boolean
        ' b, c and d are reused for several roles. c holds the parent of the current section for
        ' the typed commands, and d becomes the section the drawing commands edit. In between, b
        ' and d also serve as string positions and parsed integers.
        Dim b As Integer, c As Integer, d As Integer

        ' TEXT_ToCoordinates fills these from the typed text. Degrees is the third value read, and
        ' only the footing and building commands use it.
        Dim xClick As Double, zClick As Double, Degrees As Double
        Dim X1 As Double
        Dim n As Integer, m As Integer, r As Integer
        ' nWINDEX receives the wall index from DetectWall and is negative when the point is on no
        ' wall. S_i is the current stage of the current design section.
        Dim S_i As Integer, nWINDEX As Integer
        Dim b1 As Boolean, b2 As Boolean
        ' All three start False on every key press. At Jumps, UseRecalculate triggers
        ' ExamineAllLinks on section d, and UseRedrawGraphics invalidates the parent form.
        Dim UseRecalculate As Boolean, UseRedrawGraphics As Boolean, ResultsReloaded As Boolean
        ' Horizontal and vertical spacings handed to the soil nail and soil reinforcement group
        ' generators; they are set in unit-dependent pairs in those branches.
        Dim spacing As Double, vspacing As Double
        ' Filled by DetectHeelBlocksPixel when a tieback end is placed; it stays False otherwise.
        Dim IN_RIGHTEDGE As Boolean

        ' r ends as the largest stage index found in any design section's left staging. For
        ' sections with 3 and 5 stages, r = max(2, 4) = 4. It starts at the Integer default 0, so
        ' a project whose sections each have one stage gives 0. Only the footing command reads it,
        ' as an argument to Footing.SetDefault.
        For i = 0 To MOD_3D_Project.Project3D.DesignSections.GetUpperBound(0)
            r = Math.Max(r, MOD_3D_Project.Project3D.DesignSections(i).Staging(0).S.Count - 1)
        Next
        ' Every keyword below is written in upper case, so uppercasing here makes the typed
        ' commands case-insensitive. The drawing commands re-read MTXT_Command.Text itself, so
        ' coordinate parsing sees the original text.
        sTMP = MTXT_Command.Text.ToUpper
        ' Undo and redo are checked before anything else and ignore the command text. They also
        ' skip the Else branch, so no redraw, text clearing or UpdateCurrentCommand happens for
        ' these two shortcuts.
        If ex.KeyCode = Keys.Z AndAlso ex.Control Then
            HandleRestoreFromPrevious()
        ElseIf ex.KeyCode = Keys.Y AndAlso ex.Control Then
            HandleRestoreFromNext()
        Else
            ' KeyValue is the integer key code. The tests that follow compare it with 46
            ' (Keys.Delete), with SEL_ITEM_RIGHTSURFACE and, at Jump2, with 8 (Keys.Back).
            m = ex.KeyValue

            S_i = MOD_3D_Project.Project3D.DesignSections(nSectionCur).StageCur

            ' b1 tells whether the current stage of the current section has results, and b2
            ' whether the section as a whole does. The drawing commands read them to decide
            ' whether to warn that results will be reset.
            b1 = MOD_3D_Project.Project3D.DesignSections(nSectionCur).Staging(0).S(S_i).IsCalculated
            b2 = MOD_3D_Project.Project3D.DesignSections(nSectionCur).IsCalculated

            ' Most typed keywords act on c rather than on nSectionCur, so a command given while a
            ' child section is current edits its parent. GetMyDSparent decides what counts as the
            ' parent.
            c = MOD_DesignSections.GetMyDSparent(MOD_3D_Project.Project3D.DesignSections, nSectionCur)

            Try
                ' Delete pressed with an empty box is forwarded to Me_MouseDown as a synthetic
                ' single left click at MouseCur. UserIsPressingDeleteB is raised first, so it is
                ' already set while Me_MouseDown runs. If that call throws, the catch skips the
                ' jump and execution continues with the key test below.
                If m = 46 And sTMP = "" Then
                    UserIsPressingDeleteB = True
                    Dim mouseArgs As New MouseEventArgs(MouseButtons.Left, 1, MouseCur.X, MouseCur.Y, 1)
                    Me_MouseDown(Me, mouseArgs)
                    GoTo Jumps
                End If
            Catch ex0 As Exception
            End Try

            ' Any key whose code is not SEL_ITEM_RIGHTSURFACE skips all command handling. It goes
            ' to Jump2, which only looks at Backspace, and then to TheEnd.
            If Not (m = SEL_ITEM_RIGHTSURFACE) Then GoTo Jump2
            ' Empty text skips the keyword table and goes straight to the active drawing command.
            ' Such text normally does not parse as a point, which closes the point list those
            ' commands build.
            If sTMP = "" Then GoTo Jump1

            ' Exact keyword matches start here. Branches that end in GoTo Jumps stop the search.
            ' The others, such as SHOW TEST or KP ESTIMATE, fall through all later keyword checks
            ' and then reach Jump1 as well, where the same text is offered to any active drawing
            ' command.
            If sTMP = "SHOW TEST" Then
                GroupBox1.Visible = True
                GroupBox1.Enabled = True
            ElseIf sTMP = "IGNORE COMMENTS" Then
                ' IGNORE COMMENTS and INCLUDE COMMENTS set the same MOD_PARATIE option to True and
                ' False respectively.
                MOD_PARATIE.OptionIgnoreParatieCommentsB = True
                GoTo Jumps
            ElseIf sTMP = "ADD WALL" Then
                ' The wall is added to section c, not nSectionCur. UseRecalculate makes Jumps call
                ' ExamineAllLinks afterwards, so linked sections see the change.
                MOD_DeepCommandCenter.DeepCommandCenter.ADD_WALL_TO_RIGHT(MOD_3D_Project.Project3D.DesignSections(c), MOD_3D_Project.Project3D)
                UseRecalculate = True
                GoTo Jumps
            ElseIf sTMP = "INCLUDE COMMENTS" Then
                MOD_PARATIE.OptionIgnoreParatieCommentsB = False
                GoTo Jumps
            ElseIf sTMP = "HIDE TEST" Then
                GroupBox1.Visible = False
                GroupBox1.Enabled = False
            ElseIf sTMP = "READMETRICDB= TRUE" Then
                ' These two keywords and the SHOW/HIDE DEBUG pairs below only set flags in other
                ' modules; whatever effect they have comes from the code that reads those flags.
                ModMain.ReadMetricSteelMemberDatabase = True
            ElseIf sTMP = "READMETRICDB= FALSE" Then
                ModMain.ReadMetricSteelMemberDatabase = False
            ElseIf sTMP = "SHOW DEBUG= TRUE" Or sTMP = "SHOW DEBUG" Then
                MOD_DrawDeepEX2D.ShowDebugMsg = True
            ElseIf sTMP = "ENABLE SLOPE ITEMS" Then
                ModMain.EnableSlopeItems = True
                GoTo Jumps
            ElseIf sTMP = "SET MAGNUM" Then
                ' SET MAGNUM and IMPORT MAGNUM run identical steps: restrict the project's helical
                ' anchors via SetOnlyMagnum, then show message 5312 titled with message 5000 from
                ' the Reports table.
                MOD_Helical.SetOnlyMagnum(MOD_3D_Project.Project3D.HelicalAnchors, MOD_3D_Project.Project3D.GeneralInfo)
                m = 5312
                MsgBox(Reports.lstr(m), vbOKOnly, Reports.lstr(5000))
                GoTo Jumps
            ElseIf sTMP.StartsWith("BETAWALL") Then
                Try
                    ' The angle is the part after "=": "BETAWALL=10" splits into "BETAWALL" and
                    ' "10", giving 10. Without an "=" the index 1 lookup throws before either wall
                    ' field is written, so the wall is left untouched. The wall edited belongs to
                    ' nSectionCur's left staging.
                    Dim sSplit() As String = sTMP.Split("="c)
                    Dim beta As Double
                    beta = CDbl(sSplit(1))
                    MOD_3D_Project.Project3D.DesignSections(nSectionCur).Staging(0).MyWall.WallIsInclined = True
                    MOD_3D_Project.Project3D.DesignSections(nSectionCur).Staging(0).MyWall.BetaWall = beta
                Catch ex2 As Exception
                End Try
                GoTo Jumps
            ElseIf sTMP = "IMPORT MAGNUM" Then
                MOD_Helical.SetOnlyMagnum(MOD_3D_Project.Project3D.HelicalAnchors, MOD_3D_Project.Project3D.GeneralInfo)
                m = 5312
                MsgBox(Reports.lstr(m), vbOKOnly, Reports.lstr(5000))
                GoTo Jumps
            ElseIf sTMP = "ENABLE TRENCH" Then
                MOD_SlurryTrench.EnableTrench = True
                GoTo Jumps
            ElseIf sTMP = "ENABLE ABIM" Then
                MOD_ImportABIM.EnableABIMimport = True
                GoTo Jumps
            ElseIf sTMP = "ENABLE PILES" Then
                MOD_Piles.EnablePiles = True
                GoTo Jumps
            ElseIf sTMP = "SHOWLANGUAGEEDITOR" Then
                ModMain.ShowLanguageEditor = True
                GoTo Jumps
            ElseIf sTMP = "HIDE TRENCH" Then
                MOD_SlurryTrench.EnableTrench = False
                GoTo Jumps
            ElseIf (sTMP = "SETTLEMENT3D") Then
                Try
                    ' The 3D settlement run covers the whole project's D3_Levels. Success and
                    ' failure each report through a fixed message box, and the exception text
                    ' itself is not shown.
                    MOD_SettlementSegment.GlobalSettlements3D.SetFrom3Dmodel(MOD_3D_Project.Project3D.D3_Levels, MOD_3D_Project.Project3D, True, Nothing)
                    MsgBox("3D settlement calculation completed")
                Catch ex2 As Exception
                    MsgBox("Error in 3D settlement calculation")
                End Try
                GoTo Jumps
            ElseIf sTMP = "STR RIGHT" Or sTMP = "STR LEFT" Then
                ' A freshly reset soil code is used, so the capacity run does not use the
                ' project's stored soil codes. n is the last stage index of section c, and m
                ' selects the side: 1 for STR RIGHT, 0 for STR LEFT.
                Dim Soil As MOD_SoilCodes.General_SoilCode
                Soil = New MOD_SoilCodes.General_SoilCode
                MOD_SoilCodes.Reset_SoilCode(Soil)
                n = MOD_3D_Project.Project3D.DesignSections(c).Staging(0).S.Count - 1
                m = 0
                If sTMP = "STR RIGHT" Then m = 1
                ' The scratch file is opened for section c before the calculation and closed after
                ' it. The calculation itself runs on nSectionCur and writes to TXT_TEST3.
                Dim mySW As New MOD_ScratchWriter.ScratchWriter(c)
                mySW.StartFile(c)
                MOD_DeepCalculator.Calculate_DesignSectionWallCapacities(MOD_3D_Project.Project3D.DesignSections(nSectionCur), Soil, n, m, TXT_TEST3, nSectionCur, 0, MOD_3D_Project.Project3D.DesignSections(nSectionCur).UseCustomLineMode, False, MOD_3D_Project.Project3D.WallSections, True, mySW, MOD_3D_Project.Project3D)
                mySW.CloseFile()
            ElseIf sTMP = "ERASE LAYER LINES" Then
                ' Turning custom line mode off before clearing keeps section c from being left in
                ' custom mode with an empty LayerLines list.
                MOD_3D_Project.Project3D.DesignSections(c).UseCustomLineMode = False
                MOD_3D_Project.Project3D.DesignSections(c).LayerLines.Clear()
                UseRecalculate = True
                GoTo Jumps
            ElseIf sTMP = "SHOW DEBUG= FALSE" Or sTMP = "HIDE DEBUG" Then
                MOD_DrawDeepEX2D.ShowDebugMsg = False
            ElseIf sTMP = "SET USA" Then
                ' US material defaults are written into the project's concrete, rebar and steel
                ' collections.
                MOD_Materials.SetUSmaterials(MOD_3D_Project.Project3D.Concrete, MOD_3D_Project.Project3D.RebarSteel, MOD_3D_Project.Project3D.Steel, MOD_3D_Project.Project3D)
                GoTo Jumps
            ElseIf sTMP = "SHOW SLOPE" Then
                ' SHOW SLOPE and HIDE SLOPE set the DrawMyResults entry at index
                ' SEL_ITEM_FE_SECTION. The generic "RESULT n bool" command further down writes the
                ' same array by number.
                MOD_DrawDeepEX2D.DrawMyResults(SEL_ITEM_FE_SECTION) = True
            ElseIf (sTMP = "USE CAVER EXE= TRUE") Then
                ' These two keywords only set MOD_Caver.UseCaverEXE; the code that reads the flag
                ' decides what it changes.
                MOD_Caver.UseCaverEXE = True
            ElseIf (sTMP = "USE CAVER EXE= FALSE") Then
                MOD_Caver.UseCaverEXE = False
            ElseIf sTMP = "HIDE SLOPE" Then
                MOD_DrawDeepEX2D.DrawMyResults(SEL_ITEM_FE_SECTION) = False
            ElseIf (sTMP = "KP ESTIMATE") Then
                ' The soil used is the one assigned to layer 1 of the boring linked to section c.
                ' The estimate therefore reflects the first layer, whatever depth the current
                ' stage has reached.
                Dim Layer_i As Integer = MOD_3D_Project.Project3D.Borings(MOD_3D_Project.Project3D.DesignSections(c).BoringIndex).MyLayers(1).LayerIndx
                Dim FR As Double = MOD_3D_Project.Project3D.Soils(Layer_i).FR
                Dim Delta As Double
                Dim Kp As Double
                ' Wall friction Delta stays 0 unless the current stage uses wall friction.
                ' DFrictionType 1 takes DFRP as a percentage of the soil friction angle, so FR =
                ' 30 with DFRP = 50 gives Delta = 15. Type 2 takes DFR directly, and type 0 or any
                ' other value leaves Delta at 0.
                If (MOD_3D_Project.Project3D.DesignSections(c).Staging(0).S(S_i).UseWallFRP) Then
                    Select Case (MOD_3D_Project.Project3D.DesignSections(c).Staging(0).MyWall.DFrictionType)
                        Case 0
                            Delta = 0
                        Case 1
                            Delta = MOD_3D_Project.Project3D.DesignSections(c).Staging(0).MyWall.DFRP * FR / 100
                        Case 2
                            Delta = MOD_3D_Project.Project3D.DesignSections(c).Staging(0).MyWall.DFR
                    End Select
                End If
                Dim eq_x As Double = 0
                Dim eq_y As Double = 0
                ' Seismic coefficients are passed as magnitudes, so a stage with EQ_ax = -0.2
                ' contributes 0.2. When the stage has no earthquake loading both stay 0.
                If MOD_3D_Project.Project3D.DesignSections(c).Staging(0).S(S_i).EQ_Use Then
                    eq_x = Math.Abs(MOD_3D_Project.Project3D.DesignSections(c).Staging(0).S(S_i).EQ_ax)
                    eq_y = Math.Abs(MOD_3D_Project.Project3D.DesignSections(c).Staging(0).S(S_i).EQ_ay)
                End If
                ' The form is only constructed and nothing further is called on it, so anything it
                ' shows or computes happens in its constructor. The branch does not jump to Jumps.
                Dim mTMP As New FRM_SelectKp(FR, Delta, Kp, 1, eq_x, eq_y)

            ElseIf sTMP = "KA ESTIMATE" Then
                ' KA ESTIMATE follows the same steps as KP ESTIMATE: first-layer soil of section
                ' c's boring, the same Delta rules and absolute seismic coefficients. It also
                ' passes the layer's cohesion C to FRM_SelectKa.
                Dim Layer_i As Integer = MOD_3D_Project.Project3D.Borings(MOD_3D_Project.Project3D.DesignSections(c).BoringIndex).MyLayers(1).LayerIndx
                Dim FR As Double = MOD_3D_Project.Project3D.Soils(Layer_i).FR
                Dim C_SOIL As Double = MOD_3D_Project.Project3D.Soils(Layer_i).C

                Dim eq_x As Double = 0
                Dim eq_y As Double = 0
                Dim Delta As Double
                Dim Ka As Double
                If (MOD_3D_Project.Project3D.DesignSections(c).Staging(0).S(S_i).UseWallFRP) Then
                    Select Case (MOD_3D_Project.Project3D.DesignSections(c).Staging(0).MyWall.DFrictionType)
                        Case 0
                            Delta = 0
                        Case 1
                            Delta = MOD_3D_Project.Project3D.DesignSections(c).Staging(0).MyWall.DFRP * FR / 100
                        Case 2
                            Delta = MOD_3D_Project.Project3D.DesignSections(c).Staging(0).MyWall.DFR
                    End Select
                End If
                If (MOD_3D_Project.Project3D.DesignSections(c).Staging(0).S(S_i).EQ_Use) Then
                    eq_x = Math.Abs(MOD_3D_Project.Project3D.DesignSections(c).Staging(0).S(S_i).EQ_ax)
                    eq_y = Math.Abs(MOD_3D_Project.Project3D.DesignSections(c).Staging(0).S(S_i).EQ_ay)
                End If
                Dim nTMP As New FRM_SelectKa(FR, Delta, Ka, 1, eq_x, eq_y, C_SOIL, 1)

            ElseIf (sTMP = "SHOW RELEASE") Then
                ' The message joins text 5314 from the Reports table with SetReleaseNumber, and
                ' uses text 5315 as the title.
                m = 5314
                Dim msg As String = Reports.lstr(m) & SetReleaseNumber
                n = 5315
                MsgBox(msg, vbOKOnly, Reports.lstr(n))
            ElseIf sTMP = "CONNECT SUPPORTS" Then
                ' With no supports on section c the keyword does nothing. With supports but no
                ' right wall, it also changes nothing, yet still jumps to Jumps.
                If MOD_3D_Project.Project3D.DesignSections(c).Supports.Count = 0 Then GoTo Jumps
                If (MOD_3D_Project.Project3D.DesignSections(c).UseRightWall) Then
                    For [iS] = 0 To MOD_3D_Project.Project3D.DesignSections(c).Supports.Count - 1
                        ' Only supports whose Type is 3 or 1 are retargeted. CONNECT SUPPORTS
                        ' gives them start wall 0 and end wall 1, and DETACH SUPPORTS gives start
                        ' wall 0 and end -1.
                        If (MOD_3D_Project.Project3D.DesignSections(c).Supports([iS]).Type = 3 Or MOD_3D_Project.Project3D.DesignSections(c).Supports([iS]).Type = 1) Then
                            MOD_3D_Project.Project3D.DesignSections(c).Supports([iS]).WallIndex = 0
                            MOD_3D_Project.Project3D.DesignSections(c).Supports([iS]).WallIndexEnd = 1
                        End If
                    Next
                    ' Coordinates are rechecked before lengths, so the length pass works from the
                    ' ends that match the new wall indexes.
                    ModMain.Recheck_SupportCoord(MOD_3D_Project.Project3D.DesignSections(c).Supports, MOD_3D_Project.Project3D.DesignSections(c).Staging(0).S, MOD_3D_Project.Project3D.DesignSections(c), MOD_3D_Project.Project3D)
                    MOD_Stages.Recheck_SupportLengths(MOD_3D_Project.Project3D.DesignSections(c).Supports, MOD_3D_Project.Project3D.DesignSections(c).Staging(0).S, MOD_3D_Project.Project3D.DesignSections(c).ProjectInfo, MOD_3D_Project.Project3D.DesignSections(c), MOD_3D_Project.Project3D)
                    UseRecalculate = True
                End If
                GoTo Jumps
            ElseIf sTMP = "DETACH SUPPORTS" Then
                ' Mirrors CONNECT SUPPORTS step for step, except that the end wall index becomes
                ' -1.
                If MOD_3D_Project.Project3D.DesignSections(c).Supports.Count = 0 Then GoTo Jumps
                If (MOD_3D_Project.Project3D.DesignSections(c).UseRightWall) Then
                    For [iS] = 0 To MOD_3D_Project.Project3D.DesignSections(c).Supports.Count - 1
                        If (MOD_3D_Project.Project3D.DesignSections(c).Supports([iS]).Type = 3 Or MOD_3D_Project.Project3D.DesignSections(c).Supports([iS]).Type = 1) Then
                            MOD_3D_Project.Project3D.DesignSections(c).Supports([iS]).WallIndex = 0
                            MOD_3D_Project.Project3D.DesignSections(c).Supports([iS]).WallIndexEnd = -1
                        End If
                    Next
                    ModMain.Recheck_SupportCoord(MOD_3D_Project.Project3D.DesignSections(c).Supports, MOD_3D_Project.Project3D.DesignSections(c).Staging(0).S, MOD_3D_Project.Project3D.DesignSections(c), MOD_3D_Project.Project3D)
                    MOD_Stages.Recheck_SupportLengths(MOD_3D_Project.Project3D.DesignSections(c).Supports, MOD_3D_Project.Project3D.DesignSections(c).Staging(0).S, MOD_3D_Project.Project3D.DesignSections(c).ProjectInfo, MOD_3D_Project.Project3D.DesignSections(c), MOD_3D_Project.Project3D)
                    UseRecalculate = True
                End If
                GoTo Jumps
            ElseIf sTMP = "SAVE RESULTS" Then
                ' An empty file name is passed to SaveToFile and OpenFile, so the ResultsFile
                ' class picks the path. The ProgressBar is a new control that is not placed on any
                ' form. The current version and a US-formatted date are passed along with the
                ' sections.
                Dim myF As New MOD_ResultsFile.ResultsFile
                Dim iTMP As New ProgressBar
                myF.SaveToFile("", MOD_3D_Project.Project3D.DesignSections, vbTab, MyVersion, FormatToUSDate(Now), iTMP, MOD_3D_Project.Project3D)

                m = 5316
                MsgBox(Reports.lstr(m), vbOKOnly, Reports.lstr(5317))
            ElseIf sTMP = "OPEN RESULTS" Then
                Dim myF As New MOD_ResultsFile.ResultsFile
                Dim iTMP As New ProgressBar
                ' ResultsReloaded is passed in for OpenFile to fill. The message that follows
                ' appears whatever it reports.
                myF.OpenFile("", "", MOD_3D_Project.Project3D.DesignSections, vbTab, MyVersion, FormatToUSDate(Now), iTMP, ResultsReloaded, MOD_3D_Project.Project3D, False)
                m = 5318
                MsgBox(Reports.lstr(m), vbOKOnly, Reports.lstr(5319))
            End If

            Try
                ' The first SEL_ITEM_LEFTSURFACE characters are compared with the keyword, and the
                ' number is read from position SEL_ITEM_RIGHTSURFACE to the end. Text shorter than
                ' the prefix makes Substring throw, and the outer catch then skips both graph
                ' keywords. A count that does not parse falls back to 125.
                If sTMP.Substring(0, SEL_ITEM_LEFTSURFACE) = "RESET GRAPHS" Then
                    n = 200
                    Try
                        n = CInt(sTMP.Substring(SEL_ITEM_RIGHTSURFACE, sTMP.Length - SEL_ITEM_RIGHTSURFACE))
                    Catch ex2 As Exception
                        n = 125
                    End Try
                    MOD_DesignSections.ResetResultDataSeriesSettings(MOD_DrawDeepEX2D.DrawResultsSettings, MOD_DrawDeepEX2D.DrawMyResults, n, MOD_3D_Project.Project3D)
                    ' Resetting the series settings first and relabelling for ModMain.LangNumber
                    ' second gives the reset series text in the current language.
                    MOD_DesignSections.ResetResultDataSeriesSettingsLanguage(MOD_DrawDeepEX2D.DrawResultsSettings, ModMain.LangNumber)
                End If
                If sTMP.Substring(0, SEL_ITEM_LEFTSURFACE) = "STACK GRAPHS" Then
                    n = 0
                    Try
                        ' A missing or unparseable value gives 0, which is then stored as the
                        ' stacking type of section c.
                        n = CInt(sTMP.Substring(SEL_ITEM_RIGHTSURFACE, sTMP.Length - SEL_ITEM_RIGHTSURFACE))
                    Catch ex2 As Exception
                        n = 0
                    End Try
                    MOD_3D_Project.Project3D.DesignSections(c).StackDiagramsTypeL = n
                End If
            Catch ex2 As Exception
            End Try

            Try
                ' Reads "RESULT <index> <bool>". For "RESULT 12 TRUE": the first space is at 6,
                ' the next at 9, d = 12, and the tail "TRUE" sets DrawMyResults(12) = True. Text
                ' without a space makes Substring(0, -1) throw and the block is skipped. "RESULT
                ' LEFT 3" also starts with the word RESULT, but CInt("LEFT") throws here, leaving
                ' that form to the later RESULT LEFT handler.
                n = sTMP.IndexOf(" ", 0)
                stmp2 = sTMP.Substring(0, n)
                If stmp2 = "RESULT" Then
                    b = sTMP.IndexOf(" ", n + 1)
                    d = CInt(sTMP.Substring(n + 1, b - n - 1))
                    n = b + 1
                    b = sTMP.Length
                    stmp2 = sTMP.Substring(n, b - n)
                    Recogned = CBool(stmp2)
                    MOD_DrawDeepEX2D.DrawMyResults(d) = Recogned
                End If
            Catch ex2 As Exception

            End Try

            Try
                ' SHOW SLOPE ALL= TRUE and FALSE toggle drawing of intermediate slice results and
                ' stop the keyword search.
                If sTMP = "SHOW SLOPE ALL= TRUE" Then
                    MOD_DrawDeepEX2D.Show_IntermediateSliceResults = True
                    GoTo Jumps
                ElseIf sTMP = "SHOW SLOPE ALL= FALSE" Then
                    MOD_DrawDeepEX2D.Show_IntermediateSliceResults = False
                    GoTo Jumps
                End If
            Catch ex2 As Exception

            End Try

            Try
                ' Each stage of section c is named by its index, and the right-wall staging gets
                ' the same names when the section has a right wall. Tab page m is renamed in step.
                ' An exception, for example from a missing tab page, ends the loop with the
                ' earlier stages already renamed.
                If sTMP = "RENUMBER STAGES" Then
                    n = MOD_3D_Project.Project3D.DesignSections(c).Staging(0).S.Count - 1
                    For m = 0 To n
                        MOD_3D_Project.Project3D.DesignSections(c).Staging(0).S(m).Name = CStr(m)
                        If (MOD_3D_Project.Project3D.DesignSections(c).UseRightWall) Then
                            MOD_3D_Project.Project3D.DesignSections(c).Staging(1).S(m).Name = CStr(m)
                        End If
                        TBC_Stages.TabPages(m).Text = m.ToString
                    Next
                End If

                ' Stage names become "Stage m", or "Fase m" when ModMain.LangNumber is 1. The
                ' right staging copies the left name rather than repeating the language test.
                If sTMP = "RENAME STAGES" Then
                    n = MOD_3D_Project.Project3D.DesignSections(c).Staging(0).S.Count - 1
                    For m = 0 To n
                        MOD_3D_Project.Project3D.DesignSections(c).Staging(0).S(m).Name = "Stage " & m
                        If ModMain.LangNumber = 1 Then MOD_3D_Project.Project3D.DesignSections(c).Staging(0).S(m).Name = "Fase " & m
                        If (MOD_3D_Project.Project3D.DesignSections(c).UseRightWall) Then
                            MOD_3D_Project.Project3D.DesignSections(c).Staging(1).S(m).Name = MOD_3D_Project.Project3D.DesignSections(c).Staging(0).S(m).Name
                        End If
                        TBC_Stages.TabPages(m).Text = "Stage " & m
                    Next
                End If
            Catch ex2 As Exception

            End Try

            Try
                ' Only section c is reset. The parent form is invalidated so the stale results
                ' stop being drawn.
                If sTMP = "RESET CALCULATED" Then
                    MOD_DesignSections.ResetCalculatedDesignSection(MOD_3D_Project.Project3D.DesignSections(c), False)
                    Me.ParentForm.Invalidate()
                    GoTo Jumps
                End If
            Catch ex2 As Exception

            End Try

            Try
                ' Resets every entry of DesignSections, child sections included, then invalidates
                ' the parent form once.
                If sTMP = "RESET CALCULATED ALL" Then
                    n = MOD_3D_Project.Project3D.DesignSections.GetUpperBound(0)
                    For i = 0 To n
                        MOD_DesignSections.ResetCalculatedDesignSection(MOD_3D_Project.Project3D.DesignSections(i), False)
                    Next
                    Me.ParentForm.Invalidate()
                    GoTo Jumps
                End If
            Catch ex2 As Exception

            End Try

            Try
                ' These blocks only set flags (UseFullFileRead, EnableHelicalAnchors) and do not
                ' jump, so the text continues through the later checks.
                If sTMP = "FULL FILE READ= TRUE" Then
                    UseFullFileRead = True
                ElseIf sTMP = "FULL FILE READ= FALSE" Then
                    UseFullFileRead = False
                End If
            Catch ex2 As Exception

            End Try
            Try
                If sTMP = "ENABLE HELICAL= TRUE" Then
                    MOD_Helical.EnableHelicalAnchors = True
                End If
            Catch ex2 As Exception

            End Try

            Try
                If sTMP = "SHOW HELICALS" Then
                    ' The helical form is built with 0 and section c and then dropped. Anything it
                    ' shows happens in its constructor.
                    Dim myF As New FRM_Helical(0, c)
                End If
            Catch ex2 As Exception

            End Try

            Try
                ' The scale is read from the first space onward, and CDbl accepts the leading
                ' space: "ACTUALSCALE 50" gives " 50", which is 50. The flag is set before
                ' parsing, so a value that fails leaves OptionSetActualScale on with the previous
                ' ActualUserScale.
                If sTMP.StartsWith("ACTUALSCALE") Then
                    OptionSetActualScale = True
                    n = sTMP.IndexOf(" ", 0)
                    X1 = CDbl(sTMP.Substring(n, sTMP.Length - n))
                    ActualUserScale = X1
                    GoTo Jumps
                ElseIf sTMP.StartsWith("DRAWSCALE") Then
                    OptionSetActualScale = False
                    GoTo Jumps
                ElseIf sTMP.StartsWith("PAPERSTYLE= YES") Then
                    OptionDrawPaperStyle = True
                    GoTo Jumps
                ElseIf sTMP.StartsWith("PAPERSTYLE= NO") Then
                    OptionDrawPaperStyle = False
                    GoTo Jumps
                ElseIf sTMP.StartsWith("RESULTSCALE") Then
                    ' RESULTSCALE parses like ACTUALSCALE: flag first, then the number after the
                    ' first space into CustomResultUserScale.
                    OptionSetCustomResultScale = True
                    n = sTMP.IndexOf(" ", 0)
                    X1 = CDbl(sTMP.Substring(n, sTMP.Length - n))
                    CustomResultUserScale = X1
                    GoTo Jumps
                ElseIf sTMP.StartsWith("RESULTPOSITION= YES") Then
                    ' The result columns start at the wall positions of section nDesignSection.
                    ' Left is the left wall's X and right is that X + 10, so a wall at X = 5 gives
                    ' 5 and 15. When the section has a right wall, the right position becomes that
                    ' wall's X.
                    OptionUseCustomResultPositions = True
                    PositionLeftWallResultsX = MOD_3D_Project.Project3D.DesignSections(nDesignSection).Staging(0).MyWall.X
                    PositionRightWallResultsX = MOD_3D_Project.Project3D.DesignSections(nDesignSection).Staging(0).MyWall.X + 10
                    If (MOD_3D_Project.Project3D.DesignSections(nDesignSection).UseRightWall) Then
                        PositionRightWallResultsX = MOD_3D_Project.Project3D.DesignSections(nDesignSection).Staging(1).MyWall.X
                    End If
                    GoTo Jumps
                ElseIf sTMP.StartsWith("RESULTPOSITION= NO") Then
                    OptionUseCustomResultPositions = False
                    GoTo Jumps
                ElseIf sTMP.StartsWith("RESULT LEFT") Then
                    ' The search for the space before the number starts at 9, which lies inside
                    ' the word LEFT or RIGHT. For "RESULT LEFT 3.5" the space is found at 11,
                    ' giving " 3.5", which is 3.5. For "RESULT RIGHT 4" it is found at 12.
                    n = sTMP.IndexOf(" ", 9)
                    X1 = CDbl(sTMP.Substring(n, sTMP.Length - n))
                    PositionLeftWallResultsX = X1
                    GoTo Jumps
                ElseIf sTMP.StartsWith("RESULT RIGHT") Then
                    n = sTMP.IndexOf(" ", 9)
                    X1 = CDbl(sTMP.Substring(n, sTMP.Length - n))
                    PositionRightWallResultsX = X1
                    GoTo Jumps
                ElseIf sTMP.StartsWith("ENABLE USER GRAPHS") Then
                    MOD_CustomGraphs.EnableCustomUserGraphs = True
                    GoTo Jumps
                ElseIf sTMP.StartsWith("SETVERSION") Then
                    ' The version is the second space-separated word, so "SETVERSION 7.5" sets
                    ' MyVersion and MyInputVersion to 7.5. A missing or non-numeric word throws
                    ' and leaves both unchanged.
                    Dim sSplit() As String = sTMP.Split(" "c)

                    MyVersion = CDbl(sSplit(1))
                    MyInputVersion = MyVersion
                    GoTo Jumps
                End If
            Catch ex2 As Exception
            End Try

            If sTMP.StartsWith("STRESS-SECTION X=") Then
                Try
                    ' The X coordinate is the text after "=", so "STRESS-SECTION X=12.5" gives
                    ' 12.5. scaleY is 1.0 when UnitSystem is 1 or less and 0.5 above that; it is
                    ' passed to SVE_SectionPoints as given.
                    Dim strSplit() As String = sTMP.Split("="c)
                    Dim CoordX As Double = CDbl(strSplit(1))
                    Dim scaleY As Double = 1.0
                    If MOD_3D_Project.Project3D.GeneralInfo.UnitSystem > 1 Then scaleY = 0.5
                    Dim yList() As Double
                    Dim vList() As Double
                    ' SVE_SectionPoints fills yList and vList for stage S_i of section
                    ' nDesignSection. The two lists are read index by index, so they must have the
                    ' same upper bound.
                    MODwater.SVE_SectionPoints(S_i, MOD_3D_Project.Project3D.DesignSections(nDesignSection), CoordX, scaleY, yList, vList, MOD_3D_Project.Project3D)
                    n = yList.GetUpperBound(0)
                    ' Column 0 holds the point index, column 1 the elevation and column 2 the
                    ' vertical effective stress, with row 0 as the header. Three points (upper
                    ' bound 2) give rows 1 to 3 labelled 0, 1, 2. Cell (0, 0) is left empty.
                    Dim tableR(2, n + 1) As String
                    tableR(1, 0) = "El. (" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"
                    tableR(2, 0) = GREEK_Sigma & ".ve (" & MOD_3D_Project.Project3D.GeneralInfo.UnitS & ")"
                    For m = 0 To n
                        tableR(0, m + 1) = CStr(m)
                        tableR(1, m + 1) = CStr(yList(m))
                        tableR(2, m + 1) = CStr(vList(m))
                    Next

                    Dim FF As New FRM_Table(tableR, "")
                Catch ex2 As Exception

                End Try
                GoTo Jumps
            ElseIf sTMP.StartsWith("SHOW ACTIVATION") Then
                ' SHOW ACTIVATION only sets UseRedrawGraphics, so Jumps invalidates the parent
                ' form.
                UseRedrawGraphics = True
                GoTo Jumps
            Else

                Try
                    ' The suffix chooses the wall and side: "GEN WEDGES 0 LEFT" gives i = 0, b =
                    ' -1, and "... 1 RIGHT" gives i = 1, b = 1. With none of the four endings, i
                    ' and b keep the values earlier steps left in them.
                    If sTMP.StartsWith("GEN WEDGES") Then
                        If sTMP.EndsWith("0 LEFT") Then
                            i = 0
                            b = -1
                        End If
                        If sTMP.EndsWith("0 RIGHT") Then
                            i = 0
                            b = 1
                        End If
                        If sTMP.EndsWith("1 LEFT") Then
                            i = 1
                            b = -1
                        End If
                        If sTMP.EndsWith("1 RIGHT") Then
                            i = 1
                            b = 1
                        End If
                        Dim XResult As New MOD_XmlResults.MyXML_Result
                        ' The scratch file for nSectionCur is opened before the wedge generation,
                        ' which writes through mySW, and closed after it. Errors here are shown as
                        ' the full exception text.
                        Dim mySW As New MOD_ScratchWriter.ScratchWriter(nSectionCur)
                        mySW.StartFile(nSectionCur)
                        GenerateEquivalentKaKpTest(MOD_3D_Project.Project3D.DesignSections(nSectionCur), S_i, i, b, MOD_3D_Project.Project3D.Soils, XResult, mySW, MOD_3D_Project.Project3D)
                        mySW.CloseFile()
                        GoTo Jumps
                    End If
                Catch ex2 As Exception
                    MsgBox(ex2.ToString)

                End Try

                Try
                    ' "GENFE ... LEFT" and "GENFE ... RIGHT" choose between the two OpenSees
                    ' exports for nSectionCur.
                    If sTMP.StartsWith("GENFE ") Then
                        Dim subWall As New MOD_OpenSees.OpenSeesInterface
                        Dim sFileOutput As String
                        Dim sLINE As String

                        If sTMP.EndsWith("LEFT") Then
                            sFileOutput = subWall.ExportLeftWall_StageLeft(MOD_3D_Project.Project3D.DesignSections(nSectionCur), MOD_3D_Project.Project3D)
                        End If

                        If sTMP.EndsWith("RIGHT") Then
                            sFileOutput = subWall.ExportLeftWall_StageRight(MOD_3D_Project.Project3D.DesignSections(nSectionCur), MOD_3D_Project.Project3D)
                        End If
                        ' If the text ends in neither LEFT nor RIGHT, sFileOutput stays Nothing,
                        ' which VB's <> treats as "", so no file is written.
                        If sFileOutput <> "" Then
                            Dim strDirectory As String
                            strDirectory = MOD_DesignSections.GetDeepEXDocumentsFolder()
                            ' For section 2 the file name is the documents folder, then
                            ' TemporaryFilesDirectory and "FEDS2.txt". A GENFE for another side of
                            ' the same section overwrites it.
                            sLINE = strDirectory & "\" & ModMain.TemporaryFilesDirectory & "FEDS" & nSectionCur & ".txt"
                            subWall.ExportFile(178, sLINE, sFileOutput, True)
                        End If

                        GoTo Jumps
                    End If
                Catch ex2 As Exception

                End Try

                If sTMP.StartsWith("SHOW BATCH") Then
                    ' Only sets Show_BatchOptions; the code that reads it shows the batch options.
                    Show_BatchOptions = True
                    GoTo Jumps
                End If

                Try
                    If sTMP.StartsWith("SECTION X") Then
                        Dim tmpBoing As New MOD_BoringClass.Boring(True, False)
                        Dim tmpSurface As New ModBorings.SurfaceLine
                        Dim sLEN As Integer
                        Dim STR As String
                        sLEN = sTMP.Length
                        ' The X value is read from position SEL_ITEM_PRESCRIBED to the end of the
                        ' text. The parsed value also replaces the form-level Xcur, which the
                        ' train load, soil nail group and reinforcement group commands read later.
                        STR = sTMP.Substring(SEL_ITEM_PRESCRIBED, sLEN - SEL_ITEM_PRESCRIBED)
                        Xcur = CDbl(STR)
                        ' A temporary boring is built at X for stage S_i of nSectionCur, so the
                        ' listing reflects that stage's excavation and fill rather than the stored
                        ' project boring.
                        tmpSurface.GenerateEquivalentBoringAtX(S_i, Xcur, MOD_3D_Project.Project3D.DesignSections(nSectionCur), tmpBoing, MOD_3D_Project.Project3D.Soils, MOD_3D_Project.Project3D)
                        STR = ""
                        Dim Len As Integer = tmpBoing.Nlayers
                        ' Layers are numbered from 1 to Nlayers. Each line shows the layer number,
                        ' its elevation rounded to 3 decimals and the name of its soil, and the
                        ' box title ends with the X value.
                        For co = 1 To Len
                            STR = STR & "L" & co & ", EL: " & Math.Round(tmpBoing.MyLayers(co).EL, 3) & ", Type: " & MOD_3D_Project.Project3D.Soils(tmpBoing.MyLayers(co).LayerIndx).Name & vbCrLf
                        Next
                        MsgBox(STR, vbOKOnly, Reports.lstr(5320) & CStr(Xcur))
                        GoTo Jumps
                    End If
                Catch ex2 As Exception
                End Try

                Try
                    If (sTMP = "RESET SOILCODES") Then
                        MOD_SoilCodes.Set_DefaultSoilCodes(MOD_SoilCodes.SoilCodes)
                        GoTo Jumps
                    End If
                Catch ex2 As Exception

                End Try

                Try
                    If (sTMP = "HELLO" Or sTMP = "CIAO" Or sTMP = "HELLO WORLD") Then
                        ' Sets ModMain.EnableTeamPic and shows a message built from texts 5321 to
                        ' 5328 of the Reports table, with 5321 as the title.
                        ModMain.EnableTeamPic = True
                        n = 5321
                        s = Reports.lstr(n)
                        Sf = Reports.lstr(5322) & vbCrLf
                        Sf = Sf & Reports.lstr(5323) & vbCrLf
                        Sf = Sf & Reports.lstr(5324) & vbCrLf
                        Sf = Sf & Reports.lstr(5325) & vbCrLf
                        Sf = Sf & Reports.lstr(5326) & vbCrLf
                        Sf = Sf & Reports.lstr(5327)
                        Sf = Sf & Reports.lstr(5328) & vbCrLf
                        MsgBox(Sf, vbOKOnly, s)
                        GoTo Jumps
                    End If
                Catch ex2 As Exception

                End Try

                Try
                    ' Reads "MOVE DS <n> TO <d>". For "MOVE DS 2 TO 5": the first "T" at or after
                    ' 8 is at 10, the text between 7 and 10 is " 2 " (2), and the text from 12 is
                    ' " 5" (5). Text shorter than 7 characters throws, and the block is skipped.
                    s = sTMP.Substring(0, 7)
                    If s = "MOVE DS" Then
                        b = sTMP.IndexOf("T", 8)
                        Sf = sTMP.Substring(7, b - 7)
                        n = CInt(Sf)
                        Sf = sTMP.Substring(b + 2, sTMP.Length - b - 2)
                        d = CInt(Sf)
                        MoveDesignSection(MOD_3D_Project.Project3D.DesignSections, n, d, MOD_3D_Project.Project3D)
                        UpdateGenTreeNow = True
                        ' c is remapped as if the two positions were swapped, so a command in the
                        ' same key press that uses c still finds the section it referred to before
                        ' the move.
                        If c = n Then
                            c = d
                        ElseIf c = d Then
                            c = n
                        End If
                        Me.ParentForm.Invalidate()

                        GoTo Jumps
                    End If
                Catch ex2 As Exception

                End Try

            End If
Jump1:
            ' Every drawing command below edits section d, the result of applying GetMyDSparent
            ' once more to c.
            d = GetMyDSparent(MOD_3D_Project.Project3D.DesignSections, c)
            ' Interactive commands follow one pattern. Each recognised point is appended to
            ' ClickedX/ClickedY and the box is cleared. Text that does not parse as a point ends
            ' the command and applies it to the collected points.
            If DeepCommandManager.IsActive("PushExcavate") Then
                s = MTXT_Command.Text
                Sf = " "
                ' Sf = " " and the two Boolean arguments are passed alike by most commands.
                ' PushAddFooting and PushAddBuilding pass True as the sixth argument instead.
                Recogned = TEXT_ToCoordinates(s, xClick, zClick, Degrees, Sf, False, True)
                If Recogned Then
                    If ClickIs = 0 Then DrawDeepEX2D.ClickedXY = True
                    ' ReDim Preserve grows both arrays to upper bound ClickIs and keeps earlier
                    ' points. The first point makes arrays of length 1 and also sets ClickedXY.
                    ReDim Preserve DrawDeepEX2D.ClickedX(ClickIs)
                    ReDim Preserve DrawDeepEX2D.ClickedY(ClickIs)
                    DrawDeepEX2D.ClickedX(ClickIs) = xClick
                    DrawDeepEX2D.ClickedY(ClickIs) = zClick
                    ClickIs += 1
                    MTXT_Command.Text = ""
                    GoTo Jumps
                Else
                    ' IsCalculated here is the form-level field. Together with b1 it decides
                    ' whether to ask before discarding results. If the user cancels, nothing is
                    ' reset: the command stays active with its points, and the next Enter asks
                    ' again.
                    If (IsCalculated Or b1) Then
                        m = 5000
                        sTMP = Reports.lstr(m)
                        n = 5329
                        s = Reports.lstr(n) & vbCrLf
                        n = 5149
                        s = s & Reports.lstr(n)
                        Beep()
                        i = MsgBox(s, MsgBoxStyle.OkCancel, sTMP)
                        If (i = vbOK) Then
                            IsCalculated = False
                            MOD_3D_Project.Project3D.DesignSections(d).Staging(0).S(S_i).IsCalculated = False
                            ClickIs = 0
                            ' The undo backup for section d is taken before any wall is excavated,
                            ' so Ctrl+Z returns to the state before this excavation.
                            MOD_UNDO.MyBackUp.BackUpProject(MOD_3D_Project.Project3D, 1, d)
                            m = MOD_3D_Project.Project3D.DesignSections(d).GetNumberOfWalls
                            ' The loop runs from 0 to the value GetNumberOfWalls returns,
                            ' inclusive. Each wall's staging applies the same clicked polyline at
                            ' stage S_i.
                            For i = 0 To m
                                ModMain.PerformExcavation(S_i, MOD_3D_Project.Project3D.DesignSections(d).Staging(i).S(S_i), MOD_3D_Project.Project3D.DesignSections(d).Staging(i).MyWall, DrawDeepEX2D.ClickedX, DrawDeepEX2D.ClickedY)
                            Next

                            ' Surface loads are adjusted after every wall has been excavated, so
                            ' they follow the final ground profile.
                            ModMain.AdjustSurfaceLoads(MOD_3D_Project.Project3D.DesignSections(d), MOD_3D_Project.Project3D)
                            UseRecalculate = True
                            UpdateTreeAll = False
                            UpdateTreeItem = 0
                            UpdateGenTreeNow = True
                            DeepCommandManager.ResetAllCommand()
                            GoTo Jumps
                        End If

                    Else
                        ' Without existing results no question is asked, and the steps match the
                        ' confirmed branch.
                        ClickIs = 0
                        IsCalculated = False
                        MOD_3D_Project.Project3D.DesignSections(d).Staging(0).S(S_i).IsCalculated = False
                        MOD_UNDO.MyBackUp.BackUpProject(MOD_3D_Project.Project3D, 1, d)
                        m = MOD_3D_Project.Project3D.DesignSections(d).GetNumberOfWalls
                        For i = 0 To m
                            ModMain.PerformExcavation(S_i, MOD_3D_Project.Project3D.DesignSections(d).Staging(i).S(S_i), MOD_3D_Project.Project3D.DesignSections(d).Staging(i).MyWall, DrawDeepEX2D.ClickedX, DrawDeepEX2D.ClickedY)
                        Next

                        ModMain.AdjustSurfaceLoads(MOD_3D_Project.Project3D.DesignSections(d), MOD_3D_Project.Project3D)
                        UseRecalculate = True
                        UpdateTreeAll = False
                        UpdateTreeItem = 0
                        UpdateGenTreeNow = True
                        DeepCommandManager.ResetAllCommand()
                        GoTo Jumps
                    End If
                End If

            ElseIf DeepCommandManager.IsActive("PushBackfill") Then
                ' PushBackfill mirrors PushExcavate, calling PerformBackfill in place of
                ' PerformExcavation. Its warning text is built inline in Italian or English
                ' depending on LangNumber.
                s = MTXT_Command.Text
                Sf = " "
                Recogned = TEXT_ToCoordinates(s, xClick, zClick, Degrees, Sf, False, True)
                If Recogned Then
                    If ClickIs = 0 Then DrawDeepEX2D.ClickedXY = True
                    ReDim Preserve DrawDeepEX2D.ClickedX(ClickIs)
                    ReDim Preserve DrawDeepEX2D.ClickedY(ClickIs)
                    DrawDeepEX2D.ClickedX(ClickIs) = xClick
                    DrawDeepEX2D.ClickedY(ClickIs) = zClick
                    ClickIs = ClickIs + 1
                    MTXT_Command.Text = ""
                    GoTo Jumps
                Else

                    If (IsCalculated Or b1) Then
                        If LangNumber = 1 Then
                            s = MyProgName & ":  Attenzione!"
                            sTMP = "Quest'azione azzererà i risultati." & vbCrLf & "Vuoi proseguire?"
                        Else
                            s = MyProgName & ":  Warning"
                            sTMP = "This action will reset project results." & vbCrLf
                            sTMP = sTMP & "Do you want to proceed?"
                        End If
                        Beep()
                        i = MsgBox(sTMP, MsgBoxStyle.OkCancel, s)
                        If (i = vbOK) Then
                            ClickIs = 0
                            IsCalculated = False
                            ' Clearing b1 and the form-level IsCalculated is all this branch does
                            ' to result flags before backing up and backfilling.
                            b1 = False
                            MOD_UNDO.MyBackUp.BackUpProject(MOD_3D_Project.Project3D, 1, d)
                            m = MOD_3D_Project.Project3D.DesignSections(d).GetNumberOfWalls
                            For i = 0 To m
                                ModMain.PerformBackfill(S_i, MOD_3D_Project.Project3D.DesignSections(d).Staging(i).S(S_i), MOD_3D_Project.Project3D.DesignSections(d).Staging(i).MyWall, DrawDeepEX2D.ClickedX, DrawDeepEX2D.ClickedY)
                            Next

                            ModMain.AdjustSurfaceLoads(MOD_3D_Project.Project3D.DesignSections(d), MOD_3D_Project.Project3D)
                            UseRecalculate = True
                            UpdateTreeAll = False
                            UpdateTreeItem = 0
                            UpdateGenTreeNow = True
                            DeepCommandManager.ResetAllCommand()
                            GoTo Jumps
                        End If
                    Else
                        ClickIs = 0

                        MOD_UNDO.MyBackUp.BackUpProject(MOD_3D_Project.Project3D, 1, d)
                        m = MOD_3D_Project.Project3D.DesignSections(d).GetNumberOfWalls
                        For i = 0 To m
                            ModMain.PerformBackfill(S_i, MOD_3D_Project.Project3D.DesignSections(d).Staging(i).S(S_i), MOD_3D_Project.Project3D.DesignSections(d).Staging(i).MyWall, DrawDeepEX2D.ClickedX, DrawDeepEX2D.ClickedY)
                        Next

                        ModMain.AdjustSurfaceLoads(MOD_3D_Project.Project3D.DesignSections(d), MOD_3D_Project.Project3D)
                        UseRecalculate = True
                        UpdateTreeAll = False
                        UpdateTreeItem = 0
                        UpdateGenTreeNow = True
                        DeepCommandManager.ResetAllCommand()
                        GoTo Jumps
                    End If
                End If

            ElseIf DeepCommandManager.IsActive("PushDrawWater") Then
                ' From here on the commands ask only when b1 or b2 shows results. After the
                ' question, they reset the command and ClickIs whatever the answer, so a cancelled
                ' line is dropped rather than kept.
                s = MTXT_Command.Text
                Sf = " "
                Recogned = TEXT_ToCoordinates(s, xClick, zClick, Degrees, Sf, False, True)
                If Recogned Then
                    If ClickIs = 0 Then DrawDeepEX2D.ClickedXY = True
                    ReDim Preserve DrawDeepEX2D.ClickedX(ClickIs)
                    ReDim Preserve DrawDeepEX2D.ClickedY(ClickIs)
                    DrawDeepEX2D.ClickedX(ClickIs) = xClick
                    DrawDeepEX2D.ClickedY(ClickIs) = zClick
                    ClickIs = ClickIs + 1
                    MTXT_Command.Text = ""
                Else
                    ' Answer starts at 1, the value of vbOK, so without results to lose the water
                    ' line is applied as if the user had confirmed.
                    Answer = 1
                    If (b1 Or b2) Then
                        If LangNumber = 1 Then
                            s = MyProgName & ":  Attenzione!"
                            sTMP = "Quest'azione azzererà i risultati." & vbCrLf & "Vuoi proseguire?"
                        Else
                            s = MyProgName & ":  Warning"
                            sTMP = "This action will reset project results." & vbCrLf
                            sTMP = sTMP & "Do you want to proceed?"
                        End If

                        Beep()
                        Answer = MsgBox(sTMP, MsgBoxStyle.OkCancel, s)
                    End If
                    If Answer = vbOK Then
                        ClickIs = 0
                        IsCalculated = False
                        b1 = False
                        m = MOD_3D_Project.Project3D.DesignSections(d).Staging(0).S.Count - 1
                        ' The left staging's water surface for stage S_i is replaced by a new line
                        ' through the clicked points, clipped to the section's ProjectInfo Left
                        ' and Right.
                        MOD_3D_Project.Project3D.DesignSections(d).Water(0, S_i).CustomSurface = New ModBorings.SurfaceLine
                        MOD_3D_Project.Project3D.DesignSections(d).Water(0, S_i).CustomSurface.GenerateFromXYvalues(DrawDeepEX2D.ClickedX, DrawDeepEX2D.ClickedY, True, MOD_3D_Project.Project3D.DesignSections(d).ProjectInfo.Left, MOD_3D_Project.Project3D.DesignSections(d).ProjectInfo.Right)
                        ' With a right wall, a second surface is created. Copy is handed the left
                        ' surface as the first argument and the new right surface as the second.
                        If (MOD_3D_Project.Project3D.DesignSections(d).UseRightWall) Then
                            MOD_3D_Project.Project3D.DesignSections(d).Water(1, S_i).CustomSurface = New ModBorings.SurfaceLine
                            MOD_3D_Project.Project3D.DesignSections(d).Water(0, S_i).CustomSurface.Copy(MOD_3D_Project.Project3D.DesignSections(d).Water(0, S_i).CustomSurface, MOD_3D_Project.Project3D.DesignSections(d).Water(1, S_i).CustomSurface)
                        End If
                        ' The question is asked only when the stage is not already using a custom
                        ' water surface. Saying Yes switches both sides on, the right one only
                        ' when the section has a right wall.
                        If Not MOD_3D_Project.Project3D.DesignSections(d).Water(0, S_i).UseCustomSurface Then

                            If LangNumber = 1 Then
                                sTMP = "Si desidera utilizzare la falda personalizzata?"
                                s = MyProgName & ":  Avviso"
                            Else
                                sTMP = "Would you like to use this custom water surface?"
                                s = "Option: Use custom water surface?"
                            End If


                            If MsgBox(sTMP, MsgBoxStyle.YesNo, s) = vbYes Then
                                MOD_3D_Project.Project3D.DesignSections(d).Water(0, S_i).UseCustomSurface = True
                                If (MOD_3D_Project.Project3D.DesignSections(d).UseRightWall) Then
                                    MOD_3D_Project.Project3D.DesignSections(d).Water(1, S_i).UseCustomSurface = True
                                End If
                            End If
                        End If
                    End If
                    DeepCommandManager.ResetAllCommand()
                    ClickIs = 0
                    UseRecalculate = True
                    UpdateTreeAll = False
                    UpdateTreeItem = 0
                    UpdateGenTreeNow = True
                End If

            ElseIf DeepCommandManager.IsActive("PushDrawWaterPorePressureLine") Then
                ' Pore pressure lines are kept per section, not per stage. Each finished polyline
                ' adds one more line to PorePressureLines.
                s = MTXT_Command.Text
                Sf = " "
                Recogned = TEXT_ToCoordinates(s, xClick, zClick, Degrees, Sf, False, True)
                If Recogned Then
                    If ClickIs = 0 Then DrawDeepEX2D.ClickedXY = True
                    ReDim Preserve DrawDeepEX2D.ClickedX(ClickIs)
                    ReDim Preserve DrawDeepEX2D.ClickedY(ClickIs)
                    DrawDeepEX2D.ClickedX(ClickIs) = xClick
                    DrawDeepEX2D.ClickedY(ClickIs) = zClick
                    ClickIs += 1
                Else
                    Answer = 1
                    If (b2 Or b1) Then
                        If LangNumber = 1 Then
                            s = MyProgName & ":  Attenzione!"
                            sTMP = "Quest'azione azzererà i risultati." & vbCrLf & "Vuoi proseguire?"
                        Else
                            s = MyProgName & ":  Warning"
                            sTMP = "This action will reset project results." & vbCrLf
                            sTMP = sTMP & "Do you want to proceed?"
                        End If

                        Beep()
                        Answer = MsgBox(sTMP, MsgBoxStyle.OkCancel, s)
                    End If
                    If Answer = vbOK Then
                        ClickIs = 0
                        IsCalculated = False
                        b1 = False

                        m = MOD_3D_Project.Project3D.DesignSections(d).Staging(0).S.Count - 1
                        ' The line is appended to reserve index n and then replaced in that slot
                        ' by the line that is actually built, so n stays the index of the new
                        ' entry.
                        MOD_3D_Project.Project3D.DesignSections(d).PorePressureLines.Add(New ModBorings.SurfaceLine)
                        n = MOD_3D_Project.Project3D.DesignSections(d).PorePressureLines.Count - 1
                        MOD_3D_Project.Project3D.DesignSections(d).PorePressureLines(n) = New ModBorings.SurfaceLine
                        MOD_3D_Project.Project3D.DesignSections(d).PorePressureLines(n).GenerateFromXYvalues(DrawDeepEX2D.ClickedX, DrawDeepEX2D.ClickedY, True, MOD_3D_Project.Project3D.DesignSections(d).ProjectInfo.Left, MOD_3D_Project.Project3D.DesignSections(d).ProjectInfo.Right)

                        MOD_3D_Project.Project3D.DesignSections(d).PorePressureLines(n).GeneralType = 3
                        ' Property names are sized by m, the last stage index. ParametersUsed 0
                        ' with the first name "Water pressure u" describes the line's data to
                        ' later code.
                        MOD_3D_Project.Project3D.DesignSections(d).PorePressureLines(n).ResetPropertyNamesIndexST(m)
                        MOD_3D_Project.Project3D.DesignSections(d).PorePressureLines(n).ParametersUsed = 0
                        MOD_3D_Project.Project3D.DesignSections(d).PorePressureLines(n).PropertyNames(0) = "Water pressure u"


                        ' The mode question is tested on the left water of stage S_i only. Yes
                        ' also sets the right water's flag when the section has a right wall.
                        If Not MOD_3D_Project.Project3D.DesignSections(d).Water(0, S_i).UsePorePressureLines Then


                            sTMP = "Would you like to switch to the pore pressure line mode?"
                            s = "Option: Use pore pressure lines?"


                            If MsgBox(sTMP, MsgBoxStyle.YesNo, s) = vbYes Then
                                MOD_3D_Project.Project3D.DesignSections(d).Water(0, S_i).UsePorePressureLines = True
                                If (MOD_3D_Project.Project3D.DesignSections(d).UseRightWall) Then
                                    MOD_3D_Project.Project3D.DesignSections(d).Water(1, S_i).UsePorePressureLines = True
                                End If
                            End If
                        End If

                    End If
                    ClickIs = 0
                    DeepCommandManager.ResetAllCommand()
                    UseRecalculate = True
                    UpdateTreeAll = False
                    UpdateTreeItem = 0
                    UpdateGenTreeNow = True
                End If

            ElseIf DeepCommandManager.IsActive("PushDrawCustomLayer") Then


                ' A drawn custom layer boundary is inserted into LayerLines and then opened for
                ' editing.
                s = MTXT_Command.Text
                Sf = " "
                Recogned = TEXT_ToCoordinates(s, xClick, zClick, Degrees, Sf, False, True)
                If Recogned Then
                    If ClickIs = 0 Then DrawDeepEX2D.ClickedXY = True
                    ReDim Preserve DrawDeepEX2D.ClickedX(ClickIs)
                    ReDim Preserve DrawDeepEX2D.ClickedY(ClickIs)
                    DrawDeepEX2D.ClickedX(ClickIs) = xClick
                    DrawDeepEX2D.ClickedY(ClickIs) = zClick
                    ClickIs = ClickIs + 1
                Else
                    Answer = 1
                    If (b1 Or b2) Then
                        If LangNumber = 1 Then
                            s = MyProgName & ":  Attenzione!"
                            sTMP = "Quest'azione azzererà i risultati." & vbCrLf & "Vuoi proseguire?"
                        Else
                            s = MyProgName & ":  Warning"
                            sTMP = "This action will reset project results." & vbCrLf
                            sTMP = sTMP & "Do you want to proceed?"
                        End If

                        Beep()
                        Answer = MsgBox(sTMP, MsgBoxStyle.OkCancel, s)
                    End If

                    If Answer = vbOK Then
                        ClickIs = 0
                        IsCalculated = False
                        b1 = False
                        m = MOD_3D_Project.Project3D.DesignSections(d).Staging(0).S.Count - 1
                        Dim wallLx As New ModBorings.SurfaceLine()
                        wallLx.GenerateFromXYvalues(DrawDeepEX2D.ClickedX, DrawDeepEX2D.ClickedY, True, MOD_3D_Project.Project3D.DesignSections(d).ProjectInfo.Left, MOD_3D_Project.Project3D.DesignSections(d).ProjectInfo.Right)
                        wallLx.Index = 1
                        wallLx.GeneralType = 1
                        ' A section without layer lines first gets them generated from stage 0 and
                        ' switches to custom line mode. This happens before InsertInArray, which
                        ' needs an existing list.
                        If MOD_3D_Project.Project3D.DesignSections(d).LayerLines Is Nothing Then
                            MOD_3D_Project.Project3D.DesignSections(d).GenerateSurfaceLines(0, MOD_3D_Project.Project3D)
                            MOD_3D_Project.Project3D.DesignSections(d).UseCustomLineMode = True
                        End If
                        ' The insert position is the layer found under the first clicked point. A
                        ' negative result (no layer found) is raised to 0, so the line is then
                        ' inserted at the top and named "New layer 0".
                        n = ModMain.LayerAt_XYZ(S_i, DrawDeepEX2D.ClickedX(0), DrawDeepEX2D.ClickedY(0), MOD_3D_Project.Project3D.DesignSections(d).Staging(0).S(S_i), MOD_3D_Project.Project3D.Borings(MOD_3D_Project.Project3D.DesignSections(d).BoringIndex), MOD_3D_Project.Project3D.DesignSections(d).Staging(0).MyWall, MOD_3D_Project.Project3D.DesignSections(d), True, MOD_3D_Project.Project3D.Soils, MOD_3D_Project.Project3D)
                        m = Math.Max(n, 0)

                        wallLx.MyName = "New layer " & m
                        wallLx.ResetPropertyNamesIndexST(MOD_3D_Project.Project3D.DesignSections(d).Staging(0).S.Count - 1)
                        wallLx.InsertInArray(MOD_3D_Project.Project3D.DesignSections(d).LayerLines, m, wallLx)
                        ' SkipKeyPressEvent is raised before the editor form is constructed, as in
                        ' the other branches that open a form from here.
                        SkipKeyPressEvent = True
                        Dim StartForm As New FRM_EditSurfaceLine(MOD_3D_Project.Project3D.DesignSections(d).LayerLines(m), MOD_3D_Project.Project3D.DesignSections(d), d, S_i)
                        ' Links are re-examined right after editing, and UseRecalculate makes
                        ' Jumps do so again.
                        MOD_DesignSections.ExamineAllLinks(d, MOD_3D_Project.Project3D.DesignSections)
                    End If
                    DeepCommandManager.ResetAllCommand()
                    ClickIs = 0
                    UseRecalculate = True
                    UpdateTreeAll = False
                    UpdateTreeItem = 0
                    UpdateGenTreeNow = True
                End If
            ElseIf DeepCommandManager.IsActive("PushDrawCustomSlope") Then
                ' User slope failure surfaces do not reset results. Answer is fixed at 1, which
                ' equals vbOK, so the surface is always added, and UseRecalculate stays False.
                s = MTXT_Command.Text
                Sf = " "
                Recogned = TEXT_ToCoordinates(s, xClick, zClick, Degrees, Sf, False, True)
                If Recogned Then
                    If ClickIs = 0 Then DrawDeepEX2D.ClickedXY = True
                    ReDim Preserve DrawDeepEX2D.ClickedX(ClickIs)
                    ReDim Preserve DrawDeepEX2D.ClickedY(ClickIs)
                    DrawDeepEX2D.ClickedX(ClickIs) = xClick
                    DrawDeepEX2D.ClickedY(ClickIs) = zClick
                    ClickIs = ClickIs + 1

                Else

                    Answer = 1

                    If Answer = vbOK Then
                        ClickIs = 0
                        m = MOD_3D_Project.Project3D.DesignSections(d).Staging(0).S.Count - 1
                        MOD_3D_Project.Project3D.DesignSections(d).Staging(0).S(S_i).CustomSlopeSurface.Add(New ModBorings.SurfaceLine)
                        n = MOD_3D_Project.Project3D.DesignSections(d).Staging(0).S(S_i).CustomSlopeSurface.Count - 1
                        ' Slope surfaces pass False where the water and layer lines pass True, and
                        ' are kept per stage in CustomSlopeSurface.
                        MOD_3D_Project.Project3D.DesignSections(d).Staging(0).S(S_i).CustomSlopeSurface(n).GenerateFromXYvalues(DrawDeepEX2D.ClickedX, DrawDeepEX2D.ClickedY, False, MOD_3D_Project.Project3D.DesignSections(d).ProjectInfo.Left, MOD_3D_Project.Project3D.DesignSections(d).ProjectInfo.Right)
                        MOD_3D_Project.Project3D.DesignSections(d).Staging(0).S(S_i).CustomSlopeSurface(n).GeneralType = 2
                        MOD_3D_Project.Project3D.DesignSections(d).Staging(0).S(S_i).CustomSlopeSurface(n).MyName = "User specified failure surface"
                        SkipKeyPressEvent = True
                        Dim StartForm As New FRM_EditSurfaceLine(MOD_3D_Project.Project3D.DesignSections(d).Staging(0).S(S_i).CustomSlopeSurface(n), MOD_3D_Project.Project3D.DesignSections(d), d, S_i, True)
                        ' If stage S_i has its own slope assumptions (q >= 0), the
                        ' use-user-surface flag is asked about and set there. Otherwise it is set
                        ' on the section-wide SlopeSR(0).
                        Dim q As Integer = MOD_SlopeStabilityStage.SlopeStabilityStageAssumptions.GetObjectIndexFromStageNumber(MOD_3D_Project.Project3D.DesignSections(d).SlopeStageAssumptions, S_i)
                        If (q < 0) Then
                            If Not MOD_3D_Project.Project3D.DesignSections(d).SlopeSR(0).UseUserSurface Then
                                sTMP = "Would you like to use the user specified slope failure surfaces in the slope stability analysis"
                                s = "Option: Use user specified surfaces?"


                                If MsgBox(sTMP, MsgBoxStyle.YesNo, s) = vbYes Then
                                    MOD_3D_Project.Project3D.DesignSections(d).SlopeSR(0).UseUserSurface = True
                                End If
                            End If
                        Else
                            If Not MOD_3D_Project.Project3D.DesignSections(d).SlopeStageAssumptions(q).SlopeSR.UseUserSurface Then
                                sTMP = "Would you like to use the user specified slope failure surfaces in the slope stability analysis"
                                s = "Option: Use user specified surfaces?"


                                If MsgBox(sTMP, MsgBoxStyle.YesNo, s) = vbYes Then
                                    MOD_3D_Project.Project3D.DesignSections(d).SlopeStageAssumptions(q).SlopeSR.UseUserSurface = True
                                End If
                            End If
                        End If
                        MOD_3D_Project.Project3D.ExamineAllLinksSlope(d)
                    End If

                    ClickIs = 0
                    DeepCommandManager.ResetAllCommand()
                    UseRecalculate = False
                    UpdateTreeAll = False
                    UpdateTreeItem = 0
                    UpdateGenTreeNow = True
                End If


            ElseIf DeepCommandManager.IsActive("PushAutoSlopeSearchStart") Then
                ' The automatic search start surface is one line per stage. Drawing a new one
                ' replaces SlopeAutoSearchStart for stage S_i instead of adding to a list.
                s = MTXT_Command.Text
                Sf = " "
                Recogned = TEXT_ToCoordinates(s, xClick, zClick, Degrees, Sf, False, True)
                If Recogned Then
                    If ClickIs = 0 Then DrawDeepEX2D.ClickedXY = True
                    ReDim Preserve DrawDeepEX2D.ClickedX(ClickIs)
                    ReDim Preserve DrawDeepEX2D.ClickedY(ClickIs)
                    DrawDeepEX2D.ClickedX(ClickIs) = xClick
                    DrawDeepEX2D.ClickedY(ClickIs) = zClick
                    ClickIs = ClickIs + 1

                Else

                    Answer = 1

                    If Answer = vbOK Then
                        ClickIs = 0
                        m = MOD_3D_Project.Project3D.DesignSections(d).Staging(0).S.Count - 1
                        MOD_3D_Project.Project3D.DesignSections(d).Staging(0).S(S_i).SlopeAutoSearchStart = New ModBorings.SurfaceLine("Starting surface for auto slope search, stage " & S_i)
                        MOD_3D_Project.Project3D.DesignSections(d).Staging(0).S(S_i).SlopeAutoSearchStart.GenerateFromXYvalues(DrawDeepEX2D.ClickedX, DrawDeepEX2D.ClickedY, False, MOD_3D_Project.Project3D.DesignSections(d).ProjectInfo.Left, MOD_3D_Project.Project3D.DesignSections(d).ProjectInfo.Right)
                        MOD_3D_Project.Project3D.DesignSections(d).Staging(0).S(S_i).SlopeAutoSearchStart.GeneralType = 2
                        SkipKeyPressEvent = True
                        Dim StartForm As New FRM_EditSurfaceLine(MOD_3D_Project.Project3D.DesignSections(d).Staging(0).S(S_i).SlopeAutoSearchStart, MOD_3D_Project.Project3D.DesignSections(d), d, S_i, True)

                        If Not MOD_3D_Project.Project3D.DesignSections(d).Staging(0).S(S_i).UseSlopeAutoSearchStartSurface Then
                            sTMP = "Would you like to use the user specified starting slope failure surface in the automatic search slope stability analysis"
                            s = "Option: Use user specified surfaces?"


                            If MsgBox(sTMP, MsgBoxStyle.YesNo, s) = vbYes Then
                                MOD_3D_Project.Project3D.DesignSections(d).Staging(0).S(S_i).UseSlopeAutoSearchStartSurface = True
                            End If
                        End If
                        MOD_3D_Project.Project3D.ExamineAllLinksSlope(d)
                    End If

                    ClickIs = 0
                    DeepCommandManager.ResetAllCommand()
                    UseRecalculate = False
                    UpdateTreeAll = False
                    UpdateTreeItem = 0
                    UpdateGenTreeNow = True
                End If


            ElseIf DeepCommandManager.IsActive("PushAddSoilNailingFace") Then
                ' A soil nail facing is built from the clicked polyline, edited in the
                ' surface-line form, and then regenerated for drawing.
                s = MTXT_Command.Text
                Sf = " "
                Recogned = TEXT_ToCoordinates(s, xClick, zClick, Degrees, Sf, False, True)
                If Recogned Then
                    If ClickIs = 0 Then DrawDeepEX2D.ClickedXY = True
                    ReDim Preserve DrawDeepEX2D.ClickedX(ClickIs)
                    ReDim Preserve DrawDeepEX2D.ClickedY(ClickIs)
                    DrawDeepEX2D.ClickedX(ClickIs) = xClick
                    DrawDeepEX2D.ClickedY(ClickIs) = zClick
                    ClickIs = ClickIs + 1

                Else

                    Answer = 1
                    If (b1 Or b2) Then
                        If LangNumber = 1 Then
                            s = MyProgName & ":  Attenzione!"
                            sTMP = "Quest'azione azzererà i risultati." & vbCrLf & "Vuoi proseguire?"
                        Else
                            s = MyProgName & ":  Warning"
                            sTMP = "This action will reset project results." & vbCrLf
                            sTMP = sTMP & "Do you want to proceed?"
                        End If

                        Beep()
                        Answer = MsgBox(sTMP, MsgBoxStyle.OkCancel, s)
                    End If
                    If Answer = vbOK Then
                        ClickIs = 0
                        IsCalculated = False
                        b1 = False
                        m = MOD_3D_Project.Project3D.DesignSections(d).Staging(0).S.Count - 1
                        ' The facing's constructor receives the last stage index, and
                        ' GenerateFromLine is given the points and the current stage S_i.
                        MOD_3D_Project.Project3D.DesignSections(d).SoilNailFacings.Add(New MOD_SlopeStabl.SoilNailFacing(MOD_3D_Project.Project3D.DesignSections(d).Staging(0).S.Count - 1))
                        n = MOD_3D_Project.Project3D.DesignSections(d).SoilNailFacings.Count - 1
                        MOD_3D_Project.Project3D.DesignSections(d).SoilNailFacings(n).GenerateFromLine(DrawDeepEX2D.ClickedX, DrawDeepEX2D.ClickedY, S_i, MOD_3D_Project.Project3D)
                        MOD_3D_Project.Project3D.DesignSections(d).SoilNailFacings(n).Type = 0
                        MOD_3D_Project.Project3D.DesignSections(d).SoilNailFacings(n).Name = "Soil nail facing"
                        SkipKeyPressEvent = True
                        Dim StartForm As New FRM_EditSurfaceLine(MOD_3D_Project.Project3D.DesignSections(d).SoilNailFacings(n).L, MOD_3D_Project.Project3D.DesignSections(d), d, S_i)
                        ' GenerateDrawingLine runs after the editor has been built, so the drawn
                        ' facing follows any edits made to facing.L.
                        MOD_3D_Project.Project3D.DesignSections(d).SoilNailFacings(n).GenerateDrawingLine(MOD_3D_Project.Project3D)
                    End If
                    ClickIs = 0
                    DeepCommandManager.ResetAllCommand()
                    UseRecalculate = True
                    UpdateTreeAll = False
                    UpdateTreeItem = 0
                    UpdateGenTreeNow = True
                End If
            ElseIf DeepCommandManager.IsActive("PushAddMSEWall") Then


                ' An MSE wall takes up to four points. Each recognised point is stored at index
                ' ClickIs, and the fourth one (index 3) creates the wall at once. Text that does
                ' not parse creates it from the points collected so far.
                s = MTXT_Command.Text
                Sf = " "
                Recogned = TEXT_ToCoordinates(s, xClick, zClick, Degrees, Sf, False, True)
                If Recogned Then
                    If ClickIs = 0 Then DrawDeepEX2D.ClickedXY = True
                    ReDim Preserve DrawDeepEX2D.ClickedX(ClickIs)
                    ReDim Preserve DrawDeepEX2D.ClickedY(ClickIs)
                    DrawDeepEX2D.ClickedX(ClickIs) = xClick
                    DrawDeepEX2D.ClickedY(ClickIs) = zClick

                    ' Points at indexes 0 to 2 raise ClickIs and wait for more input. At index 3
                    ' ClickIs returns to 0 and creation continues below.
                    If ClickIs = 3 Then
                        ClickIs = 0
                    Else
                        ClickIs = ClickIs + 1
                        GoTo Jumps
                    End If


                End If
                ' Both the fourth point and a closing non-point entry reach this question. As in
                ' the water commands, ClickIs and the command are reset even when the user
                ' cancels.
                Answer = 1
                If (b1 Or b2) Then
                    If LangNumber = 1 Then
                        s = MyProgName & ":  Attenzione!"
                        sTMP = "Quest'azione azzererà i risultati." & vbCrLf & "Vuoi proseguire?"
                    Else
                        s = MyProgName & ":  Warning"
                        sTMP = "This action will reset project results." & vbCrLf
                        sTMP = sTMP & "Do you want to proceed?"
                    End If

                    Beep()
                    Answer = MsgBox(sTMP, MsgBoxStyle.OkCancel, s)
                End If
                If Answer = vbOK Then
                    ClickIs = 0
                    IsCalculated = False
                    b1 = False
                    m = MOD_3D_Project.Project3D.DesignSections(d).Staging(0).S.Count - 1
                    ' MSEwalls is a plain array. With none yet, n starts at -1, so the first wall
                    ' lands at index 0 and is named "MSE wall 0".
                    If MOD_3D_Project.Project3D.DesignSections(d).MSEwalls Is Nothing Then
                        n = -1
                    Else
                        n = MOD_3D_Project.Project3D.DesignSections(d).MSEwalls.GetUpperBound(0)
                    End If

                    n = n + 1
                    ReDim Preserve MOD_3D_Project.Project3D.DesignSections(d).MSEwalls(n)
                    MOD_3D_Project.Project3D.DesignSections(d).MSEwalls(n) = New MOD_MSE.MSEwall(MOD_3D_Project.Project3D.GeneralInfo.UnitSystem)
                    MOD_3D_Project.Project3D.DesignSections(d).MSEwalls(n).GenerateBlockWallFromUserPoints(DrawDeepEX2D.ClickedX, DrawDeepEX2D.ClickedY, MOD_3D_Project.Project3D.DesignSections(d), S_i)
                    MOD_3D_Project.Project3D.DesignSections(d).MSEwalls(n).WallType = 1
                    MOD_3D_Project.Project3D.DesignSections(d).MSEwalls(n).Name = "MSE wall " & CStr(n)
                    Dim StartForm As New FRM_MseWall(MOD_3D_Project.Project3D.DesignSections(d).MSEwalls(n))
                End If
                ClickIs = 0
                DeepCommandManager.ResetAllCommand()
                UseRecalculate = True
                UpdateTreeAll = False
                UpdateTreeItem = 0
                UpdateGenTreeNow = True

            ElseIf DeepCommandManager.IsActive("PushAddSurcharge") Then
                ' A surface surcharge needs two points off the walls, both on the same side of the
                ' left wall.
                s = MTXT_Command.Text
                Sf = " "
                Recogned = TEXT_ToCoordinates(s, xClick, zClick, Degrees, Sf, False, True)
                If Recogned Then
                    ' ClickIs is raised before the tests, so 1 means this is the first point.
                    ClickIs += 1

                    If (ClickIs = 1) Then
                        Xcur = xClick
                        Zcur = zClick
                        nWINDEX = DetectWall(MOD_3D_Project.Project3D.DesignSections(d), Xcur, Zcur, True, True, S_i)
                        ' A first point on a wall is refused by returning ClickIs to 0, and the
                        ' command waits for a new first point.
                        If nWINDEX < 0 Then
                            PointSelectX(1) = xClick
                            PointSelectY(1) = zClick
                        Else
                            ClickIs = 0
                        End If
                        GoTo Jumps
                    ElseIf (ClickIs >= 2) Then
                        Xcur = xClick
                        Zcur = zClick
                        nWINDEX = DetectWall(MOD_3D_Project.Project3D.DesignSections(d), Xcur, Zcur, True, True, S_i)
                        ' The second point is accepted off the walls, or exactly at the left
                        ' wall's X.
                        If nWINDEX < 0 Or (Xcur = MOD_3D_Project.Project3D.DesignSections(d).Staging(0).MyWall.X) Then

                            ' Example with the left wall at X = 0: a first point at 3 and a second
                            ' at -2 shows "must be on right side". The jump keeps ClickIs at 2, so
                            ' the next point is tested as a second point again.
                            If (PointSelectX(1) > MOD_3D_Project.Project3D.DesignSections(d).Staging(0).MyWall.X) And (Xcur < MOD_3D_Project.Project3D.DesignSections(d).Staging(0).MyWall.X) Then
                                MsgBox("Second surcharge point must be on right side of wall.")
                                GoTo Jumps
                            ElseIf (PointSelectX(1) < MOD_3D_Project.Project3D.DesignSections(d).Staging(0).MyWall.X) And (Xcur > MOD_3D_Project.Project3D.DesignSections(d).Staging(0).MyWall.X) Then
                                MsgBox("Second surcharge point must be on left side of wall.")
                                GoTo Jumps
                            End If

                            PointSelectX(2) = xClick
                            PointSelectY(2) = zClick
                            Try
                                SkipKeyPressEvent = True
                                ' Errors from the surcharge form are discarded. The command is
                                ' still reset and the view redrawn afterwards.
                                MOD_DeepCommandCenter.DeepCommandCenter.AddNewSurfaceSurchargeWithForm(MOD_3D_Project.Project3D.DesignSections, d, PointSelectX(1), PointSelectY(1), PointSelectX(2), PointSelectY(2), 1, 0, S_i, True)
                            Catch ex2 As Exception

                            End Try

                            ClickIs = 0
                            DrawRoutines123()
                            DeepCommandManager.ResetAllCommand()
                            UseRecalculate = True
                            UpdateTreeAll = False
                            UpdateTreeItem = 0
                            UpdateGenTreeNow = True
                            GoTo Jumps
                        End If
                    End If
                End If
            ElseIf DeepCommandManager.IsActive("PushAddPointLoad") Then


                ' A point load needs one point off the walls and is added as a surface line load
                ' at that point.
                s = MTXT_Command.Text
                Sf = " "
                Recogned = TEXT_ToCoordinates(s, xClick, zClick, Degrees, Sf, False, True)
                If Recogned Then


                    nWINDEX = DetectWall(MOD_3D_Project.Project3D.DesignSections(d), Xcur, Zcur, True, True, S_i)
                    ClickIs += 1

                    If (ClickIs = 1) Then
                        Xcur = xClick
                        Zcur = zClick
                        nWINDEX = DetectWall(MOD_3D_Project.Project3D.DesignSections(d), Xcur, Zcur, True, True, S_i)
                        ' The tree and recalculation flags are set before the add is attempted, so
                        ' they remain set even when AddNewSurfaceLineLoad throws and the command
                        ' stays active.
                        If nWINDEX < 0 Then
                            PointSelectX(1) = xClick
                            PointSelectY(1) = zClick
                            UseRecalculate = True
                            UpdateTreeAll = False
                            UpdateTreeItem = 0
                            UpdateGenTreeNow = True
                            Try
                                ModMain.AddNewSurfaceLineLoad(MOD_3D_Project.Project3D.DesignSections(d).LineLoads, False, PointSelectX(1), PointSelectY(1), 1, 0, d, MOD_3D_Project.Project3D)
                                ClickIs = 0
                                DeepCommandManager.ResetAllCommand()
                                GoTo Jumps
                            Catch ex2 As Exception

                            End Try

                        End If
                    End If
                End If
            ElseIf DeepCommandManager.IsActive("PushAddTrainLoad") Then

                ' The train load reads no text. It acts only when one point is already recorded
                ' (ClickIs = 1) and uses the Xcur stored then.
                If (ClickIs = 1) Then
                    ClickIs = 0
                    DeepCommandCenter.AddNewTrainSurchargeWithForm(MOD_3D_Project.Project3D, MOD_3D_Project.Project3D.DesignSections, d, Xcur, S_i, True)
                    DeepCommandManager.ResetAllCommand()
                    GoTo Jumps
                End If
            ElseIf DeepCommandManager.IsActive("PushAddWallSurcharge") Then
                ' Both ends of a wall surcharge must lie on a wall. Their X is snapped to the
                ' detected wall's X, and the typed Z values are kept.
                s = MTXT_Command.Text
                Sf = " "

                Recogned = TEXT_ToCoordinates(s, xClick, zClick, Degrees, Sf, False, True)
                If Recogned Then

                    ClickIs += 1
                    Xcur = xClick
                    Zcur = zClick
                    If (ClickIs = 1) Then

                        nWINDEX = DetectWall(MOD_3D_Project.Project3D.DesignSections(d), Xcur, Zcur, True, True, S_i)
                        If nWINDEX >= 0 Then
                            ' A first point off the walls returns ClickIs to 0. A second point off
                            ' the walls does nothing and leaves ClickIs at 2 or more, waiting for
                            ' another try.
                            PointSelectX(1) = MOD_3D_Project.Project3D.DesignSections(d).Staging(nWINDEX).MyWall.X
                            PointSelectY(1) = Zcur
                        Else
                            ClickIs = 0
                        End If
                        GoTo Jumps
                    ElseIf (ClickIs >= 2) Then
                        nWINDEX = DetectWall(MOD_3D_Project.Project3D.DesignSections(d), Xcur, Zcur, True, True, S_i)
                        If nWINDEX >= 0 Then
                            PointSelectX(2) = MOD_3D_Project.Project3D.DesignSections(d).Staging(nWINDEX).MyWall.X
                            PointSelectY(2) = Zcur
                            Try
                                SkipKeyPressEvent = True
                                ' nWINDEX here is the wall under the second point and is passed to
                                ' the surcharge form with both points.
                                MOD_DeepCommandCenter.DeepCommandCenter.AddNewWallSurchargeWithForm(MOD_3D_Project.Project3D.DesignSections, d, PointSelectX(1), PointSelectY(1), PointSelectX(2), PointSelectY(2), 0, 1, S_i, nWINDEX, True)
                            Catch ex2 As Exception

                            End Try
                            UseRecalculate = True
                            ClickIs = 0
                            DeepCommandManager.ResetAllCommand()
                            DrawRoutines123()
                            UseRecalculate = True
                            UpdateTreeAll = False
                            UpdateTreeItem = 0
                            UpdateGenTreeNow = True
                        End If
                    End If
                End If
            ElseIf DeepCommandManager.IsActive("PushAddWallLineLoad") Then
                ' A wall line load is a single point on a wall, with its X snapped to that wall's
                ' X.
                s = MTXT_Command.Text
                Sf = " "
                Recogned = TEXT_ToCoordinates(s, xClick, zClick, Degrees, Sf, False, True)
                If Recogned Then
                    Xcur = xClick
                    Zcur = zClick
                    nWINDEX = DetectWall(MOD_3D_Project.Project3D.DesignSections(d), Xcur, Zcur, True, True, S_i)

                    ClickIs = ClickIs + 1

                    If ClickIs = 1 Then
                        nWINDEX = DetectWall(MOD_3D_Project.Project3D.DesignSections(d), Xcur, Zcur, True, True, S_i)

                        If nWINDEX >= 0 Then
                            PointSelectX(1) = MOD_3D_Project.Project3D.DesignSections(d).Staging(nWINDEX).MyWall.X
                            PointSelectY(1) = Zcur
                            UseRecalculate = True
                            UpdateTreeAll = False
                            UpdateTreeItem = 0
                            UpdateGenTreeNow = True
                            Try
                                AddNewWallLineLoad(MOD_3D_Project.Project3D.DesignSections(d).LineLoads, PointSelectX(1), PointSelectY(1), 0, 1, d, MOD_3D_Project.Project3D)
                                ' The wall index is written onto the last entry of LineLoads, the
                                ' load that AddNewWallLineLoad has just appended.
                                MOD_3D_Project.Project3D.DesignSections(d).LineLoads(MOD_3D_Project.Project3D.DesignSections(d).LineLoads.Count - 1).WallIndex = nWINDEX
                                ClickIs = 0
                                DeepCommandManager.ResetAllCommand()
                                GoTo Jumps
                            Catch ex2 As Exception

                            End Try

                        End If

                    End If
                End If
            ElseIf DeepCommandManager.IsActive("PushAddPrescribed") Then
                ' One point on a wall: the load is added there as the project tree adds one (on the
                ' wall's centreline, from the current stage on), then its form opens.
                s = MTXT_Command.Text
                Sf = " "
                Recogned = TEXT_ToCoordinates(s, xClick, zClick, Degrees, Sf, False, True)
                If Recogned Then
                    Xcur = xClick
                    Zcur = zClick
                    nWINDEX = DetectWall(MOD_3D_Project.Project3D.DesignSections(d), Xcur, Zcur, True, True, S_i)
                    If nWINDEX >= 0 Then
                        ' With a wall at X = 2 and W = 0.6, the load is placed at X1 = 2.3. The Z
                        ' value is the typed one.
                        X1 = MOD_3D_Project.Project3D.DesignSections(d).Staging(nWINDEX).MyWall.X + MOD_3D_Project.Project3D.DesignSections(d).Staging(nWINDEX).MyWall.W / 2.0
                        PrescribedLoad.Add_PrescribedLoad(MOD_3D_Project.Project3D.DesignSections(d).PrescribedLoads, 0, X1, 0, Zcur, nWINDEX, 1, S_i, MOD_3D_Project.Project3D.DesignSections(d).GetNumberOfStages())
                        n = MOD_3D_Project.Project3D.DesignSections(d).PrescribedLoads.Count - 1
                        SkipKeyPressEvent = True
                        Dim PrescribedFrm As New FRM_Prescribed(n, S_i, nWINDEX, Zcur, d)
                        ClickIs = 0
                        UseRecalculate = True
                        DeepCommandManager.ResetAllCommand()
                        UpdateTreeAll = True
                        UpdateTreeItem = 0
                        UpdateGenTreeNow = True
                    End If
                End If
            ElseIf DeepCommandManager.IsActive("PushAddTieback") Then


                ' A tieback takes a start point on a wall and an end point in the soil.
                s = MTXT_Command.Text
                Sf = " "
                Recogned = TEXT_ToCoordinates(s, xClick, zClick, Degrees, Sf, False, True)
                If Recogned Then
                    Xcur = xClick
                    Zcur = zClick


                    ClickIs = ClickIs + 1

                    If (ClickIs = 1) Then
                        nWINDEX = DetectWall(MOD_3D_Project.Project3D.DesignSections(d), Xcur, Zcur, True, True, S_i)

                        SEL_i = -1
                        If nWINDEX >= 0 Then

                            ' Except on top-of-structure walls, the start X is the wall's face at
                            ' X + W. For secant-pile or soldier-pile-and-lagging walls with
                            ' UsePileOffset, the section's PileOffset is added: X = 0, W = 0.9 and
                            ' offset 0.3 give 1.2. On a top-of-structure wall the typed X is kept.
                            If Not (MOD_3D_Project.Project3D.DesignSections(d).Staging(nWINDEX).MyWall.WallType = MOD_WallTemplate.General.Top_of_Structure) Then
                                PointSelectX(1) = MOD_3D_Project.Project3D.DesignSections(d).Staging(nWINDEX).MyWall.X + MOD_3D_Project.Project3D.DesignSections(d).Staging(nWINDEX).MyWall.W
                                If (MOD_3D_Project.Project3D.DesignSections(d).GetWallSection(nWINDEX, MOD_3D_Project.Project3D).UsePileOffset And (MOD_3D_Project.Project3D.DesignSections(d).Staging(nWINDEX).MyWall.WallType = MOD_WallTemplate.General.Secant_Pile Or MOD_3D_Project.Project3D.DesignSections(d).Staging(nWINDEX).MyWall.WallType = MOD_WallTemplate.General.Soldier_Pile_Lagging)) Then
                                    PointSelectX(1) += MOD_3D_Project.Project3D.DesignSections(d).GetWallSection(nWINDEX, MOD_3D_Project.Project3D).PileOffset
                                End If
                            Else
                                PointSelectX(1) = Xcur
                            End If
                            PointSelectY(1) = Zcur
                            ' SEL_i keeps the start wall's index until the second point arrives.
                            ' It was set to -1 above, so a refused first point does not leave an
                            ' old index behind.
                            SEL_i = nWINDEX
                            GoTo Jumps
                        Else
                            ClickIs = 0
                            GoTo Jumps
                        End If
                    ElseIf (ClickIs >= 2) Then
                        nWINDEX = DetectWall(MOD_3D_Project.Project3D.DesignSections(d), Xcur, Zcur, True, True, S_i)

                        ' An end point that lands on a wall does nothing, and ClickIs stays at 2
                        ' or more for another try.
                        If nWINDEX < 0 Then
                            PointSelectX(2) = Xcur
                            PointSelectY(2) = Zcur
                            UseRecalculate = True
                            Try
                                Dim SupportIndex As Integer = -1
                                If Not (MOD_3D_Project.Project3D.DesignSections(d).HeelBlocks Is Nothing) Then
                                    ' Heel blocks are detected from the pixel position MouseCur,
                                    ' not from the typed coordinates. SupportIndex stays -1 when
                                    ' the section has no heel blocks or none is found.
                                    SupportIndex = MOD_HeelBlocks.DetectHeelBlocksPixel(MOD_3D_Project.Project3D.DesignSections(d), MouseCur.X, MouseCur.Y, IN_RIGHTEDGE)
                                End If
                                SkipKeyPressEvent = True
                                ' The first project tieback section, Tiebacks(0), is handed to the
                                ' creation form together with both points, the start wall SEL_i
                                ' and stage S_i.
                                MOD_DeepCommandCenter.DeepCommandCenter.AddNewTiebackWithForm(MOD_3D_Project.Project3D, MOD_3D_Project.Project3D.DesignSections(d).Supports, PointSelectX(1), PointSelectY(1), PointSelectX(2), PointSelectY(2), 20, MOD_3D_Project.Project3D.Tiebacks(0), d, SEL_i, -1, S_i, SupportIndex, MOD_3D_Project.Project3D.DesignSections(d), d, True)
                            Catch ex2 As Exception
                            End Try
                            ClickIs = 0
                            DeepCommandManager.ResetAllCommand()
                            UpdateTreeAll = True
                            UpdateTreeItem = 0
                            UpdateGenTreeNow = True
                            DrawRoutines123()
                        End If
                    End If
                End If
            ElseIf DeepCommandManager.IsActive("PushAddStrut") Then


                ' A strut starts on a wall like a tieback. Its second point may be anywhere, and
                ' nWINDEX, possibly -1, is passed along as the far wall.
                s = MTXT_Command.Text
                Sf = " "
                Recogned = TEXT_ToCoordinates(s, xClick, zClick, Degrees, Sf, False, True)
                If Recogned Then
                    Xcur = xClick
                    Zcur = zClick


                    ClickIs = ClickIs + 1

                    If (ClickIs = 1) Then
                        nWINDEX = DetectWall(MOD_3D_Project.Project3D.DesignSections(d), Xcur, Zcur, True, True, S_i)

                        If nWINDEX >= 0 Then

                            If Not (MOD_3D_Project.Project3D.DesignSections(d).Staging(nWINDEX).MyWall.WallType = MOD_WallTemplate.General.Top_of_Structure) Then
                                PointSelectX(1) = MOD_3D_Project.Project3D.DesignSections(d).Staging(nWINDEX).MyWall.X + MOD_3D_Project.Project3D.DesignSections(d).Staging(nWINDEX).MyWall.W
                                If (MOD_3D_Project.Project3D.DesignSections(d).GetWallSection(nWINDEX, MOD_3D_Project.Project3D).UsePileOffset And (MOD_3D_Project.Project3D.DesignSections(d).Staging(nWINDEX).MyWall.WallType = MOD_WallTemplate.General.Secant_Pile Or MOD_3D_Project.Project3D.DesignSections(d).Staging(nWINDEX).MyWall.WallType = MOD_WallTemplate.General.Soldier_Pile_Lagging)) Then
                                    PointSelectX(1) += MOD_3D_Project.Project3D.DesignSections(d).GetWallSection(nWINDEX, MOD_3D_Project.Project3D).PileOffset
                                End If
                            Else

                                PointSelectX(1) = Xcur
                            End If

                            PointSelectY(1) = Zcur
                            SEL_i = nWINDEX
                            GoTo Jumps
                        Else
                            ClickIs = 0
                            GoTo Jumps
                        End If
                    ElseIf (ClickIs >= 2) Then
                        nWINDEX = DetectWall(MOD_3D_Project.Project3D.DesignSections(d), Xcur, Zcur, True, True, S_i)
                        PointSelectX(2) = Xcur
                        ' The end takes the first point's Z, so the strut is horizontal whatever
                        ' elevation is typed for the second point.
                        PointSelectY(2) = PointSelectY(1)
                        Try
                            SkipKeyPressEvent = True
                            DeepCommandCenter.AddNewStrutWithForm(MOD_3D_Project.Project3D, MOD_3D_Project.Project3D.DesignSections(d).Supports, PointSelectX(1), PointSelectY(1), PointSelectX(2), PointSelectY(2), 20, MOD_3D_Project.Project3D.Struts(0), d, SEL_i, nWINDEX, S_i, MOD_3D_Project.Project3D.DesignSections(d), d, True)
                        Catch ex2 As Exception

                        End Try

                        ClickIs = 0
                        UseRecalculate = True
                        DeepCommandManager.ResetAllCommand()
                        DrawRoutines123()
                        ' SEL_i is cleared once the strut is placed.
                        SEL_i = -1
                        UpdateTreeAll = True
                        UpdateTreeItem = 0
                        UpdateGenTreeNow = True

                    End If
                End If
            ElseIf DeepCommandManager.IsActive("PushAddRaker") Then

                ' A raker uses the tieback's point rules without the pile offset and needs an end
                ' point off the walls. Struts(0) is passed as its section.
                s = MTXT_Command.Text
                Sf = " "
                Recogned = TEXT_ToCoordinates(s, xClick, zClick, Degrees, Sf, False, True)
                If Recogned Then
                    Xcur = xClick
                    Zcur = zClick


                    ClickIs = ClickIs + 1

                    If (ClickIs = 1) Then
                        nWINDEX = DetectWall(MOD_3D_Project.Project3D.DesignSections(d), Xcur, Zcur, True, True, S_i)

                        If nWINDEX >= 0 Then

                            If Not (MOD_3D_Project.Project3D.DesignSections(d).Staging(nWINDEX).MyWall.WallType = MOD_WallTemplate.General.Top_of_Structure) Then
                                PointSelectX(1) = MOD_3D_Project.Project3D.DesignSections(d).Staging(nWINDEX).MyWall.X + MOD_3D_Project.Project3D.DesignSections(d).Staging(nWINDEX).MyWall.W
                            Else

                                PointSelectX(1) = Xcur
                            End If

                            PointSelectY(1) = Zcur
                            SEL_i = nWINDEX
                            GoTo Jumps
                        Else
                            ClickIs = 0
                            GoTo Jumps
                        End If
                    ElseIf (ClickIs >= 2) Then
                        nWINDEX = DetectWall(MOD_3D_Project.Project3D.DesignSections(d), Xcur, Zcur, True, True, S_i)
                        If nWINDEX < 0 Then
                            PointSelectX(2) = Xcur
                            PointSelectY(2) = Zcur
                            Try
                                SkipKeyPressEvent = True
                                MOD_DeepCommandCenter.DeepCommandCenter.AddNewRakerWithForm(MOD_3D_Project.Project3D, MOD_3D_Project.Project3D.DesignSections(d).Supports, PointSelectX(1), PointSelectY(1), PointSelectX(2), PointSelectY(2), 20, MOD_3D_Project.Project3D.Struts(0), d, SEL_i, S_i, MOD_3D_Project.Project3D.DesignSections(d), -1, True)
                            Catch ex2 As Exception
                            End Try

                            ClickIs = 0
                            UseRecalculate = True
                            DeepCommandManager.ResetAllCommand()
                            DrawRoutines123()
                            UpdateTreeAll = True
                            UpdateTreeItem = 0
                            UpdateGenTreeNow = True

                        End If

                    End If
                End If
            ElseIf DeepCommandManager.IsActive("PushAddSupportElementPile") Then
                ' The pile's top point, then its bottom point in the soil; a top on a support
                ' connects the pile to it, elsewhere the pile stands free.
                s = MTXT_Command.Text
                Sf = " "
                Recogned = TEXT_ToCoordinates(s, xClick, zClick, Degrees, Sf, False, True)
                If Recogned Then
                    Xcur = xClick
                    Zcur = zClick
                    ClickIs = ClickIs + 1
                    If (ClickIs = 1) Then
                        ' The first point is kept without any wall or support test.
                        PointSelectX(1) = Xcur
                        PointSelectY(1) = Zcur
                        GoTo Jumps
                    ElseIf (ClickIs >= 2) Then
                        Dim PileDS As MOD_DesignSectionClass.DesignSection = MOD_3D_Project.Project3D.DesignSections(d)
                        Dim PileTags As New List(Of String)
                        ' DetectSupport tests the pile's top point only. The one-entry tag list
                        ' carries that support's Tag, or "" when no support is found.
                        Dim iSup As Integer = MOD_DetectItems.DetectSupport(PileDS, PileDS.GlobalXY, PointSelectX(1), PointSelectY(1), MOD_3D_Project.Project3D)
                        If iSup >= 0 Then PileTags.Add(PileDS.Supports(iSup).Tag) Else PileTags.Add("")
                        ' the pile takes the project's first non-helical section, as the gravity wall's piles do
                        If MOD_3D_Project.Project3D.NonHelicalSections.Count = 0 Then SetDefaultNonHelicalSections(MOD_3D_Project.Project3D.NonHelicalSections, MOD_3D_Project.Project3D.GeneralInfo)
                        Try
                            MOD_DeepCommandCenter.DeepCommandCenter.AddSupportElementPile(MOD_3D_Project.Project3D, PileDS.SupportElements, {PointSelectX(1), Xcur}, {PointSelectY(1), Zcur}, S_i, PileDS, PileTags, True)
                        Catch ex2 As Exception
                        End Try
                        ClickIs = 0
                        UseRecalculate = True
                        DeepCommandManager.ResetAllCommand()
                        DrawRoutines123()
                        UpdateTreeAll = True
                        UpdateTreeItem = 0
                        UpdateGenTreeNow = True
                    End If
                End If
            ElseIf DeepCommandManager.IsActive("PushAddSlab") Then


                ' A floor slab starts on a wall face (with the same pile-offset rule as tiebacks)
                ' and ends at a second point off the walls.
                s = MTXT_Command.Text
                Sf = " "
                Recogned = TEXT_ToCoordinates(s, xClick, zClick, Degrees, Sf, False, True)
                If Recogned Then
                    Xcur = xClick
                    Zcur = zClick



                    ClickIs = ClickIs + 1

                    If (ClickIs = 1) Then
                        nWINDEX = DetectWall(MOD_3D_Project.Project3D.DesignSections(d), Xcur, Zcur, True, True, S_i)

                        If nWINDEX >= 0 Then

                            If Not (MOD_3D_Project.Project3D.DesignSections(d).Staging(nWINDEX).MyWall.WallType = MOD_WallTemplate.General.Top_of_Structure) Then
                                PointSelectX(1) = MOD_3D_Project.Project3D.DesignSections(d).Staging(nWINDEX).MyWall.X + MOD_3D_Project.Project3D.DesignSections(d).Staging(nWINDEX).MyWall.W
                                If (MOD_3D_Project.Project3D.DesignSections(d).GetWallSection(nWINDEX, MOD_3D_Project.Project3D).UsePileOffset And (MOD_3D_Project.Project3D.DesignSections(d).Staging(nWINDEX).MyWall.WallType = MOD_WallTemplate.General.Secant_Pile Or MOD_3D_Project.Project3D.DesignSections(d).Staging(nWINDEX).MyWall.WallType = MOD_WallTemplate.General.Soldier_Pile_Lagging)) Then
                                    PointSelectX(1) += MOD_3D_Project.Project3D.DesignSections(d).GetWallSection(nWINDEX, MOD_3D_Project.Project3D).PileOffset
                                End If
                            Else

                                PointSelectX(1) = Xcur
                            End If

                            PointSelectY(1) = Zcur
                            GoTo Jumps
                        Else
                            ClickIs = 0
                            GoTo Jumps
                        End If
                    ElseIf (ClickIs >= 2) Then
                        nWINDEX = DetectWall(MOD_3D_Project.Project3D.DesignSections(d), Xcur, Zcur, True, True, S_i)
                        If nWINDEX < 0 Then
                            PointSelectX(2) = Xcur
                            ' The end takes the start's Z, so the slab is horizontal.
                            PointSelectY(2) = PointSelectY(1)
                            Try
                                MOD_DeepCommandCenter.DeepCommandCenter.AddNewFloorSlab(MOD_3D_Project.Project3D.DesignSections(d).Supports, PointSelectX(1), PointSelectY(1), PointSelectX(2), PointSelectY(2), 20, MOD_3D_Project.Project3D.Slabs(0), d, S_i, 0, -1, MOD_3D_Project.Project3D.DesignSections(d), MOD_3D_Project.Project3D)
                            Catch ex2 As Exception
                            End Try

                            ClickIs = 0
                            UseRecalculate = True
                            DeepCommandManager.ResetAllCommand()
                            ' FRM_ModSupport is opened on the last entry of Supports after
                            ' AddNewFloorSlab returns, even if that call threw and was ignored.
                            n = MOD_3D_Project.Project3D.DesignSections(d).Supports.Count - 1
                            Dim myInput As New FRM_ModSupport(n, S_i, d, False)
                            DrawRoutines123()

                            UpdateTreeAll = True
                            UpdateTreeItem = 0
                            UpdateGenTreeNow = True

                        End If

                    End If
                End If
            ElseIf DeepCommandManager.IsActive("PushAddFixity") Then
                ' A fixity is a single point on a wall. Its X is the wall centre, X + W/2, plus
                ' PileOffset under the same pile rule: X = 0 and W = 1 give 0.5.
                s = MTXT_Command.Text
                Sf = " "
                Recogned = TEXT_ToCoordinates(s, xClick, zClick, Degrees, Sf, False, True)
                If Recogned Then
                    Xcur = xClick
                    Zcur = zClick
                    nWINDEX = DetectWall(MOD_3D_Project.Project3D.DesignSections(d), Xcur, Zcur, True, True, S_i)
                    If nWINDEX >= 0 Then
                        If Not (MOD_3D_Project.Project3D.DesignSections(d).Staging(nWINDEX).MyWall.WallType = MOD_WallTemplate.General.Top_of_Structure) Then
                            PointSelectX(1) = MOD_3D_Project.Project3D.DesignSections(d).Staging(nWINDEX).MyWall.X + MOD_3D_Project.Project3D.DesignSections(d).Staging(nWINDEX).MyWall.W / 2
                            If (MOD_3D_Project.Project3D.DesignSections(d).GetWallSection(nWINDEX, MOD_3D_Project.Project3D).UsePileOffset And (MOD_3D_Project.Project3D.DesignSections(d).Staging(nWINDEX).MyWall.WallType = MOD_WallTemplate.General.Secant_Pile Or MOD_3D_Project.Project3D.DesignSections(d).Staging(nWINDEX).MyWall.WallType = MOD_WallTemplate.General.Soldier_Pile_Lagging)) Then
                                PointSelectX(1) += MOD_3D_Project.Project3D.DesignSections(d).GetWallSection(nWINDEX, MOD_3D_Project.Project3D).PileOffset
                            End If
                        Else

                            PointSelectX(1) = Xcur
                        End If

                        PointSelectY(1) = Zcur

                        Try
                            MOD_DeepCommandCenter.DeepCommandCenter.AddNewFixity(MOD_3D_Project.Project3D, MOD_3D_Project.Project3D.DesignSections(d).Supports, PointSelectX(1), PointSelectY(1), d, S_i, nWINDEX, MOD_3D_Project.Project3D.DesignSections(d))
                        Catch ex2 As Exception
                        End Try
                        ClickIs = 0
                        UseRecalculate = True

                        DeepCommandManager.ResetAllCommand()
                        ' As for slabs, the support form is built on the last entry of Supports
                        ' once the fixity call returns.
                        n = MOD_3D_Project.Project3D.DesignSections(d).Supports.Count - 1
                        Dim myInput As New FRM_ModSupport(n, S_i, d, False)

                        DrawRoutines123()
                        UpdateTreeAll = True
                        UpdateTreeItem = 0
                        UpdateGenTreeNow = True
                    End If

                End If

            ElseIf DeepCommandManager.IsActive("PushAddSpring") Then
                ' A spring is placed like a fixity, at the wall centre with the pile offset rule,
                ' and is created by AddNewSpring with 1000 as the value following the point.
                s = MTXT_Command.Text
                Sf = " "
                Recogned = TEXT_ToCoordinates(s, xClick, zClick, Degrees, Sf, False, True)
                If Recogned Then
                    Xcur = xClick
                    Zcur = zClick
                    nWINDEX = DetectWall(MOD_3D_Project.Project3D.DesignSections(d), Xcur, Zcur, True, True, S_i)
                    If nWINDEX >= 0 Then

                        If Not (MOD_3D_Project.Project3D.DesignSections(d).Staging(nWINDEX).MyWall.WallType = MOD_WallTemplate.General.Top_of_Structure) Then
                            PointSelectX(1) = MOD_3D_Project.Project3D.DesignSections(d).Staging(nWINDEX).MyWall.X + MOD_3D_Project.Project3D.DesignSections(d).Staging(nWINDEX).MyWall.W / 2
                            If (MOD_3D_Project.Project3D.DesignSections(d).GetWallSection(nWINDEX, MOD_3D_Project.Project3D).UsePileOffset And (MOD_3D_Project.Project3D.DesignSections(d).Staging(nWINDEX).MyWall.WallType = MOD_WallTemplate.General.Secant_Pile Or MOD_3D_Project.Project3D.DesignSections(d).Staging(nWINDEX).MyWall.WallType = MOD_WallTemplate.General.Soldier_Pile_Lagging)) Then
                                PointSelectX(1) += MOD_3D_Project.Project3D.DesignSections(d).GetWallSection(nWINDEX, MOD_3D_Project.Project3D).PileOffset
                            End If
                        Else

                            PointSelectX(1) = Xcur


                        End If

                        PointSelectY(1) = Zcur

                        Try
                            ModMain.AddNewSpring(MOD_3D_Project.Project3D.DesignSections(d).Supports, False, PointSelectX(1), PointSelectY(1), 1000, d, S_i, MOD_3D_Project.Project3D.DesignSections(d), MOD_3D_Project.Project3D)
                        Catch ex2 As Exception

                        End Try

                        ClickIs = 0
                        UseRecalculate = True

                        DeepCommandManager.ResetAllCommand()
                        n = MOD_3D_Project.Project3D.DesignSections(d).Supports.Count - 1
                        Dim myInput As New FRM_ModSupport(n, S_i, d, False)
                        UpdateTreeAll = True
                        ' Unlike the other support commands, the spring asks for a graphics redraw
                        ' and leaves UseRecalculate's link pass to Jumps.
                        UseRedrawGraphics = True
                        UpdateGenTreeNow = True
                        DrawRoutines123()
                        GoTo Jumps
                    End If
                End If

            ElseIf DeepCommandManager.IsActive("PushAddFooting") Then
                ' A footing needs one typed point and is created at once. It is stored in the
                ' project-wide Footings list, not in section d.
                s = MTXT_Command.Text
                Sf = " "
                Recogned = TEXT_ToCoordinates(s, xClick, zClick, Degrees, Sf, True, True)
                If Recogned Then
                    Xcur = xClick
                    Zcur = zClick

                    ClickIs = ClickIs + 1

                    Try
                        MOD_3D_Project.Project3D.Footings.Add(New MOD_Footings.Footing(True))
                        b = MOD_3D_Project.Project3D.Footings.Count - 1
                        ' X1 is the ground surface from Y_Surface at the typed X, for stage S_i of
                        ' section d's left staging. SetDefault receives it along with r, the
                        ' highest stage index in the project.
                        X1 = Y_Surface(S_i, Xcur, MOD_3D_Project.Project3D.DesignSections(d).Staging(0).S(S_i), MOD_3D_Project.Project3D.DesignSections(d).Staging(0).MyWall, MOD_3D_Project.Project3D, False)
                        MOD_3D_Project.Project3D.Footings(b).SetDefault(Xcur, X1, b, S_i, MOD_3D_Project.Project3D.DesignSections(d).Staging(0).S, MOD_3D_Project.Project3D.DesignSections(d).MyInfo.UnitSystem, MOD_3D_Project.Project3D.DesignSections(d).Staging(0).MyWall, r, MOD_3D_Project.Project3D)
                        ' The third typed value, Degrees, is stored in the footing's y field after
                        ' the defaults have been set.
                        MOD_3D_Project.Project3D.Footings(b).y = Degrees

                    Catch ex2 As Exception

                    End Try

                    Try
                        SkipKeyPressEvent = True
                        ' The footing form is opened on index b, and UpdateFootingsInModel runs
                        ' after it returns, so edits made in the form reach the model.
                        Dim myInput As New FRM_Footing_OLD(0, b, MOD_3D_Project.Project3D.DesignSections(d).MyInfo.UnitSystem, S_i, False, -1, -1, -1, d, False)
                        MOD_3D_Project.Project3D.UpdateFootingsInModel()
                    Catch ex2 As Exception

                    End Try

                    DeepCommandManager.ResetAllCommand()
                    GoTo Jumps
                End If

            ElseIf DeepCommandManager.IsActive("PushAddBuilding") Then

                ' A building needs one typed point. Its X and the third value Degrees go to
                ' AddNewBuilding. If that throws, the command stays active.
                s = MTXT_Command.Text
                Sf = " "
                Recogned = TEXT_ToCoordinates(s, xClick, zClick, Degrees, Sf, True, True)
                If Recogned Then
                    Xcur = xClick
                    Zcur = zClick

                    Try
                        SkipKeyPressEvent = True
                        AddNewBuilding(Xcur, Degrees, d, MOD_3D_Project.Project3D)
                        DeepCommandManager.ResetAllCommand()
                        GoTo Jumps
                    Catch ex2 As Exception

                    End Try

                End If

            ElseIf DeepCommandManager.IsActive("PushAddMoment") Then


                ' A moment load is a single point on a wall, with X snapped to the wall's X.
                s = MTXT_Command.Text
                Sf = " "
                Recogned = TEXT_ToCoordinates(s, xClick, zClick, Degrees, Sf, False, True)
                If Recogned Then
                    Xcur = xClick
                    Zcur = zClick
                    nWINDEX = DetectWall(MOD_3D_Project.Project3D.DesignSections(d), Xcur, Zcur, True, True, S_i)

                    ClickIs = ClickIs + 1

                    If (ClickIs = 1) Then

                        nWINDEX = DetectWall(MOD_3D_Project.Project3D.DesignSections(d), Xcur, Zcur, True, True, S_i)
                        If nWINDEX >= 0 Then
                            PointSelectX(1) = MOD_3D_Project.Project3D.DesignSections(d).Staging(nWINDEX).MyWall.X
                            PointSelectY(1) = Zcur
                            ' b is the count before adding, so it is both the new load's index and
                            ' the number in its name ("Moment 0" for the first).
                            b = MOD_3D_Project.Project3D.DesignSections(d).MomentLoads.Count


                            MOD_3D_Project.Project3D.DesignSections(d).MomentLoads.Add(New MOD_PARATIE.MomentLoad("Moment " & b, S_i, MOD_3D_Project.Project3D.DesignSections(d).Staging(0).S.Count - 1, nWINDEX, Zcur, MOD_3D_Project.Project3D.DesignSections(d).Staging(nWINDEX).MyWall, MOD_3D_Project.Project3D))
                            Dim noDraw As New FRM_MomentLoad(b, S_i, d)
                            ClickIs = 0
                            UseRecalculate = True

                            DeepCommandManager.ResetAllCommand()
                            ' The form may change MomentLoads. The wall index is written only if
                            ' the list still holds more than b entries, and then to its last one.
                            If MOD_3D_Project.Project3D.DesignSections(d).MomentLoads.Count > b Then
                                b = MOD_3D_Project.Project3D.DesignSections(d).MomentLoads.Count - 1
                                MOD_3D_Project.Project3D.DesignSections(d).MomentLoads(b).WallIndex = nWINDEX
                            End If
                            UpdateGenTreeNow = True

                            DeepCommandManager.ResetAllCommand()
                            GoTo Jumps
                        End If
                    End If
                End If


            ElseIf DeepCommandManager.IsActive("PushAddLeftWall") Or DeepCommandManager.IsActive("PushAddRightWall") Then

                ' Left and right wall elements take two points. The X of the first point positions
                ' the wall, and the two Z values give its top and bottom.
                s = MTXT_Command.Text
                Sf = " "
                Recogned = TEXT_ToCoordinates(s, xClick, zClick, Degrees, Sf, False, True)
                If Recogned Then


                    ClickIs += 1

                    If (ClickIs = 1) Then
                        Xcur = xClick
                        Zcur = zClick
                        PointSelectX(1) = xClick
                        PointSelectY(1) = zClick
                        GoTo Jumps
                    End If
                End If

                ' This test sits outside the parse check. An entry that does not parse, given
                ' after two points, also creates the wall, using the xClick and zClick left from
                ' the last parse.
                If ClickIs >= 2 Then
                    Xcur = xClick
                    Zcur = zClick
                    PointSelectX(2) = xClick
                    PointSelectY(2) = zClick
                    ' Wall index 0 is used for PushAddLeftWall and 1 for PushAddRightWall. The
                    ' value is stored in MOD_DrawDeepEX2D.nWINDEX.
                    MOD_DrawDeepEX2D.nWINDEX = 0
                    If DeepCommandManager.IsActive("PushAddRightWall") Then
                        MOD_DrawDeepEX2D.nWINDEX = 1
                    End If
                    Try
                        ' Top and bottom are the higher and lower of the two Z values, so click
                        ' order does not matter: 10 and -5 give top 10 and bottom -5.
                        AddNewWallElement(MOD_3D_Project.Project3D.DesignSections(d), MOD_DrawDeepEX2D.nWINDEX, S_i, PointSelectX(1), Math.Max(PointSelectY(1), PointSelectY(2)), Math.Min(PointSelectY(1), PointSelectY(2)))
                        i = MOD_3D_Project.Project3D.DesignSections(d).WallElements.Count - 1
                        ' The quick-wall form receives section c, not d, and the index of the
                        ' newest wall element. It is disposed right after construction.
                        Dim NewWall As New FRM_QuickWall(c, i, Recogned, True)
                        NewWall.Dispose()
                    Catch ex2 As Exception

                    End Try

                    UseRecalculate = True
                    UpdateTreeAll = True
                    UpdateTreeItem = 0
                    UpdateGenTreeNow = True
                    ClickIs = 0
                    DrawRoutines123()
                    DeepCommandManager.ResetAllCommand()
                    GoTo Jumps
                End If


            ElseIf DeepCommandManager.IsActive("PushAddSoilNailGroup") Then
                ' Soil nail groups read no text. They use the form-level Xcur/Zcur, and a point on
                ' a wall is refused with a warning, leaving ClickIs unchanged.
                nWINDEX = DetectWall(MOD_3D_Project.Project3D.DesignSections(d), Xcur, Zcur, True, True, S_i)
                If Not (nWINDEX >= 0) Then

                    ' The first point is stored, and tempSoilNail takes its X and Z.
                    If (ClickIs < 1) Then
                        ClickIs = 1

                        PointSelectX(1) = Xcur
                        PointSelectY(1) = Zcur
                        tempSoilNail.X = Xcur
                        tempSoilNail.Z = PointSelectY(1)

                        GoTo Jumps
                    End If
                    If ClickIs = 1 Then

                        PointSelectX(2) = Xcur
                        PointSelectY(2) = Zcur
                        ' The default spacing is 1.8 both ways, or 6 both ways when UnitSystem is
                        ' 1.
                        spacing = 1.8
                        vspacing = 1.8
                        If (MOD_3D_Project.Project3D.GeneralInfo.UnitSystem = 1) Then
                            spacing = 6
                            vspacing = 6
                        End If
                        ' The group is generated into the temporary tempSoilsNails list and then
                        ' added to section d's SoilNails.
                        MOD_SlopeStabl.SoilNail.GenerateNailGroup(MOD_3D_Project.Project3D.DesignSections(d), tempSoilsNails, S_i, PointSelectX(1), PointSelectY(1), PointSelectX(2), PointSelectY(2), spacing, vspacing)
                        MOD_SlopeStabl.SoilNail.AddNailGroup(MOD_3D_Project.Project3D.DesignSections(d).SoilNails, tempSoilsNails, MOD_3D_Project.Project3D.GeneralInfo)
                        ClickIs = 0
                        UseRecalculate = True


                        DeepCommandManager.ResetAllCommand()
                        GoTo Jumps

                    End If
                Else
                    MsgBox("Nail cannot be added on a wall", MsgBoxStyle.OkOnly, "Warning")
                    GoTo Jumps
                End If
            ElseIf DeepCommandManager.IsActive("PushAddSoilReinforcementGroup") Then
                ' Reinforcement groups follow the nail-group point rules on Xcur/Zcur, with
                ' defaults of horizontal 1 and vertical 0.5, or 1 and 2 when UnitSystem is 1.
                nWINDEX = DetectWall(MOD_3D_Project.Project3D.DesignSections(d), Xcur, Zcur, True, True, S_i)
                If Not (nWINDEX >= 0) Then

                    If (ClickIs < 1) Then
                        ClickIs = 1

                        PointSelectX(1) = Xcur
                        PointSelectY(1) = Zcur
                        tempSoilR.X = Xcur
                        tempSoilR.Z = PointSelectY(1)

                        GoTo Jumps
                    End If
                    If ClickIs = 1 Then

                        PointSelectX(2) = Xcur
                        PointSelectY(2) = Zcur
                        spacing = 1
                        vspacing = 0.5
                        If (MOD_3D_Project.Project3D.GeneralInfo.UnitSystem = 1) Then
                            spacing = 1
                            vspacing = 2
                        End If
                        Dim iTypeO As Integer = -1
                        Dim iIndex As Integer = -1
                        Dim iTypeSuppot As Integer = -1
                        ' Answering No leaves the type, item and length selectors at -1, and the
                        ' generator receives them that way.
                        If MsgBox("Would you like to define spacings, lengths, etc for the new group?", MsgBoxStyle.YesNo, MyProgName) = vbYes Then
                            Dim sR1 As New List(Of String)
                            sR1.Add("Steel grid or strip")
                            sR1.Add("Geogrid")
                            sR1.Add("Geotextile")
                            Dim validateSelection As New FRM_SelectFromList(sR1, 0, "")
                            ' The first list picks the reinforcement type (0, 1 or 2). The second
                            ' list offers the project items of that type, and its choice becomes
                            ' iTypeSuppot.
                            If validateSelection.val >= 0 Then
                                iTypeO = validateSelection.val
                                sR1.Clear()
                                Select Case iTypeO
                                    Case 0
                                        For Each R1 In MOD_3D_Project.Project3D.SteelStrips
                                            sR1.Add(R1.Name)
                                        Next
                                    Case 1
                                        For Each R1 In MOD_3D_Project.Project3D.GeoGrids
                                            sR1.Add(R1.Name)
                                        Next
                                    Case 2
                                        For Each R1 In MOD_3D_Project.Project3D.Geotextiles
                                            sR1.Add(R1.Name)
                                        Next
                                End Select

                                validateSelection = New FRM_SelectFromList(sR1, 0, "")
                                If validateSelection.val >= 0 Then
                                    iTypeSuppot = validateSelection.val
                                End If
                            End If

                            ' The suggested length is 80% of the distance between the two points,
                            ' rounded to a whole number: points (0,0) and (6,8) are 10 apart,
                            ' which suggests 8.
                            Dim DFT As Double = 0.8 * Math.Sqrt(Math.Pow(PointSelectX(1) - PointSelectX(2), 2) + Math.Pow(PointSelectY(2) - PointSelectY(1), 2))
                            DFT = Math.Round(DFT, 0)
                            Dim validateInput As New FRM_GenericInput("Enter reinforcement length", "Length L", CStr(DFT))
                            validateInput.ShowDialog()
                            ' The entered length is converted with CInt, so a fractional entry is
                            ' rounded. A non-numeric entry throws out of the handler, since this
                            ' block has no Try.
                            iIndex = CInt(validateInput.getValue)
                            Dim validate2 As New FRM_GenericInput("Enter vertical spacing", "Vertical spacing h", CStr(vspacing))
                            validate2.ShowDialog()
                            vspacing = CDbl(validate2.getValue)
                        End If
                        ' Generation fills the temporary tempSoilRS list, which is then added to
                        ' section d with the project's unit system.
                        tempSoilR.GenerateSoilReinforcementGroup(MOD_3D_Project.Project3D.DesignSections(d), tempSoilRS, S_i, PointSelectX(1), PointSelectY(1), PointSelectX(2), PointSelectY(2), 1, vspacing, iTypeO, iIndex, iTypeSuppot)
                        tempSoilR.AddSoilReiforcementGroup(MOD_3D_Project.Project3D.DesignSections(d).SoilReinforcements, tempSoilRS, MOD_3D_Project.Project3D.GeneralInfo.UnitSystem)

                        ClickIs = 0
                        UseRecalculate = True


                        DeepCommandManager.ResetAllCommand()
                        GoTo Jumps

                    End If
                Else
                    MsgBox("Nail cannot be added on a wall", MsgBoxStyle.OkOnly, "Warning")
                    GoTo Jumps
                End If

            ElseIf DeepCommandManager.IsActive("PushDrawFEsection") Then


                ' A finite element section line is added as a post-processing section. It asks
                ' nothing about results and requests no recalculation or tree update.
                s = MTXT_Command.Text
                Sf = " "
                Recogned = TEXT_ToCoordinates(s, xClick, zClick, Degrees, Sf, False, True)
                If Recogned Then
                    If ClickIs = 0 Then DrawDeepEX2D.ClickedXY = True
                    ReDim Preserve DrawDeepEX2D.ClickedX(ClickIs)
                    ReDim Preserve DrawDeepEX2D.ClickedY(ClickIs)
                    DrawDeepEX2D.ClickedX(ClickIs) = xClick
                    DrawDeepEX2D.ClickedY(ClickIs) = zClick
                    ClickIs = ClickIs + 1
                Else
                    n = MOD_3D_Project.Project3D.DesignSections(d).Staging(0).S.Count - 1
                    Dim ZLayerLine As New ModBorings.SurfaceLine
                    ' The line is built with False and zero bounds in place of the section's Left
                    ' and Right limits.
                    ZLayerLine.GenerateFromXYvalues(DrawDeepEX2D.ClickedX, DrawDeepEX2D.ClickedY, False, 0, 0)
                    ZLayerLine.Index = 1
                    ZLayerLine.GeneralType = MOD_SurfaceItemGeneral.General.FEM_sectionLine
                    ' Section names count from 1: with two existing section lines the new one is
                    ' "Section 3".
                    m = MOD_3D_Project.Project3D.DesignSections(d).FEM_sectionLines.Count + 1
                    ZLayerLine.MyName = "Section " & m
                    ZLayerLine.ResetPropertyNamesIndexST(MOD_3D_Project.Project3D.DesignSections(d).Staging(0).S.Count - 1)
                    Dim myFEMsection As New postprocessingSectionFEM(ZLayerLine)
                    MOD_3D_Project.Project3D.DesignSections(d).FEM_sectionLines.Add(myFEMsection)
                    m = MOD_3D_Project.Project3D.DesignSections(d).FEM_sectionLines.Count - 1
                    SkipKeyPressEvent = True
                    ' The editor is opened on the stored copy's myline, the entry just added at
                    ' index m.
                    Dim myInput As New FRM_EditSurfaceLine(MOD_3D_Project.Project3D.DesignSections(d).FEM_sectionLines(m).myline, MOD_3D_Project.Project3D.DesignSections(d), d)
                    DeepCommandManager.ResetAllCommand()
                    ClickIs = 0
                    UseRecalculate = False
                    UpdateTreeAll = False
                    UpdateTreeItem = 0
                    UpdateGenTreeNow = False
                End If

            ElseIf DeepCommandManager.IsActive("PushDrawSoilZone") Then

                s = MTXT_Command.Text
                Sf = " "
                Recogned = TEXT_ToCoordinates(s, xClick, zClick, Degrees, Sf, False, True)
                If Recogned Then
                    If ClickIs = 0 Then DrawDeepEX2D.ClickedXY = True
                    ReDim Preserve DrawDeepEX2D.ClickedX(ClickIs)
                    ReDim Preserve DrawDeepEX2D.ClickedY(ClickIs)
                    DrawDeepEX2D.ClickedX(ClickIs) = xClick
                    DrawDeepEX2D.ClickedY(ClickIs) = zClick
                    ClickIs = ClickIs + 1
                Else
                    n = MOD_3D_Project.Project3D.DesignSections(d).Staging(0).S.Count - 1
                    ' Zone names use the count before adding, so the first zone is "Zone 0".
                    ' SetFromLine receives the current stage and the section's stage count.
                    m = MOD_3D_Project.Project3D.DesignSections(d).SoilZones.Count
                    Dim zzX As New MOD_SoilZone.SoilZone
                    zzX.Name = "Zone " & m
                    zzX.SetFromLine(DrawDeepEX2D.ClickedX, DrawDeepEX2D.ClickedY, S_i, MOD_3D_Project.Project3D.DesignSections(d).GetNumberOfStages, 1)
                    MOD_3D_Project.Project3D.DesignSections(d).SoilZones.Add(zzX)

                    DeepCommandManager.ResetAllCommand()
                    ClickIs = 0
                    UseRecalculate = False
                    UpdateTreeAll = False
                    UpdateTreeItem = 0
                    UpdateGenTreeNow = False
                End If

            ElseIf DeepCommandManager.IsActive("PushDrawMeshZone") Then

                s = MTXT_Command.Text
                Sf = " "
                Recogned = TEXT_ToCoordinates(s, xClick, zClick, Degrees, Sf, False, True)
                If Recogned Then
                    If ClickIs = 0 Then DrawDeepEX2D.ClickedXY = True
                    ReDim Preserve DrawDeepEX2D.ClickedX(ClickIs)
                    ReDim Preserve DrawDeepEX2D.ClickedY(ClickIs)
                    DrawDeepEX2D.ClickedX(ClickIs) = xClick
                    DrawDeepEX2D.ClickedY(ClickIs) = zClick
                    ClickIs = ClickIs + 1
                Else
                    n = MOD_3D_Project.Project3D.DesignSections(d).Staging(0).S.Count - 1
                    ' Mesh zones are named the same way as soil zones ("Mesh zone 0" first) and
                    ' built from the clicked points alone.
                    m = MOD_3D_Project.Project3D.DesignSections(d).MeshRefinements.Count
                    Dim zzX As New MOD_MeshZone.MeshZone
                    zzX.Name = "Mesh zone " & m
                    zzX.SetFromLine(DrawDeepEX2D.ClickedX, DrawDeepEX2D.ClickedY)
                    MOD_3D_Project.Project3D.DesignSections(d).MeshRefinements.Add(zzX)

                    DeepCommandManager.ResetAllCommand()
                    ClickIs = 0
                    UseRecalculate = False
                    UpdateTreeAll = False
                    UpdateTreeItem = 0
                    UpdateGenTreeNow = False
                End If
            ElseIf DeepCommandManager.IsActive("PushDrawUtilityAllignment2D") Then

                ' A utility alignment is built in 2D from the clicked points and stored in the
                ' section's HydFractureLines list.
                s = MTXT_Command.Text
                Sf = " "
                Recogned = TEXT_ToCoordinates(s, xClick, zClick, Degrees, Sf, False, True)
                If Recogned Then
                    If ClickIs = 0 Then DrawDeepEX2D.ClickedXY = True
                    ReDim Preserve DrawDeepEX2D.ClickedX(ClickIs)
                    ReDim Preserve DrawDeepEX2D.ClickedY(ClickIs)
                    DrawDeepEX2D.ClickedX(ClickIs) = xClick
                    DrawDeepEX2D.ClickedY(ClickIs) = zClick
                    ClickIs = ClickIs + 1
                Else
                    n = MOD_3D_Project.Project3D.DesignSections(d).Staging(0).S.Count - 1
                    Dim zzX As New MOD_SubwayAlignment.SubwayAlignment
                    zzX.SetFromLine2D(DrawDeepEX2D.ClickedX, DrawDeepEX2D.ClickedY, MOD_3D_Project.Project3D.DesignSections(d))
                    zzX.TYPE = 1
                    zzX.Name = "New utility alignment"
                    ' The diameter defaults to 12. When UnitSystem is above 1 it is 0.3 times
                    ' GeneralInfo.ConvLD.
                    zzX.DiameterDX = 12
                    If MOD_3D_Project.Project3D.GeneralInfo.UnitSystem > 1 Then
                        zzX.DiameterDX = MOD_3D_Project.Project3D.GeneralInfo.ConvLD * 0.3
                    End If
                    ' Stations are set at the points first, and elevations are then derived from
                    ' those stations.
                    zzX.SetStationXatPoints()
                    zzX.SetElevationsFromStations()

                    MOD_3D_Project.Project3D.DesignSections(d).HydFractureLines.Add(zzX)

                    ' The editor opens on the last entry of HydFractureLines, the alignment just
                    ' added.
                    Dim myInput As New FRM_SubwayLineEditor(MOD_3D_Project.Project3D.DesignSections(d).HydFractureLines(MOD_3D_Project.Project3D.DesignSections(d).HydFractureLines.Count - 1), d)
                    DeepCommandManager.ResetAllCommand()
                    ClickIs = 0
                    UseRecalculate = False
                    UpdateTreeAll = False
                    UpdateTreeItem = 0
                    UpdateGenTreeNow = False
                End If

            End If

Jumps:
            ' ExamineAllLinks runs on d, which here holds whatever the earlier steps left in it.
            If UseRecalculate Then
                ExamineAllLinks(d, MOD_3D_Project.Project3D.DesignSections)
            End If
            ' The box is cleared and the drawing refreshed on each pass through Jumps, whether the
            ' command finished, added a point or matched nothing.
            MTXT_Command.Text = ""
            DrawRoutines123()
            If (UseRedrawGraphics) Then
                Me.ParentForm.Invalidate()
            End If
            ' The jump skips the Backspace block, which belongs only to keys other than the
            ' command key.
            GoTo TheEnd
Jump2:

            ' For Backspace (key code 8), s is computed as the text without its last character:
            ' "AB" gives "A" and "A" gives "". For empty text, i is -1 and s keeps the empty text.
            If m = (8) Then
                Try
                    s = MTXT_Command.Text
                    i = s.Length - 1
                    If i > 0 Then
                        s = s.Substring(0, i)
                    ElseIf i = 0 Then
                        s = ""
                    End If
                Catch ex2 As Exception

                End Try
            End If


TheEnd:

            ' Runs for every key except Ctrl+Z and Ctrl+Y, including keys that were neither the
            ' command key nor Backspace.
            UpdateCurrentCommand()
        End If

    End Sub


End Class
End Namespace
