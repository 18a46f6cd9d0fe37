' Builds new SupportElement objects from a user's picked points and the tags of the items those
' picks connect to, and appends them to the caller's list. Each public routine reads the item code
' stored in a tag through DesignSectionTagManager.ItemTypeFromTag and looks the item up in the
' design section's tag manager. It then derives nodes, lengths, offsets and angle from the picks
' and that item, and may ask Yes/No questions with MsgBox. Every routine calls SetStages,
' SetActive and SetSupport before it draws the next tag and adds the element. The tiedown routine
' hands tunnel-instance picks to the tunnel routine, which may also grow the project's Tiebacks
' array with a new section. Elements whose connection cannot be resolved are dropped without a
' message.
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_Command
Imports DEEPEX2014.MOD_Concrete
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_DesignSectionTagManager
Imports DEEPEX2014.MOD_Distributions
Imports DEEPEX2014.MOD_GeoLayer
Imports DEEPEX2014.MOD_GeomProp
Imports DEEPEX2014.MOD_Math
Imports DEEPEX2014.MOD_Nodes
Imports DEEPEX2014.MOD_Sls

Namespace DEEPEX2014
Partial Module MOD_DeepCommandCenter

    Partial Public Class DeepCommandCenters

        ''' <summary>
        ''' Only the first tag in ItemTagConnectList matters here. A support connection reads only
        ''' x(0) and y(1), while the tunnel path reads both picked points. An empty tag list, an
        ''' unresolved tag, or an item code other than 99 or 113 adds nothing.
        ''' </summary>
        Public Sub AddSupportElementTiedown(ByRef MySP As List(Of SupportElement), ByRef x() As Double, ByRef y() As Double, ByRef MyN As Integer, ByRef DS As DesignSection, ByRef ItemTagConnectList As List(Of String), OptAskAdditionalOpts As Boolean, ByRef P3 As Project3D_Deep)
            'this function adds a new strut elemtent

            If ItemTagConnectList.Count > 0 Then
                ' Created only in the support branch; the tunnel branch builds its own element.
                Dim SetAsSupportGen As SupportElement

                Dim ConnectStartObjType As Integer
                ConnectStartObjType = DesignSectionTagManager.ItemTypeFromTag(ItemTagConnectList(0))
                Dim ssp As Support

                Select Case ConnectStartObjType
                    Case 99 ' 99 is a deep support element
                        ssp = DS.TagManager.ReturnSupportFromTag(DS, ItemTagConnectList(0))

                        ' A tag that no longer resolves to a support is ignored silently, and no
                        ' element is added.
                        If ssp Is Nothing Then

                        Else
                            ' Only supports whose Type is 3 accept this element; any other type
                            ' ends the routine.
                            If ssp.Type = 3 Then
                                SetAsSupportGen = New SupportElement

                                Dim xoff As Double
                                xoff = Math.Abs(ssp.X - x(0))

                                SetAsSupportGen.ConnectionTypeStart = 99
                                SetAsSupportGen.ConnectStartItemTag = ItemTagConnectList(0)
                                SetAsSupportGen.Type = 0
                                SetAsSupportGen.StartNode.X = x(0)
                                ' The start depth comes from the support, not from the picked
                                ' y(0), so the element starts at the support's level while its
                                ' horizontal position follows the pick.
                                SetAsSupportGen.StartNode.Z = ssp.Z
                                ' LOff1 holds the horizontal gap from the support to the pick,
                                ' e.g. a support at X 12 and a pick at 15 give 3.
                                SetAsSupportGen.LOff1 = Math.Abs(ssp.X - x(0))
                                ' The vertical span from the support to the second pick is split
                                ' 35/65 between Lfree and Lfix, each rounded to whole units with
                                ' Math.Round's default round-half-to-even. Example: ssp.Z 10 and
                                ' y(1) 30 give a span of 20, so Lfree is 7 and Lfix is 13. A span
                                ' of 25 gives Lfree round(8.75) = 9 and Lfix 16. Because Lfix
                                ' subtracts the already rounded Lfree, the two parts add back to a
                                ' whole-unit span.
                                SetAsSupportGen.Lfree = Math.Round(0.35 * Math.Abs(ssp.Z - y(1)), 0)
                                SetAsSupportGen.Lfix = Math.Round(Math.Abs(ssp.Z - y(1)) - SetAsSupportGen.Lfree, 0)
                                ' Fixed at 90 degrees whatever the pick direction; unlike the
                                ' other routines, no angle is derived from the points.
                                SetAsSupportGen.Angle = 90.0# + 0.0
                                ' SetStages receives the section's stage count before SetActive
                                ' receives MyN and that same count; every routine here keeps this
                                ' order.
                                SetAsSupportGen.SetStages(DS.GetNumberOfStages)
                                SetAsSupportGen.SetActive(MyN, DS.GetNumberOfStages, True)
                                ' S gets 8.0, or 8.0 / 4.0 = 2.0 when the project's UnitSystem is
                                ' greater than 1. The same pair of values is used in the column
                                ' and slab-column start branches.
                                SetAsSupportGen.S = 8.0#
                                If (DS.ProjectInfo.UnitSystem > 1) Then
                                    SetAsSupportGen.S = 8.0# / 4.0#
                                End If
                                ' SetSupport runs after every geometric field is set, and only
                                ' then is a new tag drawn, so a tag is consumed only for an
                                ' element that is added to MySP.
                                SetAsSupportGen.SetSupport()
                                SetAsSupportGen.Tag = DS.TagManager.ReturnSetNextSupportElementTag
                                MySP.Add(SetAsSupportGen)
                            Else : Exit Sub
                            End If
                        End If


                    ' Item code 110 is accepted by the Select but adds nothing.
                    Case 110
                    Case 113 ' 113 is a tunnel instance
                        ' The tunnel instance is resolved here and, if found, the whole build is
                        ' delegated with AskForTunnelOrSoil set True. The tunnel-or-soil question
                        ' can therefore appear whenever OptAskAdditionalOpts is True.
                        Dim tsp As TunnelInstance = DS.TagManager.ReturnTunnelInstanceFromTag(DS, ItemTagConnectList(0))
                        If tsp Is Nothing Then

                        Else
                            Call AddSupportElementOnTunnelInstance(MySP, x, y, MyN, tsp, ItemTagConnectList(0), DS.GetNumberOfStages, OptAskAdditionalOpts, P3, DS, True)
                        End If
                End Select

            End If


        End Sub

        ''' <summary>
        ''' Builds a bolt-like element anchored on a tunnel's outer line. The start node is where
        ''' the picked segment from (x(0), y(0)) to (x(1), y(1)) meets the tunnel outline, and the
        ''' far end lies at the second pick. DS is optional; without it the element gets no tag, and
        ''' the steel code comes from the project's first design section.
        ''' </summary>
        Public Sub AddSupportElementOnTunnelInstance(ByRef MySP As List(Of SupportElement), ByRef x() As Double, ByRef y() As Double, ByRef MyN As Integer, ByRef sup As TunnelInstance, ByRef TunnelItemTag As String, ByRef nSTAGES As Integer, OptAskAdditionalOpts As Boolean, ByRef P3 As Project3D_Deep, Optional DS As DesignSection = Nothing, Optional AskForTunnelOrSoil As Boolean = True)

            Dim SetAsSupportGen As New SupportElement
            Dim msg As String

            Dim ang0 As Double = 0.0#

            '-----------------------------------
            SetAsSupportGen.ConnectStartItemTag = TunnelItemTag
            Dim SlopeStart As Double
            Dim EndP As Dpoint
            Dim Ang As Double

            ' Both flags must be True for the question to be asked; otherwise ConnectionTypeStart
            ' is not assigned here and keeps whatever value a new SupportElement starts with. Yes
            ' stores 113, No stores -1.
            If (OptAskAdditionalOpts And AskForTunnelOrSoil) Then
                msg = "Select yes to connect this rock bolt to the tunnel?" & vbCrLf & "Select no connect to the soil."
                If MsgBox(msg, vbYesNo, MyProgName & ": Connection options") = vbYes Then
                    SetAsSupportGen.ConnectionTypeStart = 113
                Else
                    SetAsSupportGen.ConnectionTypeStart = -1
                End If
            End If


            SetAsSupportGen.Type = 0
            ' SlopeStart is passed along with the segment and is read afterwards as an angle in
            ' radians when the user asks for a normal bolt.
            EndP = sup.getSegmentOuterLineIntersection(x(0), y(0), x(1), y(1), SlopeStart)
            SetAsSupportGen.StartNode.X = EndP.X
            SetAsSupportGen.StartNode.Z = EndP.Y
            SetAsSupportGen.LOff1 = 0.0
            SetAsSupportGen.Lfree = 0.1
            ' Lfix is the distance from the tunnel intersection to the second pick minus the fixed
            ' Lfree of 0.1, rounded to whole units. Example: an intersection at (0, 0) and a
            ' second pick at (3, 4) give distance 5 and Lfix round(4.9) = 5.
            SetAsSupportGen.Lfix = Math.Round(Math.Abs(Math.Sqrt((EndP.X - (x(1))) ^ 2 + (EndP.Y - (y(1))) ^ 2)) - SetAsSupportGen.Lfree, 0)
            ' FindAnglefromX is given the second pick first, and its result is turned from radians
            ' to degrees. The next line shifts it by 180 degrees, so a result of pi/4 gives 45 and
            ' an Angle of -135.
            Ang = FindAnglefromX(x(1), y(1), x(0), y(0)) * 180.0# / System.Math.PI
            SetAsSupportGen.Angle = Ang - 180.0#

            If OptAskAdditionalOpts Then
                msg = "Would you like to make the bolt normal to the tunnel outer perimeter?"
                If MsgBox(msg, vbYesNo, MyProgName & ": Make Nail Normal?") = vbYes Then
                    ' Replaces the pick-based angle with the tunnel outline slope turned by a
                    ' further 270 degrees; e.g. a SlopeStart of pi/2 gives 90 - 90 - 180 = -180.
                    SetAsSupportGen.Angle = SlopeStart * 180 / Math.PI - 90.0# - 180.0#
                End If
            End If

            '-----------------------------------
            SetAsSupportGen.SetStages(nSTAGES)
            SetAsSupportGen.SetActive(MyN, nSTAGES, True)
            ' This 5.0 is provisional: further down, after the section search, it is replaced by
            ' 3.0 / 2.0 = 1.5 when the project's UnitSystem is greater than 1.
            SetAsSupportGen.S = 5.0#

            Dim JRebar As Integer = -1
            ' Uses the first Tiebacks entry whose Type is 1 as the section. If none exists,
            ' SectionIndex stays unassigned unless the user agrees to create one below.
            For K = 0 To P3.Tiebacks.GetUpperBound(0)
                If P3.Tiebacks(K).Type = 1 Then
                    JRebar = K
                    SetAsSupportGen.SectionIndex = JRebar
                    Exit For
                End If
            Next

            If JRebar < 0 Then
                If OptAskAdditionalOpts Then
                    msg = "Rock bolt with rebar not found, would you like to add a new bolt-type section?"
                    If MsgBox(msg, vbYesNo, MyProgName & ": Structural Section?") = vbYes Then
                        Dim J As Integer
                        Dim IrebInd As Integer
                        ' A new entry is appended after the last index with ReDim Preserve and
                        ' seeded from Tiebacks(0). Its type, material index, strand count, names,
                        ' area and diameter are then overwritten from Rebars(6).
                        J = P3.Tiebacks.GetUpperBound(0) + 1
                        ReDim Preserve P3.Tiebacks(J)
                        P3.Tiebacks(J) = P3.Tiebacks(0)
                        P3.Tiebacks(J).RebarMatIndex = 0
                        P3.Tiebacks(J).Nstrands = 1.0#
                        P3.Tiebacks(J).Type = 1
                        P3.Tiebacks(J).Name = Rebars(6).Name
                        P3.Tiebacks(J).Afree = Rebars(6).Ast
                        P3.Tiebacks(J).BarName = Rebars(6).Name
                        P3.Tiebacks(J).Dstrand = Rebars(6).D
                        P3.Tiebacks(J).Dinternal = 0.0#
                        ' The steel code comes from the passed design section when there is one,
                        ' otherwise from the project's first design section.
                        IrebInd = P3.DesignSections(0).SteelCodeIndex
                        If (Not DS Is Nothing) Then
                            IrebInd = DS.SteelCodeIndex
                        End If
                        ' Both forces come from TiebackFmax on the new entry, rounded to two
                        ' decimals: Fmax with the steel code's Rtb and Fall with the entry's own
                        ' AllSTR. They are computed only after the fields above are filled,
                        ' because the entry itself is passed in.
                        P3.Tiebacks(J).Fmax = System.Math.Round(TiebackFmax(P3.Tiebacks(J), P3.GeneralInfo, SteelCodes(IrebInd).Rtb), 2)
                        P3.Tiebacks(J).Fall = System.Math.Round(TiebackFmax(P3.Tiebacks(J), P3.GeneralInfo, P3.Tiebacks(J).AllSTR), 2)
                        SetAsSupportGen.SectionIndex = J
                    End If
                End If

            End If

            If P3.GeneralInfo.UnitSystem > 1 Then
                SetAsSupportGen.S = 3.0# / 2.0#
            End If
            '-----------------------------------

            SetAsSupportGen.SetSupport()
            ' The element is added even when DS is Nothing, but in that case no tag is drawn for
            ' it.
            If (Not DS Is Nothing) Then
                SetAsSupportGen.Tag = DS.TagManager.ReturnSetNextSupportElementTag
            End If

            MySP.Add(SetAsSupportGen)

        End Sub


        ''' <summary>
        ''' Builds a Type 1 element between two existing supports. ItemTagConnectList must hold
        ''' exactly two tags, and both must resolve to supports of Type 3 or Type 1. Any other
        ''' count, code or support type adds nothing, and no message is shown.
        ''' </summary>
        Public Sub AddSupportElementColumn(ByRef MySP As List(Of SupportElement), ByRef x() As Double, ByRef y() As Double, ByRef MyN As Integer, ByRef DS As DesignSection, ByRef ItemTagConnectList As List(Of String), OptAskMakeVertical As Boolean)

            Dim SetAsSupportGen As SupportElement
            If ItemTagConnectList.Count = 2 Then
                Dim ConnectStartObjType As Integer
                ConnectStartObjType = DesignSectionTagManager.ItemTypeFromTag(ItemTagConnectList(0))
                Dim ssp As Support

                Select Case ConnectStartObjType
                    Case 99 ' 99 is a deep support element
                        ssp = DS.TagManager.ReturnSupportFromTag(DS, ItemTagConnectList(0))
                        If ssp Is Nothing Then
                            Exit Sub
                        Else
                            If (ssp.Type = 3 Or ssp.Type = 1) Then
                                SetAsSupportGen = New SupportElement
                                Dim xoff As Double = Math.Abs(ssp.X - x(0))
                                SetAsSupportGen.ConnectionTypeStart = 99
                                SetAsSupportGen.ConnectStartItemTag = ItemTagConnectList(0)
                                SetAsSupportGen.Type = 1
                                SetAsSupportGen.StartNode.X = x(0)
                                ' As in the tiedown routine, the start Z comes from the support
                                ' while X follows the first pick, and LOff1 is the horizontal gap
                                ' between them.
                                SetAsSupportGen.StartNode.Z = ssp.Z
                                SetAsSupportGen.LOff1 = Math.Abs(ssp.X - x(0))
                                SetAsSupportGen.SetStages(DS.GetNumberOfStages)
                                SetAsSupportGen.SetActive(MyN, DS.GetNumberOfStages, True)
                                SetAsSupportGen.S = 8.0#
                                If (DS.ProjectInfo.UnitSystem > 1) Then
                                    SetAsSupportGen.S = 8.0# / 4.0#
                                End If
                            Else
                                Exit Sub
                            End If
                        End If


                    ' Code 110 and unlisted codes leave SetAsSupportGen as Nothing, and the check
                    ' below turns that into an early exit.
                    Case 110
                End Select
                If SetAsSupportGen Is Nothing Then Exit Sub

                '-------------------------------------------------------------------------------
                ConnectStartObjType = DesignSectionTagManager.ItemTypeFromTag(ItemTagConnectList(1))
                Select Case ConnectStartObjType
                    Case 99 ' 99 is a deep support element
                        ssp = DS.TagManager.ReturnSupportFromTag(DS, ItemTagConnectList(1))
                        If ssp Is Nothing Then

                        Else
                            If (ssp.Type = 3 Or ssp.Type = 1) Then
                                ' The end keeps the second pick's X unless the user chooses
                                ' vertical, which reuses x(0) so both ends share one X. The end Z
                                ' comes from the second support.
                                SetAsSupportGen.EndNode.X = x(1)
                                If OptAskMakeVertical Then
                                    Dim msg As String = "Would you like to make the element vertical?"
                                    If MsgBox(msg, vbYesNo, MyProgName & ":  Option") = vbYes Then

                                        SetAsSupportGen.EndNode.X = x(0)
                                    End If

                                End If
                                SetAsSupportGen.Type = 1
                                SetAsSupportGen.EndNode.Z = ssp.Z
                                ' Lfree is the straight-line distance between (x1, z1) and (x2,
                                ' z2), read after both nodes are set. Example: with both X values
                                ' 5, z1 2 and z2 10, Lfree is 8.
                                SetAsSupportGen.Lfree = Math.Sqrt((SetAsSupportGen.x1 - SetAsSupportGen.x2) ^ 2 + (SetAsSupportGen.z1 - SetAsSupportGen.z2) ^ 2)
                                ' LOff2 is the end node's horizontal gap to the second support,
                                ' mirroring LOff1 at the start.
                                SetAsSupportGen.LOff2 = Math.Abs(ssp.X - SetAsSupportGen.x2)
                                SetAsSupportGen.ConnectionTypeEnd = 99
                                SetAsSupportGen.ConnectEndItemTag = ItemTagConnectList(1)
                                ' The angle is taken from end to start, converted to degrees and
                                ' shifted by 180 degrees, the same formula the slab-column routine
                                ' uses.
                                SetAsSupportGen.Angle = FindAnglefromX((SetAsSupportGen.x2), (SetAsSupportGen.z2), SetAsSupportGen.x1, SetAsSupportGen.z1) * 180.0# / System.Math.PI - 180.0#
                                SetAsSupportGen.SetSupport()
                                SetAsSupportGen.Tag = DS.TagManager.ReturnSetNextSupportElementTag
                                MySP.Add(SetAsSupportGen)
                            End If
                        End If


                    ' Code 110, unlisted codes, and an unresolved or unsuitable second support all
                    ' leave the partly built element unused, so nothing is added and no tag is
                    ' consumed.
                    Case 110
                End Select
            End If


        End Sub

        ''' <summary>
        ''' Builds a Type 2 element whose two ends may each be a free point (code -1), a support of
        ''' Type 3 or 1 (code 99) or an existing support element (code 112). Exactly two tags are
        ''' required.
        ''' </summary>
        Public Sub AddSupportElementSlabColumn(ByRef P3 As Project3D_Deep, ByRef MySP As List(Of SupportElement), ByRef x() As Double, ByRef y() As Double, ByRef MyN As Integer, ByRef DS As DesignSection, ByRef ItemTagConnectList As List(Of String), OptAskMakeVertical As Boolean)
            Dim SetAsSupportGen As SupportElement
            If ItemTagConnectList.Count = 2 Then
                Dim ConnectStartObjType As Integer = DesignSectionTagManager.ItemTypeFromTag(ItemTagConnectList(0))
                Dim ssp As Support
                Select Case ConnectStartObjType
                    ' A free start takes both picked coordinates as they are, with an empty
                    ' connection tag and an LOff1 of zero.
                    Case -1
                        SetAsSupportGen = New SupportElement
                        Dim xoff As Double = 0.0#
                        SetAsSupportGen.ConnectionTypeStart = -1
                        SetAsSupportGen.ConnectStartItemTag = ""
                        SetAsSupportGen.Type = 2
                        SetAsSupportGen.StartNode.X = x(0)
                        SetAsSupportGen.StartNode.Z = y(0)
                        SetAsSupportGen.LOff1 = 0.0#
                        SetAsSupportGen.SetStages(DS.GetNumberOfStages)
                        SetAsSupportGen.SetActive(MyN, DS.GetNumberOfStages, True)
                        ' The 1.0 here, and the 8.0 or 2.0 in the other start branches, are
                        ' replaced by the slab-based S in every end branch that adds the element.
                        SetAsSupportGen.S = 1.0#
                    Case 99 ' 99 is a deep support element
                        ssp = DS.TagManager.ReturnSupportFromTag(DS, ItemTagConnectList(0))
                        If ssp Is Nothing Then
                            Exit Sub
                        Else
                            If (ssp.Type = 3 Or ssp.Type = 1) Then
                                SetAsSupportGen = New SupportElement
                                Dim xoff As Double = Math.Abs(ssp.X - x(0))
                                SetAsSupportGen.ConnectionTypeStart = 99
                                SetAsSupportGen.ConnectStartItemTag = ItemTagConnectList(0)
                                SetAsSupportGen.Type = 2
                                SetAsSupportGen.StartNode.X = x(0)
                                SetAsSupportGen.StartNode.Z = ssp.Z
                                SetAsSupportGen.LOff1 = Math.Abs(ssp.X - x(0))
                                SetAsSupportGen.SetStages(DS.GetNumberOfStages)
                                SetAsSupportGen.SetActive(MyN, DS.GetNumberOfStages, True)
                                SetAsSupportGen.S = 8.0#
                                If (DS.ProjectInfo.UnitSystem > 1) Then
                                    SetAsSupportGen.S = 8.0# / 4.0#
                                End If
                            Else
                                Exit Sub
                            End If
                        End If
                    Case 110

                    Case 112  ' 112 is a support element
                        Dim ssp2 As SupportElement = DS.TagManager.ReturnSupportElementFromTag(DS, ItemTagConnectList(0))
                        If ssp2 Is Nothing Then
                            Exit Sub
                        Else
                            SetAsSupportGen = New SupportElement
                            Dim xoff As Double = Math.Abs(ssp2.x1 - x(0))
                            Dim xe As Double
                            Dim ze As Double
                            ' A NaN first y is replaced by y(1). Because y is ByRef, this writes
                            ' into the caller's array, and the end-side 112 branch later reads the
                            ' updated y(0).
                            If (Double.IsNaN(y(0))) Then
                                y(0) = y(1)
                            End If

                            ' The start is where the picked segment crosses the existing element's
                            ' segment, returned through xe and ze.
                            LineSegmentsIntesect(x(0), y(0), x(1), y(1), ssp2.x1, ssp2.z1, ssp2.x2, ssp2.z2, xe, ze)

                            SetAsSupportGen.ConnectionTypeStart = 112
                            SetAsSupportGen.ConnectStartItemTag = ItemTagConnectList(0)
                            SetAsSupportGen.Type = 2
                            SetAsSupportGen.StartNode.X = xe
                            SetAsSupportGen.StartNode.Z = ze
                            ' LOff1 is the distance from the existing element's (x1, z1) point to
                            ' the crossing. Example: an element from (0, 0) to (0, 10) crossed by
                            ' a pick from (-2, 4) to (3, 4) gives a crossing at (0, 4) and an
                            ' LOff1 of 4.
                            SetAsSupportGen.LOff1 = Math.Sqrt((ssp2.x1 - xe) ^ 2 + (ssp2.z1 - ze) ^ 2)
                            SetAsSupportGen.SetStages(DS.GetNumberOfStages)
                            SetAsSupportGen.SetActive(MyN, DS.GetNumberOfStages, True)
                            SetAsSupportGen.S = 8.0#
                            If (DS.ProjectInfo.UnitSystem > 1) Then
                                SetAsSupportGen.S = 8.0# / 4.0#
                            End If
                        End If
                End Select
                '-------------------------------------------------------------------------------
                ConnectStartObjType = DesignSectionTagManager.ItemTypeFromTag(ItemTagConnectList(1))
                Select Case ConnectStartObjType
                    Case -1
                        SetAsSupportGen.EndNode.X = x(1)
                        SetAsSupportGen.EndNode.Z = y(1)
                        ' This angle is computed only to choose which prompt to offer; it is
                        ' recomputed below after any change to the end node.
                        SetAsSupportGen.Angle = FindAnglefromX((SetAsSupportGen.x2), (SetAsSupportGen.z2), SetAsSupportGen.x1, SetAsSupportGen.z1) * 180.0# / System.Math.PI - 180.0#
                        If OptAskMakeVertical Then
                            ' The horizontal and vertical offers use disjoint bands of
                            ' |Sin(RAD(Angle))|, below 0.3 and above 0.7, so at most one question
                            ' is asked, and values between the bands get no prompt. Both tests
                            ' read the angle computed before either change.
                            If Math.Abs(Math.Sin(RAD(SetAsSupportGen.Angle))) < 0.3 Then
                                Dim msg As String = "Would you like to make the slab element horizontal?"
                                If MsgBox(msg, vbYesNo, MyProgName & ":  Option") = vbYes Then
                                    ' Horizontal copies the start Z to the end; the vertical
                                    ' option below copies the start X instead.
                                    SetAsSupportGen.EndNode.Z = SetAsSupportGen.StartNode.Z
                                End If
                            End If
                            If Math.Abs(Math.Sin(RAD(SetAsSupportGen.Angle))) > 0.7 Then
                                Dim msg As String = "Would you like to make the slab element vertical?"
                                If MsgBox(msg, vbYesNo, MyProgName & ":  Option") = vbYes Then
                                    SetAsSupportGen.EndNode.X = SetAsSupportGen.StartNode.X
                                End If
                            End If
                        End If
                        SetAsSupportGen.Type = 2
                        SetAsSupportGen.Lfree = Math.Sqrt((SetAsSupportGen.x1 - SetAsSupportGen.x2) ^ 2 + (SetAsSupportGen.z1 - SetAsSupportGen.z2) ^ 2)
                        SetAsSupportGen.LOff2 = 0.0#
                        SetAsSupportGen.ConnectionTypeEnd = -1
                        SetAsSupportGen.ConnectEndItemTag = ""
                        SetAsSupportGen.Angle = FindAnglefromX((SetAsSupportGen.x2), (SetAsSupportGen.z2), SetAsSupportGen.x1, SetAsSupportGen.z1) * 180.0# / System.Math.PI - 180.0#
                        ' S becomes the first slab's Bf scaled by ConvDx and rounded to three
                        ' decimals, e.g. Bf 2.5 with ConvDx 1 gives 2.5.
                        SetAsSupportGen.S = Math.Round(P3.Slabs(0).Bf * P3.GeneralInfo.ConvDx, 3)
                        SetAsSupportGen.SetSupport()
                        SetAsSupportGen.Tag = DS.TagManager.ReturnSetNextSupportElementTag
                        MySP.Add(SetAsSupportGen)

                    Case 99 ' 99 is a deep support element
                        ssp = DS.TagManager.ReturnSupportFromTag(DS, ItemTagConnectList(1))
                        ' An unresolved or unsuitable second support leaves the built start
                        ' unused, so nothing is added and no tag is drawn.
                        If ssp Is Nothing Then

                        Else
                            If (ssp.Type = 3 Or ssp.Type = 1) Then
                                ' The end follows the second pick's X, or x(0) if the user makes
                                ' it vertical, and its Z comes from the second support.
                                SetAsSupportGen.EndNode.X = x(1)
                                If OptAskMakeVertical Then
                                    Dim msg As String = "Would you like to make the slab element vertical?"
                                    If MsgBox(msg, vbYesNo, MyProgName & ":  Option") = vbYes Then
                                        SetAsSupportGen.EndNode.X = x(0)
                                    End If
                                End If
                                SetAsSupportGen.Type = 2
                                SetAsSupportGen.EndNode.Z = ssp.Z
                                SetAsSupportGen.Lfree = Math.Sqrt((SetAsSupportGen.x1 - SetAsSupportGen.x2) ^ 2 + (SetAsSupportGen.z1 - SetAsSupportGen.z2) ^ 2)
                                SetAsSupportGen.LOff2 = Math.Abs(ssp.X - SetAsSupportGen.x2)
                                SetAsSupportGen.ConnectionTypeEnd = 99
                                SetAsSupportGen.ConnectEndItemTag = ItemTagConnectList(1)
                                SetAsSupportGen.Angle = FindAnglefromX((SetAsSupportGen.x2), (SetAsSupportGen.z2), SetAsSupportGen.x1, SetAsSupportGen.z1) * 180.0# / System.Math.PI - 180.0#
                                SetAsSupportGen.S = Math.Round(P3.Slabs(0).Bf * P3.GeneralInfo.ConvDx, 3)
                                SetAsSupportGen.SetSupport()
                                SetAsSupportGen.Tag = DS.TagManager.ReturnSetNextSupportElementTag
                                MySP.Add(SetAsSupportGen)
                            End If
                        End If

                    Case 112  ' 112 is a support element
                        Dim ssp2 As SupportElement = DS.TagManager.ReturnSupportElementFromTag(DS, ItemTagConnectList(1))
                        ' An unresolved end element likewise leaves the built start unused, and
                        ' nothing is added.
                        If ssp2 Is Nothing Then

                        Else
                            Dim xe As Double
                            Dim ze As Double
                            ' The end is where the picked segment crosses the second existing
                            ' element; y(0) here may already have been replaced by y(1) in the
                            ' start branch.
                            LineSegmentsIntesect(x(0), y(0), x(1), y(1), ssp2.x1, ssp2.z1, ssp2.x2, ssp2.z2, xe, ze)
                            SetAsSupportGen.EndNode.X = xe
                            SetAsSupportGen.EndNode.Z = ze
                            ' LOff2 is the distance from that element's (x1, z1) point to the
                            ' crossing, just as LOff1 is for a 112 start.
                            SetAsSupportGen.LOff2 = Math.Sqrt((ssp2.x1 - xe) ^ 2 + (ssp2.z1 - ze) ^ 2)
                            SetAsSupportGen.Type = 2
                            SetAsSupportGen.Lfree = Math.Sqrt((SetAsSupportGen.x1 - SetAsSupportGen.x2) ^ 2 + (SetAsSupportGen.z1 - SetAsSupportGen.z2) ^ 2)
                            SetAsSupportGen.ConnectionTypeEnd = 112
                            SetAsSupportGen.ConnectEndItemTag = ItemTagConnectList(1)
                            SetAsSupportGen.Angle = FindAnglefromX((SetAsSupportGen.x2), (SetAsSupportGen.z2), SetAsSupportGen.x1, SetAsSupportGen.z1) * 180.0# / System.Math.PI - 180.0#
                            SetAsSupportGen.S = Math.Round(P3.Slabs(0).Bf * P3.GeneralInfo.ConvDx, 3)
                            SetAsSupportGen.SetSupport()
                            SetAsSupportGen.Tag = DS.TagManager.ReturnSetNextSupportElementTag
                            MySP.Add(SetAsSupportGen)
                        End If
                End Select
            End If


        End Sub

    End Class

End Module
End Namespace
