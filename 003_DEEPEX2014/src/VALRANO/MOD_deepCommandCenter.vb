' Turns a parsed command result (MyVC, a MyVoiceCommandActionResult) into edits of a
' deep-excavation project: wall models through FRM_Wizard, linked design sections with a higher
' analysis type, and new soil layers written into a boring. HandleCreateCommand is the router.
' Reason code 501 leads to soil creation, 899 to a linked section, and anything else to model
' creation. The numbers in MyVC.MyNumber are read by position, so their order carries meaning.
' HandleCreateModel may remove entries from that list and may add reason code 599, and those
' changes stay on the shared object after it returns. Soil creation estimates an SPT value, builds
' a Soil, reuses a matching entry or appends a new one to the project soil list, and then stamps
' that list index into the boring's layers. GenerateOrderedSupportList is a separate helper that
' orders support indices by elevation.
Imports DEEPEX2014.MODbase
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MOD_ConcreteSections
Imports System.Drawing.Drawing2D

Imports Elegant.Ui

Namespace DEEPEX2014
Partial Module MOD_DeepCommandCenter

    Partial Class DeepCommandCenters

        ''' <summary>
        ''' Asks the user to delete all stone column elements from a design section
        ''' </summary>
        Public Sub AskDeleteAllStoneColumns(ByRef nDES As Integer, ByRef P3 As Project3D_Deep)

            ' The section index is resolved through GetMyDSparent before any work, so both the
            ' clear and the link re-examination act on the returned section, which may differ from
            ' nDES.
            Dim myDS0 As Integer = GetMyDSparent(P3.DesignSections, nDES)
            Dim myDS As DesignSection = P3.DesignSections(myDS0)

            ' An empty stone-column list returns without showing the prompt.
            If myDS.StoneColumns.Count = 0 Then Exit Sub

            Dim s As String = "This action will permanently delete all stone columns in this design section. Would you like to proceed?"
            If MsgBox(Prompt:=s, Buttons:=vbYesNo, Title:=MyProgName & ": Warning") = vbYes Then
                ' The list is cleared and links are re-examined only on a Yes answer; any other
                ' answer leaves the section untouched.
                myDS.StoneColumns.Clear()
                Call ExamineAllLinks(myDS0, P3.DesignSections)
            End If

        End Sub

        Public Sub HandleCreateCommand(ByRef MyVC As MyVoiceCommandActionResult,
                                       ByRef DS() As DesignSection,
                                       ByRef DSindex As Integer,
                                       ByRef MyN As Integer,
                                       ByRef P3 As Project3D_Deep)

            ' Reason 501 is checked first and returns on both of its branches, so a command
            ' carrying both 501 and 899 never reaches the linked-section handler.
            If MyVC.MyReasonActs.Contains(501) Then 'soil stuff
                If MyVC.HasSoilTypeItem Then
                    ' The boring passed in is the one selected by the section's BoringIndex, and
                    ' P3.Soils may gain a new entry during the call.
                    Call HandleCreateSoilLayer(MyVC, DS(DSindex), P3.Borings(DS(DSindex).BoringIndex), P3.Soils, P3.Slabs, P3)
                    ' Tags are refreshed only after a soil layer has been created, not on the
                    ' dialog branch.
                    Soil.SetEmptyTags(P3.Soils)
                    Exit Sub
                Else
                    ' When the soil keyword arrives without a recognised soil type, a modal
                    ' description form is shown instead and nothing else is created.
                    Dim fSDM As New FRM_SoilsFromTextDescribe
                    fSDM.TopMost = True
                    fSDM.BringToFront()
                    fSDM.ShowDialog()
                    Exit Sub
                End If
            End If

            If MyVC.MyReasonActs.Contains(899) Then
                Call HandleAddLinkedDesignSection(MyVC, DS, DSindex, MyN, P3)
            Else
                Call HandleCreateModel(MyVC, DS, DSindex, MyN, P3)
            End If


        End Sub


        ''' <summary>
        ''' Reads the wall length from MyNumber(0) and an optional support count from MyNumber(1).
        ''' It chooses a problem-specific action and optional command text, and may build a list of
        ''' support elevations. It hands all of these to FRM_Wizard, then adjusts and rechecks the
        ''' staged walls of the section.
        ''' </summary>
        Public Sub HandleCreateModel(ByRef MyVC As MyVoiceCommandActionResult,
                                       ByRef DS() As DesignSection,
                                       ByRef DSindex As Integer,
                                       ByRef MyN As Integer,
                                       ByRef P3 As Project3D_Deep)

            ' Without a valid number there is no wall length, so nothing is built.
            If Not MyVC.HasValidNumber Then Exit Sub
            Dim ProbType As Integer = MyVC.ReturnProblemType
            Dim WallL As Double = Math.Abs(MyVC.MyNumber(0))
            ' Supacity is the nominal support spacing used to estimate support counts and wall
            ' length: 10, or 3.5 when UnitSystem is greater than 1.
            Dim Supacity As Double = 10
            If P3.GeneralInfo.UnitSystem > 1 Then Supacity = 3.5

            Dim mysupcount As String = ""
            Dim nsupcount As Integer = -1
            ' When the command carries trailing text (599), the numbers spoken inside that text
            ' also appear at the end of MyNumber. They are stripped so they are not read as
            ' support counts or elevations.
            If MyVC.MyReasonActs.Contains(599) Then
                Dim imyd As Integer = MyVC.MyDescribe.Count - 1
                Dim ss() As String = MyVC.MyDescribe(imyd).Split(" "c)
                Dim mylist As New List(Of String)
                mylist.AddRange(ss)
                Dim numList As List(Of Double) = MyNumberRecognizer.SynthesizeNumberList(mylist)

                If numList IsNot Nothing Then
                    If numList.Count > 0 Then
                        ' Removal runs from the end backwards, so earlier indices stay valid.
                        ' Example: MyNumber {30, 4, 2, 5} and two numbers in the text give
                        ' numRemove 3 and mylastN 2, so indices 3 and 2 are removed, leaving {30,
                        ' 4}.
                        Dim numRemove As Integer = MyVC.MyNumber.Count - 1
                        Dim mylastN As Integer = MyVC.MyNumber.Count - 1 - (numList.Count - 1)
                        For i As Integer = numRemove To mylastN Step -1
                            ' Index 0 holds the wall length and is never removed, however many
                            ' numbers the text contained.
                            If i = 0 Then Exit For
                            MyVC.MyNumber.RemoveAt(i)
                        Next
                    End If

                End If
            End If

            ' A second number is the requested support count. Assigning the absolute Double to an
            ' Integer rounds it.
            If MyVC.MyNumber.Count > 1 Then
                nsupcount = Math.Abs(MyVC.MyNumber(1))
                mysupcount = nsupcount
            End If

            ' With no usable count, walls longer than 1.35 × spacing get (L − S)/S supports,
            ' rounded. Example: L 30, S 10 gives 2. L 14 gives 0.4, which rounds to 0 and becomes
            ' −1, meaning no count.
            If nsupcount <= 0 Then
                If WallL > 1.35 * Supacity Then
                    nsupcount = Math.Max((WallL - Supacity) / Supacity, 0)
                    If nsupcount = 0 Then nsupcount = -1
                End If
            End If

            ' Problem type 23 always discards any support count, whether spoken or estimated.
            If ProbType = 23 Then nsupcount = -1

            Dim nSupType As Integer = MyVC.ReturnSupportType

            ' A negative support type means none was recognised, and type 0 is used.
            If nSupType < 0 Then
                nSupType = 0 '"set suport to strut"
            End If

            '----------------------------------------------------------
            'Look for a command after the wall length --------------------
            Dim nOrdSupSpace As List(Of Double) = Nothing
            Dim ncomm As String = Nothing
            Dim nACT As Integer = -1
            Dim ntiers As Integer = -1

            ' Types 5 and 18 take the trailing command text only and never build the ordered
            ' elevation list below, because that block sits inside Case Else. nOrdSupSpace
            ' therefore stays Nothing for them.
            Select Case ProbType
                Case 5
                    If MyVC.MyReasonActs.Contains(599) Then
                        Dim imyd As Integer = MyVC.MyDescribe.Count - 1
                        ncomm = MyVC.MyDescribe(imyd)
                        nACT = ProbType
                    End If
                Case 18
                    If MyVC.MyReasonActs.Contains(599) Then
                        Dim imyd As Integer = MyVC.MyDescribe.Count - 1
                        ncomm = MyVC.MyDescribe(imyd)
                        nACT = ProbType
                    End If

                Case Else
                    Select Case ProbType
                        Case 9
                            If MyVC.MyReasonActs.Contains(599) Then
                                Dim imyd As Integer = MyVC.MyDescribe.Count - 1
                                ncomm = MyVC.MyDescribe(imyd)
                                nACT = ProbType
                                ' Type 9 with command text forces support type 6. It also zeroes
                                ' the support count unless reason 111 is present.
                                nSupType = 6
                                If Not MyVC.MyReasonActs.Contains(111) Then nsupcount = 0

                            End If

                            '----------------------------------------------------------
                        Case 7, 8, 21, 22
                            ' Types 7, 8, 21, 22, 6, 12, 24, 13 and 23 set nACT even without
                            ' command text. The inner Case Else leaves nACT at −1.
                            nACT = ProbType
                            If MyVC.MyReasonActs.Contains(599) Then
                                Dim imyd As Integer = MyVC.MyDescribe.Count - 1
                                ncomm = MyVC.MyDescribe(imyd)
                            End If

                        Case 6
                            nACT = ProbType
                            If MyVC.MyReasonActs.Contains(599) Then
                                Dim imyd As Integer = MyVC.MyDescribe.Count - 1
                                ncomm = MyVC.MyDescribe(imyd)
                            End If

                        Case 12
                            ' Type 12 always uses exactly one support.
                            nsupcount = 1
                            nACT = ProbType
                            If MyVC.MyReasonActs.Contains(599) Then
                                Dim imyd As Integer = MyVC.MyDescribe.Count - 1
                                ncomm = MyVC.MyDescribe(imyd)
                            End If
                            '----------------------------------------------------------
                        Case 24 'dummy command for adding tierbacks based on number of walls
                            ' With command text, type 24 forces one support. Without it, a command
                            ' string is built when there is more than one support, whether the
                            ' count was spoken or estimated.
                            nACT = ProbType
                            If MyVC.MyReasonActs.Contains(599) Then
                                nsupcount = 1
                                Dim imyd As Integer = MyVC.MyDescribe.Count - 1
                                ncomm = MyVC.MyDescribe(imyd)
                            Else
                                If nsupcount > 1 Then
                                    ' Segment length is L/n and the tie distance is half of it,
                                    ' both rounded to 3 decimals. Example: L 30, n 3 gives "with
                                    ' .seg_di= 10 .seg_dtie= 5 .seg_embed= 0".
                                    Dim segdi As Double = Math.Round(WallL / nsupcount, 3)
                                    Dim segdtie As Double = Math.Round(segdi / 2, 3)
                                    ncomm = "with .seg_di= " & segdi & " .seg_dtie= " & segdtie & " .seg_embed= 0"
                                End If
                            End If

                            '----------------------------------------------------------
                        Case 13
                            nACT = ProbType
                            If MyVC.MyReasonActs.Contains(599) Then
                                Dim imyd As Integer = MyVC.MyDescribe.Count - 1
                                ncomm = MyVC.MyDescribe(imyd)
                                ' Reason 153 reads the tier count from MyNumber(1), so at least
                                ' two numbers must be present.
                                If MyVC.MyReasonActs.Contains(153) Then 'number of tiers when asking for a deep cut 
                                    ntiers = MyVC.MyNumber(1)
                                End If
                            Else
                                If MyVC.MyReasonActs.Contains(153) Then 'number of tiers when asking for a deep cut 
                                    ntiers = MyVC.MyNumber(1)
                                    ' Without trailing text, a "with .ntiers=" command is
                                    ' synthesized and 599 is added to the shared reason list, so
                                    ' any later reader of MyVC treats it as carrying a command.
                                    MyVC.MyReasonActs.Add(599)
                                    ncomm = "with .ntiers= " & ntiers
                                End If
                            End If

                        Case 23
                            nACT = ProbType
                            If MyVC.MyReasonActs.Contains(599) Then
                                Dim imyd As Integer = MyVC.MyDescribe.Count - 1
                                ncomm = MyVC.MyDescribe(imyd)
                            End If
                        Case Else
                            If MyVC.MyReasonActs.Contains(599) Then 'it is a general command
                                Dim imyd As Integer = MyVC.MyDescribe.Count - 1
                                ncomm = MyVC.MyDescribe(imyd)
                            End If
                    End Select

                    ' With two or more numbers, the values after the wall length become support
                    ' levels. Reason 6 takes them as given. Reason 5 subtracts them from the top
                    ' of the first wall. With neither reason, an empty list is passed on and the
                    ' support count is left unchanged.
                    If MyVC.MyNumber.Count >= 2 Then
                        nOrdSupSpace = New List(Of Double)
                        Dim istartNum As Integer = 1
                        If MyVC.MyReasonActs.Contains(6) Then 'tell me the depth of the layers

                            ' If the second number equals the count of numbers after it, it is a
                            ' count and is skipped. Example: {30, 3, 5, 10, 15} gives 3 = 5 − 2,
                            ' so the list is {5, 10, 15}.
                            If MyVC.MyNumber.Count > 2 Then
                                If MyVC.MyNumber(1) = MyVC.MyNumber.Count - 2 Then
                                    istartNum = 2
                                End If
                            End If

                            For i As Integer = istartNum To MyVC.MyNumber.Count - 1
                                nOrdSupSpace.Add(MyVC.MyNumber(i))
                            Next
                        ElseIf MyVC.MyReasonActs.Contains(5) Then
                            'here we are defining the elevations relative to the top of the wall
                            If MyVC.MyNumber.Count > 2 Then
                                If MyVC.MyNumber(1) = MyVC.MyNumber.Count - 2 Then
                                    istartNum = 2
                                End If
                            End If
                            ' Example for reason 5: a wall top of 0 and values {5, 10} give
                            ' elevations {−5, −10}.
                            Dim mytopwall As Double = DS(DSindex).MyWall(0).Top
                            For i As Integer = istartNum To MyVC.MyNumber.Count - 1
                                nOrdSupSpace.Add(mytopwall - MyVC.MyNumber(i))
                            Next
                        End If

                        ' A non-empty level list overrides any count set earlier, including the
                        ' forced single supports of types 12 and 24.
                        If nOrdSupSpace.Count > 0 Then nsupcount = nOrdSupSpace.Count
                    End If
            End Select

            ' Only the wizard's construction happens here. The staged walls adjusted below are
            ' read from the section afterwards.
            Dim FRMW As New FRM_Wizard(DSindex, WallL, nsupcount, nSupType, False, -1, nOrdSupSpace, ncomm, nACT)

            ' For a plain model (no problem action), every staged wall gets length max(1.25·L, L +
            ' 1.5·S). Example: L 30, S 10 gives max(37.5, 45) = 45, and L 100 gives 125.
            If nACT < 0 Then
                'Make sure walls have a given length
                Dim WL As Double = Math.Max(WallL * 1.25, WallL + Supacity * 1.5)
                ' The loop bound includes the value GetNumberOfWalls returns, and the same bound
                ' is used for the recheck loop.
                For imyi As Integer = 0 To DS(DSindex).GetNumberOfWalls
                    DS(DSindex).Staging(imyi).MyWall.L = WL
                Next
            End If
            For i As Integer = 0 To DS(DSindex).GetNumberOfWalls
                Call Recheck_StagesAndItems(DS(DSindex), i, P3)
            Next

            ' The section bottom is copied from the project info and global coordinates are reset
            ' only after every wall has been rechecked.
            DS(DSindex).MyInfo.Bottom = DS(DSindex).ProjectInfo.Bottom
            DS(DSindex).ResetGlobalXY()

        End Sub

        ''' <summary>
        ''' Finds or creates a section linked to DSindex whose general analysis type is the
        ''' requested one. Reason 901 requests 1 and reason 903 requests 2. With neither, the
        ''' request is 0.
        ''' </summary>
        Public Sub HandleAddLinkedDesignSection(ByRef MyVC As MyVoiceCommandActionResult,
                                                    ByRef DS() As DesignSection,
                                                    ByRef DSindex As Integer,
                                                    ByRef MyN As Integer,
                                                    ByRef P3 As Project3D_Deep)


            Dim MyAT As Integer = 0
            Dim mydS As DesignSection = DS(DSindex)
            MyAT = mydS.GeneneralAnalysisTypeIndex
            Dim mylinkAT As Integer = 0

            If MyVC.MyReasonActs.Contains(901) Then  'NL ANALYSIS
                mylinkAT = 1
            End If

            ' 903 is tested after 901, so a command carrying both ends up requesting type 2.
            If MyVC.MyReasonActs.Contains(903) Then  'FEM ANALYSIS
                mylinkAT = 2
            End If

            Dim myAtIndexMatch As Integer = -1

            Dim isNL As Boolean
            Dim isFEM As Boolean
            Dim isCant As Boolean

            Dim sSuff As String = ""

            Select Case mylinkAT
                Case 0
                    isCant = True
                Case 1
                    isNL = True
                    sSuff = " NL"
                Case 2
                    isFEM = True
                    sSuff = " FEM"
            End Select
            ' If the parent already has the requested type, no linked section is searched for or
            ' created.
            If MyAT = mylinkAT Then Exit Sub

            ' Only sections linked to DSindex are considered. The first whose type equals
            ' max(parent, requested) is reused. Example: a parent of type 1 with a request for 2
            ' looks for a child of type 2.
            Dim ids As Integer = DS.GetUpperBound(0)
            For i As Integer = 0 To ids
                If i = DSindex Then Continue For
                If DS(i).LinkToDesignSection = True Then
                    If DS(i).LinkIndex = DSindex Then
                        Dim imyAT As Integer = DS(i).GeneneralAnalysisTypeIndex
                        ' A section made below keeps the parent's flags and adds the requested one, so its
                        ' type is the higher of the two (FE over springs over conventional).
                        If imyAT = Math.Max(MyAT, mylinkAT) Then
                            myAtIndexMatch = i
                            Exit For
                        End If
                    End If
                End If
            Next

            ' No match means a new section is added.
            If myAtIndexMatch < 0 Then
                'need to create a new designsections with nonlinear analysis
                Call ADD_DesignSection(DS, DSindex, True, True, P3)
                ' The new section is taken as the last array element after ADD_DesignSection,
                ' which receives DS by reference and may resize it.
                myAtIndexMatch = DS.GetUpperBound(0)
                DS(myAtIndexMatch).LinkIndex = DSindex
                DS(myAtIndexMatch).LinkToDesignSection = True

                ' The child is flagged with DoNotLinkAnalysisType and DoNotLinkWallFriction before
                ' its own analysis type is applied.
                DS(myAtIndexMatch).DoNotLinkAnalysisType = True
                DS(myAtIndexMatch).DoNotLinkWallFriction = True

                DS(myAtIndexMatch).ApplyGeneralHigherOrderAnalysis(mylinkAT)

                'if it is not a cant, it will NEED EVERYTHING TO BE SET AS DEFAULT
                If mylinkAT > 0 Then
                    ' Only type 1 or 2 children get wall friction applied and the " NL" or " FEM"
                    ' suffix. A type 0 child keeps the name ADD_DesignSection gave it.
                    DS(myAtIndexMatch).ApplyWallFrictionBasedOnAnalysisAndWAll(mylinkAT, P3)
                    DS(myAtIndexMatch).Name = DS(DSindex).Name & sSuff
                End If
            End If

        End Sub

        ''' <summary>
        ''' Builds one soil from the command's soil group and characterization codes, then writes it
        ''' into the boring. MyNumber is consumed in order through ntierInd: an SPT value (with
        ''' 503), then the top elevation ("until", −1000), then an optional bottom elevation
        ''' ("from", −999).
        ''' </summary>
        Public Sub HandleCreateSoilLayer(ByRef MyVC As MyVoiceCommandActionResult,
                                         ByRef DS As DesignSection,
                                         ByRef B As Boring,
                                         ByRef SL As List(Of Soil),
                                         ByRef Slabs() As ConcreteSection,
                                         ByRef P3 As Project3D_Deep)

            If Not MyVC.HasSoilTypeItem Then Exit Sub

            'Assume clay
            Dim nsg As Integer = MyVC.ReturnGeneralSoilType
            ' −1 marks an SPT not yet set. With 503 and an empty number list it stays −1.
            Dim nProposedSPT As Integer = -1

            'check if we are asking to create a organic or an OLD fill soil
            Dim ntierInd As Integer = 0
            ' The rock defaults (tier 2, exact type −1) apply unless rock codes are present.
            Dim RockTier3 As Integer = 2
            Dim nexactRockTier As Integer = -1
            Dim isSapropel As Boolean = False
            Dim isOldFill As Boolean = False
            Dim isLoess As Boolean = False

            ' With 503 the first number is the spoken SPT and the characterization branch is
            ' skipped.
            If MyVC.MyReasonActs.Contains(503) Then  'sAND ASSUMED
                If MyVC.MyNumber.Count > 0 Then
                    nProposedSPT = MyVC.MyNumber(ntierInd)
                    ntierInd += 1
                    'if there is just one number after the start compartment and the command says ""from SOMETHING to SOMETHING create...'
                    If MyVC.MyReasonActs.Contains(-999) Then
                        ' With "from" and exactly two numbers, those two are the top and bottom
                        ' elevations, not an SPT. The index resets to 0 and control jumps into the
                        ' characterization branch. Example: {20, 10, 0} gives SPT 20, top 10,
                        ' bottom 0, while {10, 0} gives top 10, bottom 0.
                        If MyVC.MyNumber.Count = 2 Then
                            ntierInd = 0 'GO BACK ONE
                            GoTo CONT_ROK
                        End If
                    End If
                End If
            Else
CONT_ROK:
                ' SPT 1 is the fallback. Rock keeps it, since that branch never sets an SPT.
                nProposedSPT = 1
                If nsg = 1 Then 'clay
                    If MyVC.HasClayTypeCharacterization Then
                        Dim DESINTCHAR As Integer = MyVC.GetClayCharacterization
                        nProposedSPT = EstimateSPTfromClayCharacterization(DESINTCHAR)
                        ' The estimate returns a Double that is rounded into an Integer. Very soft
                        ' clay (0.5) therefore becomes 0, and organic clay (1999) lifts that to 1.
                        If nProposedSPT = 0 And MyVC.MyReasonActs.Contains(1999) Then nProposedSPT = 1 'make it an organic layer
                    Else
                        ' Clay without a characterization defaults to SPT 4, or to 1 with the
                        ' sapropel flag when 1999 is present.
                        nProposedSPT = 4
                        If MyVC.MyReasonActs.Contains(1999) Then
                            nProposedSPT = 1
                            isSapropel = True
                        End If
                    End If
                ElseIf nsg = 5 Then 'rock

                    If MyVC.HasRockTypeCharacterization Then
                        ' The rock codes are shifted by 2050 and 3000 to form the indices passed
                        ' to EstimateRockParameters and GetRockTypeName.
                        RockTier3 = MyVC.GetFirstRockType
                        RockTier3 = RockTier3 - 2050
                    End If
                    If MyVC.HasRockExactType Then
                        nexactRockTier = MyVC.GetFirstRockExactType
                        nexactRockTier = nexactRockTier - 3000
                    End If

                Else
                    If MyVC.HasSandTypeCharacterization Then
                        Dim DESINTCHAR As Integer = MyVC.GetSandCharacterization
                        nProposedSPT = EstimateSPTfromSandCharacterization(DESINTCHAR)
                        ' Reason 2006 halves the SPT with CInt rounding and marks loess. Example:
                        ' compact 19 gives 9.5, which becomes 10. Very loose 1 gives 0.5, which
                        ' becomes 0, and the next line replaces that with 4.
                        If MyVC.MyReasonActs.Contains(2006) Then
                            nProposedSPT = CInt(nProposedSPT * 0.5)
                            isLoess = True 'loess
                        End If
                        If nProposedSPT = 0 Then nProposedSPT = 4
                    Else
                        ' A non-clay group may still carry a clay characterization. Otherwise
                        ' group 2 gets 4, other groups get 8, and old fill (1998) gets 5.
                        If MyVC.HasClayTypeCharacterization Then
                            Dim DESINTCHAR As Integer = MyVC.GetClayCharacterization
                            nProposedSPT = EstimateSPTfromClayCharacterization(DESINTCHAR)
                        Else
                            If nsg = 2 Then 'assume MCL
                                nProposedSPT = 4
                            Else
                                nProposedSPT = 8
                                If MyVC.MyReasonActs.Contains(1998) Then
                                    nProposedSPT = 5
                                    isOldFill = True
                                End If
                            End If
                        End If
                    End If
                End If

            End If

            Dim existELlayer As Boolean = False
            Dim mytop As Double
            Dim mybottomEL As Double
            Dim mybottom As Double

            '-----------top---------------------------------
            If MyVC.MyReasonActs.Contains(-1000) Then  'until
                ' Without "until" no layer is created. If "until" is present but the list is
                ' exhausted, mytop stays 0.
                If MyVC.MyNumber.Count >= ntierInd + 1 Then
                    mytop = MyVC.MyNumber(ntierInd)
                    mybottom = mytop
                    ntierInd += 1
                End If
            Else
                Exit Sub 'do not create a soil layer
            End If

            '-----------bottom---------------------------------
            If MyVC.MyReasonActs.Contains(-999) Then  '"from"  THIS IS A LAYER DEFINITION
                ' "from" with no number left stops before anything is created.
                If MyVC.MyNumber.Count >= ntierInd + 1 Then
                    mybottomEL = MyVC.MyNumber(ntierInd)
                    existELlayer = True
                    ntierInd += 1
                Else
                    existELlayer = False
                    Exit Sub 'no other numbers
                End If
            End If

            ' mybottom is the elevation at which properties are estimated. It is the layer
            ' midpoint when both elevations exist, otherwise 5 (or 1.5 when UnitSystem > 1) below
            ' the top. Example: top 10 and bottom 0 give 5.
            If existELlayer Then
                mybottom = 0.5 * (mytop + mybottomEL)
            Else
                Dim Explen As Double = 5
                If DS.ProjectInfo.UnitSystem > 1 Then Explen = 1.5
                mybottom = mytop - Explen
            End If

            '------------------
            Dim MySL As New Soil(False)
            ' SL(1) is the template, and the list is used from index 1 onward, so SL must hold at
            ' least two entries.
            SL(1).CopyTo(MySL, False, False)

            'estimate the PL curve---------------------------------------------
            Dim MySSP As New Soil_Equations
            ' Reason 2006 switches the SPT friction equation from 3 to 9. E and Su are both
            ' derived from the SPT.
            MySSP.SoilFrictionSPT_Equation = 3 'modifed aussas 2021 for piles
            If MyVC.MyReasonActs.Contains(2006) Then MySSP.SoilFrictionSPT_Equation = 9
            MySSP.EstimateE_FromSPT = True
            MySSP.EstimateSu_FromSPT = True
            MySL.SoilType = nsg


            'get the soile properties based on ACI 1993
            If Not nsg = 5 Then

                ' The estimated soil replaces the template copy entirely.
                Dim MyNewsoil As Soil = EstimateSoilFromSPT(DS, B, nsg, MySSP, nProposedSPT, mybottom, SL(1), SL, Slabs, P3)
                MySL = MyNewsoil

                If isSapropel Then
                    MySL.SetSoilToOrganicClay(P3.GeneralInfo)
                Else

                    If MyVC.HasCohesiveCharacterization Then
                        ' The cohesive code minus 2100 indexes a four-entry table, so only codes
                        ' 2100–2103 are in range. Example: code 2102 gives 200, or 4 × the
                        ' cohesion conversion factor when UnitSystem > 1.
                        Dim mychar As Integer = MyVC.GetCohesiveCharacterization - 2100
                        Dim dsu() As Double = {50, 100, 200, 400}
                        If P3.GeneralInfo.UnitSystem > 1 Then
                            dsu = {1, 2, 4, 8}
                            Dim myui As Integer = 1
                            Dim myuC As Double = DetermineUnitConvertorCohesion(myui, P3.GeneralInfo.UnitSystem)
                            MySL.c = dsu(mychar) * myuC
                        Else
                            MySL.c = dsu(mychar)
                        End If
                    End If
                End If

                If isLoess Then
                    MySL.Description = "Loess"
                End If

            Else
                'get the soile properties based on Rock Table from Bowles
                MySL = Soil.EstimateRockParameters(nexactRockTier, RockTier3, P3.GeneralInfo, 0)
                MySL.Name = Soil.GetRockTypeName(nexactRockTier)

            End If

            ' Group 1 is treated as undrained with Eu = E and m = 1. Every other group, including
            ' rock, gets m 0.4.
            If nsg = 1 Then
                MySL.IsUndrained = True
                MySL.IsDrained = False
                MySL.Coefh = 0
                MySL.Coefv = 1
                MySL.m = 1
                MySL.Eu = MySL.E
            Else
                MySL.Coefh = 1
                MySL.Coefv = 0
                MySL.m = 0.4
            End If

            'assign an index------------------------------------
            Dim inewSL As Integer = SL.Count - 1
            ' The provisional index is SL.Count, the slot the soil would take if appended.
            ' Example: a list of 4 gives the name "soil 4" and color 4.
            inewSL += 1
            '
            MySL.SetNextDBIDNegative()
            ' A new negative database id and a fresh tag are assigned before the duplicate check.
            MySL.TAG = Soil.GetNextTag()

            'assign a name if  soil created bu user
            If Not nsg = 5 Then
                MySL.Name = "soil " & inewSL
                MySL.Description = " "
            Else
                MySL.Name = MySL.Name & " " & inewSL
                MySL.Description = " "
            End If


            ' The organic and fill prefixes replace the name. If both codes are present, "F " wins
            ' because it is applied last.
            If MyVC.MyReasonActs.Contains(1999) Then MySL.Name = "ORG " & inewSL
            If MyVC.MyReasonActs.Contains(1998) Then MySL.Name = "F " & inewSL

            ' The stored SPT is the value used for estimation. For rock it is the fallback 1
            ' unless 503 supplied a number.
            MySL.nSPT = nProposedSPT
            MySL.SoilType = nsg

            'assign properties for the type
            If nsg = 1 Then
                MySL.Color = GetSystemColor(inewSL)
                MySL.IsUndrained = True
                MySL.IsDrained = False

                MySL.Coefh = 0
                MySL.Coefv = 1
                MySL.nOCR = 0.8

            Else
                MySL.Color = GetSystemColor(inewSL)
                MySL.Coefh = 1
                MySL.Coefv = 0
                MySL.nOCR = 0.5
            End If

            ' For non-rock soils, the bond is the Bustamante bond at the PL estimated from the
            ' SPT, times a group coefficient. Clay uses graph 3 and PL soil type 2. Group 3 uses
            ' 1.45 with PY model 1, group 2 uses 0.7 with PY model 2, and loess overrides the
            ' coefficient to 0.6.
            If Not nsg = 5 Then
                'main properties
                Dim bondGraph As Integer = 1
                Dim plSoilType As Integer = 1
                Dim Bondcoef As Double = 1
                Select Case nsg
                    Case 1
                        bondGraph = 3
                        plSoilType = 2
                    Case 3
                        Bondcoef = 1.45
                        MySL.PYmodel = 1
                    Case 2 'MCL
                        Bondcoef = 0.7
                        MySL.PYmodel = 2
                End Select

                If isLoess Then Bondcoef = 0.6

                'get PL
                Dim plmy As Double = EstimatePLfromSPT(nProposedSPT, DS.ProjectInfo.UnitSystem, plSoilType)

                MySL.Bond = Bondcoef * Soil_EST_BondPL_Bustamante(plmy, DS.ProjectInfo.UnitSystem, bondGraph)

                MySL.Kz = EstimatePermeability(MyVC, DS.ProjectInfo)

                ' Horizontal permeability is three times the vertical value, rounded to 12
                ' decimals.
                MySL.Kx = System.Math.Round(3 * MySL.Kz, 12)

            Else
                MySL.Color = MySL.GetRockTypeColor(MySL.RockExactType)
            End If

            'assign advanced properties-----------------------------------------
            If MyVC.MyReasonActs.Contains(505) Then 'SET SOIL PROPERTIES
                ' The first description entry starting with "set soil" (case-insensitive) is used,
                ' falling back to the last entry. Properties are applied only if the chosen text
                ' really starts with it.
                Dim mystext As String = MyVC.MyDescribe(MyVC.MyDescribe.Count - 1)
                For i As Integer = 0 To MyVC.MyDescribe.Count - 1
                    If MyVC.MyDescribe(i).ToLower.StartsWith("set soil") Then
                        mystext = MyVC.MyDescribe(i)
                        Exit For
                    End If
                Next
                If mystext.ToLower.StartsWith("set soil") Then Call Soil.SetSoilProperties(MySL, mystext)
            Else

                ' Without an explicit "set soil" text, old fill takes its parameters from known
                ' soil 15.
                If isOldFill Then
                    MySL.SetParametersFromKnownSoil(DS.ProjectInfo, 15)
                End If
            End If

            ' Missing values are filled per type: e50 from Su for clay, Krm 0.5/1000 for rock. For
            ' other types kReese is always recomputed from FR.
            Select Case MySL.SoilType
                Case 1
                    If MySL.e50 = 0 Then MySL.e50 = MOD_Soil_Statistical_Calculator.SoilStatistic.Estimate_e50_FromSu(MySL.Su, DS.ProjectInfo.UnitSystem)
                Case 5
                    If MySL.Krm = 0 Then MySL.Krm = 0.5 / 1000
                Case Else
                    MySL.kReese = Estimate_KreeseFromFrictionAngle(MySL.FR, 0, DS.ProjectInfo.UnitSystem)
            End Select


            ' This runs before the duplicate check, so the comparison sees the soil in its final
            ' state.
            ResetSoilsToRankine(MySL)

            'check if this soil exists in the list

            Dim existindex As Boolean = False
            ' If an existing soil from index 1 matches, its index is reused and the newly built
            ' soil is dropped.
            For i1 As Integer = 1 To SL.Count - 1
                If MySL.MatchesSoil(SL(i1), True) Then
                    existindex = True
                    inewSL = i1
                    Exit For
                End If
            Next

            If existindex = False Then
                ' A name clash appends "_1" once per clashing entry met in list order. Example:
                ' "soil 4" becomes "soil 4_1", and becomes "soil 4_1_1" if a later entry is
                ' already named "soil 4_1".
                For i As Integer = 1 To SL.Count - 1
                    If MySL.Name = SL(i).Name Then
                        MySL.Name = MySL.Name & "_1"
                    End If
                Next
                SL.Add(MySL)
                inewSL = SL.Count - 1
            End If
            ' With both elevations the soil fills the band between them. Otherwise it fills
            ' everything from the top elevation downward.
            If existELlayer = True Then
                Call InsertLayerWithTwoElevations(mytop, mybottomEL, B, SL(inewSL), inewSL, DS)
            Else
                Call InsertLayerFromElevation(mytop, B, SL(inewSL), inewSL, DS)
            End If

        End Sub

        ''' <summary>
        ''' Makes sure the boring has layer boundaries at EL1 and EL2. It then assigns soil iSL and
        ''' its OCR/Ko to the layers from the EL1 boundary up to but not including the EL2 boundary.
        ''' Each insertion shifts layer positions, so the loop restarts and looks up both indices
        ''' again. It ends once both elevations match existing layer tops to 3 decimals.
        ''' </summary>
        Public Sub InsertLayerWithTwoElevations(ByRef EL1 As Double,
                                                ByRef EL2 As Double,
                                                ByRef B As Boring,
                                                ByRef MySL As Soil,
                                                ByRef iSL As Integer,
                                                ByRef DS As DesignSection)


            ' iang is the soil at EL2 before any change. A boundary inserted at EL2 gets this
            ' soil, so the ground below the new band keeps its previous soil.
            Dim ilayer0 As Integer = LayerIndexAtEL(B, EL2)
            'get last index of EL2------------------------------
            Dim iang As Integer = B.MyLayers(ilayer0).LayerIndx

            Do
                'get the index of LAYER1------------------------
                Dim ilayer As Integer = LayerIndexAtEL(B, EL1)

                'get last index of EL2------------------------------
                Dim ilayer1 As Integer = LayerIndexAtEL(B, EL2)
                Dim iang1 As Integer = B.MyLayers(ilayer1).LayerIndx

                'inserct layer 1-------------------------------------
                If Math.Round(EL1, 3) = Math.Round(B.MyLayers(ilayer).EL, 3) Then
                    '-------------------
                    B.MyLayers(ilayer).LayerIndx = iSL
                    'assign OCR---------------------------
                    B.MyLayers(ilayer).OCR = Math.Max(1, MySL.OCR)
                    ' OCR is floored at 1 on the layer, while Ko is computed from the soil's
                    ' unfloored OCR and friction angle.
                    B.MyLayers(ilayer).Ko = Ko_MayneKullhawy_1982_Sands(MySL.OCR, MySL.FR, False)
                Else
                    'add an element here---------------------------------
                    B.BoringInsertLayer(ilayer, EL1, iSL)
                    ' After inserting the EL1 boundary the loop restarts, because ilayer1 may now
                    ' point one layer off.
                    Continue Do
                End If

                'inserct layer 2-------------------------------------
                If Math.Round(EL2, 3) = Math.Round(B.MyLayers(ilayer1).EL, 3) Then
                    'this is already a layer
                    For i As Integer = ilayer To ilayer1 - 1
                        ' Layers ilayer through ilayer1 − 1 receive the soil. The layer that
                        ' starts at EL2 keeps its own.
                        B.MyLayers(i).LayerIndx = iSL
                        'assign OCR---------------------------
                        B.MyLayers(i).OCR = Math.Max(1, MySL.OCR)
                        B.MyLayers(i).Ko = Ko_MayneKullhawy_1982_Sands(MySL.OCR, MySL.FR, False)
                    Next
                Else
                    Dim iang22 As Integer = B.MyLayers(ilayer1).LayerIndx
                    ' The EL2 boundary is inserted with the original soil index, and the loop
                    ' restarts to recompute both positions.
                    B.BoringInsertLayer(ilayer1, EL2, iang)
                    Continue Do
                End If
                ' Reached only when both boundaries already existed and the band has been
                ' assigned.
                Exit Do
            Loop

        End Sub

        ''' <summary>
        ''' Inserts a boundary at EL1 when EL1 lies below the top of the layer found there. It then
        ''' assigns soil iSL, its OCR (floored at 1) and Ko to that layer and every layer after it
        ''' to the end of the boring.
        ''' </summary>
        Public Sub InsertLayerFromElevation(ByRef EL1 As Double,
                                            ByRef B As Boring,
                                            ByRef MySL As Soil,
                                            ByRef iSL As Integer,
                                            ByRef DS As DesignSection)

            Dim ilayer As Integer = LayerIndexAtEL(B, EL1)
            'inserct layer 1-------------------------------------
            If EL1 < B.MyLayers(ilayer).EL Then
                B.BoringInsertLayer(ilayer, EL1, iSL)
            End If

            ' The index is looked up again because an insertion changes layer positions.
            ilayer = LayerIndexAtEL(B, EL1)

            For i As Integer = ilayer To B.MyLayers.Count - 1
                B.MyLayers(i).LayerIndx = iSL
                B.MyLayers(i).OCR = Math.Max(1, MySL.OCR)
                B.MyLayers(i).Ko = Ko_MayneKullhawy_1982_Sands(MySL.OCR, MySL.FR, False)
            Next

        End Sub


        ''' <summary>
        ''' Codes other than 2009–2013 return 0, which the caller at the sand branch replaces with
        ''' SPT 4.
        ''' </summary>
        Public Function EstimateSPTfromSandCharacterization(ByRef DesInt As Integer) As Double
            '2009 very loose, 2010 loose, 2011 compact/medium, 2012 dense, 2013 very dense
            Dim mybl As Double = 0.0
            Select Case DesInt
                Case 2009
                    mybl = 1
                Case 2010
                    mybl = 6
                Case 2011
                    mybl = 19
                Case 2012
                    mybl = 40
                Case 2013
                    mybl = 60
            End Select

            EstimateSPTfromSandCharacterization = mybl
        End Function

        ''' <summary>
        ''' Codes other than 2020–2025 return 0. Callers store the result in an Integer, so the 0.5
        ''' for very soft clay also becomes 0.
        ''' </summary>
        Public Function EstimateSPTfromClayCharacterization(ByRef DesInt As Integer) As Double
            '2020 very soft, 2021 soft, 2022 medium stiff, 2023 stiff, 2024 very stiff, 2025 hard/veryhard
            Dim mybl As Double = 0.0
            Select Case DesInt
                Case 2020
                    mybl = 0.5
                Case 2021
                    mybl = 2
                Case 2022
                    mybl = 8
                Case 2023
                    mybl = 20
                Case 2024
                    mybl = 30
                Case 2025
                    mybl = 50
            End Select

            EstimateSPTfromClayCharacterization = mybl
        End Function

        ''' <summary>
        ''' Starts from 0.1. Each matching code then overwrites the value in the order tested, so
        ''' the last matching test wins, with 1998 taking precedence over all the others. The result
        ''' is scaled by 10^−2, converted by a length ratio and rounded to 12 decimals. Example:
        ''' sand alone (2001) in UnitSystem 2 gives 1e−5 × 1e−2 = 1e−7.
        ''' </summary>
        Public Function EstimatePermeability(ByRef MyVC As MyVoiceCommandActionResult, ByRef MyI As ProjectInformation) As Double

            Dim mypow As Double = 10 ^ -2 'this number divided by 100
            Dim mybl As Double = 0.1

            If MyVC.MyReasonActs.Contains(2002) Then 'clean gravel
                mybl = 10 ^ -8
            End If
            If MyVC.MyReasonActs.Contains(2000) Then 'uncemented gravel
                mybl = 10 ^ -2
            End If
            If MyVC.MyReasonActs.Contains(2001) Then 'sand
                mybl = 10 ^ -5
            End If
            If MyVC.MyReasonActs.Contains(2006) Then 'silt
                mybl = 10 ^ -4
            End If
            If MyVC.MyReasonActs.Contains(2003) Then 'clay
                mybl = 10 ^ -1
            End If
            If MyVC.MyReasonActs.Contains(1999) Then
                mybl = 10 ^ -2
            End If
            If MyVC.MyReasonActs.Contains(2005) Then 'clay
                mybl = 10 ^ -5
            End If
            If MyVC.MyReasonActs.Contains(2004) Then 'clay
                mybl = 10 ^ -5
            End If
            If MyVC.MyReasonActs.Contains(1998) Then
                mybl = 10 ^ -2
            End If

            mybl = mybl * mypow
            ' For UnitSystem 2 the ratio would be UnitConvert(1).L over itself, so skipping it
            ' there changes nothing.
            If Not MyI.UnitSystem = 2 Then mybl = mybl * UnitConvert(1).L / UnitConvert(MyI.UnitSystem - 1).L
            mybl = Math.Round(mybl, 12)

            EstimatePermeability = mybl
        End Function

        ''' <summary>
        ''' Returns indices into DS.Supports ordered from highest to lowest Z. SupportType −1 keeps
        ''' every type, otherwise only that type is kept. Windx filters only when UseRightWall is
        ''' set, and then keeps supports whose start or end wall index equals it.
        ''' </summary>
        Public Function GenerateOrderedSupportList(ByRef DS As DesignSection, ByRef Windx As Integer, Optional ByVal SupportType As Integer = -1) As List(Of Integer)
            GenerateOrderedSupportList = New List(Of Integer)

            'get how many supports at each STage
            Dim maxSP As Integer = DS.Supports.Count - 1
            '--------------------structure to order supports----------------------------
            Dim SupO As New List(Of Support_EL_Index)
            ' Without a right wall every support belongs to the single wall, so Windx is ignored.
            If Not DS.UseRightWall Then
                If SupportType < 0 Then
                    For ism As Integer = 0 To maxSP
                        Dim Tempsp As Support_EL_Index
                        Tempsp.EL = DS.Supports(ism).Z
                        Tempsp.iSP = ism
                        SupO.Add(Tempsp)
                    Next
                Else
                    For ism As Integer = 0 To maxSP
                        If SupportType = DS.Supports(ism).Type Then
                            Dim Tempsp As Support_EL_Index
                            Tempsp.EL = DS.Supports(ism).Z
                            Tempsp.iSP = ism
                            SupO.Add(Tempsp)
                        End If
                    Next
                End If
            Else
                If SupportType < 0 Then
                    For ism As Integer = 0 To maxSP
                        If DS.Supports(ism).WallIndex = Windx Or DS.Supports(ism).WallIndexEnd = Windx Then
                            Dim Tempsp As Support_EL_Index
                            Tempsp.EL = DS.Supports(ism).Z
                            Tempsp.iSP = ism
                            SupO.Add(Tempsp)
                        End If
                    Next
                Else
                    For ism As Integer = 0 To maxSP
                        If SupportType = DS.Supports(ism).Type Then
                            If DS.Supports(ism).WallIndex = Windx Or DS.Supports(ism).WallIndexEnd = Windx Then
                                Dim Tempsp As Support_EL_Index
                                Tempsp.EL = DS.Supports(ism).Z
                                Tempsp.iSP = ism
                                SupO.Add(Tempsp)
                            End If
                        End If
                    Next
                End If
            End If

            'order supports from highest to lowest
            If SupO.Count > 1 Then
                ' An exchange sort swaps only on strictly greater elevation, and supports at equal
                ' elevation may change relative order. Example: Z {−2, −8, −5} for indices 0, 1, 2
                ' gives {0, 2, 1}.
                For isupi As Integer = 0 To SupO.Count - 2
                    For isupj As Integer = isupi + 1 To SupO.Count - 1
                        If SupO(isupj).EL > SupO(isupi).EL Then
                            Dim Tempsw As Support_EL_Index = SupO(isupj)
                            SupO(isupj) = SupO(isupi)
                            SupO(isupi) = Tempsw
                        End If
                    Next
                Next
            End If


            ' maxSP is reused for the filtered count. No matches returns an empty list, never
            ' Nothing.
            maxSP = SupO.Count - 1
            If maxSP >= 0 Then
                For ish As Integer = 0 To maxSP

                    'the most forst will be the "more negative" closer to 0

                    GenerateOrderedSupportList.Add(SupO(ish).iSP)
                Next
            End If
        End Function
    End Class

End Module
End Namespace
