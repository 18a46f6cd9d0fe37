' Models utility and tunnel lines as networks of polyline segments, sets up a positioned cross
' section at each point, expands the lines into dense calculation points with staging and rock
' bolts, and saves all of it to XML and reads it back. A UtilityNetwork owns ItemLineSegments, and
' each segment owns an ordered list of ItemLinePoints whose Sections are built by
' SetFromTunnelSection or SetFromEmbankmentSection. GenerateCalcItems then fills CalcItems from
' those points and may attach bolts. Per-stage behaviour lives in ItemStageProperties lists,
' resolved by picking the latest entry at or before a stage. Shared counters in
' UtilityNetworkTagManager hand out tags and are saved with the data, so objects rebuilt by
' reading or cloning are built with SetTag False and use up no counter numbers.
Imports DEEPEX2014.MOD_SupportElement
Imports DEEPEX2014.MOD_3D_Circle
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.ModBorings
Imports DEEPEX2014.MOD_3D_Wizard
Imports DEEPEX2014.MOD_SubwayAlignment
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_Tunnels
Imports DEEPEX2014.MOD_WallPerimeters
Imports DEEPEX2014.MOD_TunnelInstallTemplate
Imports DEEPEX2014.MOD_NodeClass
Imports DEEPEX2014.MOD_RC_Slab
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_Anchors3D
Imports DEEPEX2014.MOD_Math
Imports DEEPEX2014.MOD_NewDrawingFunctions
Imports DEEPEX2014.MOD_3D_DXF
Imports DEEPEX2014.MOD_Utilities
Imports DEEPEX2014.MOD_XML
Imports DEEPEX2014.MOD_EmbankmentTemplate

Namespace DEEPEX2014
Public Module MOD_UtilityLines
    ''' <summary>
    ''' Entry point for saving the whole list of networks to an XML string and rebuilding it from
    ''' one, with the tag counters included so new tags keep counting on after a reload.
    ''' </summary>
    Public Class UtilityNetworkReadSaveUtil

        ''' <summary>
        ''' Writes every network under a "UtilityFullData" root whose ID attribute is "ALL", using
        ''' tab indentation. Any exception thrown while writing is swallowed and the function
        ''' returns an empty string, so callers cannot tell an empty result from a failure except by
        ''' checking for "".
        ''' </summary>
        Public Shared Function writeSectionsToXMLString(ByRef UL As List(Of UtilityNetwork)) As String
            Dim ss As New System.Text.StringBuilder()

            Try
                Dim settings As New Xml.XmlWriterSettings
                settings.Indent = True
                settings.IndentChars = vbTab
                settings.Encoding = New System.Text.UTF8Encoding
                Dim Wiz As Xml.XmlWriter = Xml.XmlWriter.Create(ss, settings)
                WriteToXML(Wiz, "ALL", UL, "UtilityFullData")
                Wiz.Flush()
                Wiz.Close()

            Catch ex As Exception
                Return ""
            End Try
            Return ss.ToString()
        End Function

        ''' <summary>
        ''' Parses the string into an XmlDocument and hands the children of the "UtilityFullData"
        ''' root to ReadXML, which replaces the contents of UL. It returns False if parsing or
        ''' reading throws. If no root of that name exists, UL is left untouched and the result is
        ''' still True.
        ''' </summary>
        Public Shared Function readXMLString(ByRef xml As String, ByRef UL As List(Of UtilityNetwork)) As Boolean
            Try
                Dim reader As Xml.XmlReader = System.Xml.XmlReader.Create(New System.IO.StringReader(xml))

                Dim XMLdata As Xml.XmlDocument = New Xml.XmlDocument
                XMLdata.Load(reader)
                ' The absolute path matches only a document element named UtilityFullData, so the
                ' loop runs once or not at all.
                Dim MainRoot As Xml.XmlNodeList = XMLdata.SelectNodes("/UtilityFullData")
                For Each r As Xml.XmlNode In MainRoot
                    Dim RRNAME As String = r.LocalName
                    Select Case RRNAME
                        Case "UtilityFullData"
                            Dim rl As Xml.XmlNodeList = r.ChildNodes
                            ReadXML(rl, UL)
                    End Select
                Next
                reader.Close()
            Catch ex As Exception
                Return False
            End Try
            Return True

        End Function

        ''' <summary>
        ''' Writes the root element, then the tag counters, then each network with its zero-based
        ''' position as its ID. ReadXML depends on the element names written here, not on their
        ''' order.
        ''' </summary>
        Public Shared Sub WriteToXML(ByRef w As System.Xml.XmlWriter, ByRef ID As String, ByRef UL As List(Of UtilityNetwork), Optional ByVal GENNAME As String = "UtilityFullData")
            w.WriteStartElement(GENNAME)

            w.WriteAttributeString("ID", ID)
            ' The counters are saved next to the data so that reading restores them. Without them,
            ' tags handed out after a reload could repeat ones already held by loaded objects.
            Call UtilityNetworkTagManager.WriteToXML(w)
            ' Starts at -1 so the first network written gets ID 0, the second gets 1, and so on.
            Dim I As Integer = -1
            For Each itm As UtilityNetwork In UL
                I += 1
                itm.WriteToXML(w, I)
            Next
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Clears UL first, so a read replaces the list rather than adding to it. Counter elements
        ''' overwrite the shared counters, and each UtilityNetwork element becomes a new network
        ''' added in document order.
        ''' </summary>
        Public Shared Sub ReadXML(ByRef wl As System.Xml.XmlNodeList, ByRef UL As List(Of UtilityNetwork))
            UL.Clear()
            For Each itmC As System.Xml.XmlNode In wl
                Select Case itmC.LocalName
                    Case "UtilityNetworkTagManager"
                        Dim rl2 As Xml.XmlNodeList = itmC.ChildNodes
                        UtilityNetworkTagManager.ReadXML(rl2)
                    Case "UtilityNetwork"
                        ' Built with SetTag False so no counter number is used up; ReadXML then
                        ' sets TAG from the stored value.
                        Dim itm As New UtilityNetwork(False)
                        Dim rl As Xml.XmlNodeList = itmC.ChildNodes
                        itm.ReadXML(rl)
                        UL.Add(itm)
                End Select
            Next
        End Sub
    End Class

    ''' <summary>
    ''' Process-wide counters that hand out tags for networks, segments and points. They are shared
    ''' static state, so every object created with SetTag True in any project moves them forward,
    ''' until Reset or ReadXML changes them.
    ''' </summary>
    Public Class UtilityNetworkTagManager
        Public Shared UtilityNetworkCounter As Integer = 0
        Public Shared LineSegmentCounter As Integer = 0
        Public Shared LinePointCounter As Integer = 0

        ''' <summary>
        ''' After Reset, the next network tag is "UTILNET_1", because each getter increments before
        ''' it formats.
        ''' </summary>
        Public Shared Sub Reset()
            UtilityNetworkCounter = 0
            LineSegmentCounter = 0
            LinePointCounter = 0
        End Sub
        ''' <summary>
        ''' Pre-increments and then appends the number. With a counter of 4 the call returns
        ''' "UTILNET_5" and leaves the counter at 5. The segment and point getters below follow the
        ''' same pattern with their own prefixes.
        ''' </summary>
        Public Shared Function GetNextUtilityNetworkTag() As String
            UtilityNetworkCounter += 1
            Return "UTILNET_" & UtilityNetworkCounter
        End Function
        Public Shared Function GetNextItemLineSegmentTag() As String
            LineSegmentCounter += 1
            Return "ULINESEG_" & LineSegmentCounter
        End Function
        Public Shared Function GetNextItemLinePointTag() As String
            LinePointCounter += 1
            Return "ULINEPT_" & LinePointCounter
        End Function
        Public Shared Sub WriteToXML(ByRef w As System.Xml.XmlWriter)
            w.WriteStartElement("UtilityNetworkTagManager")
            w.WriteAttributeString("ID", "TAGS")
            w.WriteElementString("UtilityNetworkCounter", UtilityNetworkCounter)
            w.WriteElementString("LineSegmentCounter", LineSegmentCounter)
            w.WriteElementString("LinePointCounter", LinePointCounter)
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Counters are assigned from the element text by implicit conversion, so text that is not
        ''' numeric throws; readXMLString catches that and returns False. Counters missing from the
        ''' XML keep their current values.
        ''' </summary>
        Public Shared Sub ReadXML(ByRef wl As System.Xml.XmlNodeList)
            For Each itmC As System.Xml.XmlNode In wl
                Select Case itmC.LocalName
                    Case "UtilityNetworkCounter"
                        UtilityNetworkCounter = itmC.InnerText
                    Case "LineSegmentCounter"
                        LineSegmentCounter = itmC.InnerText
                    Case "LinePointCounter"
                        LinePointCounter = itmC.InnerText

                End Select
            Next
        End Sub

    End Class

    ''' <summary>
    ''' One utility line: a named set of polyline segments (Items) plus options for cost estimation
    ''' and the FEM model. Most operations just pass the call on to each segment in turn.
    ''' </summary>
    Public Class UtilityNetwork
        Public NAME As String
        Public CATEGORY As New List(Of String)
        Public Items As New List(Of ItemLineSegment)
        Public TAG As String
        Public PurposeType As Integer = -1
        Public ConstructionType As Integer = 0
        Public IncludeInCostEstimation As Boolean
        ''' <summary>
        ''' Holds one of the FEM_MODEL_ constants below; 0 (FEM_MODEL_USE_INITIAL) is the default.
        ''' </summary>
        Public FEM_MODEL_APPROACH As Integer = 0 'use initial cross section with initial bending stiffness
        Public Const FEM_MODEL_USE_INITIAL As Integer = 0
        Public Const FEM_MODEL_DIVIDE As Integer = 1

        ''' <summary>
        ''' Zero means "not set". ReadXML replaces a zero with the unit-dependent default from
        ''' SetInitialDFFEM.
        ''' </summary>
        Public DLFEM As Double = 0 '1.5 m default value down to ground surface on the right and left CL segments
        ''' <summary>
        ''' Pass False when the TAG will be filled in later (reading, cloning), so no counter number
        ''' is used up.
        ''' </summary>
        Public Sub New(SetTag As Boolean)
            If SetTag = True Then TAG = UtilityNetworkTagManager.GetNextUtilityNetworkTag()
        End Sub
        Public Function ReturnMaxNumberOfStages() As Integer
            Dim MyN As Integer = 0

            For Each itm As ItemLineSegment In Items
                MyN = Math.Max(MyN, itm.ReturnMaxNumberOfStages)
            Next
            Return MyN
        End Function

        ''' <summary>
        ''' Largest stage count over all networks; an empty list gives 0.
        ''' </summary>
        Public Shared Function ReturnMaxNumberOfStages(ByRef L As List(Of UtilityNetwork)) As Integer
            Dim MyN As Integer

            For Each u As UtilityNetwork In L
                MyN = Math.Max(MyN, u.ReturnMaxNumberOfStages)
            Next
            Return MyN
        End Function
        ''' <summary>
        ''' Copies the scalar settings and the category list, and clones each segment. CopyTag
        ''' decides only whether the network's own TAG is copied. Segments are always cloned with
        ''' CopyTag True, so segment and point tags are copied either way.
        ''' </summary>
        Public Function Clone(CopyTag As Boolean) As UtilityNetwork
            Dim ut As New UtilityNetwork(False)
            ut.NAME = NAME
            If CATEGORY IsNot Nothing Then ut.CATEGORY.AddRange(CATEGORY)
            If CopyTag = True Then ut.TAG = TAG
            ut.PurposeType = PurposeType
            ut.ConstructionType = ConstructionType
            ut.IncludeInCostEstimation = IncludeInCostEstimation
            ut.FEM_MODEL_APPROACH = FEM_MODEL_APPROACH
            ut.DLFEM = DLFEM
            For Each itm As ItemLineSegment In Items
                ut.Items.Add(itm.Clone(True))
            Next
            Return ut
        End Function
        ''' <summary>
        ''' Writes CATEGORY, the scalar fields and then each segment with its zero-based index as
        ''' ID, all inside one "UtilityNetwork" element. ReadXML reads these back by element name.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As System.Xml.XmlWriter, ByRef ID As String)
            w.WriteStartElement("UtilityNetwork")
            w.WriteAttributeString("ID", ID)
            WriteStringListToXML(w, "CATEGORY", CATEGORY, "ALL")
            w.WriteElementString("NAME", NAME)
            w.WriteElementString("TAG", TAG)
            w.WriteElementString("PurposeType", PurposeType)
            w.WriteElementString("ConstructionType", ConstructionType)
            w.WriteElementString("IncludeInCostEstimation", IncludeInCostEstimation)
            w.WriteElementString("FEM_MODEL_APPROACH", FEM_MODEL_APPROACH)
            w.WriteElementString("DLFEM", DLFEM)
            Dim I As Integer = -1
            For Each itm As ItemLineSegment In Items
                I += 1
                itm.WriteToXML(w, I, "ItemLineSegment")
            Next
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Clears CATEGORY and Items before reading, so the XML fully defines both lists. The other
        ''' fields keep their current values when their element is absent. Numbers are converted
        ''' from the element text.
        ''' </summary>
        Public Sub ReadXML(ByRef wl As System.Xml.XmlNodeList)
            CATEGORY.Clear()
            Items.Clear()
            For Each itmC As System.Xml.XmlNode In wl
                Select Case itmC.LocalName
                    Case "NAME"
                        NAME = itmC.InnerText
                    Case "TAG"
                        TAG = itmC.InnerText

                    Case "CATEGORY"
                        Call ReadStringListFromXML(itmC, CATEGORY)
                    Case "ItemLineSegment"
                        Dim itm As New ItemLineSegment(False)
                        Dim rx As Xml.XmlNodeList = itmC.ChildNodes
                        itm.ReadXML(rx)
                        Items.Add(itm)

                    Case "PurposeType"
                        PurposeType = itmC.InnerText
                    Case "ConstructionType"
                        ConstructionType = itmC.InnerText
                    Case "IncludeInCostEstimation"
                        IncludeInCostEstimation = CBool(itmC.InnerText)
                    Case "FEM_MODEL_APPROACH"
                        FEM_MODEL_APPROACH = itmC.InnerText
                    Case "DLFEM"
                        DLFEM = CDbl(itmC.InnerText)
                End Select
            Next
            ' Older data may carry DLFEM as 0 or not carry it at all. This applies the default for
            ' the project's unit system, read from the shared Project3D, so Project3D must be set
            ' before reading.
            If DLFEM = 0 Then
                Call SetInitialDFFEM(Project3D.GeneralInfo.UnitSystem)
            End If
        End Sub

        ''' <summary>
        ''' Builds one segment from a surface line: every vertex becomes a point at the fixed
        ''' elevation ELEV, tagged with the tunnel section T. SetFromTunnelSection then orients a
        ''' section at each point. Nothing is added when the line has no points, or has only one
        ''' point (upper bound 0).
        ''' </summary>
        Public Sub AddFromSurfaceLine(ByRef s As SurfaceLine, ByRef ELEV As Double, ByRef T As TunnelSection, ByRef MyI As ProjectInformation, ByRef Linings As List(Of LiningSection))
            If s.PT Is Nothing Then Exit Sub
            If s.PT.GetUpperBound(0) = 0 Then Exit Sub
            Dim itm As New ItemLineSegment(True)


            Dim N = Items.Count + 1 'next line is for name id
            For I As Integer = 0 To s.PT.GetUpperBound(0)
                Dim p As New ItemLinePoint(True)
                p.Name = "P" & I
                p.SECTION_TAG = T.Tag
                p.N1.x = s.PT(I).X
                p.N1.y = s.PT(I).Y
                p.N1.z = ELEV
                itm.Items.Add(p)
            Next

            itm.NAME = "Line " & N
            ' Must run after all points are added: it sets SECTION_TAG and needs at least two
            ' points to work out the directions.
            itm.SetFromTunnelSection(T, MyI, Linings)
            Items.Add(itm)
        End Sub
        ''' <summary>
        ''' Same as AddFromSurfaceLine, except that each point keeps its own z from the wizard
        ''' instead of one shared elevation.
        ''' </summary>
        Public Sub AddFromWizard(ByRef PT() As point3d, ByRef T As TunnelSection, ByRef MyI As ProjectInformation, ByRef Linings As List(Of LiningSection))
            If PT Is Nothing Then Exit Sub
            If PT.GetUpperBound(0) = 0 Then Exit Sub
            Dim itm As New ItemLineSegment(True)


            Dim N = Items.Count + 1 'next line is for name id
            For I As Integer = 0 To PT.GetUpperBound(0)
                Dim p As New ItemLinePoint(True)
                p.Name = "P" & I
                p.SECTION_TAG = T.Tag
                p.N1.x = PT(I).x
                p.N1.y = PT(I).y
                p.N1.z = PT(I).z
                itm.Items.Add(p)
            Next

            itm.NAME = "Line " & N
            itm.SetFromTunnelSection(T, MyI, Linings)
            Items.Add(itm)
        End Sub
        ''' <summary>
        ''' Rebuilds the sections of every segment from the current tunnel section definitions,
        ''' found by each segment's SECTION_TAG. A segment whose tag matches no section is left as
        ''' it is.
        ''' </summary>
        Public Sub Regenerate(ByRef MyI As ProjectInformation, ByRef Linings As List(Of LiningSection), ByRef TunnelSections As List(Of TunnelSection))
            For Each itm As ItemLineSegment In Items
                Dim T As TunnelSection = TunnelSection.ReturnBasedOnTag(itm.SECTION_TAG, TunnelSections)
                If T IsNot Nothing Then
                    itm.SetFromTunnelSection(T, MyI, Linings)
                End If
            Next
        End Sub
        ''' <summary>
        ''' Static form of Regenerate that works on the network passed in as o.
        ''' </summary>
        Public Shared Sub Regenerate(ByRef MyI As ProjectInformation, ByRef Linings As List(Of LiningSection), ByRef TunnelSections As List(Of TunnelSection), ByRef o As UtilityNetwork)
            For Each itm As ItemLineSegment In o.Items
                Dim T As TunnelSection = TunnelSection.ReturnBasedOnTag(itm.SECTION_TAG, TunnelSections)
                If T IsNot Nothing Then
                    itm.SetFromTunnelSection(T, MyI, Linings)
                End If
            Next
        End Sub

        ''' <summary>
        ''' Embankment counterpart: looks up each segment's template by SECTION_TAG and re-orients
        ''' its sections with SetFromEmbankmentSection. Segments without a matching template are
        ''' skipped.
        ''' </summary>
        Public Shared Sub Regenerate(ByRef MyI As ProjectInformation, ByRef EMB As List(Of EmbankmentTemplate), ByRef o As UtilityNetwork)
            For Each itm As ItemLineSegment In o.Items
                Dim T As EmbankmentTemplate = EmbankmentTemplate.ReturnBasedOnTag(itm.SECTION_TAG, EMB)
                If T IsNot Nothing Then
                    itm.SetFromEmbankmentSection(T, MyI)
                End If
            Next
        End Sub
        ''' <summary>
        ''' Hit-tests the segments in order and keeps each segment's IsSelected in step with the
        ''' result. ChangeHasOccured is set only when some flag actually flips. It is never reset
        ''' here, so callers start it at False.
        ''' </summary>
        Public Function IsDetected(ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean) As Boolean

            For Each im As ItemLineSegment In Items
                Dim lastDet As Boolean = im.MyDP.IsSelected
                If im.MyDP.IsDetected(MyX, MyY) = True Then
                    If lastDet = False Then
                        ChangeHasOccured = True
                        im.MyDP.IsSelected = True
                    End If
                    ' Returns at the first hit, so segments after it are not tested and keep their
                    ' old selection flags. Segments before it that were selected have already been
                    ' deselected.
                    Return True
                Else
                    If lastDet = True Then
                        im.MyDP.IsSelected = False
                        ChangeHasOccured = True
                    End If
                End If
            Next
            Return False

        End Function
        ''' <summary>
        ''' For each entry of the visible-item list L, tests only the segments that entry lists, in
        ''' list order, and records the network index once for the first segment that is hit.
        ''' Detection updates selection flags as a side effect.
        ''' </summary>
        Public Shared Function DetectListAtPointFromVisibleItems(ByRef U As List(Of UtilityNetwork), ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean, ByRef L As List(Of TripleDetectionList)) As List(Of Integer)
            ' Returns Nothing, not an empty list, when either input is empty; callers need to
            ' check for both.
            If U.Count = 0 Then Return Nothing
            If L.Count = 0 Then Return Nothing
            Dim MyList As New List(Of Integer)
            'The detection list is arranged in order i.e. the higher index is always on top. 
            For Each t As TripleDetectionList In L
                Dim u1 As UtilityNetwork = U(t.IndexBase)
                For Each d As ItemDetectList In t.Items
                    If u1.Items(d.IndexBase).IsDetected(MyX, MyY, ChangeHasOccured) = True Then
                        MyList.Add(t.IndexBase)
                        ' Ends the segment loop for this network only; the next network in L is
                        ' still tested.
                        Exit For
                    End If
                Next
            Next
            Return MyList
        End Function

        ''' <summary>
        ''' Tests every network in turn and collects the indices of those hit. Because IsDetected
        ''' updates selection, calling this also clears the selection of networks that are missed.
        ''' </summary>
        Public Shared Function DetectedListAtPoint(ByRef U As List(Of UtilityNetwork), ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean) As List(Of Integer)
            If U.Count = 0 Then Return Nothing
            Dim MyList As New List(Of Integer)
            For I As Integer = 0 To U.Count - 1
                If U(I).IsDetected(MyX, MyY, ChangeHasOccured) = True Then MyList.Add(I)
            Next
            Return MyList

        End Function
        ''' <summary>
        ''' Returns the indices of all segments under the point without touching their selection
        ''' flags, unlike IsDetected.
        ''' </summary>
        Public Function DetectedItemLineList(ByRef MyX As Integer, ByRef MyY As Integer) As List(Of Integer)
            Dim iL As New List(Of Integer)
            Dim n As Integer = -1
            For Each itm As ItemLineSegment In Items
                n += 1

                Dim iSel As Boolean
                iSel = itm.MyDP.IsSelected

                If itm.MyDP.IsDetected(MyX, MyY) = True Then
                    iL.Add(n)
                End If
            Next
            Return iL
        End Function
        ''' <summary>
        ''' Looks for a bolt under the point, searching only the segments named in L that have
        ''' bolts, and passes the project's current StageNumber to DetectAnchor3D. At most one hit
        ''' is returned: network index, segment index and the first bolt index.
        ''' </summary>
        Public Shared Function DetectListOfBoltsFromVisibleItems(ByRef U As List(Of UtilityNetwork), ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean, ByRef L As List(Of TripleDetectionList), ByRef P3 As Project3D_Deep) As List(Of PairItemSelection)
            If U.Count = 0 Then Return Nothing
            If L.Count = 0 Then Return Nothing
            Dim MyList As New List(Of PairItemSelection)
            'The detection list is arranged in order i.e. the higher index is always on top. 
            For Each t As TripleDetectionList In L
                Dim u1 As UtilityNetwork = U(t.IndexBase)
                For Each d As ItemDetectList In t.Items
                    Dim i2 As ItemLineSegment = u1.Items(d.IndexBase)
                    If i2.Bolts.Count > 0 Then
                        Dim iP As List(Of Integer) = P3.DetectAnchor3D(i2.Bolts, MyX, MyY, ChangeHasOccured, True, P3.StageNumber, 0, True)
                        If iP IsNot Nothing Then
                            If iP.Count > 0 Then
                                MyList.Add(New PairItemSelection With {.Index1 = t.IndexBase, .Index2 = d.IndexBase, .Index3 = iP(0)})
                                ' Returns at the first bolt found, so later candidates are not
                                ' examined; the Nothing at the end means no bolt was hit.
                                Return MyList
                            End If
                        End If
                    End If
                Next
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Stage range MyN1 to MyN2 is inclusive and is passed to every segment's
        ''' ListOfInactiveStages; DeactivateFromStage below does the reverse.
        ''' </summary>
        Public Sub ActivateFromStage(ByRef MyN1 As Integer, ByRef MyN2 As Integer)

            For Each itm As ItemLineSegment In Items
                itm.ActivateFromStage(MyN1, MyN2)
            Next


        End Sub
        Public Sub DeactivateFromStage(ByRef MyN1 As Integer, ByRef MyN2 As Integer)
            For Each itm As ItemLineSegment In Items
                itm.DeactivateFromStage(MyN1, MyN2)
            Next
        End Sub

        ''' <summary>
        ''' Collects the plan intersections of the line N1–N2 with every edge of every segment, in
        ''' segment order. No segment index is kept; use the WithItmlList form when the caller needs
        ''' to know which edge was crossed.
        ''' </summary>
        Public Function ListOfIntersectionPointsWithLine(ByRef N1 As NODE, ByRef N2 As NODE) As List(Of NODE)
            Dim mp As New List(Of NODE)
            For Each itm As ItemLineSegment In Items
                Dim Np As New List(Of NODE)
                Np = itm.ListOfIntersectionPointsWithLine(N1, N2)
                If Np.Count > 0 Then mp.AddRange(Np)
            Next
            Return mp
        End Function
        Public Function ListOfIntersectionPointsWithLineWithItmlList(ByRef N1 As MOD_RC_Slab.Node3D, ByRef N2 As MOD_RC_Slab.Node3D, ByRef MyIndx As Integer) As List(Of UtilityIntersectionTemp)
            Dim Nt1 As NODE = N1.ToSimpleNode
            Dim Nt2 As NODE = N2.ToSimpleNode

            Return ListOfIntersectionPointsWithLineWithItmlList(Nt1, Nt2, MyIndx)
        End Function

        ''' <summary>
        ''' For each segment crossed by N1–N2, adds one UtilityIntersectionTemp that carries the
        ''' caller's network index MyIndx and the segment's GeoSectionTag, if it has one. Under it,
        ''' one UtilityItemSegInter is added per intersection node, and each of them holds the
        ''' segment index, all nodes found on that segment, and the start index of each crossed
        ''' edge.
        ''' </summary>
        Public Function ListOfIntersectionPointsWithLineWithItmlList(ByRef N1 As NODE, ByRef N2 As NODE, ByRef MyIndx As Integer) As List(Of UtilityIntersectionTemp)
            Dim mp As New List(Of UtilityIntersectionTemp)
            Dim N As Integer = -1
            For Each itm As ItemLineSegment In Items
                N += 1
                Dim Np As New List(Of NODE)
                Dim INTML As New List(Of Integer)
                Np = itm.ListOfIntersectionPointsWithLineWithItemList(N1, N2, INTML)
                If Np.Count > 0 Then
                    Dim itmL As New UtilityIntersectionTemp
                    itmL.ItemIndex = MyIndx
                    If itm.GeoSectionTag <> "" Then itmL.GeoSectionTag = itm.GeoSectionTag
                    For Each n1d As NODE In Np
                        Dim iu As New UtilityItemSegInter
                        iu.ItemIndex = N
                        iu.N.AddRange(Np)
                        iu.Itms.AddRange(INTML)

                        itmL.Itms.Add(iu)
                    Next
                    mp.Add(itmL)
                End If
            Next
            Return mp
        End Function
        ''' <summary>
        ''' True as soon as any network has any plan intersection with the line; false for an empty
        ''' list.
        ''' </summary>
        Public Shared Function LineIntersectsItems(ByRef L As List(Of UtilityNetwork), ByRef N1 As NODE, ByRef N2 As NODE) As Boolean
            For Each utl As UtilityNetwork In L
                Dim Np As New List(Of NODE)
                Np = utl.ListOfIntersectionPointsWithLine(N1, N2)
                If Np.Count > 0 Then Return True
            Next
            Return False
        End Function

        Public Function ListOfIntersectionPointsWithLineWithItmlListWithIntersectionLimit(ByRef N1 As MOD_RC_Slab.Node3D, ByRef N2 As MOD_RC_Slab.Node3D, ByRef MyIndx As Integer, ByRef THETAradLimit As Double) As List(Of UtilityIntersectionTemp)
            Dim Nt1 As NODE = N1.ToSimpleNode
            Dim Nt2 As NODE = N2.ToSimpleNode
            Return ListOfIntersectionPointsWithLineWithItmlListWithIntersectionLimit(Nt1, Nt2, MyIndx, THETAradLimit)
        End Function

        ''' <summary>
        ''' Same structure as ListOfIntersectionPointsWithLineWithItmlList, but a crossing counts
        ''' only if its angle to N1–N2 passes the THETAradLimit test inside the segment method.
        ''' </summary>
        Public Function ListOfIntersectionPointsWithLineWithItmlListWithIntersectionLimit(ByRef N1 As NODE, ByRef N2 As NODE, ByRef MyIndx As Integer, ByRef THETAradLimit As Double) As List(Of UtilityIntersectionTemp)
            Dim Mp As New List(Of UtilityIntersectionTemp)
            Dim N As Integer = -1
            For Each itm As ItemLineSegment In Items
                N += 1
                Dim Np As New List(Of NODE)
                Dim INTML As New List(Of Integer)
                Np = itm.ListOfIntersectionPointsWithLineWithItemListWithThetaLimit(N1, N2, INTML, THETAradLimit)
                If Np.Count > 0 Then
                    Dim IML As New UtilityIntersectionTemp
                    IML.ItemIndex = MyIndx
                    If itm.GeoSectionTag <> "" Then IML.GeoSectionTag = itm.GeoSectionTag
                    For Each n1d As NODE In Np
                        Dim iu As New UtilityItemSegInter
                        iu.ItemIndex = N
                        iu.N.AddRange(Np)
                        iu.Itms.AddRange(INTML)
                        IML.Itms.Add(iu)
                    Next
                    Mp.Add(IML)
                End If
            Next
            Return Mp
        End Function

        ''' <summary>
        ''' A unit system value of 1 gives DLFEM = 5; any other value gives 1.5.
        ''' </summary>
        Public Sub SetInitialDFFEM(ByRef MyU As Integer)
            If MyU = 1 Then
                DLFEM = 5
            Else
                DLFEM = 1.5
            End If
        End Sub
        ''' <summary>
        ''' Like AddFromSurfaceLine but for an embankment template: it sets the segment's
        ''' SECTION_TAG directly, colours it SandyBrown and builds no sections. Regenerate with the
        ''' embankment list does that later.
        ''' </summary>
        Public Sub AddFromSurfaceLineForEmbankment(ByRef s As SurfaceLine, ByRef ELEV As Double, ByRef T As EmbankmentTemplate, ByRef MyI As ProjectInformation)
            If s.PT Is Nothing Then Exit Sub
            If s.PT.GetUpperBound(0) = 0 Then Exit Sub
            Dim itm As New ItemLineSegment(True)
            itm.SECTION_TAG = T.TAG
            Dim N = Items.Count + 1 'next line is for name id
            For I As Integer = 0 To s.PT.GetUpperBound(0)
                Dim p As New ItemLinePoint(True)
                p.Name = "P" & I
                p.SECTION_TAG = T.TAG
                p.N1.x = s.PT(I).X
                p.N1.y = s.PT(I).Y
                p.N1.z = ELEV
                itm.Items.Add(p)

            Next
            itm.MyColor = Color.SandyBrown
            itm.NAME = "Line " & N
            Items.Add(itm)
        End Sub

        ''' <summary>
        ''' Starting from segment iP1, chains on other segments whose first point lies, from the end
        ''' of the chain, within TOL of the heading of the chain's last edge. Every segment must
        ''' have at least two points. Candidates are checked once, in index order, so a segment
        ''' placed before the one that extends the chain is not looked at again.
        ''' </summary>
        Public Function GetListOfSegmentsAlongItemLine(ByRef iP1 As Integer, ByRef TOL As Double) As List(Of ItemLineSegment)
            Dim l As New List(Of ItemLineSegment)
            l.Add(Items(iP1))
            If Items.Count = 1 Then Return l

            Dim iSeg As Integer = 0
            Dim iP As Integer
            Dim iPnext As Integer
            ' Index of the second-to-last point, so iP to iPnext is the last edge of the current
            ' chain end; this needs at least two points.
            iP = l(0).Items.Count - 2 'last segment added
            iPnext = iP + 1
            Dim ANG As Double = FindAnglefromX(l(0).Items(iP).N1, l(0).Items(iPnext).N1)
            Dim ANG2 As Double
            For I As Integer = 0 To Items.Count - 1
                If I <> iP1 Then
                    ' Heading from the end point of the current chain end to the candidate's first
                    ' point, compared with the heading of the chain's last edge.
                    ANG2 = FindAnglefromX(l(iSeg).Items(iPnext).N1, Items(I).Items(0).N1)
                    If VAL_IsWithinTolerance(ANG2, ANG, TOL) = True Then
                        l.Add(Items(I))
                        iSeg = l.Count - 1
                        iP = l(iSeg).Items.Count - 2
                        iPnext = iP + 1
                        ANG = FindAnglefromX(l(iSeg).Items(iP).N1, l(iSeg).Items(iPnext).N1)
                    End If
                End If
            Next
            Return l
        End Function
        ''' <summary>
        ''' Gathers segments from all networks whose GeoSectionTag equals the one given. The index
        ''' of each network that contributes is added to iNET, which the caller owns and which is
        ''' not cleared here.
        ''' </summary>
        Public Shared Function GetListOfSegmentsWithMatchingGeoSectionTag(ByRef L As List(Of UtilityNetwork), ByRef GeoSectionTagToMatch As String, ByRef iNET As List(Of Integer)) As List(Of ItemLineSegment)
            Dim I As Integer = -1
            Dim mt As New List(Of ItemLineSegment)
            For Each u As UtilityNetwork In L
                I += 1
                Dim itm As List(Of ItemLineSegment) = u.GetListOfSegmentsWithMatchingGeoSectionTagBase(GeoSectionTagToMatch)
                If itm.Count > 0 Then
                    iNET.Add(I)
                    mt.AddRange(itm)
                End If
            Next
            Return mt
        End Function
        ''' <summary>
        ''' Exact, case-sensitive string match on GeoSectionTag; a segment whose tag is Nothing
        ''' matches only when the tag searched for is Nothing or empty.
        ''' </summary>
        Public Function GetListOfSegmentsWithMatchingGeoSectionTagBase(ByRef GeoSectionTagToMatch As String) As List(Of ItemLineSegment)
            'used for geotechnical parameters
            Dim mt As New List(Of ItemLineSegment)
            For Each itmL As ItemLineSegment In Items
                If itmL.GeoSectionTag = GeoSectionTagToMatch Then
                    mt.Add(itmL)
                End If
            Next
            Return mt
        End Function

        ''' <summary>
        ''' Moves every point in plan only: x by dx and y by the third argument dy. Elevations and
        ''' any sections already built stay where they are.
        ''' </summary>
        Public Sub MoveDXDY(ByRef dx As Double, ByRef dz As Double, ByRef dy As Double)
            For Each itmL As ItemLineSegment In Items
                For Each itmP As ItemLinePoint In itmL.Items
                    itmP.N1.x += dx
                    itmP.N1.y += dy
                Next
            Next
        End Sub

#Region "STAGES"
        ''' <summary>
        ''' Every stage operation passes down network to segment to bolts, so all bolts in the
        ''' project get the same stage edit together.
        ''' </summary>
        Public Shared Sub AddStage(ByRef nST As Integer, ByRef L As List(Of UtilityNetwork))
            For Each o As UtilityNetwork In L
                o.AddStage(nST)
            Next
        End Sub
        Public Sub AddStage(ByRef nST As Integer)
            For Each O As ItemLineSegment In Items
                O.AddStage(nST)
            Next
        End Sub
        Public Shared Sub DeleteStage(ByRef MyN As Integer, ByRef L As List(Of UtilityNetwork))
            For Each o As UtilityNetwork In L
                o.DeleteStage(MyN)
            Next
        End Sub
        Public Sub DeleteStage(ByRef MyN As Integer)
            For Each O As ItemLineSegment In Items
                O.DeleteStage(MyN)
            Next
        End Sub
        Public Shared Sub InsertStage(ByRef MyN As Integer, ByRef nST As Integer, ByRef L As List(Of UtilityNetwork))
            For Each o As UtilityNetwork In L
                o.InsertStage(MyN, nST)
            Next
        End Sub
        Public Sub InsertStage(ByRef MyN As Integer, ByRef nSTMAX As Integer)
            For Each O As ItemLineSegment In Items
                O.InsertStage(MyN, nSTMAX)
            Next
        End Sub
#End Region

#Region "CHANGE UNITS"

        ''' <summary>
        ''' Rescales and optionally rounds the bolts, points and calc points of every segment.
        ''' </summary>
        Public Sub ModifyUnits(ByRef u As UnitConversion, ByRef DoRound As Boolean)
            For Each itm As ItemLineSegment In Items
                itm.ModifyUnits(u, DoRound)
            Next
        End Sub
#End Region


#Region "SUPPORT"
        ''' <summary>
        ''' Quick setup for one straight drive: works only when the network has exactly one segment.
        ''' It replaces CalcItems with two points, a start point and the end of the installed
        ''' length, and gives the first cut of the start point's first section the total soil loss
        ''' from stage stgInit.
        ''' </summary>
        Public Sub GenerateCalcItemsWiz_Simple(ByRef Ltbm As Double, ByRef Lr As Double, ByRef stgInit As Integer, ByRef Nstp As Integer, ByRef Pface As Double, ByRef GammaFase As Double, ByRef totalsoilloss As Double)
            'modified to apply total soil loss and let the program apply cut by cut volume loss
            'based on available analyses sectors
            If Items.Count = 1 Then
                Items(0).CalcItems.Clear()
                'create the first cals item by subtracting Lface+Lret*Nstp from the elevation
                Dim DXL As Double = Math.Sqrt((Items(0).Items(1).N1.x - Items(0).Items(0).N1.x) ^ 2 + (Items(0).Items(1).N1.y - Items(0).Items(0).N1.y) ^ 2 + (Items(0).Items(1).N1.z - Items(0).Items(0).N1.z) ^ 2)
                Dim DIR(2) As Double
                Dim IDIM As Integer
                IDIM = 0
                DIR(IDIM) = (Items(0).Items(1).N1.x - Items(0).Items(0).N1.x) / DXL
                IDIM = 1
                DIR(IDIM) = (Items(0).Items(1).N1.y - Items(0).Items(0).N1.y) / DXL
                IDIM = 2
                DIR(IDIM) = (Items(0).Items(1).N1.z - Items(0).Items(0).N1.z) / DXL
                Dim DLx As Double
                ' Installed length = plan length − Ltbm − Lr·Nstp. For example, 100 − 10 − 1.5·4 =
                ' 84.
                DLx = Items(0).GetPlanLength - Ltbm - Lr * Nstp

                'ItemLineSegment(0).Items(0) :start of the calculations
                Dim NSTART As ItemLinePoint
                Dim NEND As ItemLinePoint
                NSTART = New ItemLinePoint(False)
                ' The clone is made without the tag and then given a fresh one, so the calc point
                ' never shares a tag with its source point.
                NSTART = Items(0).Items(0).Clone(False)
                NSTART.TAG = UtilityNetworkTagManager.GetNextItemLinePointTag()
                NSTART.Sections = SectionForExtraction.CloneList(Items(0).Items(0).Sections)
                NSTART.Name = "StartingPoint"
                Items(0).CalcItems.Add(NSTART)
                NEND = New ItemLinePoint(False)
                NEND = Items(0).Items(0).Clone(False)
                NEND.TAG = UtilityNetworkTagManager.GetNextItemLinePointTag()
                NEND.Sections = SectionForExtraction.CloneList(Items(0).Items(0).Sections)
                NEND.Name = "end of installed length Lo"
                ' Moves the start position DLx along DIR; with DIR = (1, 0, 0) and DLx = 84 the
                ' end lies 84 units further along x.
                NEND.N1 = New sNodeCl() With {.x = NSTART.N1.x + DLx * DIR(0), .y = NSTART.N1.y + DLx * DIR(1), .z = NSTART.N1.z + DLx * DIR(2)}
                'add the sections
                For Each s As SectionForExtraction In NEND.Sections
                    ' The copied sections move by the same offset so they stay centred on NEND.
                    s.Move(DLx * DIR(0), DLx * DIR(1), DLx * DIR(2))
                Next
                Items(0).CalcItems.Add(NEND)

                'add the activation and deactivation
                Dim ITMIN As ItemLinePoint
                ITMIN = Items(0).CalcItems(0)

                'set stages
                ITMIN.Sections(0).Cuts(0).StageProperties.Add(New ItemStageProperties)
                ' The start point's first section needs at least one cut. That cut becomes active
                ' at stgInit and carries the total soil loss as both its starting and current
                ' volume loss.
                ITMIN.Sections(0).Cuts(0).StageProperties(0).MyN = stgInit
                ITMIN.Sections(0).Cuts(0).StageProperties(0).StageActiveState = ItemStageProperties.StageActiveState_Active

                ITMIN.Sections(0).Cuts(0).StageProperties(0).VolumeLossPercent = totalsoilloss
                ITMIN.Sections(0).Cuts(0).StageProperties(0).VolumeLossPercent_start = totalsoilloss
                ITMIN.Sections(0).Cuts(0).StageProperties(0).UseVolumeLoss = True

                ' The outer region of the same section becomes active one stage later, at stgInit
                ' + 1.
                ITMIN.Sections(0).outer.StageProperties.Add(New ItemStageProperties)
                ITMIN.Sections(0).outer.StageProperties(0).MyN = stgInit + 1
                ITMIN.Sections(0).outer.StageProperties(0).StageActiveState = ItemStageProperties.StageActiveState_Active
            End If
        End Sub

#End Region

    End Class
    ''' <summary>
    ''' One polyline of a network. Items are the user's vertices and CalcItems the dense points made
    ''' from them. Each segment also holds staging, a tunnel or embankment section reference and
    ''' generated rock bolts.
    ''' </summary>
    Public Class ItemLineSegment
        Public NAME As String

        Public Items As New List(Of ItemLinePoint)
        ''' <summary>
        ''' Filled by GenerateCalcItems or GenerateCalcItemsWiz_Simple. Each entry has its own
        ''' sections and stage sequence.
        ''' </summary>
        Public CalcItems As New List(Of ItemLinePoint)
        Public TAG As String
        Public SECTION_TAG As String
        ''' <summary>
        ''' When True, GetSectionTagAtItemPoint returns SECTION_TAG for every point; when False, it
        ''' returns each point's own tag.
        ''' </summary>
        Public UseSameSection As Boolean = True
        Public UseLongitudeLatitude As Boolean
        ''' <summary>
        ''' Screen hit-test path; IsSelected on it is the segment's selection state, updated by
        ''' IsDetected.
        ''' </summary>
        Public MyDP As New DetectionPath
        Public MyDPsection As New DetectionPath
        ''' <summary>
        ''' Stages listed here make the segment inactive, whatever StageProperties says; see
        ''' IsActive.
        ''' </summary>
        Public ListOfInactiveStages As New List(Of Integer)
        Public MyColor As Color = Drawing.Color.LightGray
        Public HasInstallDate As Boolean
        Public DateInstalled As Date
        Public HasRemoveDate As Boolean
        Public DateRemoved As Date

        Public StageProperties As New List(Of ItemStageProperties)
        Public GeoSectionTag As String
        ''' <summary>
        ''' Holds one of the SettlementType_ constants below; 0 takes settlement from the stage
        ''' properties.
        ''' </summary>
        Public SettlementAnalysisType As Integer = 0
        Public Const SettlementType_FromStageProp As Integer = 0
        Public Const SettlementType_From2DDesignSections As Integer = 1
        Public Const SettlementType_Ignored As Integer = 2
        Public RailLinesNumber As Integer = 0 '0=NA, 1=single track, 2=double track

        ''' <summary>
        ''' Filled by the rock bolt generators; on reading, ConnectedAtStartType is forced to 4 for
        ''' every bolt.
        ''' </summary>
        Public Bolts As New List(Of Anchor3D) 'calculated and placed in the corresponding curves
        Public TunnelInstallTemplateTag As String = ""
        ''' <summary>
        ''' Pass False for reading and cloning so no segment counter number is used up.
        ''' </summary>
        Public Sub New(SetTag As Boolean)
            If SetTag = True Then TAG = UtilityNetworkTagManager.GetNextItemLineSegmentTag()
        End Sub
#Region "DETECTION"
        ''' <summary>
        ''' Single-segment version of the network hit test: sets or clears MyDP.IsSelected and
        ''' raises ChangeHasOccured only when the flag changes.
        ''' </summary>
        Public Function IsDetected(ByRef MyX As Integer, ByRef MyY As Integer, ByRef ChangeHasOccured As Boolean) As Boolean
            Dim lastDet As Boolean = MyDP.IsSelected
            If MyDP.IsDetected(MyX, MyY) = True Then
                If lastDet = False Then
                    ChangeHasOccured = True
                    MyDP.IsSelected = True
                End If
                Return True
            Else
                If lastDet = True Then
                    MyDP.IsSelected = False
                    ChangeHasOccured = True
                End If
            End If
            Return False
        End Function
#End Region

        ''' <summary>
        ''' Replaces the points with one point per node (positions in N1), all tagged with SEC_TAG,
        ''' and sets UseSameSection. Sections are not built here.
        ''' </summary>
        Public Sub SetFromListOfProjectNodes(ByRef N As List(Of NODE), ByRef SEC_TAG As String)
            Dim nL As New List(Of ItemLinePoint)


            Items.Clear()
            UseSameSection = True
            SECTION_TAG = SEC_TAG

            For Each n1 As NODE In N
                Dim itmP As New ItemLinePoint(True)
                itmP.N1.x = n1.X
                itmP.N1.y = n1.Y
                itmP.N1.z = n1.Z
                itmP.SECTION_TAG = SEC_TAG
                Items.Add(itmP)
            Next
        End Sub
        ''' <summary>
        ''' Like SetFromListOfProjectNodes, but the coordinates go into GLOB and N1 keeps its
        ''' default.
        ''' </summary>
        Public Sub SetFromListOfLatLongNodes(ByRef N As List(Of NODE), ByRef SEC_TAG As String)
            Dim nL As New List(Of ItemLinePoint)


            Items.Clear()
            UseSameSection = True
            SECTION_TAG = SEC_TAG

            For Each n1 As NODE In N
                Dim itmP As New ItemLinePoint(True)
                itmP.GLOB.x = n1.X
                itmP.GLOB.y = n1.Y
                itmP.GLOB.z = n1.Z
                itmP.SECTION_TAG = SEC_TAG
                Items.Add(itmP)
            Next
        End Sub

        ''' <summary>
        ''' Deep copy of points, calc points, stage properties and bolts. CopyTag decides whether
        ''' the segment and point tags carry over; bolts are copied with CopyTo and True whatever
        ''' CopyTag is.
        ''' </summary>
        Public Function Clone(CopyTag As Boolean) As Object
            Dim itm As New ItemLineSegment(False)
            itm.NAME = NAME
            If CopyTag = True Then itm.TAG = TAG
            itm.UseSameSection = UseSameSection
            itm.SECTION_TAG = SECTION_TAG
            For Each p As ItemLinePoint In Items
                itm.Items.Add(p.Clone(CopyTag))
            Next
            If ListOfInactiveStages IsNot Nothing Then itm.ListOfInactiveStages.AddRange(ListOfInactiveStages)
            itm.MyColor = MyColor
            itm.HasInstallDate = HasInstallDate
            itm.HasRemoveDate = HasRemoveDate
            itm.DateInstalled = DateInstalled
            itm.DateRemoved = DateRemoved

            ' CloneList gives a new list with cloned entries, so stage edits on the copy do not
            ' reach the original.
            itm.StageProperties = ItemStageProperties.CloneList(StageProperties)
            itm.SettlementAnalysisType = SettlementAnalysisType
            itm.RailLinesNumber = RailLinesNumber
            itm.TunnelInstallTemplateTag = TunnelInstallTemplateTag
            For Each p As ItemLinePoint In CalcItems
                itm.CalcItems.Add(p.Clone(CopyTag))
            Next
            For Each b As Anchor3D In Bolts
                Dim b1 As New Anchor3D
                b.CopyTo(b1, True)
                itm.Bolts.Add(b1)
            Next


            Return itm
        End Function
        ''' <summary>
        ''' Writes each field once and each point and calc point as a repeated element
        ''' ("ItemLinePoint" or "CALCITEMS"). ReadXML tells them apart only by these names.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As System.Xml.XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "ItemLineSegment")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("NAME", NAME)
            w.WriteElementString("TAG", TAG)
            w.WriteElementString("SECTION_TAG", SECTION_TAG)
            w.WriteElementString("UseSameSection", UseSameSection)
            w.WriteElementString("UseLongitudeLatitude", UseLongitudeLatitude)
            Dim I As Integer = -1
            For Each itm As ItemLinePoint In Items
                I += 1
                itm.WriteToXML(w, I, "ItemLinePoint")
            Next
            ' Colour is saved as a signed ARGB integer and dates as OLE Automation doubles;
            ' ReadXML reverses both conversions.
            w.WriteElementString("MyColor", MyColor.ToArgb())
            WriteIntegerListToXML(w, "InactiveStages", ListOfInactiveStages, "ALL")
            w.WriteElementString("HasInstallDate", HasInstallDate)
            w.WriteElementString("HasRemoveDate", HasRemoveDate)
            w.WriteElementString("DateInstalled", DateInstalled.ToOADate)
            w.WriteElementString("DateRemoved", DateRemoved.ToOADate)
            w.WriteElementString("GeoSectionTag", GeoSectionTag)
            w.WriteElementString("SettlementAnalysisType", SettlementAnalysisType)

            ItemStageProperties.WriteXMLlist(w, StageProperties, "StageProperties")
            w.WriteElementString("RailLinesNumber", RailLinesNumber)

            w.WriteElementString("TunnelInstallTemplateTag", TunnelInstallTemplateTag)
            I = -1
            For Each p As ItemLinePoint In CalcItems
                I += 1
                p.WriteToXML(w, I, "CALCITEMS")
            Next
            Anchor3D.WriteXMLlist(w, "BOLTS", "list", Bolts)
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Clears the points, calc points, bolts and inactive stages first. Other fields keep their
        ''' values when their element is missing, and StageProperties is replaced only when its
        ''' element is present.
        ''' </summary>
        Public Sub ReadXML(ByRef wl As System.Xml.XmlNodeList)
            Items.Clear()
            CalcItems.Clear()
            Bolts.Clear()
            ListOfInactiveStages.Clear()

            For Each itmC As System.Xml.XmlNode In wl
                Select Case itmC.LocalName
                    Case "NAME"
                        NAME = itmC.InnerText
                    Case "TAG"
                        TAG = itmC.InnerText
                    Case "SECTION_TAG"
                        SECTION_TAG = itmC.InnerText
                    Case "UseSameSection"
                        UseSameSection = CBool(itmC.InnerText)
                    Case "UseLongitudeLatitude"
                        UseLongitudeLatitude = CBool(itmC.InnerText)
                    Case "MyColor"
                        ' Assigning the element text to an Integer throws on text that is not
                        ' numeric; the exception reaches readXMLString.
                        Dim MyARGB As Integer = itmC.InnerText
                        MyColor = Color.FromArgb(MyARGB)
                    Case "ItemLinePoint"
                        Dim itm As New ItemLinePoint(False)
                        Dim rx As Xml.XmlNodeList = itmC.ChildNodes
                        itm.ReadFromXML(rx)
                        Items.Add(itm)

                    Case "InactiveStages"
                        ReadIntegerListFromXML(itmC, ListOfInactiveStages)
                    Case "HasInstallDate"
                        HasInstallDate = CBool(itmC.InnerText)
                    Case "HasRemoveDate"
                        HasRemoveDate = CBool(itmC.InnerText)
                    Case "DateInstalled"
                        ' The saved OLE Automation double is turned back into a Date with
                        ' FromOADate.
                        Dim md As Double = itmC.InnerText
                        DateInstalled = DateTime.FromOADate(md)
                    Case "DateRemoved"
                        Dim md As Double = itmC.InnerText
                        DateRemoved = DateTime.FromOADate(md)

                    Case "SettlementAnalysisType"
                        SettlementAnalysisType = itmC.InnerText
                    Case "StageProperties"
                        ItemStageProperties.ReadXMLlist(itmC.ChildNodes, StageProperties)
                    Case "GeoSectionTag"
                        GeoSectionTag = itmC.InnerText
                    Case "RailLinesNumber"
                        RailLinesNumber = itmC.InnerText
                    Case "TunnelInstallTemplateTag"
                        TunnelInstallTemplateTag = itmC.InnerText
                    Case "CALCITEMS"
                        Dim itm As New ItemLinePoint(False)
                        Dim rx As Xml.XmlNodeList = itmC.ChildNodes
                        itm.ReadFromXML(rx)
                        CalcItems.Add(itm)
                    Case "BOLTS"
                        Anchor3D.ReadXMLlist(itmC.ChildNodes, Bolts)
                        For Each b As Anchor3D In Bolts
                            ' Read bolts get the same start connection type, 4, that
                            ' GenerateRockBoltsBetweenNodesWithDirection gives new bolts.
                            b.ConnectedAtStartType = 4
                        Next
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Points each vertex's section across the line and builds its section regions from tunnel
        ''' T. At interior vertices the section is turned to bisect the bend and widened by SCLX. A
        ''' point linked to a wall perimeter is also adjusted to its intersection with that wall.
        ''' </summary>
        Public Sub SetFromTunnelSection(ByRef T As TunnelSection, ByRef MyI As ProjectInformation, ByRef Linings As List(Of LiningSection))

            SECTION_TAG = T.Tag
            ' SECTION_TAG is set even when there are too few points to orient; with 0 or 1 point
            ' nothing else changes.
            If Items.Count <= 1 Then Exit Sub
            Dim TI As New TunnelInstance
            TI.GenerateRegions(T, MyI, Linings)

            Dim AngL As New List(Of Double) 'the angle that the line passes through each point
            Dim I As Integer
            Dim ANG As Double
            Dim DELANG As Double

            'Find the angles
            For I = 0 To Items.Count - 2
                ' Heading of edge I→I+1 as given by FindAnglefromX, moved into [0, 2π) by adding
                ' 2π to negative values.
                ANG = FindAnglefromX(Items(I + 1).N1.x, Items(I + 1).N1.y, Items(I).N1.x, Items(I).N1.y)
                If ANG < 0 Then ANG = DBL_2PI + ANG
                AngL.Add(ANG) 'the angle of segment i.e. seg(i)-->seg(i+1) from the X axis

            Next
            ' Repeats the last edge's heading so the list has one angle per point; the last point
            ' faces like the last edge.
            AngL.Add(ANG)

            'first find the internal angles

            Dim ANGSECTION As New List(Of Double)
            'find the signed angles of the sections
            Dim ANGALIGN As New List(Of Double)
            Dim AngZ As Double
            ' Turning each heading by −π/2 gives the direction of the section, across the line, at
            ' each point.
            AngZ = -DBL_HALF_PI
            For I = 0 To AngL.Count - 1
                ANG = AngL(I) + AngZ
                If ANG < 0 Then ANG = DBL_2PI + ANG
                ANGSECTION.Add(ANG)
            Next
            'adjust section angles to include 45degree angle (in rotation) for allowable intersection angle
            'you will slightly deflect the previous section
            ANGALIGN.Add(ANGSECTION(0))
            For I = 1 To ANGSECTION.Count - 2
                'check direction of angle change
                Dim iP As Integer = I - 1

                ' Change of section direction between the previous edge and this one; half of it
                ' puts the section on the bisector of the bend.
                ANG = GetAngleFromVectors(ANGSECTION(iP), ANGSECTION(I))

                DELANG = 0.5 * ANG

                ' The section is widened so it still spans the full width across the bend. If the
                ' change is 60°, DELANG is 30° and SCLX = 1/cos 30° ≈ 1.155. The cap of 2 is
                ' reached at a change of 120° and holds for anything sharper.
                Items(I).SCLX = 1 / Math.Abs(Math.Cos(DELANG))
                If Items(I).SCLX > 2 Then Items(I).SCLX = 2
                ' Bisector angle measured from the previous edge's section direction, wrapped back
                ' into [0, 2π].
                Dim ANGIN As Double = ANGSECTION(iP) + DELANG
                If ANGIN < 0 Then
                    ANGIN = DBL_2PI + ANGIN
                ElseIf ANGIN > DBL_2PI Then
                    ANGIN = ANGIN - DBL_2PI
                End If
                ANGALIGN.Add(ANGIN)
            Next
            'add the last segment
            ANGALIGN.Add(ANGSECTION(AngL.Count - 1))

            Dim iGR As New List(Of Integer)

            ' For shape type 0, region types 3 and 2 go in the exclusion list, so
            ' SetSectionFromTunnelInstance does not build those regions. For other shapes the list
            ' is empty and every region is built.
            If T.SHAPE_TYPE = 0 Then
                iGR.Add(3)
                iGR.Add(2)
            End If



            For I = 0 To Items.Count - 1
                Dim Mp As ItemLinePoint = Items(I)

                ' DIR is horizontal (z = 0) and holds the section angle this point ended up with;
                ' the section regions are built around it.
                Mp.DIR.x = Math.Cos(ANGALIGN(I))
                Mp.DIR.y = Math.Sin(ANGALIGN(I))
                Mp.DIR.z = 0

                ' Without a wall link the section comes straight from the tunnel instance. With
                ' one, the section is built first and then the edge next to this point is adjusted
                ' against that wall.
                If Mp.ConnectedWallPerimeterTag = "" Then
                    Mp.SetSectionFromTunnelInstance(TI, iGR)
                Else
                    'find the line segment(equation)
                    Dim wp As WallPerimeter = Project3D.ReturnWallPerimeterByTag(Mp.ConnectedWallPerimeterTag)
                    If wp Is Nothing Then
                        Mp.ConnectedWallPerimeterTag = ""
                        Mp.SetSectionFromTunnelInstance(TI, iGR)
                        ' A wall tag that no longer resolves is cleared, and the loop ends here,
                        ' so later points keep their previous DIR and sections.
                        Exit For
                    End If
                    Mp.SetSectionFromTunnelInstance(TI, iGR)
                    'find out the segments that intersect
                    Dim iN1 As Integer
                    Dim iN2 As Integer
                    iN2 = I
                    iN1 = I - 1
                    Dim iPir As New List(Of Integer)
                    ' For the first point the edge is passed as (1, 0) rather than (0, 1); every
                    ' other point passes the edge that ends at it, (I − 1, I).
                    If I = 0 Then
                        iN2 = 0
                        iN1 = 1

                        Call WizardDeepEX3D.AdjustTunnel3DforIntersectionWithWall(Items(iN1), Items(iN2), wp, Project3D, iPir)
                    Else
                        Call WizardDeepEX3D.AdjustTunnel3DforIntersectionWithWall(Items(iN1), Items(iN2), wp, Project3D, iPir)
                    End If
                End If
            Next
        End Sub
        ''' <summary>
        ''' Embankment counterpart of SetFromTunnelSection: interior sections lie along the bisector
        ''' of the two edge directions, with an uncapped SCLX. Every section gets the trapezoid
        ''' profile from SetSectionFromEmbankmentTemplate.
        ''' </summary>
        Public Sub SetFromEmbankmentSection(ByRef T As EmbankmentTemplate, ByRef MyI As ProjectInformation)

            SECTION_TAG = T.TAG
            If Items.Count <= 1 Then Exit Sub

            Dim AngL As New List(Of Double) 'the angle that the line passes through each point
            Dim I As Integer
            Dim ANG As Double
            Dim DELANG As Double

            'Find the angles
            For I = 0 To Items.Count - 2
                ANG = FindAnglefromX(Items(I + 1).N1.x, Items(I + 1).N1.y, Items(I).N1.x, Items(I).N1.y)
                AngL.Add(ANG) 'the angle of segment i.e. seg(i)-->seg(i+1) from the X axis

            Next
            AngL.Add(ANG)
            'first find the internal angles
            Dim ANGSECTION As New List(Of Double)
            'find the signed angles of the sections
            Dim AngZ As Double
            AngZ = -DBL_HALF_PI
            ' The first point faces across its first edge: heading − π/2, with no wrapping.
            ANGSECTION.Add(AngL(0) + AngZ)
            For I = 1 To AngL.Count - 2
                Dim XAV As Double
                XAV = 0.5 * (AngL(I) + AngL(I - 1)) + AngZ
                DELANG = 0.5 * (AngL(I) - AngL(I - 1))
                ' No cap here, unlike the tunnel case. A 90° heading change gives DELANG 45° and
                ' SCLX ≈ 1.414.
                Items(I).SCLX = 1 / Math.Abs(Math.Cos(DELANG))
                'find the x
                Dim DX As Double
                Dim DY As Double
                Dim D As Double
                ' Adding the two edge unit vectors gives the bisector of the bend, so headings of
                ' 0 and 90° give an angle of 45°. Because this is built from vectors, it does not
                ' depend on how the headings wrap around 2π.
                DX = Math.Cos(AngL(I)) + Math.Cos(AngL(I - 1))
                DY = Math.Sin(AngL(I)) + Math.Sin(AngL(I - 1))
                D = Math.Sqrt(DX ^ 2 + DY ^ 2)

                XAV = FindAnglefromX(DX, DY, 0, 0) + AngZ
                ANGSECTION.Add(XAV)
            Next
            Dim J As Integer
            J = AngL.Count - 1
            ANGSECTION.Add(AngL(J) + AngZ)

            Dim iGR As New List(Of Integer)
            iGR.Add(3)
            iGR.Add(2)
            Dim ANGEX As Double

            ' 15 is passed as the depth H of the embankment profile, so every section here is 15
            ' length units deep.
            ANGEX = 15

            For I = 0 To Items.Count - 1
                Dim Mp As ItemLinePoint = Items(I)

                Mp.DIR.x = Math.Cos(ANGSECTION(I))
                Mp.DIR.y = Math.Sin(ANGSECTION(I))
                Mp.DIR.z = 0

                Mp.SetSectionFromEmbankmentTemplate(T, ANGEX)

            Next
        End Sub

#Region "ACTIVE/INACTIVE STAGES"
        ''' <summary>
        ''' Any stage in ListOfInactiveStages means inactive. Otherwise the latest defined state at
        ''' or before MyN decides. With no stage data at all the segment counts as active, and
        ''' before its first activation it counts as inactive (see
        ''' ReturnItemFromStageAndBeyondWithDefinedActiveState).
        ''' </summary>
        Public Function IsActive(ByRef MyN As Integer) As Boolean
            If ListOfInactiveStages.Contains(MyN) = True Then Return False
            Dim itm As ItemStageProperties = ItemStageProperties.ReturnItemFromStageAndBeyondWithDefinedActiveState(StageProperties, MyN)
            If itm Is Nothing Then Return True
            If itm.StageActiveState > ItemStageProperties.StageActiveState_Inactive Then
                Return True
            End If


            Return False
        End Function
        ''' <summary>
        ''' Lining state uses StageActiveState_Lining, and with no lining data at all it defaults to
        ''' inactive, the opposite of IsActive.
        ''' </summary>
        Public Function IsActive_Lining(ByRef MyN As Integer) As Boolean
            If ListOfInactiveStages.Contains(MyN) = True Then Return False
            Dim itm As ItemStageProperties = ItemStageProperties.ReturnItemFromStageAndBeyondWithDefinedActiveState_lining(StageProperties, MyN)
            If itm Is Nothing Then Return False
            If itm.StageActiveState_Lining > ItemStageProperties.StageActiveState_Inactive Then
                Return True
            End If


            Return False
        End Function

        ''' <summary>
        ''' Needs the segment and both end points active at stage MyN; any one of them being
        ''' inactive gives False.
        ''' </summary>
        Public Function IsActiveGeneral(ByRef MyN As Integer, ByRef t1 As ItemLinePoint, ByRef t2 As ItemLinePoint) As Boolean
            'item is generally active is the line and the two points are active
            Dim B As Boolean
            Dim bt1, bt2 As Boolean

            B = IsActive(MyN)
            If B = False Then Return False

            bt1 = t1.IsActive(MyN)
            bt2 = t2.IsActive(MyN)
            If bt1 = False Or bt2 = False Then Return False 'one point is not active

            Return True

        End Function
        ''' <summary>
        ''' Inclusive range, so (3, 5) removes stages 3, 4 and 5 from the inactive list;
        ''' DeactivateFromStage adds them without creating duplicates.
        ''' </summary>
        Public Sub ActivateFromStage(ByRef MyN1 As Integer, ByRef MyN2 As Integer)
            For I As Integer = MyN1 To MyN2
                If ListOfInactiveStages.Contains(I) = True Then ListOfInactiveStages.Remove(I)
            Next
        End Sub
        Public Sub DeactivateFromStage(ByRef MyN1 As Integer, ByRef MyN2 As Integer)
            For I As Integer = MyN1 To MyN2
                If ListOfInactiveStages.Contains(I) = False Then ListOfInactiveStages.Add(I)
            Next
        End Sub
#End Region

#Region "ReturnItemProperties"
        ''' <summary>
        ''' The point's own stage list is searched first and the segment's second, so an entry on a
        ''' point overrides the segment's.
        ''' </summary>
        Public Function ReturnItemLinePointStageProperties(ByRef MyN As Integer, ByRef itm As ItemLinePoint) As ItemStageProperties
            Dim p As ItemStageProperties
            'first search point properties
            p = ItemStageProperties.ReturnItemFromStageAndBeyond(itm.StageProperties, MyN)
            If p IsNot Nothing Then Return p

            p = ItemStageProperties.ReturnItemFromStageAndBeyond(StageProperties, MyN)
            If p IsNot Nothing Then Return p

            Return Nothing
        End Function

        ''' <summary>
        ''' Same lookup order, restricted to entries with UseVolumeLoss set.
        ''' </summary>
        Public Function ReturnItemLinePointStagePropertiesWithSpecifiedVolumeLoss(ByRef MyN As Integer, ByRef itm As ItemLinePoint) As ItemStageProperties
            Dim p As ItemStageProperties
            'first search point properties
            p = ItemStageProperties.ReturnItemFromStageAndBeyondWithVolumeLoss(itm.StageProperties, MyN)
            If p IsNot Nothing Then Return p

            p = ItemStageProperties.ReturnItemFromStageAndBeyondWithVolumeLoss(StageProperties, MyN)
            If p IsNot Nothing Then Return p

            Return Nothing
        End Function


        ''' <summary>
        ''' Same lookup order, restricted to entries with HasConsolidationTime set.
        ''' </summary>
        Public Function ReturnItemLinePointStagePropertiesWithSpecifiedConsolidationTime(ByRef MyN As Integer, ByRef itm As ItemLinePoint) As ItemStageProperties
            Dim p As ItemStageProperties
            'first search point properties
            p = ItemStageProperties.ReturnItemFromStageAndBeyondWithConsolidationTime(itm.StageProperties, MyN)
            If p IsNot Nothing Then Return p

            p = ItemStageProperties.ReturnItemFromStageAndBeyondWithConsolidationTime(StageProperties, MyN)
            If p IsNot Nothing Then Return p

            Return Nothing
        End Function
        ''' <summary>
        ''' Same lookup order, restricted to entries whose DrainageMode is Drained.
        ''' </summary>
        Public Function ReturnItemLinePointStagePropertiesWithSpecifiedDrawDownConditions(ByRef MyN As Integer, ByRef itm As ItemLinePoint) As ItemStageProperties
            Dim p As ItemStageProperties
            'first search point properties
            p = ItemStageProperties.ReturnItemFromStageAndBeyondWithDrawDown(itm.StageProperties, MyN)
            If p IsNot Nothing Then Return p

            p = ItemStageProperties.ReturnItemFromStageAndBeyondWithDrawDown(StageProperties, MyN)
            If p IsNot Nothing Then Return p

            Return Nothing
        End Function

#End Region

        ''' <summary>
        ''' Tests the line N1–N2 against each edge in turn and collects the crossing nodes in edge
        ''' order. With fewer than two points there are no edges, and an empty list is returned.
        ''' </summary>
        Public Function ListOfIntersectionPointsWithLine(ByRef N1 As NODE, ByRef N2 As NODE) As List(Of NODE)
            Dim mp As New List(Of NODE)
            If Items.Count <= 1 Then Return mp
            Dim N As Integer
            For N = 1 To Items.Count - 1
                Dim N3 As New NODE(False)
                If LineSegmentsIntesect(N1, N2, scNodeCLtoNode(Items(N - 1).N1), scNodeCLtoNode(Items(N).N1), N3) = True Then
                    mp.Add(N3)
                End If
            Next
            Return mp
        End Function
        Public Function ListOfIntersectionPointsWithLineWithItemList(ByRef N1 As NODE, ByRef N2 As NODE, ByRef ItmList As List(Of Integer)) As List(Of NODE)
            Dim mp As New List(Of NODE)
            If Items.Count <= 1 Then Return mp
            Dim N As Integer
            For N = 1 To Items.Count - 1
                Dim N3 As New NODE(False)
                If LineSegmentsIntesect(N1, N2, scNodeCLtoNode(Items(N - 1).N1), scNodeCLtoNode(Items(N).N1), N3) = True Then
                    ' z is interpolated by the plan distance along the edge. An edge from z = 0 to
                    ' z = 10 with plan length 20, crossed 5 from its start, gives z = 0 + 10·5/20
                    ' = 2.5. The edge's start index goes into ItmList, which the caller provides.
                    N3.Z = Items(N - 1).N1.z + (Items(N).N1.z - Items(N - 1).N1.z) * DistanceNodeToScNodePlan(N3, Items(N - 1).N1) / DistanceNodeToScNodePlan(Items(N).N1, Items(N - 1).N1)
                    mp.Add(N3)
                    ItmList.Add(N - 1)
                End If
            Next
            Return mp
        End Function
        ''' <summary>
        ''' Like ListOfIntersectionPointsWithLineWithItemList, but drops crossings that are too
        ''' shallow.
        ''' </summary>
        Public Function ListOfIntersectionPointsWithLineWithItemListWithThetaLimit(ByRef N1 As NODE, ByRef N2 As NODE, ByRef ItmList As List(Of Integer), ByRef THETARADlimit As Double) As List(Of NODE)
            Dim mp As New List(Of NODE)
            If Items.Count <= 1 Then Return mp
            Dim N As Integer
            For N = 1 To Items.Count - 1
                Dim N3 As New NODE(False)
                If LineSegmentsIntesect(N1, N2, scNodeCLtoNode(Items(N - 1).N1), scNodeCLtoNode(Items(N).N1), N3) = True Then
                    'check angle
                    Dim THETA As Double = FindAngle_From3Points(N1, N3, scNodeCLtoNode(Items(N - 1).N1))
                    ' Compares |sin| values, so the test is symmetric about 90°. With a 30° limit
                    ' (sin 0.5), crossings at 20° or 160° are dropped and a crossing at 90° is
                    ' kept.
                    If Math.Abs(Math.Sin(THETA)) > Math.Abs(Math.Sin(THETARADlimit)) Then
                        N3.Z = Items(N - 1).N1.z + (Items(N).N1.z - Items(N - 1).N1.z) * DistanceNodeToScNodePlan(N3, Items(N - 1).N1) / DistanceNodeToScNodePlan(Items(N).N1, Items(N - 1).N1)
                        mp.Add(N3)
                        ItmList.Add(N - 1)
                    End If
                End If
            Next
            Return mp
        End Function

        ''' <summary>
        ''' Distance in the xy plane only; z is ignored.
        ''' </summary>
        Private Function DistanceNodeToScNodePlan(ByRef nD As NODE, ByRef sN As sNodeCl) As Double
            Return Math.Sqrt((nD.X - sN.x) ^ 2 + (nD.Y - sN.y) ^ 2)
        End Function
        Private Function DistanceNodeToScNodePlan(ByRef nD As sNodeCl, ByRef sN As sNodeCl) As Double
            Return Math.Sqrt((nD.x - sN.x) ^ 2 + (nD.y - sN.y) ^ 2)
        End Function

        Public Function scNodeCLtoNode(ByRef n As sNodeCl) As NODE
            Dim N1 As New NODE(False)
            N1.X = n.x
            N1.Y = n.y
            N1.Z = n.z
            Return N1

        End Function
        ''' <summary>
        ''' An out-of-range index returns "" only when UseSameSection is False; with it True, any
        ''' index returns SECTION_TAG.
        ''' </summary>
        Public Function GetSectionTagAtItemPoint(ByRef iP As Integer) As String
            'return the geometric attributes of the section with index iP
            'if item.usesamesection=true return section_tag of the item, else returns the section tag of the item line point
            If UseSameSection = True Then Return SECTION_TAG
            If iP < 0 Or iP > Items.Count - 1 Then Return ""
            Return Items(iP).SECTION_TAG

        End Function
        ''' <summary>
        ''' Sum of the plan edge lengths; 0 with fewer than two points.
        ''' </summary>
        Public Function GetPlanLength() As Double
            If Items.Count <= 1 Then Return 0
            Dim DX As Double
            For I As Integer = 1 To Items.Count - 1
                DX += DistanceNodeToScNodePlan(Items(I).N1, Items(I - 1).N1)
            Next
            Return DX
        End Function
        ''' <summary>
        ''' Plan length from the first point to point iPT. iPT = 0 gives 0; iPT past the last point
        ''' throws.
        ''' </summary>
        Public Function GetPlanLengthAtPointIndex(ByRef iPT As Integer) As Double
            'return plan length covered by index ipt
            If Items.Count <= 1 Then Return 0
            Dim DX As Double
            For I As Integer = 1 To iPT
                DX += DistanceNodeToScNodePlan(Items(I).N1, Items(I - 1).N1)
            Next
            Return DX
        End Function

        ''' <summary>
        ''' Walks the edges adding up plan length until LPOS is reached, then interpolates x, y and
        ''' z on that edge and puts the edge's start index in iPOS. Points (0,0), (3,4), (3,10) with
        ''' LPOS 7 give the second edge, 2 along it: (3, 6), iPOS 1. Nothing is returned past the
        ''' end.
        ''' </summary>
        Public Function GetNodeAtStation(ByRef LPOS As Double, ByRef iPOS As Integer) As sNodeCl
            If Items.Count <= 1 Then Return Nothing
            Dim Lx As Double
            Dim PREVLx As Double
            Dim didx As Double
            For I As Integer = 1 To Items.Count - 1
                Lx += DistanceNodeToScNodePlan(Items(I).N1, Items(I - 1).N1)
                If LPOS <= Lx Then
                    didx = LPOS - PREVLx
                    Dim D As Double = DistanceNodeToScNodePlan(Items(I).N1, Items(I - 1).N1)
                    Dim N1 As New sNodeCl
                    N1.x = Items(I - 1).N1.x + (Items(I).N1.x - Items(I - 1).N1.x) * didx / D
                    N1.y = Items(I - 1).N1.y + (Items(I).N1.y - Items(I - 1).N1.y) * didx / D
                    N1.z = Items(I - 1).N1.z + (Items(I).N1.z - Items(I - 1).N1.z) * didx / D
                    iPOS = I - 1
                    Return N1
                End If
                PREVLx = Lx
            Next
            Return Nothing 'lpos is greater that the contaied length
        End Function

        ''' <summary>
        ''' Same station search as GetNodeAtStation, but it also interpolates DIR, SCLX and SCLY
        ''' linearly. DIR is not normalised and no sections are built for the point returned.
        ''' </summary>
        Public Function GetItemLinePointBasicDimensionsAtStation(ByRef LPOS As Double, ByRef iPOS As Integer) As ItemLinePoint
            If Items.Count <= 1 Then Return Nothing
            Dim Lx As Double
            Dim PREVLx As Double
            Dim didx As Double
            For I As Integer = 1 To Items.Count - 1
                Lx += DistanceNodeToScNodePlan(Items(I).N1, Items(I - 1).N1)
                If LPOS <= Lx Then
                    didx = LPOS - PREVLx
                    Dim D As Double = DistanceNodeToScNodePlan(Items(I).N1, Items(I - 1).N1)
                    Dim N1 As New sNodeCl
                    N1.x = Items(I - 1).N1.x + (Items(I).N1.x - Items(I - 1).N1.x) * didx / D
                    N1.y = Items(I - 1).N1.y + (Items(I).N1.y - Items(I - 1).N1.y) * didx / D
                    N1.z = Items(I - 1).N1.z + (Items(I).N1.z - Items(I - 1).N1.z) * didx / D
                    iPOS = I - 1
                    Dim itm As New ItemLinePoint(False)
                    itm.N1 = N1.clone
                    itm.DIR.x = Items(I - 1).DIR.x + (Items(I).DIR.x - Items(I - 1).DIR.x) * didx / D
                    itm.DIR.y = Items(I - 1).DIR.y + (Items(I).DIR.y - Items(I - 1).DIR.y) * didx / D
                    itm.DIR.z = Items(I - 1).DIR.z + (Items(I).DIR.z - Items(I - 1).DIR.z) * didx / D
                    itm.SCLX = Items(I - 1).SCLX + (Items(I).SCLX - Items(I - 1).SCLX) * didx / D
                    itm.SCLY = Items(I - 1).SCLY + (Items(I).SCLY - Items(I - 1).SCLY) * didx / D
                    Return itm
                End If
                PREVLx = Lx
            Next
            Return Nothing 'lpos is greater that the contaied length
        End Function


        ''' <summary>
        ''' Largest stage number found in point, calc point and segment stage data.
        ''' </summary>
        Public Function ReturnMaxNumberOfStages() As Integer
            Dim MyN As Integer = 0

            For Each itm As ItemLinePoint In Items
                MyN = Math.Max(MyN, itm.ReturnMaxNumberOfStages)
            Next
            For Each itm As ItemLinePoint In CalcItems
                MyN = Math.Max(MyN, itm.ReturnMaxNumberOfStages)
            Next
            For Each itm As ItemStageProperties In StageProperties
                MyN = Math.Max(MyN, itm.MyN)
            Next
            Return MyN
        End Function
        ''' <summary>
        ''' Copies each point's N1 into a new Node3D, giving a Node3D list to pass to
        ''' GetStationXposAtnode.
        ''' </summary>
        Public Function ReturnNodeList() As List(Of Node3D)
            Dim N As New List(Of Node3D)
            For Each itm As ItemLinePoint In Items
                N.Add(New Node3D() With {.X = itm.N1.x, .Y = itm.N1.y, .Z = itm.N1.z})
            Next
            Return N
        End Function
        Public Function GetStationXposAtnode(ByRef nInter As Node3D, ByRef v As List(Of Node3D)) As Double
            Return SubwayAlignment.GetNodeStationAtProjectionGeneral(nInter, v)
        End Function


        ''' <summary>
        ''' Rebuilds CalcItems: each edge's start point, evenly spaced intermediate copies of its
        ''' section, and finally the last point. Each item gets a stage sequence, and with
        ''' SequenceMode 1 bolts come from the tunnel install template. nSTART is ByRef and is
        ''' advanced by the stage sequencing, so successive calc points are excavated in successive
        ''' stages.
        ''' </summary>
        Public Sub GenerateCalcItems(ByRef DX As Double, ByRef nSTART As Integer, SequenceMode As Integer, UseInternal As Boolean, InternalPressure As Double, ByRef UseVolLoss As Double, ByRef VolLoss As Double, ByRef TunnelTag As String, ByRef IgnoreStaging As Boolean)
            'The start is considered stage 1
            CalcItems.Clear()
            Dim N As Integer = 0
            'modified to regroup by using tunnel (or shaft) install sequence
            Dim TunTemp As TunnelInstallTemplate = Nothing
            If SequenceMode = 1 Then TunTemp = TunnelInstallTemplate.ReturnBasedOnTag(TunnelInstallTemplateTag, Project3D.TunnelInstallTemplates)

            For I As Integer = 0 To Items.Count - 2
                Dim dxL As Double = Node_Distance(Items(I).N1, Items(I + 1).N1)
                ' CInt rounds to the nearest integer, with halves going to the even number. An
                ' edge of 10 with DX = 3 gives 3 steps of 3.333 and intermediate points at 3.33
                ' and 6.67.
                Dim NSTEPS As Integer = CInt(dxL / DX)
                Dim DLstep As Double = dxL / NSTEPS
                Dim ItmS As New ItemLinePoint(False)
                ItmS = Items(I).Clone(False)
                ItmS.TAG = UtilityNetworkTagManager.GetNextItemLinePointTag()
                ' The start point of each edge carries its own sections, cloned. The stage
                ' sequence applied next may advance nSTART.
                ItmS.Sections = SectionForExtraction.CloneList(Items(I).Sections)
                'add staging information
                If IgnoreStaging = False Then ItmS.SetStageSequence(nSTART, SequenceMode, UseInternal, InternalPressure, UseVolLoss, VolLoss, TunTemp)

                N += 1
                ' Names follow the form "P0-1-seg 0"; intermediate points use their step number
                ' and the final point is "P<last> last item".
                ItmS.Name = "P" & I & "-" & I + 1 & "-seg 0"
                CalcItems.Add(ItmS)
                Dim UseSameAngleForInterSegPoints As Boolean = False
                If ItmS.SCLX <> Items(I + 1).SCLX Or ItmS.SCLY <> Items(I + 1).SCLY Then
                    UseSameAngleForInterSegPoints = True
                End If

                ' Angle across edge I→I+1, moved into [0, 2π).
                Dim ANGI As Double = FindAnglefromX(Items(I).N1, Items(I + 1).N1) - DBL_HALF_PI
                If ANGI < 0 Then ANGI += DBL_2PI
                Dim ItmN As New ItemLinePoint(False)
                ItmN = Items(I).Clone(False)

                Dim ANGO As Double = FindAnglefromX(0, 0, ItmN.DIR.x, ItmN.DIR.y)
                Dim ANGS As Double = ItmN.ReturnSectionDirectionRAD
                Dim DANG As Double = ANGS - ANGI
                Dim SCL As Double = Math.Abs(Math.Cos(DANG))
                ' The template for intermediate points is turned to sit square to this edge. It is
                ' scaled by |cos| of the difference between its section angle and that direction,
                ' and only when that value, rounded to 5 decimals, is below 1.
                If Math.Round(SCL, 5) < 1 Then ItmN.RotateAndScaleToDirection(ANGI, SCL)

                For J As Integer = 1 To NSTEPS - 1
                    'add the intermediate points
                    Dim NNx As New Node3D
                    If Find_NodeBetweenNodes3D_FULL(Items(I).N1, Items(I + 1).N1, J * DLstep, NNx, True) = True Then
                        Dim ItmN1 As New ItemLinePoint(False)
                        ItmN1 = ItmN.Clone(False)
                        ItmN1.TAG = UtilityNetworkTagManager.GetNextItemLinePointTag()
                        ItmN1.N1 = New sNodeCl() With {.x = NNx.X, .y = NNx.Y, .z = NNx.Z}
                        ItmN1.Name = "P" & I & "-" & I + 1 & "-seg " & J
                        'move
                        NNx.X -= Items(I).N1.x
                        NNx.Y -= Items(I).N1.y
                        NNx.Z -= Items(I).N1.z
                        ' NNx now holds the offset from the edge's start point, so each cloned
                        ' section moves from the start point to the intermediate point.
                        For Each s As SectionForExtraction In ItmN1.Sections
                            s.Move(NNx.X, NNx.Y, NNx.Z)
                        Next
                        ' Saves the start stage before SetStageSequence advances nSTART, so the
                        ' bolts for this point start at the stage where it is excavated.
                        Dim sNst As Integer = nSTART
                        If IgnoreStaging = False Then ItmN1.SetStageSequence(nSTART, SequenceMode, UseInternal, InternalPressure, UseVolLoss, VolLoss, TunTemp)

                        CalcItems.Add(ItmN1)
                        If SequenceMode = 1 Then
                            If TunTemp IsNot Nothing Then
                                If TunTemp.Bolts.Count > 0 Then

                                    Dim mpi As New List(Of Integer)
                                    mpi.Add(0)
                                    mpi.Add(1)
                                    Dim iB1 As Integer = 0
                                    ' Bolts connect the point just added with the calc point
                                    ' before it, which for the first intermediate point is the
                                    ' edge's start point.
                                    Dim nCKI1 As Integer = CalcItems.Count - 2
                                    Dim nCKI2 As Integer = CalcItems.Count - 1

                                    ' Region types 0 and 1 are searched for the bolt heads, and
                                    ' activity is filled in up to nSTART plus the template's stage
                                    ' count.
                                    Dim BL As List(Of Anchor3D) = GenerateRockBoltsBetweenTunnelItemsUsingTunnelTemplate(CalcItems(nCKI1), CalcItems(nCKI2), sNst, mpi, iB1, TunnelTag, TunTemp, nSTART + TunTemp.Nstages)
                                    If BL IsNot Nothing Then
                                        If BL.Count > 0 Then
                                            Bolts.AddRange(BL)

                                        End If
                                    End If

                                End If
                            End If
                        End If
                    End If
                Next
            Next
            ' The final point is a clone of the last point with its own sections; it gets staging
            ' but no bolts.
            Dim ITM As New ItemLinePoint(False)
            Dim IMAXx As Integer = Items.Count - 1
            ITM = Items(IMAXx).Clone(False)
            ITM.TAG = UtilityNetworkTagManager.GetNextItemLinePointTag()
            ITM.Sections = SectionForExtraction.CloneList(Items(IMAXx).Sections)
            If IgnoreStaging = False Then ITM.SetStageSequence(nSTART, SequenceMode, UseInternal, InternalPressure, UseVolLoss, VolLoss, TunTemp)

            ITM.Name = "P" & IMAXx & " last item"
            CalcItems.Add(ITM)
        End Sub

        ''' <summary>
        ''' Returns the first calc point that matches point iITEM in plan position, or −1 when there
        ''' are no calc points or none matches.
        ''' </summary>
        Public Function FindClosestCalcItemIndex(ByRef iITEM As Integer) As Integer
            'return the closest calc item index to the ITEM
            If CalcItems.Count = 0 Then Return -1
            For I As Integer = 0 To CalcItems.Count - 1
                If NodesMatchPlan(Items(iITEM).N1, CalcItems(I).N1, True) = True Then Return I
            Next
            Return -1
        End Function
        ''' <summary>
        ''' Nearest point by plan distance; a tie keeps the lower index, and an empty list gives −1.
        ''' </summary>
        Public Function FindClosestItemPointIndex(ByRef NPT As sNodeCl) As Integer
            'returns the closest item point index to  NPT
            If Items.Count = 0 Then Return -1
            If Items.Count = 1 Then Return 0
            Dim CLOSEST_INDEX As Integer = 0
            Dim MIND As Double = Node_DistancePlan(Items(0).N1, NPT)
            Dim D As Double = 0
            For I As Integer = 1 To Items.Count - 1
                D = Node_DistancePlan(Items(I).N1, NPT)
                If D < MIND Then
                    MIND = D
                    CLOSEST_INDEX = I
                End If
            Next
            Return CLOSEST_INDEX

        End Function

#Region "ROCK BOLTS"
        ''' <summary>
        ''' Makes bolts along the whole list of points. One set of angles is worked out from the
        ''' tunnel section of the first point, then each consecutive pair of points is passed to the
        ''' pair overload.
        ''' </summary>
        Public Function GenerateRockBoltsBetweenTunnelItems(ByRef L As List(Of ItemLinePoint), ByRef Spacing As Double, IncludedSectionTypes As List(Of Integer), ByRef iB1 As Integer, ByRef TUNNTAG As String, ByRef TBindx As Integer, ByRef Lfree As Double, ByRef Lfix As Double, ByRef nST As Integer) As List(Of Anchor3D)
            'This will generate bolts around the whole tunnel based on the points of segments
            Dim boltL As New List(Of Anchor3D)
            'FindThetalimitForRockBoltGeneration, find the item link point with the lowest number of intersections
            'but consider it for the sections that are selected
            'obtain the section From the first item

            If L.Count <= 1 Then Return boltL
            Dim ANGLISTSEG As List(Of Double) = Nothing
            Dim T As TunnelSection = TunnelSection.ReturnBasedOnTag(L(0).SECTION_TAG, Project3D.TunnelSections)
            If T IsNot Nothing Then
                Dim IT As New TunnelInstance
                IT.GenerateRegions(T, Project3D.GeneralInfo, Project3D.Linings)
                'find the maximum x,ymin and ymax
                Dim XMAX As Double = IT.GetMaxX()
                Dim XMIN As Double = IT.GetMinX()
                Dim YMAX As Double = IT.GetMaxY()
                Dim YMIN As Double = IT.GetMinY()
                ' π·(width + height) is used as an area, so R = √(width + height). A 6 × 6 section
                ' gives R ≈ 3.46 and a circumference of about 21.8. With spacing 1.5 that is N =
                ' 15 and an angle step of about 0.419 rad.
                Dim A As Double = DBL_PI * (XMAX - XMIN + YMAX - YMIN)
                Dim R As Double = Math.Sqrt(A / DBL_PI)
                Dim N As Integer = CInt(DBL_2PI * R / Spacing)
                Dim DTHETA As Double = DBL_2PI / N
                Dim Theta As Double
                ANGLISTSEG = New List(Of Double)
                ' Angles run from π/2 down to 0 and then from just above π/2 up to π, so only the
                ' upper half of the section gets bolts. If the section tag is not found, the list
                ' stays Nothing and the pair overload uses its own fixed angles.
                For Theta = DBL_HALF_PI To 0 Step -DTHETA
                    ANGLISTSEG.Add(Theta)
                Next
                For Theta = DBL_HALF_PI + DTHETA To DBL_PI Step DTHETA
                    ANGLISTSEG.Add(Theta)
                Next

            End If


            'use local seg
            For I As Integer = 0 To L.Count - 2

                Dim bl1 As New List(Of Anchor3D)
                ' Bolts from each pair are tagged with the index of the pair's first point before
                ' being added to the result.
                bl1 = GenerateRockBoltsBetweenTunnelItems(L(I), L(I + 1), Spacing, IncludedSectionTypes, iB1, TUNNTAG, TBindx, Lfree, Lfix, nST, ANGLISTSEG)
                If bl1.Count > 0 Then
                    Call Anchor3D.SetTunnelCalcItemIndexToList(bl1, I)
                    boltL.AddRange(bl1)
                End If
            Next
            Return boltL
        End Function
        ''' <summary>
        ''' For each angle, finds where a ray from each point's centre leaves the included regions
        ''' and fills the line between those two exits with bolts. Angles that either point cannot
        ''' hit are skipped. All bolts are then tagged with this segment, t1's tag and the tunnel
        ''' tag.
        ''' </summary>
        Public Function GenerateRockBoltsBetweenTunnelItems(ByRef t1 As ItemLinePoint, ByRef t2 As ItemLinePoint, ByRef Spacing As Double, IncludedSectionTypes As List(Of Integer), ByRef iB1 As Integer, ByRef TUNNTAG As String, ByRef TBindx As Integer, ByRef Lfree As Double, ByRef Lfix As Double, ByRef nST As Integer, Optional AngL2 As List(Of Double) = Nothing) As List(Of Anchor3D)
            'generates bolts along all directions starting from discrete angles or passed angles AngL2
            Dim BL As New List(Of Anchor3D)
            'find intersections with perimeters of the included sections
            'if no list is defined, then select the almost free directions
            Dim ANGSTEP As Double = 0.3141592653589793
            Dim AngL As New List(Of Double)
            If AngL2 IsNot Nothing Then
                AngL.AddRange(AngL2)
            Else

                ' With no angles given, a fixed step of about 0.314 rad gives about six angles
                ' from π/2 down to 0 and about five more from π/2 up to π.
                For Theta = DBL_HALF_PI To 0 Step -ANGSTEP
                    AngL.Add(Theta)
                Next
                For Theta = DBL_HALF_PI + ANGSTEP To DBL_PI Step ANGSTEP
                    AngL.Add(Theta)
                Next
            End If

            For Each Zangl As Double In AngL
                Dim nO As New Node3D

                Dim IS1 As Integer = -1
                Dim IS2 As Integer = -1
                ' The exit point of the farthest region hit at this angle. nO gets the normal
                ' there and IS1 the stage at which that region is activated.
                Dim NX1 As Node3D = t1.LocateOutsideNodeAtDirectionalAngle(IncludedSectionTypes, Zangl, nO, IS1)

                If NX1 IsNot Nothing Then
                    Dim nO1 As New Node3D

                    Dim NX2 As Node3D = t2.LocateOutsideNodeAtDirectionalAngle(IncludedSectionTypes, Zangl, nO1, IS2)
                    If nO1 IsNot Nothing And NX2 IsNot Nothing Then
                        ' The angle is passed in degrees, rounded to 3 decimals; it is stored on
                        ' each bolt and used in the direction check.
                        Dim bl1 As List(Of Anchor3D) = GenerateRockBoltsBetweenNodesWithDirection(NX1, NX2, nO, nO1, Spacing, iB1, Lfree, Lfix, TBindx, IS1, nST, Math.Round(DEG(Zangl), 3))
                        BL.AddRange(bl1)

                    End If

                End If
            Next
            Call Anchor3D.SetTunnelLineSegTagsToList(BL, TAG)
            Call Anchor3D.SetTunnelCaclItemTagsToList(BL, t1.TAG)
            Call Anchor3D.SetTunnelTagsToList(BL, TUNNTAG)

            Return BL
        End Function


        ''' <summary>
        ''' Places bolts along n1→n2 at the given spacing. Each bolt's direction is interpolated
        ''' between the normals at the two ends, and it is active from the region's activation stage
        ''' (or 0) through nST1.
        ''' </summary>
        Public Function GenerateRockBoltsBetweenNodesWithDirection(ByRef n1 As Node3D, ByRef n2 As Node3D, ByRef nV1 As Node3D, ByRef nV2 As Node3D, ByRef Spacing As Double, ByRef iST1 As Integer, ByRef Lfree As Double, ByRef Lfix As Double, ByRef TBindx As Integer, ByRef MyN As Integer, ByRef nST1 As Integer, ByRef angZdeg As Double) As List(Of Anchor3D)
            'Generates Rockbolts between the two nodes based on their normal vectors
            Dim BL As New List(Of Anchor3D)
            Dim nST As Integer
            If n1 Is Nothing Or n2 Is Nothing Then Return BL
            Dim D As Double = Node_Distance(n1, n2)
            ' The local nST starts at 0, so the start stage is max(MyN, 0); an activation stage of
            ' −1 means "not found" and becomes stage 0.
            nST = Math.Max(MyN, nST)
            Dim MyNST As Integer = Math.Max(Math.Max(nST1, 0), nST)

            ' Stations start half a spacing in and stop at least a quarter spacing from the end. D
            ' = 5 with spacing 2 gives bolts at 1 and 3; 5 is past 4.5.
            For DX As Double = Spacing / 2 To D - Spacing / 4 Step Spacing
                Dim nx As New Node3D
                If Find_NodeBetweenNodes3D(n1, n2, DX, nx, True) = True Then
                    Dim Bx As New Anchor3D
                    Bx.ConnectedAtStartType = 4
                    Bx.Tag = Project3D.GetNextTunnelBoltTag()
                    Bx.Xoff1 = DX
                    iST1 += 1
                    Bx.ConnectedAtEndType = 0
                    Bx.Name = "B" & iST1 & ", " & Math.Round(Bx.Xoff1, 3)
                    Bx.X_START = New NODE(False) With {.X = nx.X, .Y = nx.Y, .Z = nx.Z}
                    Bx.TB_Index = TBindx
                    Bx.Lfix = Lfix
                    Bx.Lfree = Lfree

                    'find the direction
                    Dim DV As Double = DX / D
                    ' nV1 + (nV2 − nV1)·DX/D: linear interpolation from the start normal to the
                    ' end normal along the line.
                    Bx.DIR = nV1 + ((nV2) * DV - (nV1) * DV)
                    If Bx.DIR.Z < 0 And Math.Sin(Math.Round(RAD(angZdeg), 3) >= 0) Then
                        Bx.DIR *= -1
                    End If
                    ' DrawNodes holds the start, the point at distance Lfree along the direction,
                    ' and the end node.
                    Bx.X_END = Bx.GetEndNodeFromDirectionVector(-1)
                    ReDim Bx.DrawNodes(0 To 2)
                    Bx.DrawNodes(0) = New Node3D(Bx.X_START.X, Bx.X_START.Y, Bx.X_START.Z)
                    ' The bolt is active from the start stage through nST1. With a region
                    ' activated at 4 and nST1 = 10, it is active for stages 4 to 10.
                    Bx.AddStage(nST1)
                    Bx.SetActive(nST, nST1)
                    Bx.angleZ = angZdeg
                    Dim NN As MOD_NodeClass.NODE = Bx.GetEndNodeFromDirectionVector(Lfree)
                    Bx.DrawNodes(1) = New Node3D(NN.X, NN.Y, NN.Z)
                    Bx.DrawNodes(2) = New Node3D(Bx.X_END.X, Bx.X_END.Y, Bx.X_END.Z)
                    BL.Add(Bx)
                End If
            Next

            Return BL
        End Function
        ''' <summary>
        ''' Makes bolts between two calc points from each support in the tunnel install template,
        ''' using the support's angle, spacing, lengths and bar index. The template's per-stage
        ''' IsActive flags then overwrite the bolts' activity, starting at nSTART.
        ''' </summary>
        Public Function GenerateRockBoltsBetweenTunnelItemsUsingTunnelTemplate(ByRef t1 As ItemLinePoint, ByRef t2 As ItemLinePoint, ByRef nSTART As Integer, IncludedSectionTypes As List(Of Integer), ByRef iB1 As Integer, ByRef TUNNTAG As String, TunTemplate As TunnelInstallTemplate, ByRef nST As Integer) As List(Of Anchor3D)

            Dim BL As New List(Of Anchor3D)
            For Each sup As SupportElement In TunTemplate.Bolts
                'find directional angle
                Dim ANGLOCAL As Double = sup.Angle + 180
                ' The template angle is turned by 180° and converted to radians before the ray is
                ' cast.
                Dim AngL As Double = RAD(ANGLOCAL)

                'find intersections with perimeters of the included sections
                Dim nO As New Node3D
                Dim IS1 As Integer = -1
                Dim IS2 As Integer = -1

                Dim NX1 As Node3D = t1.LocateOutsideNodeAtDirectionalAngle(IncludedSectionTypes, AngL, nO, IS1)

                If NX1 IsNot Nothing Then
                    Dim nO1 As New Node3D

                    Dim NX2 As Node3D = t2.LocateOutsideNodeAtDirectionalAngle(IncludedSectionTypes, AngL, nO1, IS2)
                    If nO1 IsNot Nothing And NX2 IsNot Nothing Then
                        'generate the bolts
                        Dim BLin As List(Of Anchor3D) = GenerateRockBoltsBetweenNodesWithDirection(NX1, NX2, nO, nO1, sup.S, iB1, sup.Lfree, sup.Lfix, sup.MySupport.Index, IS1, nST, Math.Round(DEG(AngL), 3))

                        'update the does the bolt exist from the template
                        For I As Integer = 0 To sup.MySupport.IsActive.GetUpperBound(0)
                            Dim IA As Boolean = sup.MySupport.IsActive(I)

                            Dim NST1 As Integer = Math.Min(nSTART + I, nST)
                            For I1 As Integer = 0 To BLin.Count - 1
                                If IA = True Then
                                    BLin(I1).SetActive(NST1, NST1)
                                Else
                                    BLin(I1).SetInActive(NST1, NST1)
                                End If
                            Next
                        Next
                        'set the last to the last item
                        Dim IMAXA As Integer = sup.MySupport.IsActive.GetUpperBound(0)
                        Dim IALAST As Boolean = sup.MySupport.IsActive(IMAXA)
                        ' Stages after the template's last one follow its last flag. With the
                        ' example above and nST 8, stages 6 to 8 are set active; nothing happens
                        ' unless nSTART + last + 1 < nST.
                        If nSTART + IMAXA + 1 < nST Then
                            For I As Integer = nSTART + IMAXA + 1 To nST
                                For I1 As Integer = 0 To BLin.Count - 1
                                    If IALAST = True Then
                                        BLin(I1).SetActive(I, I)
                                    Else
                                        BLin(I1).SetInActive(I, I)
                                    End If
                                Next
                            Next

                        End If
                        BL.AddRange(BLin)
                    End If

                End If
            Next
            Call Anchor3D.SetTunnelLineSegTagsToList(BL, TAG)
            Call Anchor3D.SetTunnelCaclItemTagsToList(BL, t1.TAG)
            Call Anchor3D.SetTunnelTagsToList(BL, TUNNTAG)
            Return BL


        End Function

        ''' <summary>
        ''' Stage edits here reach only the bolts; points and calc points keep their stage data
        ''' unchanged.
        ''' </summary>
        Public Sub AddStage(ByRef nST As Integer)
            For Each itm As Anchor3D In Bolts
                itm.AddStage(nST)
            Next
        End Sub
        Public Sub DeleteStage(ByRef MyN As Integer)
            For Each itm As Anchor3D In Bolts
                itm.DeleteStage(MyN)
            Next
        End Sub
        Public Sub InsertStage(ByRef MyN As Integer, ByRef nSTMAX As Integer)
            For Each itm As Anchor3D In Bolts
                itm.InsertStage(MyN, nSTMAX)
            Next
        End Sub
        ''' <summary>
        ''' Scales and optionally rounds the bolts, points and calc points.
        ''' </summary>
        Public Sub ModifyUnits(ByRef u As UnitConversion, ByRef DoRound As Boolean)
            For Each itm As Anchor3D In Bolts
                itm.ModifyUnits(u, DoRound)
            Next
            For Each itm As ItemLinePoint In Items
                itm.ModifyUnits(u, DoRound)
            Next
            For Each itm As ItemLinePoint In CalcItems
                itm.ModifyUnits(u, DoRound)
            Next

        End Sub

#End Region
    End Class

    ''' <summary>
    ''' A station on a line: a position, a horizontal section direction and scale, and the
    ''' cross-section regions placed there, plus stage overrides.
    ''' </summary>
    Public Class ItemLinePoint
        'used to position a tunnel section along the warped centerline
        Public Name As String
        Public TAG As String
        ''' <summary>
        ''' Position used for all geometry: intersections, lengths and section placement.
        ''' </summary>
        Public N1 As New sNodeCl '3D points assuming global matrix is XZplane and Y is vertical
        ''' <summary>
        ''' Filled by SetFromListOfLatLongNodes; N1 is not derived from it here.
        ''' </summary>
        Public GLOB As New sNodeCl '3D points assuming global matrix is XZplane and Y is vertical
        Public SECTION_TAG As String
        Public R As Double
        ''' <summary>
        ''' Widening across the line, set at bends by SetFromTunnelSection and
        ''' SetFromEmbankmentSection; 1 means no widening.
        ''' </summary>
        Public SCLX As Double = 1
        Public SCLY As Double = 1 'sclY is always = 1
        ''' <summary>
        ''' Section direction in plan; the constructor sets (1, 1, 0) until a SetFrom method
        ''' overwrites it.
        ''' </summary>
        Public DIR As New sNodeCl
        Public Sections As New List(Of SectionForExtraction)
        Public StageProperties As New List(Of ItemStageProperties)
        ''' <summary>
        ''' When set, SetFromTunnelSection adjusts the neighbouring edge to this wall perimeter; a
        ''' tag that no longer resolves is cleared there.
        ''' </summary>
        Public ConnectedWallPerimeterTag As String = "" 'tag to project at 45 degree from the connected perimeter
        ''' <summary>
        ''' Pass False for reading and cloning so no point counter number is used up.
        ''' </summary>
        Public Sub New(SetTag As Boolean)
            DIR.x = 1
            DIR.y = 1
            If SetTag = True Then TAG = UtilityNetworkTagManager.GetNextItemLinePointTag()
        End Sub
        ''' <summary>
        ''' Copies geometry, tags and stage properties into an existing point but leaves v's
        ''' Sections unchanged; use Clone when the sections are needed too.
        ''' </summary>
        Public Sub CopyTo(CopyTag As Boolean, ByRef v As ItemLinePoint)
            If CopyTag = True Then
                v.TAG = TAG
            Else
            End If

            v.Name = Name
            v.N1 = N1.clone
            v.GLOB = GLOB.clone
            v.SECTION_TAG = SECTION_TAG
            v.R = Me.R
            v.SCLX = SCLX
            v.SCLY = SCLY
            v.DIR = DIR.clone

            v.StageProperties = ItemStageProperties.CloneList(StageProperties)
            v.ConnectedWallPerimeterTag = ConnectedWallPerimeterTag
        End Sub


        ''' <summary>
        ''' Like CopyTo, but into a new point, and it also clones every section, so moving or
        ''' restaging the copy's sections leaves the original's alone.
        ''' </summary>
        Public Function Clone(CopyTag As Boolean) As ItemLinePoint
            Dim v As New ItemLinePoint(False)

            If CopyTag = True Then
                v.TAG = TAG
            Else
            End If


            v.Name = Name
            v.N1 = N1.clone
            v.GLOB = GLOB.clone
            v.SECTION_TAG = SECTION_TAG
            v.R = Me.R
            v.SCLX = SCLX
            v.SCLY = SCLY
            v.DIR = DIR.clone
            v.ConnectedWallPerimeterTag = ConnectedWallPerimeterTag

            v.StageProperties = ItemStageProperties.CloneList(StageProperties)

            For Each s As SectionForExtraction In Sections
                v.Sections.Add(s.Clone)
            Next
            Return v
        End Function
        ''' <summary>
        ''' Scalars first, then the three nodes, then one "Section" element per section, the wall
        ''' tag and the stage list.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As System.Xml.XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "ItemLinePoint")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("NAME", Name)
            w.WriteElementString("TAG", TAG)
            w.WriteElementString("SECTION_TAG", SECTION_TAG)
            w.WriteElementString("R", R)
            w.WriteElementString("SCLX", SCLX)
            w.WriteElementString("SCLY", SCLY)

            'add the nodecls
            WriteNodeCLtoXML(w, "N1", N1)
            WriteNodeCLtoXML(w, "GLOB", GLOB)

            WriteNodeCLtoXML(w, "DIR", DIR)

            Dim I As Integer = -1
            For Each itm In Sections
                I += 1
                itm.WriteToXML(w, I, "Section")
            Next
            w.WriteElementString("ConnectedWallPerimeterTag", ConnectedWallPerimeterTag)

            'stage properties
            ItemStageProperties.WriteXMLlist(w, StageProperties, "StageProperties")
            w.WriteEndElement()
        End Sub


        ''' <summary>
        ''' Clears Sections before reading. StageProperties is replaced only if the element is
        ''' present; other fields keep their values when their element is missing.
        ''' </summary>
        Public Sub ReadFromXML(ByRef xl As System.Xml.XmlNodeList)
            Sections.Clear()
            For Each itmC As System.Xml.XmlNode In xl
                Select Case itmC.LocalName
                    Case "NAME"
                        Name = itmC.InnerText
                    Case "TAG"
                        TAG = itmC.InnerText
                    Case "SECTION_TAG"
                        SECTION_TAG = itmC.InnerText
                    Case "R"
                        R = itmC.InnerText
                    Case "SCLX"
                        SCLX = itmC.InnerText
                    Case "SCLY"
                        SCLY = itmC.InnerText
                    Case "N1"
                        ReadNodeCLFromXml(itmC.ChildNodes, N1)
                    Case "GLOB"
                        ReadNodeCLFromXml(itmC.ChildNodes, GLOB)
                    Case "DIR"
                        ReadNodeCLFromXml(itmC.ChildNodes, DIR)
                    Case "ConnectedWallPerimeterTag"
                        ConnectedWallPerimeterTag = itmC.InnerText
                    Case "Section"
                        Dim itm As New SectionForExtraction
                        itm.ReadXML(itmC.ChildNodes)
                        Sections.Add(itm)
                    Case "StageProperties"
                        ItemStageProperties.ReadXMLlist(itmC.ChildNodes, StageProperties)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' The ID attribute is the node's name, or "PT" when it has none; ReadNodeCLFromXml ignores
        ''' it and reads only x, y and z.
        ''' </summary>
        Public Sub WriteNodeCLtoXML(ByRef w As System.Xml.XmlWriter, ByRef GEN_NAME As String, ByRef nv As sNodeCl)
            'save node information
            w.WriteStartElement(GEN_NAME)
            Dim CardID As String = "PT"
            If nv.name <> "" Then CardID = nv.name
            w.WriteAttributeString("ID", CardID)
            '
            w.WriteElementString("x", nv.x)
            w.WriteElementString("y", nv.y)
            w.WriteElementString("z", nv.z)
            w.WriteEndElement()
        End Sub

        Public Sub ReadNodeCLFromXml(ByRef xl As System.Xml.XmlNodeList, ByRef nv As sNodeCl)
            For Each wn As System.Xml.XmlNode In xl
                Select Case wn.LocalName
                    Case "x"
                        nv.x = wn.InnerText
                    Case "y"
                        nv.y = wn.InnerText

                    Case "z"
                        nv.z = wn.InnerText
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Rebuilds Sections from the tunnel model regions, placing each outline, lining centre
        ''' line and cut at N1 with DIR, SCLX and SCLY. Regions whose Type is in the list are left
        ''' out; Nothing means build them all.
        ''' </summary>
        Public Sub SetSectionFromTunnelInstance(ByRef T As TunnelInstance, ExcludeTypeList As List(Of Integer))
            Sections.Clear()
            If ExcludeTypeList Is Nothing Then
                For Each m As TunnelModelRegion In T.Models
                    Dim s As New SectionForExtraction
                    s.Type = m.Type
                    s.MatIndex = m.MatIndex

                    ' N1.y is passed as the reference level along with the full position N1, the
                    ' direction and the scales.
                    s.outer.PER.GenerateAndPosition(m.outer, N1.y, DIR, N1, SCLX, SCLY)
                    If m.CenterLine IsNot Nothing Then
                        If m.CenterLine.pt.Count > 0 Then
                            s.LiningCenterLine = New PerimeterLine3D
                            s.LiningCenterLine.GenerateAndPosition(m.CenterLine, N1.y, DIR, N1, SCLX, SCLY)

                        End If
                    End If
                    For Each p As PerimeterLine In m.Cuts
                        Dim en As New ExtractionPerimeter
                        en.PER.GenerateAndPosition(p, N1.y, DIR, N1, SCLX, SCLY)
                        s.Cuts.Add(en)

                    Next
                    Sections.Add(s)
                Next
            Else
                For Each m As TunnelModelRegion In T.Models
                    If ExcludeTypeList.Contains(m.Type) = False Then
                        Dim s As New SectionForExtraction
                        s.Type = m.Type
                        s.MatIndex = m.MatIndex

                        s.outer.PER.GenerateAndPosition(m.outer, N1.y, DIR, N1, SCLX, SCLY)
                        If m.CenterLine IsNot Nothing Then
                            If m.CenterLine.pt.Count > 0 Then
                                s.LiningCenterLine = New PerimeterLine3D
                                s.LiningCenterLine.GenerateAndPosition(m.CenterLine, N1.y, DIR, N1, SCLX, SCLY)
                                ' LiningSectionIndex is copied only in this branch; sections built
                                ' with a Nothing list keep its default.
                                s.LiningSectionIndex = m.LiningSectionIndex
                            End If
                        End If
                        For Each p As PerimeterLine In m.Cuts
                            Dim en As New ExtractionPerimeter
                            en.PER.GenerateAndPosition(p, N1.y, DIR, N1, SCLX, SCLY)
                            s.Cuts.Add(en)

                        Next
                        Sections.Add(s)
                    End If
                Next
            End If
        End Sub

        ''' <summary>
        ''' Returns the outer perimeter of the section with the longest outer perimeter; a tie keeps
        ''' the first. Nothing means there are no sections, or all lengths are zero or less.
        ''' </summary>
        Public Function ReturnOuterCutSectionClone() As PerimeterLine3D
            Dim L As New List(Of Double)
            Dim I As Integer
            Dim PerL As Double
            For Each s As SectionForExtraction In Sections
                L.Add(s.outer.PER.ReturnPerimeterLength(True))
            Next

            I = -1
            For J As Integer = 0 To L.Count - 1
                If L(J) > PerL Then
                    I = J
                    PerL = L(J)
                End If
            Next
            If I >= 0 Then
                Return Sections(I).outer.PER
            End If
            Return Nothing
        End Function
        ''' <summary>
        ''' With no defined state the point counts as active; StageActiveState_PartialPercent also
        ''' counts as active because it is above Inactive.
        ''' </summary>
        Public Function IsActive(ByRef MyN As Integer) As Boolean
            Dim itm As ItemStageProperties = ItemStageProperties.ReturnItemFromStageAndBeyondWithDefinedActiveState(StageProperties, MyN)
            If itm Is Nothing Then Return True 'no status defined
            If itm.StageActiveState > ItemStageProperties.StageActiveState_Inactive Then
                Return True
            Else
                Return False
            End If
        End Function
        ''' <summary>
        ''' Lining defaults to inactive when nothing is defined, the opposite default to IsActive.
        ''' </summary>
        Public Function IsActive_lining(ByRef MyN As Integer) As Boolean
            Dim itm As ItemStageProperties = ItemStageProperties.ReturnItemFromStageAndBeyondWithDefinedActiveState_lining(StageProperties, MyN)
            If itm Is Nothing Then Return False 'no status defined
            If itm.StageActiveState_Lining > ItemStageProperties.StageActiveState_Inactive Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' With no stage properties on the point, only its sections are asked; otherwise the larger
        ''' of the point's and the sections' maximum stage is returned.
        ''' </summary>
        Public Function ReturnMaxNumberOfStages() As Integer
            Dim MyN As Integer = 0

            If StageProperties.Count = 0 Then
                MyN = SectionForExtraction.ReturnMaxNumberOfStages(Sections)
                Return MyN
            End If

            For Each itm As ItemStageProperties In StageProperties

                MyN = Math.Max(itm.MyN, MyN)
            Next
            MyN = Math.Max(MyN, SectionForExtraction.ReturnMaxNumberOfStages(Sections))
            Return MyN
        End Function

        ''' <summary>
        ''' Replaces the sections with one closed trapezoid under the crest: top width TOP_WIDTH at
        ''' level 0, depth H, with both sides sloping at SLOPE_LEFT_H/SLOPE_LEFT_V.
        ''' </summary>
        Public Sub SetSectionFromEmbankmentTemplate(ByRef T As EmbankmentTemplate, ByRef H As Double)
            Sections.Clear()
            Dim PerEmb As New PerimeterLine
            'create the prfile
            Dim TOPW2 As Double = T.TOP_WIDTH / 2
            ' Half-width at the base. TOP_WIDTH 10, H 15 and a slope of 2 horizontal to 1 vertical
            ' give D = 5 + 15·2 = 35.
            Dim D As Double = TOPW2 + H * T.SLOPE_LEFT_H / T.SLOPE_LEFT_V
            'add outsource points
            PerEmb.pt.Add(New Dpoint With {.X = -D, .Y = -H})
            PerEmb.pt.Add(New Dpoint With {.X = -TOPW2, .Y = 0})
            PerEmb.pt.Add(New Dpoint With {.X = TOPW2, .Y = 0})
            PerEmb.pt.Add(New Dpoint With {.X = D, .Y = -H})
            PerEmb.pt.Add(New Dpoint With {.X = -D, .Y = -H})

            Dim pem As New PerimeterLine3D
            pem.GenerateAndPosition(PerEmb, N1.y, DIR, N1, SCLX, SCLY)
            Dim s As New SectionForExtraction
            s.outer.PER.GenerateAndPosition(PerEmb, N1.y, DIR, N1, SCLX, SCLY)
            Sections.Add(s)
        End Sub

        ''' <summary>
        ''' Scales every section about N1 by mx and mz.
        ''' </summary>
        Public Sub Resize(ByRef mx As Double, ByRef mz As Double)
            Dim nref As New Node3D() With {.X = N1.x, .Y = N1.y, .Z = N1.z}
            For Each s As SectionForExtraction In Sections
                s.Resize(mx, mz, nref)
            Next
        End Sub

        ''' <summary>
        ''' Sets the excavation and lining stages for this point's sections, starting at nSTART. A
        ''' single section hands the work to the section itself. Several sections are split into
        ''' outer (type 3) and inner (types 0 and 1) and staged by SEQUENCEMODE. In the
        ''' multi-section branch nSTART is advanced by one (mode 0 only when outer sections exist),
        ''' so the next calc point starts one stage later.
        ''' </summary>
        Public Sub SetStageSequence(ByRef nSTART As Integer, ByVal SEQUENCEMODE As Integer, ByRef UseInternalPress As Boolean, ByRef InternalPressure As Double, ByRef UseVolLoss As Boolean, ByRef VolLossPercent As Double, Optional TunInstallTemp As TunnelInstallTemplate = Nothing)
            If Sections.Count = 1 Then

                'set the active and inactive from the insttemplate
                Dim MxS As Integer = 1
                ' Without a template the section is staged over a single stage.
                If TunInstallTemp IsNot Nothing Then MxS = TunInstallTemp.Nstages
                For I As Integer = 0 To Sections.Count - 1
                    Sections(I).SetStageSequence(nSTART, SEQUENCEMODE, UseInternalPress, InternalPressure, UseVolLoss, VolLossPercent, MxS, TunInstallTemp)
                Next
                If UseInternalPress Or UseVolLoss Then
                    ' The excavation stage carrying pressure or volume loss is placed one stage
                    ' before nSTART.
                    AddExcavationStage(nSTART - 1, UseInternalPress, InternalPressure, UseVolLoss, VolLossPercent)
                End If
            Else

                Dim L1 As New List(Of Integer)
                L1.Add(3)
                ' The third argument True is passed on to ReturnListOfMatchingType for both the
                ' outer and the inner search.
                Dim SL_OUTER As List(Of SectionForExtraction) = SectionForExtraction.ReturnListOfMatchingType(Sections, L1, True)
                L1.Clear()
                'if there is more than one section
                'add the start excavation stage and the activation (deactivation) stages
                L1.Add(0)
                L1.Add(1)

                Dim SL_INNER As List(Of SectionForExtraction) = SectionForExtraction.ReturnListOfMatchingType(Sections, L1, True)

                'add the excavation stage
                Dim nACT As Integer = nSTART
                Dim MINST As Integer = nACT

                Select Case SEQUENCEMODE
                    Case 0
                        'no sequence
                        'add the start stage in which the tunnel is inactive
                        'the tunnel is automatically activated
                        For Each itm1 As SectionForExtraction In SL_OUTER
                            ' Each outer section is excavated at MINST, with no pressure or volume
                            ' loss, and its linings are placed at MINST + 1.
                            itm1.AddExcavationStage(MINST, itm1.outer, False, False, 0.000, False, 0.00)
                            Dim EL As Double = itm1.Return_OuterRegionCentroidElevation
                            Dim OuterMaxElev As Double = itm1.outer.FindMaxElevation
                            Dim OuterMinElev As Double = itm1.outer.FindMinElevation
                            MINST += 1
                            For Each itm As SectionForExtraction In SL_INNER
                                Dim EL1 As Double = itm.Return_OuterRegionCentroidElevation
                                ' The split uses 10% of the outer height above its base. An outer
                                ' from 0 to 10 puts inner sections with a centroid above 1.0 in
                                ' the upper group; an inner centroid equal to 0.00 at 2 decimals
                                ' is treated as lower; a centroid of 0.5 gets neither.
                                If EL1 > OuterMinElev + 0.1 * (OuterMaxElev - OuterMinElev) Then
                                    'belongs to upper layer
                                    'if the lining is not yet activated then activate it
                                    If itm.outer.StageProperties.Count = 0 Then
                                        itm.AddOuterLiningActivation(MINST, itm.outer, False)

                                    End If
                                Else
                                    'belongs to the lower layer, check equality
                                    If Math.Round(EL1, 2) = Math.Round(OuterMinElev, 2) Then
                                        ' Linings already given stage data are not restaged, so
                                        ' running this again adds no second activation.
                                        If itm.outer.StageProperties.Count = 0 Then

                                            itm.AddOuterLiningActivation(MINST, itm.outer, False)
                                            itm.AddOuterLiningInactive(MINST + 1, itm.outer, False)
                                        End If
                                    End If
                                End If
                            Next
                            MINST += 1
                        Next
                        ' Moves the next calc point's start one stage later, but only if some
                        ' outer section was excavated.
                        If SL_OUTER.Count > 0 Then nSTART += 1
                    Case 1
                        'exsecuted for two sections
                        'MatIndex>=0 non-construction tunnel section
                        'MatIndex<0 construction tunnel section

                        'match each section with a zone until finished
                        'All construction sections MUST be assigned to a zone
                        Dim nSTARTinit As Integer = nSTART
                        For I As Integer = 0 To Sections.Count - 1
                            Sections(I).AddStagesFromTunnelInstallTemplate(nSTART, TunInstallTemp, 1, TunInstallTemp.T.Models(I))
                        Next
                        'raise the stage by 1
                        nSTART = nSTARTinit + 1

                End Select

            End If


        End Sub
        ''' <summary>
        ''' Adds an entry that makes the point inactive (excavated) at nSTART, with internal
        ''' pressure and volume loss only when their flags are set.
        ''' </summary>
        Public Sub AddExcavationStage(ByRef nSTART As Integer, OptAddInternalPressure As Boolean, InternalPressure As Double, ByRef UseVolLoss As Boolean, ByRef VolLoss As Double)
            Dim iTMp As New ItemStageProperties
            iTMp.StageActiveState = ItemStageProperties.StageActiveState_Inactive
            iTMp.MyN = nSTART
            If OptAddInternalPressure = True Then
                iTMp.UseInternalPressure = True
                iTMp.InternalPressure = InternalPressure
            End If
            If UseVolLoss = True Then
                iTMp.UseVolumeLoss = True
                iTMp.VolumeLossPercent = VolLoss
            End If

            StageProperties.Add(iTMp)
        End Sub


        ''' <summary>
        ''' Projects every section to the given angle about N1.
        ''' </summary>
        Public Sub ProjectToDirectionAngle(ByVal AngleRAD As Double)
            For Each s As SectionForExtraction In Sections
                s.ProjectToDirectionAngle(AngleRAD, New Node3D() With {.X = N1.x, .Y = N1.y, .Z = N1.z})
            Next
        End Sub


        ''' <summary>
        ''' The angle of the first section whose outer perimeter has points. If none has any, the
        ''' angle comes from DIR's x and z components.
        ''' </summary>
        Public Function ReturnSectionDirectionRAD() As Double
            For Each s As SectionForExtraction In Sections
                If s.outer.PER.PT.Count > 0 Then
                    Return s.outer.PER.ReturnAngleXY
                End If
            Next
            Return FindAnglefromX(DIR.x, DIR.z, 0, 0)
        End Function

        ''' <summary>
        ''' Sets DIR to the unit vector at AngleRAD and turns and scales every section about N1 to
        ''' match.
        ''' </summary>
        Public Sub RotateAndScaleToDirection(ByVal AngleRAD As Double, ByRef mSCALE As Double)
            Dim nref As New Node3D() With {.X = N1.x, .Y = N1.y, .Z = N1.z}
            DIR.x = Math.Cos(AngleRAD)
            DIR.y = Math.Sin(AngleRAD)
            For Each s As SectionForExtraction In Sections

                s.RotateAndScaleToDirection(AngleRAD, mSCALE, nref)
            Next
        End Sub
        ''' <summary>
        ''' Casts a ray from N1 at the given angle through the outer perimeter of each section of an
        ''' included type, and keeps the farthest hit. The normal there goes to NormalVector and the
        ''' section's first stage to ActivationStage. Returns Nothing if no included section exists
        ''' or nothing is hit; NormalVector is then left unchanged.
        ''' </summary>
        Public Function LocateOutsideNodeAtDirectionalAngle(ByVal IncludeSectionTypes As List(Of Integer), ByRef AngleLocalRad As Double, ByRef NormalVector As Node3D, ByRef ActivationStage As Integer) As Node3D
            Dim L1 As List(Of SectionForExtraction) = SectionForExtraction.ReturnListOfMatchingType(Sections, IncludeSectionTypes, True)
            Dim NRES As New Node3D
            If L1.Count = 0 Then Return Nothing


            Dim nO As New Node3D(N1.x, N1.y, N1.z)
            Dim MaxR As Double = 0
            Dim OutNodes As New List(Of Node3D)
            Dim HasIntersections As Boolean = False
            ActivationStage = -1
            For Each s As SectionForExtraction In L1
                Dim NnV As New Node3D

                Dim NT As Node3D = s.outer.PER.FindIntersectionTraditional(nO, AngleLocalRad, NnV)

                If NT IsNot Nothing Then
                    Dim RR As Double = Node_Distance(nO, NT)
                    ' Only a strictly farther hit replaces the current one, so with equal
                    ' distances the earlier section wins.
                    If RR > MaxR Then
                        MaxR = RR
                        NormalVector = NnV.Clone
                        NRES = NT.Clone
                        HasIntersections = True
                        ' The first stage entry of the winning outer perimeter, or −1 when it has
                        ' none.
                        If s.outer.StageProperties.Count > 0 Then
                            ActivationStage = s.outer.StageProperties(0).MyN
                        End If

                    End If
                End If
            Next
            If HasIntersections = True Then
                Return NRES
            Else
                Return Nothing
            End If

        End Function
        Public Sub ModifyUnits(ByRef u As UnitConversion, ByRef DoRound As Boolean)
            'modify units Just scale and round
            R *= u.L
            N1.x *= u.L
            N1.y *= u.L
            N1.z *= u.L
            GLOB.x *= u.L
            GLOB.y *= u.L
            GLOB.z *= u.L
            If DoRound = True Then
                N1.x = Math.Round(N1.x, u.rL)
                N1.y = Math.Round(N1.y, u.rL)
                N1.z = Math.Round(N1.z, u.rL)
                GLOB.x = Math.Round(GLOB.x, u.rL)
                GLOB.y = Math.Round(GLOB.y, u.rL)
                GLOB.z = Math.Round(GLOB.z, u.rL)
            End If
            For Each s As SectionForExtraction In Sections
                s.ModifyUnits(u, DoRound)
            Next
        End Sub
    End Class
    ''' <summary>
    ''' Settings for one stage (MyN): active state, volume loss, pressures, consolidation,
    ''' permeability and drainage. The Use/Has flags decide whether a value applies; the ReturnItem
    ''' lookups below search on those flags.
    ''' </summary>
    Public Class ItemStageProperties
        Public MyN As Integer
        ''' <summary>
        ''' NotSpecified (−1) lies below Inactive (0), so the "defined state" lookups test for a
        ''' state of 0 or more, and "active" means more than 0.
        ''' </summary>
        Public Const StageActiveState_NotSpecified As Integer = -1
        Public Const StageActiveState_Inactive As Integer = 0
        Public Const StageActiveState_Active As Integer = 1
        Public StageActiveState_Lining As Integer = StageActiveState_NotSpecified
        Public StageActiveState As Integer = StageActiveState_NotSpecified

        Public UseVolumeLoss As Boolean
        Public VolumeLossPercent As Double
        Public VolumeLossPercent_start As Double

        Public UseInternalPressure As Boolean = False
        Public InternalPressure As Double = 0
        Public InternalPressure_dp_dz As Double = 0

        Public UseFaceVolumeLoss As Boolean
        Public FaceVolumeLossPercent As Double

        Public UsefacePressure As Boolean = False
        Public facePressure As Double = 0
        Public facePressure_dp_dz As Double = 0

        ''' <summary>
        ''' Partial activity (state 2) counts as active in every "more than Inactive" test and in
        ''' ReturnIsActiveState.
        ''' </summary>
        Public Const StageActiveState_PartialPercent As Integer = 2
        Public PercentActive As Double = 100

        Public HasConsolidationTime As Boolean
        Public TotalConsolidationTime As Double = 2500
        Public HasPermeability As Boolean
        Public Permeability As Double = 0.0000000001
        ''' <summary>
        ''' Holds one of the DrainageMode_ constants; only Drained (0) is found by the drawdown
        ''' lookup.
        ''' </summary>
        Public DrainageMode As Integer = DrainageMode_NotDefined
        Public Const DrainageMode_NotDefined As Integer = -1
        Public Const DrainageMode_Drained As Integer = 0
        Public Const DrainageMode_Sealed As Integer = 1


        Public DrainagePercent As Double = 100
        ''' <summary>
        ''' A Nothing list gives Nothing, not an empty list.
        ''' </summary>
        Public Shared Function CloneList(ByRef L As List(Of ItemStageProperties)) As List(Of ItemStageProperties)
            If L Is Nothing Then Return Nothing
            Dim Ln As New List(Of ItemStageProperties)
            For Each l1 As ItemStageProperties In L
                Ln.Add(l1.Clone)
            Next
            Return Ln
        End Function
        Public Function Clone() As ItemStageProperties
            Dim itm As New ItemStageProperties
            itm.MyN = MyN
            itm.UseVolumeLoss = UseVolumeLoss
            itm.VolumeLossPercent = VolumeLossPercent
            itm.VolumeLossPercent_start = VolumeLossPercent_start
            itm.UseFaceVolumeLoss = UseFaceVolumeLoss
            itm.FaceVolumeLossPercent = FaceVolumeLossPercent

            itm.PercentActive = PercentActive
            itm.StageActiveState = StageActiveState
            itm.StageActiveState_Lining = StageActiveState_Lining

            itm.HasConsolidationTime = HasConsolidationTime
            itm.TotalConsolidationTime = TotalConsolidationTime
            itm.HasPermeability = HasPermeability
            itm.Permeability = Permeability
            itm.DrainageMode = DrainageMode
            itm.DrainagePercent = DrainagePercent
            itm.UseInternalPressure = UseInternalPressure
            itm.InternalPressure = InternalPressure

            Return itm
        End Function
        ''' <summary>
        ''' Always writes the container element with ID "list", empty when L is Nothing, and each
        ''' entry with its zero-based index as ID.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As System.Xml.XmlWriter, ByRef L As List(Of ItemStageProperties), ByRef GENNAME As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "list")

            If L IsNot Nothing Then
                Dim I As Integer = -1
                For Each itm As ItemStageProperties In L
                    I += 1
                    itm.WriteToXML(w, "ItemStageProperties", I)
                Next
            End If

            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Assigns a new list to L, which is ByRef, so the caller's field gets a new object holding
        ''' only the entries read, rather than having its old list cleared.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wn As System.Xml.XmlNodeList, ByRef L As List(Of ItemStageProperties))
            L = New List(Of ItemStageProperties)
            For Each itmC As System.Xml.XmlNode In wn
                Select Case itmC.LocalName
                    Case "ItemStageProperties"
                        Dim itm As New ItemStageProperties
                        itm.ReadXML(itmC.ChildNodes)
                        L.Add(itm)

                End Select
            Next

        End Sub


        ''' <summary>
        ''' Element names must match ReadXML; the names are matched, not the order.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As System.Xml.XmlWriter, ByRef GENNAME As String, ByRef ID As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("MyN", MyN)
            w.WriteElementString("UseVolumeLoss", UseVolumeLoss)
            w.WriteElementString("VolumeLossPercent", VolumeLossPercent)
            w.WriteElementString("VolumeLossPercent_start", VolumeLossPercent_start)
            w.WriteElementString("UseFaceVolumeLoss", UseFaceVolumeLoss)
            w.WriteElementString("FaceVolumeLossPercent", FaceVolumeLossPercent)
            w.WriteElementString("StageActiveState", StageActiveState)
            w.WriteElementString("StageActiveState_Lining", StageActiveState_Lining)

            w.WriteElementString("PercentActive", PercentActive)
            w.WriteElementString("HasConsolidationTime", HasConsolidationTime)
            w.WriteElementString("TotalConsolidationTime", TotalConsolidationTime)
            w.WriteElementString("HasPermeability", HasPermeability)
            w.WriteElementString("Permeability", Permeability)

            w.WriteElementString("DrainagePercent", DrainagePercent)
            ' DrainageMode is stored under the element name "TreatAsDrained"; ReadXML maps it
            ' back.
            w.WriteElementString("TreatAsDrained", DrainageMode)

            'added 25090619
            w.WriteElementString("UseInternalPressure", UseInternalPressure)
            w.WriteElementString("InternalPressure", InternalPressure)
            w.WriteElementString("InternalPressure_dp_dz", InternalPressure_dp_dz)
            'added 25112710
            w.WriteElementString("UsefacePressure", UsefacePressure)
            w.WriteElementString("facePressure", facePressure)
            w.WriteElementString("facePressure_dp_dz", facePressure_dp_dz)
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Fields whose element is missing keep their defaults; numeric text is converted by
        ''' assignment and throws if it is not numeric.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As System.Xml.XmlNodeList)
            For Each itmC As System.Xml.XmlNode In wn
                Select Case itmC.LocalName
                    Case "MyN"
                        MyN = itmC.InnerText
                    Case "UseVolumeLoss"
                        UseVolumeLoss = CBool(itmC.InnerText)
                    Case "VolumeLossPercent"
                        VolumeLossPercent = itmC.InnerText
                    Case "VolumeLossPercent_start"
                        VolumeLossPercent_start = itmC.InnerText
                    Case "UseFaceVolumeLoss"
                        UseFaceVolumeLoss = CBool(itmC.InnerText)
                    Case "FaceVolumeLossPercent"
                        FaceVolumeLossPercent = itmC.InnerText

                    Case "StageActiveState"
                        StageActiveState = itmC.InnerText
                    Case "StageActiveState_Lining"
                        StageActiveState_Lining = itmC.InnerText
                    Case "PercentActive"
                        PercentActive = itmC.InnerText

                    Case "HasConsolidationTime"
                        HasConsolidationTime = CBool(itmC.InnerText)
                    Case "TotalConsolidationTime"
                        TotalConsolidationTime = itmC.InnerText
                    Case "HasPermeability"
                        HasPermeability = CBool(itmC.InnerText)
                    Case "Permeability"
                        Permeability = itmC.InnerText
                    Case "DrainagePercent"
                        DrainagePercent = itmC.InnerText
                    Case "TreatAsDrained"
                        DrainageMode = CInt(itmC.InnerText)

                    Case "UseInternalPressure"
                        UseInternalPressure = CBool(itmC.InnerText)
                    Case "InternalPressure"
                        InternalPressure = itmC.InnerText
                    Case "InternalPressure_dp_dz"
                        InternalPressure_dp_dz = itmC.InnerText

                    Case "UsefacePressure"
                        UsefacePressure = CBool(itmC.InnerText)
                    Case "facePressure"
                        facePressure = itmC.InnerText
                    Case "facePressure_dp_dz"
                        facePressure_dp_dz = itmC.InnerText
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Entry with the largest MyN not above the stage asked for; among equal MyN the later one
        ''' wins because of the ≥. Stages [2, 5, 5, 8] asked at 6 return the entry at index 2.
        ''' </summary>
        Public Shared Function ReturnItemFromStageAndBeyond(ByRef L As List(Of ItemStageProperties), ByRef MyN As Integer) As ItemStageProperties
            If L Is Nothing Then Return Nothing
            Dim iMAX As Integer = -1
            Dim MyNk As Integer = -1
            'search the list of stages <=MyN.If multiple matches are found, then search for max(MyNk)
            For I As Integer = 0 To L.Count - 1
                If L(I).MyN <= MyN Then
                    If L(I).MyN >= MyNk Then
                        MyNk = L(I).MyN
                        iMAX = I
                    End If
                End If
            Next
            If iMAX >= 0 Then Return L(iMAX)
            Return Nothing

        End Function
        ''' <summary>
        ''' Same rule as ReturnItemFromStageAndBeyond, considering only entries with UseVolumeLoss
        ''' set.
        ''' </summary>
        Public Shared Function ReturnItemFromStageAndBeyondWithVolumeLoss(ByRef L As List(Of ItemStageProperties), ByRef MyN As Integer) As ItemStageProperties
            'return the first itemstageproperty with usevolume loss with its associated MY<=MYN
            If L Is Nothing Then Return Nothing
            Dim iMAX As Integer = -1
            Dim MyNk As Integer = -1
            'search the list of stages <=MyN.If multiple matches are found, then search for max(MyNk)
            For I As Integer = 0 To L.Count - 1
                If L(I).MyN <= MyN And L(I).UseVolumeLoss = True Then
                    If L(I).MyN >= MyNk Then
                        MyNk = L(I).MyN
                        iMAX = I
                    End If
                End If
            Next
            If iMAX >= 0 Then Return L(iMAX)
            Return Nothing

        End Function
        ''' <summary>
        ''' Gives 0 when volume loss is switched off, whatever VolumeLossPercent holds.
        ''' </summary>
        Public Function ReturnVolumelossPercent() As Double
            If UseVolumeLoss = True Then Return VolumeLossPercent
            Return 0
        End Function

        ''' <summary>
        ''' Picks the largest MyN not above the stage asked for, like ReturnItemFromStageAndBeyond,
        ''' but the strict &gt; keeps the first of any equal MyN entries.
        ''' </summary>
        Public Shared Function ReturnItemLastApplicableUpToStage(ByRef L As List(Of ItemStageProperties), ByRef MyN As Integer) As ItemStageProperties
            'get the item with the largest applicable item up to stage MyN
            If L Is Nothing Then Return Nothing
            Dim iwmax As Integer = -1
            Dim Nmax As Integer = -1
            Dim I1 As Integer = -1
            For Each w As ItemStageProperties In L
                I1 += 1
                If w.MyN > Nmax And w.MyN <= MyN Then
                    Nmax = w.MyN
                    iwmax = I1
                End If
            Next
            If iwmax >= 0 Then Return L(iwmax)
            Return Nothing
        End Function
        ''' <summary>
        ''' Index form of ReturnItemLastApplicableUpToStage. It returns −1 when no entry is early
        ''' enough, and 0 when L is Nothing.
        ''' </summary>
        Public Shared Function ReturnItemIndexApplicableUpToStage(ByRef L As List(Of ItemStageProperties), ByRef MyN As Integer) As Integer
            'get the item with the largest applicable item up to stage MyN
            If L Is Nothing Then Return 0
            Dim iwmax As Integer = -1
            Dim Nmax As Integer = -1
            Dim I1 As Integer = -1
            For Each w As ItemStageProperties In L
                I1 += 1
                If w.MyN > Nmax And w.MyN <= MyN Then
                    Nmax = w.MyN
                    iwmax = I1
                End If
            Next

            Return iwmax
        End Function

        ''' <summary>
        ''' Latest entry with a defined state (Inactive or above) at or before MyN. Failing that, a
        ''' clone of the first later entry that is active, with its state set to Inactive, so an
        ''' item activated at stage 4 reads as inactive at stage 2. Nothing means no state is
        ''' defined before or after.
        ''' </summary>
        Public Shared Function ReturnItemFromStageAndBeyondWithDefinedActiveState(ByRef L As List(Of ItemStageProperties), ByRef MyN As Integer) As ItemStageProperties
            If L Is Nothing Then Return Nothing
            Dim iMAX As Integer = -1
            Dim MyNk As Integer = -1
            'search the list of stages <=MyN.If multiple matches are found, then search for max(MyNk)
            For I As Integer = 0 To L.Count - 1
                If L(I).MyN <= MyN And L(I).StageActiveState >= StageActiveState_Inactive Then
                    If L(I).MyN >= MyNk Then
                        MyNk = L(I).MyN
                        iMAX = I
                    End If
                End If
            Next
            If iMAX >= 0 Then Return L(iMAX)
            'search for the minimum active bigger than MyN
            'is none exists, then create an inactive status at that stage

            For I As Integer = 0 To L.Count - 1
                ' The clone keeps the later entry's MyN and other values; only its state is
                ' changed, and the list is not changed.
                If L(I).MyN > MyN And L(I).StageActiveState > StageActiveState_Inactive Then
                    Dim itm As ItemStageProperties = L(I).Clone
                    itm.StageActiveState = StageActiveState_Inactive
                    Return itm
                    'active soon, create an inactive state
                End If
            Next
            'nothing found
            Return Nothing
        End Function
        ''' <summary>
        ''' Same as the lookup above, but on StageActiveState_Lining.
        ''' </summary>
        Public Shared Function ReturnItemFromStageAndBeyondWithDefinedActiveState_lining(ByRef L As List(Of ItemStageProperties), ByRef MyN As Integer) As ItemStageProperties
            If L Is Nothing Then Return Nothing
            Dim iMAX As Integer = -1
            Dim MyNk As Integer = -1
            'search the list of stages <=MyN.If multiple matches are found, then search for max(MyNk)
            For I As Integer = 0 To L.Count - 1
                If L(I).MyN <= MyN And L(I).StageActiveState_Lining >= StageActiveState_Inactive Then
                    If L(I).MyN >= MyNk Then
                        MyNk = L(I).MyN
                        iMAX = I
                    End If
                End If
            Next
            If iMAX >= 0 Then Return L(iMAX)
            'search for the minimum active bigger than MyN
            'is none exists, then create an inactive status at that stage

            For I As Integer = 0 To L.Count - 1
                If L(I).MyN > MyN And L(I).StageActiveState_Lining > StageActiveState_Inactive Then
                    Dim itm As ItemStageProperties = L(I).Clone
                    itm.StageActiveState_Lining = StageActiveState_Inactive
                    Return itm
                    'active soon, create an inactive state
                End If
            Next
            'nothing found
            Return Nothing
        End Function

        ''' <summary>
        ''' Same rule as ReturnItemFromStageAndBeyond, restricted to entries with
        ''' HasConsolidationTime set.
        ''' </summary>
        Public Shared Function ReturnItemFromStageAndBeyondWithConsolidationTime(ByRef L As List(Of ItemStageProperties), ByRef MyN As Integer) As ItemStageProperties
            If L Is Nothing Then Return Nothing
            Dim iMAX As Integer = -1
            Dim MyNk As Integer = -1
            'search the list of stages <=MyN.If multiple matches are found, then search for max(MyNk)
            For I As Integer = 0 To L.Count - 1
                If L(I).MyN <= MyN And L(I).HasConsolidationTime = True Then
                    If L(I).MyN >= MyNk Then
                        MyNk = L(I).MyN
                        iMAX = I
                    End If
                End If
            Next
            If iMAX >= 0 Then Return L(iMAX)
            Return Nothing
        End Function
        ''' <summary>
        ''' Same rule, restricted to entries with HasPermeability set.
        ''' </summary>
        Public Shared Function ReturnItemFromStageAndBeyondWithPermeability(ByRef L As List(Of ItemStageProperties), ByRef MyN As Integer) As ItemStageProperties
            If L Is Nothing Then Return Nothing
            Dim iMAX As Integer = -1
            Dim MyNk As Integer = -1
            'search the list of stages <=MyN.If multiple matches are found, then search for max(MyNk)
            For I As Integer = 0 To L.Count - 1
                If L(I).MyN <= MyN And L(I).HasPermeability = True Then
                    If L(I).MyN >= MyNk Then
                        MyNk = L(I).MyN
                        iMAX = I
                    End If
                End If
            Next
            If iMAX >= 0 Then Return L(iMAX)
            Return Nothing
        End Function

        ''' <summary>
        ''' Falls back to BasePermeability when no entry at or before MyN sets a permeability.
        ''' </summary>
        Public Shared Function ReturnPermeability(ByRef L As List(Of ItemStageProperties), ByRef MyN As Integer, ByRef BasePermeability As Double) As Double
            Dim itemSP = ReturnItemFromStageAndBeyondWithPermeability(L, MyN)
            If itemSP Is Nothing Then Return BasePermeability
            Return itemSP.Permeability
        End Function
        ''' <summary>
        ''' Same rule, restricted to entries with DrainageMode Drained.
        ''' </summary>
        Public Shared Function ReturnItemFromStageAndBeyondWithDrawDown(ByRef L As List(Of ItemStageProperties), ByRef MyN As Integer) As ItemStageProperties
            If L Is Nothing Then Return Nothing
            Dim iMAX As Integer = -1
            Dim MyNk As Integer = -1
            'search the list of stages <=MyN.If multiple matches are found, then search for max(MyNk)
            For I As Integer = 0 To L.Count - 1
                If L(I).MyN <= MyN And L(I).DrainageMode = DrainageMode_Drained Then
                    If L(I).MyN >= MyNk Then
                        MyNk = L(I).MyN
                        iMAX = I
                    End If
                End If
            Next
            If iMAX >= 0 Then Return L(iMAX)
            Return Nothing
        End Function
        ''' <summary>
        ''' Falls back to BaseDrawDown when no drained entry applies; otherwise returns that entry's
        ''' DrainagePercent.
        ''' </summary>
        Public Shared Function ReturnDrawDownPercentage(ByRef L As List(Of ItemStageProperties), ByRef MyN As Integer, ByRef BaseDrawDown As Double) As Double
            Dim itemSP = ReturnItemFromStageAndBeyondWithDrawDown(L, MyN)
            If itemSP Is Nothing Then Return BaseDrawDown
            Return itemSP.DrainagePercent
        End Function
        ''' <summary>
        ''' A cut works the other way from a region: Active gives False for a cut and True
        ''' otherwise, and Inactive gives True for a cut and False otherwise. NotSpecified gives
        ''' False and PartialPercent gives True in both cases.
        ''' </summary>
        Public Function ReturnIsActiveState(ByVal IsCUT As Boolean) As Boolean
            'Returns true if this item is active, false is its not
            Dim iA As Boolean
            Select Case StageActiveState
                Case StageActiveState_Active
                    If IsCUT = True Then
                        iA = False
                    ElseIf IsCUT = False Then
                        iA = True
                    Else

                    End If

                Case StageActiveState_Inactive
                    If IsCUT = True Then
                        iA = True
                    Else
                        iA = False
                    End If
                Case StageActiveState_NotSpecified
                    iA = False
                Case StageActiveState_PartialPercent
                    iA = True
            End Select
            Return iA
        End Function

        ''' <summary>
        ''' Returns, in list order, every entry with UseInternalPressure set; Nothing for a Nothing
        ''' list.
        ''' </summary>
        Public Shared Function ReturnListOfStagesWithInternalPressure(ByRef L As List(Of ItemStageProperties), ByRef nST As Integer) As List(Of ItemStageProperties)
            'return the stages with internal pressure set as true up to nST
            If L Is Nothing Then Return Nothing
            Dim L1 As New List(Of ItemStageProperties)
            For Each i1 As ItemStageProperties In L
                If i1.UseInternalPressure = True Then L1.Add(i1)
            Next
            Return L1
        End Function

        ''' <summary>
        ''' Returns, in list order, every entry with UsefacePressure set; Nothing for a Nothing
        ''' list.
        ''' </summary>
        Public Shared Function ReturnListOfStagesWithFacePressure(ByRef L As List(Of ItemStageProperties), ByRef nST As Integer) As List(Of ItemStageProperties)
            'return the stages with face pressure set as true up to nST
            If L Is Nothing Then Return Nothing
            Dim L1 As New List(Of ItemStageProperties)
            For Each i1 As ItemStageProperties In L
                If i1.UsefacePressure = True Then L1.Add(i1)
            Next
            Return L1
        End Function

    End Class
    ''' <summary>
    ''' Intersection result for one network: ItemIndex is the network index the caller passed in,
    ''' and Itms holds the per-segment details.
    ''' </summary>
    Public Class UtilityIntersectionTemp
        Public ItemIndex As Integer
        Public Itms As New List(Of UtilityItemSegInter)
        Public GeoSectionTag As String
        ''' <summary>
        ''' True when L holds an entry for network ItemIndexToMatch with a segment entry of index
        ''' IsegInterToMatch; False for a Nothing or empty list.
        ''' </summary>
        Public Shared Function ContainsMatch(ByRef ItemIndexToMatch As Integer, ByRef IsegInterToMatch As Integer, ByRef L As List(Of UtilityIntersectionTemp)) As Boolean
            If L Is Nothing Then Return False
            If L.Count = 0 Then Return False
            For Each u As UtilityIntersectionTemp In L
                If u.ItemIndex = ItemIndexToMatch Then
                    For Each u1 As UtilityItemSegInter In u.Itms
                        If u1.ItemIndex = IsegInterToMatch Then Return True
                    Next
                End If
            Next
            Return False
        End Function
    End Class
    ''' <summary>
    ''' ItemIndex is the segment's index in its network, N holds the crossing nodes and Itms the
    ''' start index of each crossed edge, in matching order.
    ''' </summary>
    Public Class UtilityItemSegInter 'for each utility network store all the item segement coordinates of the intersection
        Public ItemIndex As Integer
        Public N As New List(Of NODE)
        Public Itms As New List(Of Integer)
    End Class

End Module
End Namespace
