' Scores a building's vulnerability from survey answers and turns that score into monitoring
' limits for settlement, angular distortion and strain. A BuildingScoreClassification holds one
' chosen row index per factor. CalculateClassScore looks each index up in the matching
' BuildingDamageClassProfile table, adds the row scores and multiplies the sum by importance and
' occupancy factors; a separate existing-damage sum selects a strain reduction factor.
' SetActionLimits maps the overall score to a displacement band, fills a
' BuildingDamageActionLevelLimitSet with three alert categories scaled from that band, and clones
' and scales the matching strain band list. Every class round-trips through XML with paired
' WriteToXML/ReadXML and list wrappers, and the preset builders supply default tables for frame
' and wall-bearing building types.
Namespace DEEPEX2014
Public Module MOD_BuildingClassification
    ''' <summary>
    ''' One building's answers. Each Integer factor field is a zero-based position in the matching
    ''' list of the chosen BuildingDamageClassProfile, not a raw measurement. The two Double results
    ''' at the end are written back by the calculator.
    ''' </summary>
    Public Class BuildingScoreClassification
        Public UseProfile As Integer = -1
        ''' <summary>
        ''' Multiplier used as is when ImportanceCategory is negative. It is also the fallback,
        ''' never below 1, when the category index finds no table row.
        ''' </summary>
        Public ImportanceFactor As Double = 1
        ''' <summary>
        ''' -1 means no category was chosen, so CalculateClassScore uses ImportanceFactor instead of
        ''' a table lookup.
        ''' </summary>
        Public ImportanceCategory As Integer = -1
        ''' <summary>
        ''' Works the same way as ImportanceFactor, but for the occupancy table.
        ''' </summary>
        Public OccupancyFactor As Double = 1
        ''' <summary>
        ''' -1 selects OccupancyFactor directly; 0 or more is a row index into the profile's
        ''' occupancy list.
        ''' </summary>
        Public OccupancyCategory As Integer = -1

        ''' <summary>
        ''' From here on each field is a row index. An Integer defaults to 0, so a field that is
        ''' never set selects the first row of its table. For example, an untouched AgeClass picks
        ''' the oldest age band and adds 15 points for frame structures. Set a field to -1 to make
        ''' it score nothing.
        ''' </summary>
        Public AgeClass As Integer
        Public NumberOfFloors As Integer
        Public NumberOfBasementFloors As Integer
        Public FoundationType As Integer
        Public HistoryOfExistingDamage As Integer
        Public HorizontalAdditions As Integer
        Public VerticalAdditions As Integer
        ''' <summary>
        ''' Scored against the profile's ModificationsToStructure list, whose name differs from this
        ''' field's.
        ''' </summary>
        Public ModificationsToLoadCarryingMembers As Integer
        Public InTouchWithOtherStructures As Integer
        Public SubstrataIssues As Integer
        Public SoftStoreyConditions As Integer
        Public SurroundingEnvironment As Integer
        Public VerticalElementArrangement As Integer
        Public VerticalElementDensity As Integer
        Public ExistingStructuralCondition As Integer

        ''' <summary>
        ''' Set by the calculator. It stays -1 when no profile matched the building type.
        ''' </summary>
        Public OverallScore As Double
        ''' <summary>
        ''' Sum of the existing-damage factors only. The strain reduction factor is chosen from this
        ''' value.
        ''' </summary>
        Public InitialDamageScore As Double


        ''' <summary>
        ''' Field-by-field copy. Every member is an Integer or Double, so the copy shares nothing
        ''' with the original and may be edited freely.
        ''' </summary>
        Public Function Clone() As BuildingScoreClassification
            Dim B As New BuildingScoreClassification
            B.UseProfile = Me.UseProfile
            B.ImportanceFactor = Me.ImportanceFactor
            B.ImportanceCategory = Me.ImportanceCategory
            B.OccupancyFactor = Me.OccupancyFactor
            B.OccupancyCategory = Me.OccupancyCategory

            B.AgeClass = Me.AgeClass
            B.NumberOfFloors = Me.NumberOfFloors
            B.NumberOfBasementFloors = Me.NumberOfBasementFloors
            B.FoundationType = Me.FoundationType
            B.HistoryOfExistingDamage = Me.HistoryOfExistingDamage
            B.HorizontalAdditions = Me.HorizontalAdditions
            B.VerticalAdditions = Me.VerticalAdditions
            B.ModificationsToLoadCarryingMembers = Me.ModificationsToLoadCarryingMembers
            B.InTouchWithOtherStructures = Me.InTouchWithOtherStructures
            B.SubstrataIssues = Me.SubstrataIssues
            B.SoftStoreyConditions = Me.SoftStoreyConditions
            B.SurroundingEnvironment = Me.SurroundingEnvironment
            B.VerticalElementArrangement = Me.VerticalElementArrangement
            B.VerticalElementDensity = Me.VerticalElementDensity
            B.ExistingStructuralCondition = Me.ExistingStructuralCondition

            B.OverallScore = Me.OverallScore
            B.InitialDamageScore = Me.InitialDamageScore

            Return B
        End Function

        ''' <summary>
        ''' Writes one element named GENAME with an ID attribute and one child per field, with
        ''' numbers formatted by CStr. ReadXML expects exactly these child names, so renaming one
        ''' here needs the same change there.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String, Optional ByRef GENAME As String = "BuildingScoreClassification")
            w.WriteStartElement(GENAME)
            w.WriteAttributeString("ID", ID)

            w.WriteElementString("UseProfile", CStr(UseProfile))
            w.WriteElementString("ImportanceFactor", CStr(ImportanceFactor))
            w.WriteElementString("ImportanceCategory", CStr(ImportanceCategory))
            w.WriteElementString("OccupancyFactor", CStr(OccupancyFactor))
            w.WriteElementString("OccupancyCategory", CStr(OccupancyCategory))

            w.WriteElementString("AgeClass", CStr(AgeClass))
            w.WriteElementString("NumberOfFloors", CStr(NumberOfFloors))
            w.WriteElementString("NumberOfBasementFloors", CStr(NumberOfBasementFloors))
            w.WriteElementString("FoundationType", CStr(FoundationType))
            w.WriteElementString("HistoryOfExistingDamage", CStr(HistoryOfExistingDamage))
            w.WriteElementString("HorizontalAdditions", CStr(HorizontalAdditions))
            w.WriteElementString("VerticalAdditions", CStr(VerticalAdditions))
            w.WriteElementString("ModificationsToLoadCarryingMembers", CStr(ModificationsToLoadCarryingMembers))
            w.WriteElementString("InTouchWithOtherStructures", CStr(InTouchWithOtherStructures))
            w.WriteElementString("SubstrataIssues", CStr(SubstrataIssues))
            w.WriteElementString("SoftStoreyConditions", CStr(SoftStoreyConditions))
            w.WriteElementString("SurroundingEnvironment", CStr(SurroundingEnvironment))
            w.WriteElementString("VerticalElementArrangement", CStr(VerticalElementArrangement))
            w.WriteElementString("VerticalElementDensity", CStr(VerticalElementDensity))
            w.WriteElementString("ExistingStructuralCondition", CStr(ExistingStructuralCondition))

            w.WriteElementString("OverallScore", CStr(OverallScore))
            w.WriteElementString("InitialDamageScore", CStr(InitialDamageScore))

            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Takes the child nodes of the element that WriteToXML produced and matches them by local
        ''' name. Unknown children are skipped and absent ones leave the field unchanged. Each
        ''' InnerText is converted implicitly to the field's type, so non-numeric text raises a cast
        ''' exception.
        ''' </summary>
        Public Sub ReadXML(ByRef wl As Xml.XmlNodeList)
            For Each mywn As Xml.XmlNode In wl
                Select Case mywn.LocalName
                    Case "UseProfile" : UseProfile = mywn.InnerText
                    Case "ImportanceFactor" : ImportanceFactor = mywn.InnerText
                    Case "ImportanceCategory" : ImportanceCategory = mywn.InnerText
                    Case "OccupancyFactor" : OccupancyFactor = mywn.InnerText
                    Case "OccupancyCategory" : OccupancyCategory = mywn.InnerText

                    Case "AgeClass" : AgeClass = mywn.InnerText
                    Case "NumberOfFloors" : NumberOfFloors = mywn.InnerText
                    Case "NumberOfBasementFloors" : NumberOfBasementFloors = mywn.InnerText
                    Case "FoundationType" : FoundationType = mywn.InnerText
                    Case "HistoryOfExistingDamage" : HistoryOfExistingDamage = mywn.InnerText
                    Case "HorizontalAdditions" : HorizontalAdditions = mywn.InnerText
                    Case "VerticalAdditions" : VerticalAdditions = mywn.InnerText
                    Case "ModificationsToLoadCarryingMembers" : ModificationsToLoadCarryingMembers = mywn.InnerText
                    Case "InTouchWithOtherStructures" : InTouchWithOtherStructures = mywn.InnerText
                    Case "SubstrataIssues" : SubstrataIssues = mywn.InnerText
                    Case "SoftStoreyConditions" : SoftStoreyConditions = mywn.InnerText
                    Case "SurroundingEnvironment" : SurroundingEnvironment = mywn.InnerText
                    Case "VerticalElementArrangement" : VerticalElementArrangement = mywn.InnerText
                    Case "VerticalElementDensity" : VerticalElementDensity = mywn.InnerText

                    Case "ExistingStructuralCondition" : ExistingStructuralCondition = mywn.InnerText

                    ' Stored results are read back as they are, not recomputed, so a loaded object
                    ' keeps the scores it had when it was saved.
                    Case "OverallScore" : OverallScore = mywn.InnerText
                    Case "InitialDamageScore" : InitialDamageScore = mywn.InnerText
                End Select
            Next
        End Sub

    End Class
    ''' <summary>
    ''' One row of a scoring table: a label, the points it contributes, and an optional numeric rule
    ''' (ValCheck with Val, ValMin, ValMax) describing which measured value the row stands for. The
    ''' calculator in this module picks rows by position only and does not evaluate the rule.
    ''' </summary>
    Public Class BuildingClassificationProfile
        Public Description As String

        ''' <summary>
        ''' Points added to the class score. For importance and occupancy tables it is the
        ''' multiplier itself, such as 1.15.
        ''' </summary>
        Public Score As Double

        ''' <summary>
        ''' Single comparison value for rows whose ValCheck is ValCheckEqual, such as 3 for the
        ''' three-floor row.
        ''' </summary>
        Public Val As Double
        ''' <summary>
        ''' The default 0 equals ValCheckEqual, so a row built without setting ValCheck carries an
        ''' equality rule.
        ''' </summary>
        Public ValCheck As Integer = 0
        ''' <summary>
        ''' Codes for ValCheck. They are serialized as plain integers, so renumbering them changes
        ''' the meaning of stored profiles.
        ''' </summary>
        Public Const ValCheckNotApplicable = -1
        Public Const ValCheckEqual = 0
        Public Const ValCheckSmaller = 1
        Public Const ValCheckGreater = 2
        Public Const ValCheckInbetween = 3
        Public Const ValCheckGreaterEqual = 4
        Public ValMax As Double 'only when ValCheck applies (equals a given value)
        ''' <summary>
        ''' Lower bound for the Inbetween, Greater and GreaterEqual rows in the presets; ValMax is
        ''' the upper bound.
        ''' </summary>
        Public ValMin As Double

        ''' <summary>
        ''' Empty on most rows. The floor tables set it on their open-ended top row.
        ''' </summary>
        Public SpecialAnalysisRequired As String ' a note for the case of 8+ floors

        ''' <summary>
        ''' Writes a GENNAME wrapper carrying ID, then each row with its zero-based position as its
        ''' ID. A Nothing list still produces an empty wrapper, which reads back as an empty list.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByRef L As List(Of BuildingClassificationProfile), ByRef GENNAME As String, ByRef ID As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            ' Starts at -1 so that the first increment gives ID 0.
            Dim i As Integer = -1
            If (L IsNot Nothing) Then
                For Each el As BuildingClassificationProfile In L
                    i += 1
                    el.WriteToXML(w, CStr(i))
                Next
            End If
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Assigns a new list to the caller's variable (L is ByRef), so earlier contents are
        ''' replaced, not merged. Only children named BuildingClassificationProfile become rows, in
        ''' document order. The ID attributes are ignored, so order in the file is what fixes each
        ''' row's index.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wl As Xml.XmlNodeList, ByRef L As List(Of BuildingClassificationProfile))
            L = New List(Of BuildingClassificationProfile)
            For Each mywn As Xml.XmlNode In wl
                Select Case mywn.LocalName
                    Case "BuildingClassificationProfile"
                        Dim el As New BuildingClassificationProfile
                        el.ReadXML(mywn.ChildNodes)
                        L.Add(el)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' The element name is fixed here because ReadXMLlist selects rows by exactly this name.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String)
            w.WriteStartElement("BuildingClassificationProfile")
            w.WriteAttributeString("ID", ID)
            ' A Nothing Description is written as an empty element and comes back as an empty
            ' string.
            w.WriteElementString("Description", Description)
            w.WriteElementString("Score", CStr(Score))

            w.WriteElementString("Val", CStr(Val))
            w.WriteElementString("ValCheck", CStr(ValCheck))
            w.WriteElementString("ValMax", CStr(ValMax))
            w.WriteElementString("ValMin", CStr(ValMin))

            w.WriteElementString("SpecialAnalysisRequired", SpecialAnalysisRequired)

            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Same by-name dispatch as the other readers. Missing children keep their defaults, such
        ''' as ValCheck 0.
        ''' </summary>
        Public Sub ReadXML(ByRef wl As Xml.XmlNodeList)
            For Each mywn As Xml.XmlNode In wl
                Select Case mywn.LocalName
                    Case "Description" : Description = mywn.InnerText
                    Case "Score" : Score = mywn.InnerText

                    Case "Val" : Val = mywn.InnerText
                    Case "ValCheck" : ValCheck = mywn.InnerText
                    Case "ValMax" : ValMax = mywn.InnerText
                    Case "ValMin" : ValMin = mywn.InnerText

                    Case "SpecialAnalysisRequired" : SpecialAnalysisRequired = mywn.InnerText
                End Select
            Next
        End Sub

    End Class
    ''' <summary>
    ''' The full set of scoring tables for one family of building types. BUILDING_TYPES lists the
    ''' type codes that use it, and each factor list is indexed by the matching field of
    ''' BuildingScoreClassification. Row order in each list therefore defines what a stored index
    ''' means.
    ''' </summary>
    Public Class BuildingDamageClassProfile
        Public Description As String
        ''' <summary>
        ''' Type codes this profile serves. ReturnMatchingBuildingType takes the first profile whose
        ''' list contains the code, so a code listed in two profiles only ever reaches the earlier
        ''' one.
        ''' </summary>
        Public BUILDING_TYPES As New List(Of Integer)

        Public AgeClass As New List(Of BuildingClassificationProfile)
        Public NumberOfFloors As New List(Of BuildingClassificationProfile)
        Public NumberOfBasementFloors As New List(Of BuildingClassificationProfile)
        Public FoundationType As New List(Of BuildingClassificationProfile)
        Public HistoryOfExistingDamage As New List(Of BuildingClassificationProfile)
        Public HorizontalAdditions As New List(Of BuildingClassificationProfile)
        Public VerticalAdditions As New List(Of BuildingClassificationProfile)
        ''' <summary>
        ''' Paired with BuildingScoreClassification.ModificationsToLoadCarryingMembers in the class
        ''' score.
        ''' </summary>
        Public ModificationsToStructure As New List(Of BuildingClassificationProfile)
        Public InTouchWithOtherStructures As New List(Of BuildingClassificationProfile)
        Public SubStrataIssues As New List(Of BuildingClassificationProfile)
        Public SoftStoreyConditions As New List(Of BuildingClassificationProfile)
        Public SurroundingEnvironment As New List(Of BuildingClassificationProfile)
        Public VerticalElementArrangement As New List(Of BuildingClassificationProfile)
        Public VerticalElementDensity As New List(Of BuildingClassificationProfile)
        ''' <summary>
        ''' Left empty by the frame-structure preset, so that factor adds nothing for frame
        ''' buildings.
        ''' </summary>
        Public ExistingStructuralCondition As New List(Of BuildingClassificationProfile)
        ''' <summary>
        ''' The rows hold multipliers, not points, and are used apart from the summed factors.
        ''' </summary>
        Public ImportanceCategories As New List(Of BuildingClassificationProfile)
        ''' <summary>
        ''' Serialized under the element name OccupancyCategories, which differs from this field's
        ''' name.
        ''' </summary>
        Public OccupancyCatories As New List(Of BuildingClassificationProfile)

        ''' <summary>
        ''' Linear search in list order. Returns Nothing when no profile lists the type. L must not
        ''' be Nothing, because For Each over Nothing throws.
        ''' </summary>
        Public Shared Function ReturnMatchingBuildingType(ByRef MyBuildingType As Integer, ByRef L As List(Of BuildingDamageClassProfile)) As BuildingDamageClassProfile
            For Each el As BuildingDamageClassProfile In L
                If el.BUILDING_TYPES.Contains(MyBuildingType) Then Return el
            Next
            Return Nothing
        End Function


        ''' <summary>
        ''' The same wrapper-and-index pattern as the row lists: each profile's position becomes its
        ''' ID, and a Nothing list gives an empty wrapper.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByRef L As List(Of BuildingDamageClassProfile), ByRef GENNAME As String, ByRef ID As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            Dim i As Integer = -1
            If (L IsNot Nothing) Then
                For Each el As BuildingDamageClassProfile In L
                    i += 1
                    el.WriteToXML(w, CStr(i))
                Next
            End If
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Replaces the caller's list and rebuilds one profile per BuildingDamageClassProfile
        ''' child, in file order, so the first-match lookup sees the same order that was saved.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wl As Xml.XmlNodeList, ByRef L As List(Of BuildingDamageClassProfile))
            L = New List(Of BuildingDamageClassProfile)
            For Each mywn As Xml.XmlNode In wl
                Select Case mywn.LocalName
                    Case "BuildingDamageClassProfile"
                        Dim el As New BuildingDamageClassProfile
                        el.ReadXML(mywn.ChildNodes)
                        L.Add(el)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Each factor list goes into its own wrapper element, and ReadXML dispatches on these
        ''' wrapper names, so both sides must agree. For example, ExistingStructuralCondition is
        ''' stored as ExistingStructuralConditions.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String)
            w.WriteStartElement("BuildingDamageClassProfile")
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Description", Description)
            ' The type codes go first under BUILDING_TYPES; ReadXML reads the same element back
            ' with ReadIntegerListFromXML.
            WriteIntegerListToXML(w, "BUILDING_TYPES", BUILDING_TYPES, "LIST")

            BuildingClassificationProfile.WriteXMLlist(w, AgeClass, "AgeClass", "list")
            BuildingClassificationProfile.WriteXMLlist(w, NumberOfFloors, "NumberOfFloors", "list")
            BuildingClassificationProfile.WriteXMLlist(w, NumberOfBasementFloors, "NumberOfBasementFloors", "list")
            BuildingClassificationProfile.WriteXMLlist(w, FoundationType, "FoundationType", "list")
            BuildingClassificationProfile.WriteXMLlist(w, HistoryOfExistingDamage, "HistoryOfExistingDamage", "list")
            BuildingClassificationProfile.WriteXMLlist(w, HorizontalAdditions, "HorizontalAdditions", "list")
            BuildingClassificationProfile.WriteXMLlist(w, VerticalAdditions, "VerticalAdditions", "list")
            BuildingClassificationProfile.WriteXMLlist(w, ModificationsToStructure, "ModificationsToStructure", "list")
            BuildingClassificationProfile.WriteXMLlist(w, InTouchWithOtherStructures, "InTouchWithOtherStructures", "list")
            BuildingClassificationProfile.WriteXMLlist(w, SubStrataIssues, "SubStrataIssues", "list")
            BuildingClassificationProfile.WriteXMLlist(w, SoftStoreyConditions, "SoftStoreyConditions", "list")
            BuildingClassificationProfile.WriteXMLlist(w, SurroundingEnvironment, "SurroundingEnvironment", "list")
            BuildingClassificationProfile.WriteXMLlist(w, VerticalElementArrangement, "VerticalElementArrangement", "list")
            BuildingClassificationProfile.WriteXMLlist(w, VerticalElementDensity, "VerticalElementDensity", "list")
            BuildingClassificationProfile.WriteXMLlist(w, ExistingStructuralCondition, "ExistingStructuralConditions", "list")
            BuildingClassificationProfile.WriteXMLlist(w, ImportanceCategories, "ImportanceCategories", "list")
            BuildingClassificationProfile.WriteXMLlist(w, OccupancyCatories, "OccupancyCategories", "List")

            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Each factor list is replaced wholesale by ReadXMLlist. A factor whose wrapper is absent
        ''' keeps its current list, which is empty on a newly constructed profile.
        ''' </summary>
        Public Sub ReadXML(ByRef wl As Xml.XmlNodeList)
            For Each mywn As Xml.XmlNode In wl
                Select Case mywn.LocalName
                    Case "Description" : Description = mywn.InnerText
                    Case "BUILDING_TYPES" : ReadIntegerListFromXML(mywn, BUILDING_TYPES)

                    Case "AgeClass" : BuildingClassificationProfile.ReadXMLlist(mywn.ChildNodes, AgeClass)
                    Case "NumberOfFloors" : BuildingClassificationProfile.ReadXMLlist(mywn.ChildNodes, NumberOfFloors)
                    Case "NumberOfBasementFloors" : BuildingClassificationProfile.ReadXMLlist(mywn.ChildNodes, NumberOfBasementFloors)
                    Case "FoundationType" : BuildingClassificationProfile.ReadXMLlist(mywn.ChildNodes, FoundationType)
                    Case "HistoryOfExistingDamage" : BuildingClassificationProfile.ReadXMLlist(mywn.ChildNodes, HistoryOfExistingDamage)
                    Case "HorizontalAdditions" : BuildingClassificationProfile.ReadXMLlist(mywn.ChildNodes, HorizontalAdditions)
                    Case "VerticalAdditions" : BuildingClassificationProfile.ReadXMLlist(mywn.ChildNodes, VerticalAdditions)
                    Case "ModificationsToStructure" : BuildingClassificationProfile.ReadXMLlist(mywn.ChildNodes, ModificationsToStructure)
                    Case "InTouchWithOtherStructures" : BuildingClassificationProfile.ReadXMLlist(mywn.ChildNodes, InTouchWithOtherStructures)
                    Case "SubStrataIssues" : BuildingClassificationProfile.ReadXMLlist(mywn.ChildNodes, SubStrataIssues)
                    Case "SoftStoreyConditions" : BuildingClassificationProfile.ReadXMLlist(mywn.ChildNodes, SoftStoreyConditions)
                    Case "SurroundingEnvironment" : BuildingClassificationProfile.ReadXMLlist(mywn.ChildNodes, SurroundingEnvironment)
                    Case "VerticalElementArrangement" : BuildingClassificationProfile.ReadXMLlist(mywn.ChildNodes, VerticalElementArrangement)
                    Case "VerticalElementDensity" : BuildingClassificationProfile.ReadXMLlist(mywn.ChildNodes, VerticalElementDensity)
                    Case "ExistingStructuralConditions" : BuildingClassificationProfile.ReadXMLlist(mywn.ChildNodes, ExistingStructuralCondition)
                    Case "ImportanceCategories" : BuildingClassificationProfile.ReadXMLlist(mywn.ChildNodes, ImportanceCategories)
                    Case "OccupancyCategories" : BuildingClassificationProfile.ReadXMLlist(mywn.ChildNodes, OccupancyCatories)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Builds the two default profiles, frame structures first and wall-bearing second.
        ''' BUILDING_TYPES is not filled on either here, so ReturnMatchingBuildingType can match
        ''' them only after type codes are added.
        ''' </summary>
        Public Shared Function SetAttikoMetro() As List(Of BuildingDamageClassProfile)
            Dim L As New List(Of BuildingDamageClassProfile)

            ' Each profile is a fresh object, so the two never share lists or rows.
            Dim B As New BuildingDamageClassProfile
            B.SetAttikoMetroRCstructures()
            L.Add(B)

            B = New BuildingDamageClassProfile
            B.SetAttikoMetroBearingWallStructures()
            L.Add(B)

            Return L
        End Function
        ''' <summary>
        ''' Fills every table with the frame-structure presets. Each builder returns a new list, so
        ''' editing one profile's rows never affects another profile.
        ''' </summary>
        Public Sub SetAttikoMetroRCstructures()
            Description = "RC Structures"
            ImportanceCategories = Me.SetAttikoMetroImportanceFactor()
            OccupancyCatories = Me.SetAttikoMetroOccupancyCat()
            AgeClass = SetAttikoMetroAgeClasses()
            NumberOfFloors = SetAttikoMetroFloorClasses()
            'Basement
            NumberOfBasementFloors = SetAttikoMetroBasementFloorsClasses()
            'Foundation type
            FoundationType = SetAttikoMetroFoundationTypes()
            'Damage history
            HistoryOfExistingDamage = SetAttikoMetroDamageHistory()
            'Horizontal additions
            HorizontalAdditions = SetAttikoMetroHorizontalAdditions()
            'Vertical additions
            VerticalAdditions = SetAttikoMetroVerticalAdditions()
            ' Goes into ModificationsToStructure, the list that the load-carrying-members field is
            ' scored against.
            ModificationsToStructure = SetAttikoMetroModificationsToStructure()
            'Adjacent buildings
            InTouchWithOtherStructures = SetAttikoMetroAdjacentStructures()
            Me.SubStrataIssues = SetAttikoMetroSubstrataIssues()
            'Soft storey conditions
            SoftStoreyConditions = SetAttikoMetroSoftStorey()
            'Surrounding environment
            SurroundingEnvironment = SetAttikoMetroEnvironmentConditions()
            'Vertical Element Arrangement
            VerticalElementArrangement = SetAttikoMetroVerticalElementArrangement()
            'Vertical Element Density
            VerticalElementDensity = SetAttikoMetroVerticalElementDensity()
            ' Frame structures get no existing-condition table. ReturnPartialScore then returns 0
            ' for that factor, so it adds nothing to their class score.
            ExistingStructuralCondition.Clear()
        End Sub
        ''' <summary>
        ''' Uses the same shared builders as the frame set except for the age, floor, basement and
        ''' foundation rows. It also adds the existing-condition table that the wall-bearing
        ''' existing-damage score reads.
        ''' </summary>
        Public Sub SetAttikoMetroBearingWallStructures()
            Description = "Wall bearing (masonry etc) structures (older construction)"
            ImportanceCategories = SetAttikoMetroImportanceFactor()
            OccupancyCatories = SetAttikoMetroOccupancyCat()
            AgeClass = SetAttikoMetroAgeClassesBearingWallStructures()
            NumberOfFloors = SetAttikoMetroFloorClassesBearingWallStructures()
            'Basement
            NumberOfBasementFloors = SetAttikoMetroBasementFloorsClassesBearingWalls()
            'Foundation type
            FoundationType = SetAttikoMetroFoundationTypesBearingWalls()
            'Damage history
            HistoryOfExistingDamage = SetAttikoMetroDamageHistory()
            'Horizontal additions
            HorizontalAdditions = SetAttikoMetroHorizontalAdditions()
            'Vertical additions
            VerticalAdditions = SetAttikoMetroVerticalAdditions()
            ModificationsToStructure = SetAttikoMetroModificationsToStructure()
            'Adjacent buildings
            InTouchWithOtherStructures = SetAttikoMetroAdjacentStructures()
            Me.SubStrataIssues = SetAttikoMetroSubstrataIssues()
            'Soft storey conditions
            SoftStoreyConditions = SetAttikoMetroSoftStorey()
            'Surrounding environment
            SurroundingEnvironment = SetAttikoMetroEnvironmentConditions()
            'Vertical Element Arrangement
            VerticalElementArrangement = SetAttikoMetroVerticalElementArrangement()
            'Vertical Element Density
            VerticalElementDensity = SetAttikoMetroVerticalElementDensity()
            ' This table feeds both the class score and the wall-bearing existing-damage score.
            ExistingStructuralCondition = SetAttikoMetroExistingCondition()
        End Sub
        ''' <summary>
        ''' Position 0 is the oldest band and newer bands score less. An age index of 2 selects the
        ''' 1985 to 2000 row and adds 5 points.
        ''' </summary>
        Public Function SetAttikoMetroAgeClasses() As List(Of BuildingClassificationProfile)
            Dim R As New List(Of BuildingClassificationProfile)

            R.Add(New BuildingClassificationProfile With {.Description = "Older than 1959", .Score = 15, .ValCheck = BuildingClassificationProfile.ValCheckSmaller, .ValMax = 1959})
            R.Add(New BuildingClassificationProfile With {.Description = "From 1959 to 1985", .Score = 10, .ValCheck = BuildingClassificationProfile.ValCheckInbetween, .ValMin = 1959, .ValMax = 1985})
            R.Add(New BuildingClassificationProfile With {.Description = "From 1985 to 2000", .Score = 5, .ValCheck = BuildingClassificationProfile.ValCheckInbetween, .ValMin = 1985, .ValMax = 2000})
            R.Add(New BuildingClassificationProfile With {.Description = "After 2000", .Score = 2, .ValCheck = BuildingClassificationProfile.ValCheckGreater, .ValMin = 2000})
            Return R
        End Function
        ''' <summary>
        ''' Only three rows. An age index of 3, valid for frame structures, lands past the end here
        ''' and scores 0.
        ''' </summary>
        Public Function SetAttikoMetroAgeClassesBearingWallStructures() As List(Of BuildingClassificationProfile)
            Dim R As New List(Of BuildingClassificationProfile)

            R.Add(New BuildingClassificationProfile With {.Description = "Older than 1900", .Score = 10, .ValCheck = BuildingClassificationProfile.ValCheckSmaller, .ValMax = 1900})
            R.Add(New BuildingClassificationProfile With {.Description = "From 1900 to 1950", .Score = 5, .ValCheck = BuildingClassificationProfile.ValCheckInbetween, .ValMin = 1900, .ValMax = 1950})
            R.Add(New BuildingClassificationProfile With {.Description = "After 1950", .Score = 2, .ValCheck = BuildingClassificationProfile.ValCheckGreater, .ValMin = 1950})
            Return R
        End Function
        ''' <summary>
        ''' Row n stands for n+1 floors up to seven; position 7 is the open-ended top row, which
        ''' carries the SpecialAnalysisRequired note. For example, index 4 is the five-floor row and
        ''' adds 7 points. Positions 6 and 7 both score 9.
        ''' </summary>
        Public Function SetAttikoMetroFloorClasses() As List(Of BuildingClassificationProfile)
            Dim R As New List(Of BuildingClassificationProfile)

            R.Add(New BuildingClassificationProfile With {.Description = "1 Floor", .Score = 3, .ValCheck = BuildingClassificationProfile.ValCheckEqual, .Val = 1})
            R.Add(New BuildingClassificationProfile With {.Description = "2 Floors", .Score = 4, .ValCheck = BuildingClassificationProfile.ValCheckEqual, .Val = 2})
            R.Add(New BuildingClassificationProfile With {.Description = "3 Floors", .Score = 5, .ValCheck = BuildingClassificationProfile.ValCheckEqual, .Val = 3})
            R.Add(New BuildingClassificationProfile With {.Description = "4 Floors", .Score = 6, .ValCheck = BuildingClassificationProfile.ValCheckEqual, .Val = 4})
            R.Add(New BuildingClassificationProfile With {.Description = "5 Floors", .Score = 7, .ValCheck = BuildingClassificationProfile.ValCheckEqual, .Val = 5})
            R.Add(New BuildingClassificationProfile With {.Description = "6 Floors", .Score = 8, .ValCheck = BuildingClassificationProfile.ValCheckEqual, .Val = 6})
            R.Add(New BuildingClassificationProfile With {.Description = "7 Floor", .Score = 9, .ValCheck = BuildingClassificationProfile.ValCheckEqual, .Val = 7})
            R.Add(New BuildingClassificationProfile With {.Description = "8 or Floor", .Score = 9, .ValCheck = BuildingClassificationProfile.ValCheckGreaterEqual, .ValMin = 8, .SpecialAnalysisRequired = "Level II required"})
            Return R
        End Function
        ''' <summary>
        ''' The same pattern written as a collection initializer. The fourth row (index 3) scores
        ''' the same 10 points as three floors and carries the special-analysis note.
        ''' </summary>
        Public Function SetAttikoMetroFloorClassesBearingWallStructures() As List(Of BuildingClassificationProfile)
            Dim R As New List(Of BuildingClassificationProfile) From {
                New BuildingClassificationProfile With {.Description = "1 Floor", .Score = 5, .ValCheck = BuildingClassificationProfile.ValCheckEqual, .Val = 1},
                New BuildingClassificationProfile With {.Description = "2 Floors", .Score = 7, .ValCheck = BuildingClassificationProfile.ValCheckEqual, .Val = 2},
                New BuildingClassificationProfile With {.Description = "3 Floors", .Score = 10, .ValCheck = BuildingClassificationProfile.ValCheckEqual, .Val = 3},
                New BuildingClassificationProfile With {.Description = "4 or more floors", .Score = 10, .ValCheck = BuildingClassificationProfile.ValCheckGreaterEqual, .ValMin = 4, .SpecialAnalysisRequired = "Level II required"}
            }
            Return R
        End Function
        ''' <summary>
        ''' Fewer basements score higher: index 0 (none) adds 15, index 1 adds 8 and index 2 adds 2.
        ''' </summary>
        Public Function SetAttikoMetroBasementFloorsClasses() As List(Of BuildingClassificationProfile)
            Dim R As New List(Of BuildingClassificationProfile)

            R.Add(New BuildingClassificationProfile With {.Description = "Without a basement", .Score = 15, .ValCheck = BuildingClassificationProfile.ValCheckEqual, .Val = 0})
            R.Add(New BuildingClassificationProfile With {.Description = "1 Basement floor", .Score = 8, .ValCheck = BuildingClassificationProfile.ValCheckEqual, .Val = 1})
            R.Add(New BuildingClassificationProfile With {.Description = "2 or more basement floors", .Score = 2, .ValCheck = BuildingClassificationProfile.ValCheckGreaterEqual, .Val = 2})
            Return R
        End Function
        ''' <summary>
        ''' Two rows only, so a basement index of 2 or more is out of range and scores 0.
        ''' </summary>
        Public Function SetAttikoMetroBasementFloorsClassesBearingWalls() As List(Of BuildingClassificationProfile)
            Dim R As New List(Of BuildingClassificationProfile)

            R.Add(New BuildingClassificationProfile With {.Description = "Without a basement", .Score = 15, .ValCheck = BuildingClassificationProfile.ValCheckEqual, .Val = 0})
            R.Add(New BuildingClassificationProfile With {.Description = "1 Basement floor", .Score = 8, .ValCheck = BuildingClassificationProfile.ValCheckGreaterEqual, .Val = 1})
            Return R
        End Function

        ''' <summary>
        ''' Label-only rows (ValCheckNotApplicable); the index is whatever the user chose. Scores
        ''' fall from 20 for footings without grade beams to 5 for a mat or piles.
        ''' </summary>
        Public Function SetAttikoMetroFoundationTypes() As List(Of BuildingClassificationProfile)
            Dim R As New List(Of BuildingClassificationProfile)

            R.Add(New BuildingClassificationProfile With {.Description = "Individual footings without connecting grade beams", .Score = 20, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            R.Add(New BuildingClassificationProfile With {.Description = "Individual footings with connecting grade beams", .Score = 15, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            R.Add(New BuildingClassificationProfile With {.Description = "Wall footings (connected)", .Score = 10, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            R.Add(New BuildingClassificationProfile With {.Description = "Mat foundation or pile supported", .Score = 5, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            Return R
        End Function
        ''' <summary>
        ''' The same positions mean different foundations than in the frame table. An index saved
        ''' for one building type therefore reads as another foundation, with another score, under
        ''' the other type.
        ''' </summary>
        Public Function SetAttikoMetroFoundationTypesBearingWalls() As List(Of BuildingClassificationProfile)
            Dim R As New List(Of BuildingClassificationProfile)

            R.Add(New BuildingClassificationProfile With {.Description = "Perimeter foundation on gravel or stone", .Score = 20, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            R.Add(New BuildingClassificationProfile With {.Description = "Foundations on wall with greater thickness", .Score = 15, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            R.Add(New BuildingClassificationProfile With {.Description = "Individual footings without connected grade beams", .Score = 10, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            R.Add(New BuildingClassificationProfile With {.Description = "Individual footings with connected grade beams", .Score = 5, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            Return R
        End Function

        ''' <summary>
        ''' Shared by both building families and counted twice: once in the class score and once in
        ''' the existing-damage score. Index 0, the worst case, adds 30 to each.
        ''' </summary>
        Public Function SetAttikoMetroDamageHistory() As List(Of BuildingClassificationProfile)
            Dim R As New List(Of BuildingClassificationProfile)

            R.Add(New BuildingClassificationProfile With {.Description = "Damage on load carrying structure - not repairable", .Score = 30, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            R.Add(New BuildingClassificationProfile With {.Description = "Damage on load carrying structure - repairable", .Score = 15, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            R.Add(New BuildingClassificationProfile With {.Description = "Damage on infill elements", .Score = 10, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            R.Add(New BuildingClassificationProfile With {.Description = "No damage", .Score = 0, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            Return R
        End Function
        ''' <summary>
        ''' Index 0 is the yes row and index 1 the no row. An untouched field (0) therefore records
        ''' an addition and adds 5 points.
        ''' </summary>
        Public Function SetAttikoMetroHorizontalAdditions() As List(Of BuildingClassificationProfile)
            Dim R As New List(Of BuildingClassificationProfile)

            R.Add(New BuildingClassificationProfile With {.Description = "Horizontal additions to original structure", .Score = 5, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            R.Add(New BuildingClassificationProfile With {.Description = "No horizontal additions to original structure", .Score = 0, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            Return R
        End Function
        ''' <summary>
        ''' Same yes/no layout. A vertical addition weighs three times a horizontal one: 15 against
        ''' 5.
        ''' </summary>
        Public Function SetAttikoMetroVerticalAdditions() As List(Of BuildingClassificationProfile)
            Dim R As New List(Of BuildingClassificationProfile)

            R.Add(New BuildingClassificationProfile With {.Description = "Vertical additions to original structure", .Score = 15, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            R.Add(New BuildingClassificationProfile With {.Description = "No vertical additions to original structure", .Score = 0, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            Return R
        End Function
        ''' <summary>
        ''' Yes/no rows for the factor stored in ModificationsToLoadCarryingMembers. Index 0 adds
        ''' 10.
        ''' </summary>
        Public Function SetAttikoMetroModificationsToStructure() As List(Of BuildingClassificationProfile)
            Dim R As New List(Of BuildingClassificationProfile)

            R.Add(New BuildingClassificationProfile With {.Description = "Modifications to structural frame elements", .Score = 10, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            R.Add(New BuildingClassificationProfile With {.Description = "No modifications", .Score = 0, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            Return R
        End Function
        Public Function SetAttikoMetroModificationsToLoadcarryingMembers() As List(Of BuildingClassificationProfile)
            Dim R As New List(Of BuildingClassificationProfile)

            R.Add(New BuildingClassificationProfile With {.Description = "Load carrying members modified", .Score = 10, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            R.Add(New BuildingClassificationProfile With {.Description = "No modifications", .Score = 0, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            Return R
        End Function
        ''' <summary>
        ''' Points rise with the number of touching sides: 10, 7, 4 and 0 for three, two, one and
        ''' none.
        ''' </summary>
        Public Function SetAttikoMetroAdjacentStructures() As List(Of BuildingClassificationProfile)
            Dim R As New List(Of BuildingClassificationProfile)

            R.Add(New BuildingClassificationProfile With {.Description = "Touching other buildings on 3 sides", .Score = 10, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            R.Add(New BuildingClassificationProfile With {.Description = "Touching other buildings on 2 sides", .Score = 7, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            R.Add(New BuildingClassificationProfile With {.Description = "Touching other buildings on 1 side", .Score = 4, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            R.Add(New BuildingClassificationProfile With {.Description = "Not adjacent to other buildings", .Score = 0, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            Return R
        End Function

        ''' <summary>
        ''' Counted in the class score and in both existing-damage formulas. Index 0 adds 20 to
        ''' each.
        ''' </summary>
        Public Function SetAttikoMetroSubstrataIssues() As List(Of BuildingClassificationProfile)
            Dim R As New List(Of BuildingClassificationProfile)

            R.Add(New BuildingClassificationProfile With {.Description = "Wells or underground rivers, etc within 5m", .Score = 20, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            R.Add(New BuildingClassificationProfile With {.Description = "Wells or underground rivers, etc from 5m to 15m", .Score = 10, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            R.Add(New BuildingClassificationProfile With {.Description = "Not issues", .Score = 0, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            Return R
        End Function
        ''' <summary>
        ''' Yes/no rows; index 0 adds 10 points.
        ''' </summary>
        Public Function SetAttikoMetroSoftStorey() As List(Of BuildingClassificationProfile)
            Dim R As New List(Of BuildingClassificationProfile)

            R.Add(New BuildingClassificationProfile With {.Description = "Soft storey conditions or floor with great height at ground level.", .Score = 10, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            R.Add(New BuildingClassificationProfile With {.Description = "No soft storey conditions", .Score = 0, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            Return R
        End Function

        ''' <summary>
        ''' Here points rise with the index: Class 1 gives 5 and Class 4 gives 20. The table also
        ''' feeds the frame-structure existing-damage score.
        ''' </summary>
        Public Function SetAttikoMetroEnvironmentConditions() As List(Of BuildingClassificationProfile)
            Dim R As New List(Of BuildingClassificationProfile)

            R.Add(New BuildingClassificationProfile With {.Description = "Class 1", .Score = 5, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            R.Add(New BuildingClassificationProfile With {.Description = "Class 2", .Score = 10, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            R.Add(New BuildingClassificationProfile With {.Description = "Class 3", .Score = 15, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            R.Add(New BuildingClassificationProfile With {.Description = "Class 4", .Score = 20, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            Return R
        End Function
        ''' <summary>
        ''' Points rise with the index, from 5 for regular to 15 for irregular.
        ''' </summary>
        Public Function SetAttikoMetroVerticalElementArrangement() As List(Of BuildingClassificationProfile)
            Dim R As New List(Of BuildingClassificationProfile)

            R.Add(New BuildingClassificationProfile With {.Description = "Normal-reqular", .Score = 5, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            R.Add(New BuildingClassificationProfile With {.Description = "Intermediate", .Score = 10, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            R.Add(New BuildingClassificationProfile With {.Description = "Irregular", .Score = 15, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            Return R
        End Function
        ''' <summary>
        ''' Wider spacing scores higher, from 5 to 20 in steps of 5.
        ''' </summary>
        Public Function SetAttikoMetroVerticalElementDensity() As List(Of BuildingClassificationProfile)
            Dim R As New List(Of BuildingClassificationProfile)

            R.Add(New BuildingClassificationProfile With {.Description = "Spacing smaller than 5m", .Score = 5, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            R.Add(New BuildingClassificationProfile With {.Description = "Spacing from 5m to 7,", .Score = 10, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            R.Add(New BuildingClassificationProfile With {.Description = "Spacing from 7m to 10m", .Score = 15, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            R.Add(New BuildingClassificationProfile With {.Description = "Spacing from 10m and greater", .Score = 20, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            Return R
        End Function
        ''' <summary>
        ''' Only the wall-bearing preset assigns this table. Position 0 adds 20 points.
        ''' </summary>
        Public Function SetAttikoMetroExistingCondition() As List(Of BuildingClassificationProfile)
            Dim R As New List(Of BuildingClassificationProfile)

            R.Add(New BuildingClassificationProfile With {.Description = "Insufficient", .Score = 20, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            R.Add(New BuildingClassificationProfile With {.Description = "Sufficient", .Score = 15, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            R.Add(New BuildingClassificationProfile With {.Description = "Good", .Score = 5, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            Return R
        End Function

        ''' <summary>
        ''' The scores here are multipliers, not points. CalculateClassScore multiplies the summed
        ''' points by the chosen row, so 60 points with category index 2 become 60 × 1.15 = 69. No
        ''' row is 0, which the calculator relies on to detect a missed lookup.
        ''' </summary>
        Public Function SetAttikoMetroImportanceFactor() As List(Of BuildingClassificationProfile)
            Dim R As New List(Of BuildingClassificationProfile)

            R.Add(New BuildingClassificationProfile With {.Description = "1: Small importance in respect to public safety (farming, cover structures)", .Score = 0.85, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            R.Add(New BuildingClassificationProfile With {.Description = "2: Typical residential, office, industrial, hotels, etc.", .Score = 1, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            R.Add(New BuildingClassificationProfile With {.Description = "3: Educational buildings, public meeting spaces, airports, computing centers, important economic facilities.", .Score = 1.15, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            R.Add(New BuildingClassificationProfile With {.Description = "4: Buildings of vital importance during and after earthquakes (telecom, energy, hospitals, firestations, etc).", .Score = 1.3, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            Return R
        End Function
        ''' <summary>
        ''' Also a multiplier, applied with importance. Importance index 2 with occupancy index 1
        ''' scales the sum by 1.15 × 1.15 = 1.3225.
        ''' </summary>
        Public Function SetAttikoMetroOccupancyCat() As List(Of BuildingClassificationProfile)
            Dim R As New List(Of BuildingClassificationProfile)

            R.Add(New BuildingClassificationProfile With {.Description = "Fewer than 100 occupants", .Score = 1, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            R.Add(New BuildingClassificationProfile With {.Description = "100 or more occupants", .Score = 1.15, .ValCheck = BuildingClassificationProfile.ValCheckNotApplicable})
            Return R
        End Function
    End Class
    ''' <summary>
    ''' Stateless shared methods that join a building's answers, the scoring profiles and the limit
    ''' tables into concrete monitoring limits.
    ''' </summary>
    Public Class BuildingDamageClassProfileCalculator
        ''' <summary>
        ''' Entry point: it resets the outputs, scores the building against the profile for its
        ''' type, then derives displacement and strain limits. RES_DISP and RES_STRAIN are replaced
        ''' with fresh objects first, so a caller never sees limits left from an earlier building.
        ''' The two profile-limit lists are the tables from the displacement and strain preset
        ''' builders or loaded from XML.
        ''' </summary>
        Public Shared Sub SetClassScoreAndLimitsAttikoMetro(ByRef B As BuildingScoreClassification, PL As List(Of BuildingDamageClassProfile), ByRef MyBuildingType As Integer, ByRef RES_DISP As BuildingDamageActionLevelLimitSet, ByRef RES_STRAIN As StrainRecommendationMonitoringCategoryList, ByRef DISP_PROFILE_LIMITS As List(Of BuildingScoreDisplacementLimitProfile), ByRef STRAIN_PROFILE_LIMITS As List(Of StrainRecommendationMonitoringCategoryList))
            RES_DISP = New BuildingDamageActionLevelLimitSet
            RES_STRAIN = New StrainRecommendationMonitoringCategoryList
            ' -1 marks no result. The preset tables can only produce scores of zero or more, so it
            ' cannot be confused with a real score.
            B.OverallScore = -1
            B.InitialDamageScore = -1
            Dim P As BuildingDamageClassProfile = BuildingDamageClassProfile.ReturnMatchingBuildingType(MyBuildingType, PL)
            ' With no matching profile the method stops here, leaving empty limit objects and both
            ' scores at -1.
            If P Is Nothing Then Exit Sub
            B.OverallScore = CalculateClassScore(B, P)
            ' Type code 3 uses the wall-bearing damage formula, as its inline comment says. Every
            ' other code uses the frame formula, whichever profile matched it.
            Select Case MyBuildingType
                Case 3 ' wall bearing
                    B.InitialDamageScore = AttikoMetroExistingDamageScore_WallBearingStructures(B, P)
                Case Else
                    B.InitialDamageScore = AttikoMetroExistingDamageScore_RC_Buildings(B, P)
            End Select
            ' Must run after both scores are set: the displacement band is chosen from
            ' OverallScore and the strain factor from InitialDamageScore.
            SetActionLimits(B, MyBuildingType, RES_DISP, RES_STRAIN, DISP_PROFILE_LIMITS, STRAIN_PROFILE_LIMITS)
        End Sub
        ''' <summary>
        ''' Can also be called on its own after B's scores are edited. Each half is skipped when no
        ''' limit table lists the building type, and the corresponding output is then left as passed
        ''' in. Both limit lists must not be Nothing.
        ''' </summary>
        Public Shared Sub SetActionLimits(ByRef B As BuildingScoreClassification, ByRef MyBuildingType As Integer, ByRef RES_DISP As BuildingDamageActionLevelLimitSet, ByRef RES_STRAIN As StrainRecommendationMonitoringCategoryList, ByRef DISP_PROFILE_LIMITS As List(Of BuildingScoreDisplacementLimitProfile), ByRef STRAIN_PROFILE_LIMITS As List(Of StrainRecommendationMonitoringCategoryList))
            Dim D As BuildingScoreDisplacementLimitProfile = BuildingScoreDisplacementLimitProfile.ReturnForMatchingBuildingType(DISP_PROFILE_LIMITS, MyBuildingType)
            If D IsNot Nothing Then
                ' Takes the first band whose [IrMin, IrMax] contains the score. A frame score of
                ' 81.995 falls in 30 to 100 and yields 25 mm and 1/600. A score on a shared edge
                ' such as 30 goes to the lower band. A score outside every band, such as -1 or
                ' anything above 10000, yields Nothing, and no limits are set.
                Dim D1 As BuildingScoreDisplacementLimits = D.ReturnBuildingScoreDisplacementLevel(B.OverallScore)
                If D1 IsNot Nothing Then
                    ' Rebuilds RES_DISP's three categories from these maxima. With 25 mm the
                    ' settlement bands become 0 to 18.75, 18.75 to 25 and 25 to 25000.
                    RES_DISP.SetAttikoMetroStandardSets(D1.MaxSettlement_mm, D1.MaxAngularDistortion)
                End If
            End If

            Dim S As StrainRecommendationMonitoringCategoryList = StrainRecommendationMonitoringCategoryList.ReturnMatchingBuildingType(MyBuildingType, STRAIN_PROFILE_LIMITS)
            If (S IsNot Nothing) Then
                ' Cloned before scaling so that AdjustLimits changes only this building's result
                ' and not the shared table that later buildings reuse.
                RES_STRAIN = S.Clone
                ' An existing-damage score of 40 gives 0.6, which moves the frame strain edges
                ' from 0.0005 and 0.0015 to 0.0003 and 0.0009.
                Dim f As Double = AttikoMetroStrainAdjustmentForExistingStructures(B.InitialDamageScore)
                ' A factor of exactly 1 leaves the copy unscaled.
                If f <> 1 Then RES_STRAIN.AdjustLimits(f)
            End If

        End Sub
        ''' <summary>
        ''' Adds each factor's row score, then multiplies by importance and occupancy. Worked
        ''' example with the frame tables: age 1 (10), floors 2 (5), basement 1 (8), foundation 1
        ''' (15), damage 3 (0), the three modification answers at index 1 (0 each), adjacency 2 (4),
        ''' substrata 2 (0), soft storey 1 (0), environment 1 (10), arrangement 0 (5), density 0
        ''' (5). The existing-condition list is empty and adds 0. The sum is 62, and importance 2
        ''' with occupancy 1 gives 62 × 1.15 × 1.15 = 81.995.
        ''' </summary>
        Public Shared Function CalculateClassScore(ByRef B As BuildingScoreClassification, P As BuildingDamageClassProfile) As Double
            ' A Double local starts at 0, so the running sum needs no explicit initial value.
            Dim R As Double
            R += ReturnPartialScore(B.AgeClass, P.AgeClass)
            R += ReturnPartialScore(B.NumberOfFloors, P.NumberOfFloors)
            R += ReturnPartialScore(B.NumberOfBasementFloors, P.NumberOfBasementFloors)
            R += ReturnPartialScore(B.FoundationType, P.FoundationType)
            R += ReturnPartialScore(B.HistoryOfExistingDamage, P.HistoryOfExistingDamage)
            R += ReturnPartialScore(B.HorizontalAdditions, P.HorizontalAdditions)
            R += ReturnPartialScore(B.VerticalAdditions, P.VerticalAdditions)
            R += ReturnPartialScore(B.ModificationsToLoadCarryingMembers, P.ModificationsToStructure)
            R += ReturnPartialScore(B.InTouchWithOtherStructures, P.InTouchWithOtherStructures)
            R += ReturnPartialScore(B.SubstrataIssues, P.SubStrataIssues)
            R += ReturnPartialScore(B.SoftStoreyConditions, P.SoftStoreyConditions)
            R += ReturnPartialScore(B.SurroundingEnvironment, P.SurroundingEnvironment)
            R += ReturnPartialScore(B.VerticalElementArrangement, P.VerticalElementArrangement)
            R += ReturnPartialScore(B.VerticalElementDensity, P.VerticalElementDensity)
            R += ReturnPartialScore(B.ExistingStructuralCondition, P.ExistingStructuralCondition)

            ' With a negative category the stored factor is used as is; its default is 1.
            Dim ImportanceScore As Double = B.ImportanceFactor
            If B.ImportanceCategory >= 0 Then
                ImportanceScore = ReturnPartialScore(B.ImportanceCategory, P.ImportanceCategories)
                ' A zero from the lookup means the index missed the table, because no preset row
                ' scores 0. The fallback never goes below 1: a factor of 0.85 with an out-of-range
                ' index gives 1, not 0.85.
                If ImportanceScore = 0 Then ImportanceScore = Math.Max(B.ImportanceFactor, 1)
            End If
            Dim OccupancyScore As Double = B.OccupancyFactor
            If B.OccupancyCategory >= 0 Then
                OccupancyScore = ReturnPartialScore(B.OccupancyCategory, P.OccupancyCatories)
                ' Same fallback rule as importance. An occupancy factor of 1.15 with a missed
                ' index stays 1.15.
                If OccupancyScore = 0 Then OccupancyScore = Math.Max(B.OccupancyFactor, 1)
            End If
            ' Both multipliers apply to the whole sum, so the relative weight of the factors is
            ' unchanged and only the overall level moves.
            R *= ImportanceScore * OccupancyScore
            Return R
        End Function
        ''' <summary>
        ''' Guarded lookup used for every factor. A negative index, a Nothing list or an index past
        ''' the end all return 0 instead of throwing. That is how -1 leaves a factor out on purpose,
        ''' and why an index meant for a longer table scores nothing.
        ''' </summary>
        Public Shared Function ReturnPartialScore(ByRef indx As Integer, ByRef L As List(Of BuildingClassificationProfile)) As Double
            If indx < 0 Then Return 0
            If L Is Nothing Then Return 0
            If indx > L.Count - 1 Then Return 0
            Return L(indx).Score
        End Function
        ''' <summary>
        ''' The same type dispatch as in the entry point, for callers that need only the
        ''' existing-damage score. The result is also stored on B.
        ''' </summary>
        Public Shared Function AttikoMetroExistingScore(ByRef MyBuildingType As Integer, ByRef B As BuildingScoreClassification, ByRef P As BuildingDamageClassProfile) As Double
            Select Case MyBuildingType
                Case 3 ' wall bearing
                    B.InitialDamageScore = AttikoMetroExistingDamageScore_WallBearingStructures(B, P)
                Case Else
                    B.InitialDamageScore = AttikoMetroExistingDamageScore_RC_Buildings(B, P)
            End Select
            Return B.InitialDamageScore
        End Function
        ''' <summary>
        ''' Sum of the damage-history, substrata and environment rows. The preset maximum is 30 + 20
        ''' + 20 = 70, the top edge of the strongest strain-reduction band.
        ''' </summary>
        Public Shared Function AttikoMetroExistingDamageScore_RC_Buildings(ByRef B As BuildingScoreClassification, P As BuildingDamageClassProfile) As Double
            Dim R As Double
            R += ReturnPartialScore(B.HistoryOfExistingDamage, P.HistoryOfExistingDamage)
            R += ReturnPartialScore(B.SubstrataIssues, P.SubStrataIssues)
            R += ReturnPartialScore(B.SurroundingEnvironment, P.SurroundingEnvironment)
            Return R
        End Function
        ''' <summary>
        ''' Uses existing structural condition in place of environment. Its preset maximum is also
        ''' 30 + 20 + 20 = 70.
        ''' </summary>
        Public Shared Function AttikoMetroExistingDamageScore_WallBearingStructures(ByRef B As BuildingScoreClassification, P As BuildingDamageClassProfile) As Double
            Dim R As Double
            R += ReturnPartialScore(B.HistoryOfExistingDamage, P.HistoryOfExistingDamage)
            R += ReturnPartialScore(B.SubstrataIssues, P.SubStrataIssues)
            R += ReturnPartialScore(B.ExistingStructuralCondition, P.ExistingStructuralCondition)
            Return R
        End Function
        ''' <summary>
        ''' Maps the existing-damage score to a strain-limit multiplier: 50 to 70 gives 0.5, 40 up
        ''' to 50 gives 0.6, 30 up to 40 gives 0.75, and 20 up to 30 gives 0.9. Anything below 20 or
        ''' above 70, including the -1 marker, returns 1, meaning no reduction. For example, a score
        ''' of 25 returns 0.9 and a score of exactly 50 returns 0.5.
        ''' </summary>
        Public Shared Function AttikoMetroStrainAdjustmentForExistingStructures(ByRef Iv5_10_12 As Double) As Double
            ' The operator And evaluates both comparisons without short-circuiting; both are plain
            ' comparisons, so the result is the same.
            If Iv5_10_12 <= 70 And Iv5_10_12 >= 50 Then
                Return 0.5
            ElseIf Iv5_10_12 < 50 And Iv5_10_12 >= 40 Then
                Return 0.6
            ElseIf Iv5_10_12 < 40 And Iv5_10_12 >= 30 Then
                Return 0.75
            ElseIf Iv5_10_12 < 30 And Iv5_10_12 >= 20 Then
                Return 0.9
            Else
                Return 1
            End If
        End Function
    End Class
    ''' <summary>
    ''' One displacement band. A building whose overall score lies in [IrMin, IrMax] gets
    ''' MaxSettlement_mm and MaxAngularDistortion as its limits.
    ''' </summary>
    Public Class BuildingScoreDisplacementLimits
        ''' <summary>
        ''' The value is in inches, despite the name, when the preset builder was called with unit
        ''' flag 1.
        ''' </summary>
        Public MaxSettlement_mm As Double
        ''' <summary>
        ''' A dimensionless ratio such as 1/600 (about 0.001667), so unit conversion leaves it
        ''' alone.
        ''' </summary>
        Public MaxAngularDistortion As Double
        Public IrMin As Double
        Public IrMax As Double
        ''' <summary>
        ''' Zero-based positions become the IDs; a Nothing list writes an empty wrapper.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByRef L As List(Of BuildingScoreDisplacementLimits), ByRef GENNAME As String, ByRef ID As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            Dim i As Integer = -1
            If (L IsNot Nothing) Then
                For Each el As BuildingScoreDisplacementLimits In L
                    i += 1
                    el.WriteToXML(w, CStr(i))
                Next
            End If
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Replaces the caller's list and keeps file order, which decides the first-match lookup
        ''' when bands overlap.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wl As Xml.XmlNodeList, ByRef L As List(Of BuildingScoreDisplacementLimits))
            L = New List(Of BuildingScoreDisplacementLimits)
            For Each mywn As Xml.XmlNode In wl
                Select Case mywn.LocalName
                    Case "BuildingScoreDisplacementLimits"
                        Dim el As New BuildingScoreDisplacementLimits
                        el.ReadXML(mywn.ChildNodes)
                        L.Add(el)
                End Select
            Next
        End Sub

        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String)
            w.WriteStartElement("BuildingScoreDisplacementLimits")
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("MaxSettlement_mm", CStr(MaxSettlement_mm))
            w.WriteElementString("MaxAngularDistortion", CStr(MaxAngularDistortion))
            w.WriteElementString("IrMin", CStr(IrMin))
            w.WriteElementString("IrMax", CStr(IrMax))
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Same by-name reader pattern; non-numeric text raises a cast exception.
        ''' </summary>
        Public Sub ReadXML(ByRef wl As Xml.XmlNodeList)
            For Each mywn As Xml.XmlNode In wl
                Select Case mywn.LocalName
                    Case "MaxSettlement_mm" : MaxSettlement_mm = mywn.InnerText
                    Case "MaxAngularDistortion" : MaxAngularDistortion = mywn.InnerText
                    Case "IrMin" : IrMin = mywn.InnerText
                    Case "IrMax" : IrMax = mywn.InnerText
                End Select
            Next
        End Sub

    End Class
    ''' <summary>
    ''' Displacement bands for a set of building type codes; SetActionLimits picks the first profile
    ''' that lists the code.
    ''' </summary>
    Public Class BuildingScoreDisplacementLimitProfile
        Public BUILDING_TYPES As New List(Of Integer)
        Public LIMITS As New List(Of BuildingScoreDisplacementLimits)


        ''' <summary>
        ''' Linear first-match search; returns Nothing when no profile lists the code. L must not be
        ''' Nothing.
        ''' </summary>
        Public Shared Function ReturnForMatchingBuildingType(ByRef L As List(Of BuildingScoreDisplacementLimitProfile), ByRef MyBuildingType As Integer) As BuildingScoreDisplacementLimitProfile
            For Each el As BuildingScoreDisplacementLimitProfile In L
                If el.BUILDING_TYPES.Contains(MyBuildingType) Then Return el
            Next
            Return Nothing
        End Function
        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByRef L As List(Of BuildingScoreDisplacementLimitProfile), ByRef GENNAME As String, ByRef ID As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            Dim i As Integer = -1
            If (L IsNot Nothing) Then
                For Each el As BuildingScoreDisplacementLimitProfile In L
                    i += 1
                    el.WriteToXML(w, CStr(i))
                Next
            End If
            w.WriteEndElement()
        End Sub

        Public Shared Sub ReadXMLlist(ByRef wl As Xml.XmlNodeList, ByRef L As List(Of BuildingScoreDisplacementLimitProfile))
            L = New List(Of BuildingScoreDisplacementLimitProfile)
            For Each mywn As Xml.XmlNode In wl
                Select Case mywn.LocalName
                    Case "BuildingScoreDisplacementLimitProfile"
                        Dim el As New BuildingScoreDisplacementLimitProfile
                        el.ReadXML(mywn.ChildNodes)
                        L.Add(el)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Writes the type codes before the bands; ReadXML accepts either order because it
        ''' dispatches by name.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String)
            w.WriteStartElement("BuildingScoreDisplacementLimitProfile")
            w.WriteAttributeString("ID", ID)
            WriteIntegerListToXML(w, "BUILDING_TYPES", BUILDING_TYPES, "List")
            BuildingScoreDisplacementLimits.WriteXMLlist(w, LIMITS, "LIMITS", "list")
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Clears both lists first so that reading into an existing profile does not keep its old
        ''' type codes. LIMITS is then replaced once more by ReadXMLlist.
        ''' </summary>
        Public Sub ReadXML(ByRef wl As Xml.XmlNodeList)
            BUILDING_TYPES.Clear()
            LIMITS.Clear()
            For Each mywn As Xml.XmlNode In wl
                Select Case mywn.LocalName
                    Case "BUILDING_TYPES" : ReadIntegerListFromXML(mywn, BUILDING_TYPES)
                    Case "LIMITS" : BuildingScoreDisplacementLimits.ReadXMLlist(mywn.ChildNodes, LIMITS)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Builds the two default displacement profiles: codes 0 to 2 share the frame bands and
        ''' code 3 gets the wall-bearing bands. When MyU is 1 every settlement is divided by 25.4
        ''' (millimetres per inch), so 30 mm becomes about 1.18. Distortions are ratios and stay as
        ''' they are. Any other MyU keeps millimetres.
        ''' </summary>
        Public Shared Function SetAttikoMetroRecommendations(ByRef MyU As Integer) As List(Of BuildingScoreDisplacementLimitProfile)
            Dim barr As New List(Of BuildingScoreDisplacementLimitProfile)

            Dim B As New BuildingScoreDisplacementLimitProfile
            B.BUILDING_TYPES.Add(0)
            B.BUILDING_TYPES.Add(1)
            B.BUILDING_TYPES.Add(2)
            B.LIMITS = SetAttikoMetroRCbuildings()
            barr.Add(B)

            B = New BuildingScoreDisplacementLimitProfile
            B.BUILDING_TYPES.Add(3)
            B.LIMITS = SetAttikoMetroBearingWallStructures()
            barr.Add(B)

            If (MyU = 1) Then
                For Each B1 As BuildingScoreDisplacementLimitProfile In barr
                    ' Each call builds fresh band objects, so the conversion cannot compound on
                    ' earlier results.
                    For Each B2 As BuildingScoreDisplacementLimits In B1.LIMITS
                        B2.MaxSettlement_mm *= 1 / 25.4
                    Next
                Next
            End If
            Return barr
        End Function
        ''' <summary>
        ''' Higher scores get tighter limits, down to 15 mm and 1/800 above 214. Bands share their
        ''' edges, and because the lookup takes the first match, a score on an edge belongs to the
        ''' lower band.
        ''' </summary>
        Public Shared Function SetAttikoMetroRCbuildings() As List(Of BuildingScoreDisplacementLimits)
            Dim R As New List(Of BuildingScoreDisplacementLimits)
            R.Add(New BuildingScoreDisplacementLimits With {.IrMin = 0, .IrMax = 30, .MaxSettlement_mm = 30, .MaxAngularDistortion = 1 / 500})
            R.Add(New BuildingScoreDisplacementLimits With {.IrMin = 30, .IrMax = 100, .MaxSettlement_mm = 25, .MaxAngularDistortion = 1 / 600})
            R.Add(New BuildingScoreDisplacementLimits With {.IrMin = 100, .IrMax = 214, .MaxSettlement_mm = 20, .MaxAngularDistortion = 1 / 700})
            R.Add(New BuildingScoreDisplacementLimits With {.IrMin = 214, .IrMax = 10000, .MaxSettlement_mm = 15, .MaxAngularDistortion = 1 / 800})
            Return R
        End Function
        ''' <summary>
        ''' Wall-bearing bands are tighter at every level, from 20 mm and 1/700 down to 10 mm and
        ''' 1/1000, and the score edges sit at 90 and 180 instead of 100 and 214.
        ''' </summary>
        Public Shared Function SetAttikoMetroBearingWallStructures() As List(Of BuildingScoreDisplacementLimits)
            Dim R As New List(Of BuildingScoreDisplacementLimits)
            R.Add(New BuildingScoreDisplacementLimits With {.IrMin = 0, .IrMax = 30, .MaxSettlement_mm = 20, .MaxAngularDistortion = 1 / 700})
            R.Add(New BuildingScoreDisplacementLimits With {.IrMin = 30, .IrMax = 90, .MaxSettlement_mm = 15, .MaxAngularDistortion = 1 / 800})
            R.Add(New BuildingScoreDisplacementLimits With {.IrMin = 90, .IrMax = 180, .MaxSettlement_mm = 12, .MaxAngularDistortion = 1 / 900})
            R.Add(New BuildingScoreDisplacementLimits With {.IrMin = 180, .IrMax = 10000, .MaxSettlement_mm = 10, .MaxAngularDistortion = 1 / 1000})
            Return R
        End Function

        ''' <summary>
        ''' Closed-interval search in list order. Returns Nothing for a score below the first IrMin
        ''' or above the last IrMax, so callers must handle a missing band.
        ''' </summary>
        Public Function ReturnBuildingScoreDisplacementLevel(ByRef Ir As Double) As BuildingScoreDisplacementLimits
            For Each lev As BuildingScoreDisplacementLimits In LIMITS
                If (lev.IrMin <= Ir And Ir <= lev.IrMax) Then Return lev
            Next
            Return Nothing
        End Function
    End Class
    ''' <summary>
    ''' Three alert categories stored as absolute ranges for each measured quantity. The
    ''' Return…FromValue methods find which category a measurement falls in.
    ''' </summary>
    Public Class BuildingDamageActionLevelLimitSet
        Public TAG As String
        Public Description As String = "Action limits for monitored settlements and distortions"
        Public LIMITS As New List(Of BuildingDamageActionLevelLimit)
        ''' <summary>
        ''' Shared by all instances and incremented by GetNextTag. ReadXML overwrites it with the
        ''' stored value, which changes the numbering of tags generated afterwards.
        ''' </summary>
        Public Shared CounterTag As Integer
        ''' <summary>
        ''' Leaves TAG as Nothing; the Boolean overload assigns a generated tag.
        ''' </summary>
        Public Sub New()

        End Sub
        Public Sub New(ByVal OptSetTag As Boolean)
            If (OptSetTag) Then SetNextTag()
        End Sub
        Public Sub SetNextTag()
            TAG = GetNextTag()
        End Sub
        Public Shared Function GetNextTag() As String
            CounterTag += 1
            ' The third call in a run returns BLDGACTIONSET_3.
            Return "BLDGACTIONSET_" & CounterTag
        End Function
        ''' <summary>
        ''' L must not be Nothing. Each set is deep-copied through Clone.
        ''' </summary>
        Public Shared Function CloneList(ByRef L As List(Of BuildingDamageActionLevelLimitSet)) As List(Of BuildingDamageActionLevelLimitSet)
            Dim L1 As New List(Of BuildingDamageActionLevelLimitSet)
            For Each el As BuildingDamageActionLevelLimitSet In L
                L1.Add(el.Clone)
            Next
            Return L1
        End Function
        ''' <summary>
        ''' The tag is copied too, so GetFromTag finds clone and original alike. The limits are
        ''' cloned, so editing one set does not change the other.
        ''' </summary>
        Public Function Clone() As BuildingDamageActionLevelLimitSet
            Dim B As New BuildingDamageActionLevelLimitSet
            B.TAG = Me.TAG
            B.Description = Me.Description
            For Each el As BuildingDamageActionLevelLimit In LIMITS
                B.LIMITS.Add(el.Clone)
            Next
            Return B
        End Function
        ''' <summary>
        ''' Classifies a 3D displacement. The vertical part is checked against the settlement bands,
        ''' the horizontal resultant against the horizontal bands and the full vector length against
        ''' the total bands. The highest category found is returned, or 0 when nothing matches.
        ''' Example with DX 3, DY 4 and DZ 20 against 25 mm presets: settlement 20 falls in the
        ''' 18.75 to 25 band (CAT 2), the horizontal and total bands are inactive by default, and
        ''' the result is 2.
        ''' </summary>
        Public Function ReturnAlertMaxLevelTopo(ByRef valDX As Double, ByRef valDY As Double, ByRef valDZ As Double) As Integer
            Dim CATMAX As Integer = 0
            Dim LIM1 As BuildingDamageActionLevelLimit = ReturnSettlementLimitFromValue(valDZ)
            Dim valDXY As Double = Math.Sqrt(valDX ^ 2 + valDY ^ 2)
            Dim LIM2 As BuildingDamageActionLevelLimit = ReturnHorizontalDisplacementLimitFromValue(valDXY)
            Dim valTOTAL As Double = Math.Sqrt(valDX ^ 2 + valDY ^ 2 + valDZ ^ 2)
            Dim LIM3 As BuildingDamageActionLevelLimit = ReturnTotalDisplacementLimitFromValue(valTOTAL)

            If LIM1 IsNot Nothing Then CATMAX = Math.Max(CATMAX, LIM1.CAT)
            If LIM2 IsNot Nothing Then CATMAX = Math.Max(CATMAX, LIM2.CAT)
            If LIM3 IsNot Nothing Then CATMAX = Math.Max(CATMAX, LIM3.CAT)
            Return CATMAX
        End Function
        ''' <summary>
        ''' Compares the absolute tilt with each distortion range in order. The first containing
        ''' range wins, and a value beyond every range returns Nothing.
        ''' </summary>
        Public Function ReturnTiltLimitFromValue(ByRef VALtiltRAD As Double) As BuildingDamageActionLevelLimit
            Dim v As Double = Math.Abs(VALtiltRAD)
            For Each el As BuildingDamageActionLevelLimit In LIMITS
                If el.DistortionLimits.IsWithinLimits(v) Then Return el
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' Math.Abs ignores direction, so heave and settlement of the same size get the same
        ''' category. At a shared edge such as 18.75 the earlier, lower category wins.
        ''' </summary>
        Public Function ReturnSettlementLimitFromValue(ByRef VALy As Double) As BuildingDamageActionLevelLimit
            Dim v As Double = Math.Abs(VALy)
            For Each el As BuildingDamageActionLevelLimit In LIMITS
                If el.SettlementLimits.IsWithinLimits(v) Then Return el
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' Only active ranges take part. With the preset sets no horizontal range is active, so the
        ''' result is Nothing.
        ''' </summary>
        Public Function ReturnHorizontalDisplacementLimitFromValue(ByRef VALy As Double) As BuildingDamageActionLevelLimit
            Dim v As Double = Math.Abs(VALy)
            For Each el As BuildingDamageActionLevelLimit In LIMITS
                If (el.HorizontalLimits.IsActive) Then
                    If el.HorizontalLimits.IsWithinLimits(v) Then Return el
                End If
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' Same active-only rule as the horizontal lookup, applied to the length of the full
        ''' displacement vector.
        ''' </summary>
        Public Function ReturnTotalDisplacementLimitFromValue(ByRef VALy As Double) As BuildingDamageActionLevelLimit
            Dim v As Double = Math.Abs(VALy)
            For Each el As BuildingDamageActionLevelLimit In LIMITS
                If (el.TotalDisplacementLimits.IsActive) Then
                    If el.TotalDisplacementLimits.IsWithinLimits(v) Then Return el
                End If
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' Writes each set with its list position as its ID, under the element name that
        ''' ReadListXML looks for.
        ''' </summary>
        Public Shared Sub WriteListXML(ByRef w As Xml.XmlWriter, ByRef ID As String, ByRef L As List(Of BuildingDamageActionLevelLimitSet), Optional ByRef GENNAME As String = "BuildingDamageActionLevelLimitSetList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            If L IsNot Nothing Then
                Dim i As Integer = -1
                For Each el As BuildingDamageActionLevelLimitSet In L
                    i += 1
                    ' The Integer index is converted implicitly to the String ID parameter.
                    el.WriteToXML(w, i, "BuildingDamageActionLevelLimitSet")
                Next
            End If
            w.WriteEndElement()
        End Sub

        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "BuildingDamageActionLevelLimitSet")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Description", Description)
            ' The shared counter is saved with every set, so reading a file sets it to the value
            ' carried by the last set read.
            w.WriteElementString("CounterTag", CStr(CounterTag))
            w.WriteElementString("TAG", TAG)
            BuildingDamageActionLevelLimit.WriteXMLlist(w, LIMITS, "LIMITS", "List")
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' The nested limits are replaced wholesale; any other field missing from the file keeps
        ''' its current value.
        ''' </summary>
        Public Sub ReadXML(ByRef wl As Xml.XmlNodeList)
            For Each mywn As Xml.XmlNode In wl
                Select Case mywn.LocalName
                    Case "TAG" : TAG = mywn.InnerText
                    ' Assigns the shared counter, which affects tags generated afterwards by every
                    ' instance.
                    Case "CounterTag" : CounterTag = CInt(mywn.InnerText)
                    Case "Description" : Description = mywn.InnerText
                    Case "LIMITS" : BuildingDamageActionLevelLimit.ReadXMLlist(mywn.ChildNodes, LIMITS)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Replaces the caller's list and creates one set per BuildingDamageActionLevelLimitSet
        ''' child, in file order.
        ''' </summary>
        Public Shared Sub ReadListXML(ByRef wn As Xml.XmlNodeList, ByRef L As List(Of BuildingDamageActionLevelLimitSet))
            L = New List(Of BuildingDamageActionLevelLimitSet)
            For Each mywn As Xml.XmlNode In wn
                Select Case mywn.LocalName
                    Case "BuildingDamageActionLevelLimitSet"
                        Dim e As New BuildingDamageActionLevelLimitSet
                        e.ReadXML(mywn.ChildNodes)
                        L.Add(e)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Replaces any existing categories with three fixed ones whose bounds are fractions of the
        ''' given maxima: 0 to 0.75, 0.75 to 1, and 1 to 1000 times. With MAX_SETTL 25 and MAX_DIST
        ''' 1/600, category 2 covers 18.75 to 25 mm of settlement and 0.00125 to about 0.001667 of
        ''' distortion.
        ''' </summary>
        Public Sub SetAttikoMetroStandardSets(ByRef MAX_SETTL As Double, ByRef MAX_DIST As Double)
            Description = "Action limits per Attiko Metro Recommendations"
            LIMITS.Clear()

            Dim AL1 As New BuildingDamageActionLevelLimit With {.CAT = 1, .PercentMax = 0.75, .PercentMin = 0, .MyColor = Drawing.Color.Green}
            AL1.Description = "Very light to light damage, reactivation or worsening of existing older cracks (every kind)."
            LIMITS.Add(AL1)
            Dim AL2 As New BuildingDamageActionLevelLimit With {.CAT = 2, .PercentMax = 1.0, .PercentMin = 0.75, .MyColor = Drawing.Color.Orange}
            AL2.Description = "Light to medium damage, architectural damage and cracking."
            LIMITS.Add(AL2)
            ' The 1000 multiple gives the top category an upper bound far above any preset
            ' maximum, so large readings still find a category.
            Dim AL3 As New BuildingDamageActionLevelLimit With {.CAT = 3, .PercentMax = 1000.0, .PercentMin = 1, .MyColor = Drawing.Color.Red}
            AL3.Description = "Medium to significant damage, architectural to small structural damage."
            LIMITS.Add(AL3)
            ' SetValues must come after the fractions are set, because it multiplies the maxima by
            ' PercentMin and PercentMax.
            For Each L As BuildingDamageActionLevelLimit In LIMITS
                L.SetValues(MAX_SETTL, MAX_DIST)
            Next
        End Sub

        ''' <summary>
        ''' The root element takes WriteListXML's default name, which is the path ReadFile asks for.
        ''' </summary>
        Public Shared Sub WriteFile(ByRef MyFil As String, ByRef ID1 As String, ByRef L As List(Of BuildingDamageActionLevelLimitSet))
            Dim w As New Xml.XmlTextWriter(MyFil, System.Text.Encoding.UTF8)
            w.WriteStartDocument()
            WriteListXML(w, "List", L)
            w.WriteEndDocument()
            w.Close()
        End Sub

        ''' <summary>
        ''' L must already exist because it is cleared first. A missing file leaves it empty instead
        ''' of throwing.
        ''' </summary>
        Public Shared Sub ReadFile(ByRef myFile As String, ByRef L As List(Of BuildingDamageActionLevelLimitSet))
            L.Clear()

            If My.Computer.FileSystem.FileExists(myFile) = False Then Exit Sub

            Dim wn As Xml.XmlNodeList = MOD_XML.ReturnXmlNodeList(myFile, "/BuildingDamageActionLevelLimitSetList")
            For Each nd As Xml.XmlNode In wn
                Select Case nd.LocalName
                    ' ReadListXML assigns a new list to L, so the list object passed in is
                    ' replaced, not filled.
                    Case "BuildingDamageActionLevelLimitSetList" : ReadListXML(nd.ChildNodes, L)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Returns the first set whose tag is equal, or Nothing when the list is missing or empty
        ''' or no tag matches.
        ''' </summary>
        Public Shared Function GetFromTag(ByRef L As List(Of BuildingDamageActionLevelLimitSet), ByRef TagToMatch As String) As BuildingDamageActionLevelLimitSet
            If (L Is Nothing) Then Return Nothing
            If (L.Count = 0) Then Return Nothing
            For Each el As BuildingDamageActionLevelLimitSet In L
                If (el.TAG = TagToMatch) Then Return el
            Next
            Return Nothing
        End Function
    End Class
    ''' <summary>
    ''' One alert category. The same number, color and fractions apply to four separate ranges
    ''' (settlement, distortion, horizontal, total), and only the first two are active when the
    ''' object is constructed.
    ''' </summary>
    Public Class BuildingDamageActionLevelLimit
        Public TAG As String
        Public CAT As Integer
        Public Description As String
        Public MyColor As Drawing.Color = Drawing.Color.Green
        Public PercentMin As Double
        ''' <summary>
        ''' Fractions of the band maxima: 0.75 means 75 percent. SetValues turns them into absolute
        ''' ranges.
        ''' </summary>
        Public PercentMax As Double
        Public SettlementLimits As New AlertLevelLimits(True, AlertLevelLimits.AlertType.SETTLEMENT)
        Public DistortionLimits As New AlertLevelLimits(True, AlertLevelLimits.AlertType.DISTORTION)
        Public HorizontalLimits As New AlertLevelLimits(False, AlertLevelLimits.AlertType.HORIZONTAL)
        Public TotalDisplacementLimits As New AlertLevelLimits(False, AlertLevelLimits.AlertType.TOTAL)
        ''' <summary>
        ''' A shared counter separate from the set counter, so limit tags and set tags count
        ''' independently.
        ''' </summary>
        Public Shared NextTagCounter As Integer

        Public Sub New()

        End Sub
        Public Sub New(ByVal OptSetNextTag As Boolean)
            If OptSetNextTag = True Then SetNextTag()
        End Sub
        Public Sub SetNextTag()
            NextTagCounter += 1
            TAG = "BLDGALERT_" & NextTagCounter
        End Sub
        ''' <summary>
        ''' The nested ranges are cloned, so the copy can be rescaled without touching the original.
        ''' </summary>
        Public Function Clone() As BuildingDamageActionLevelLimit
            Dim B As New BuildingDamageActionLevelLimit
            B.CAT = Me.CAT
            B.TAG = Me.TAG
            B.Description = Me.Description
            B.MyColor = Me.MyColor
            B.PercentMin = Me.PercentMin
            B.PercentMax = Me.PercentMax

            B.SettlementLimits = Me.SettlementLimits.Clone
            B.DistortionLimits = Me.DistortionLimits.Clone
            B.HorizontalLimits = Me.HorizontalLimits.Clone
            B.TotalDisplacementLimits = Me.TotalDisplacementLimits.Clone
            Return B
        End Function

        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByRef L As List(Of BuildingDamageActionLevelLimit), ByRef GENNAME As String, ByRef ID As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            Dim i As Integer = -1
            If (L IsNot Nothing) Then
                For Each el As BuildingDamageActionLevelLimit In L
                    i += 1
                    el.WriteToXML(w, CStr(i))
                Next
            End If
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Replaces the caller's list. Only children named BuildingDamageActionLevelLimit are read,
        ''' in file order, which decides which category a shared edge falls into.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wl As Xml.XmlNodeList, ByRef L As List(Of BuildingDamageActionLevelLimit))
            L = New List(Of BuildingDamageActionLevelLimit)
            For Each mywn As Xml.XmlNode In wl
                Select Case mywn.LocalName
                    Case "BuildingDamageActionLevelLimit"
                        Dim el As New BuildingDamageActionLevelLimit
                        el.ReadXML(mywn.ChildNodes)
                        L.Add(el)
                End Select
            Next
        End Sub
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String)
            w.WriteStartElement("BuildingDamageActionLevelLimit")
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("CAT", CStr(CAT))
            w.WriteElementString("TAG", TAG)
            w.WriteElementString("Description", Description)
            ' The color is stored as a signed ARGB integer and rebuilt with FromArgb on read, so a
            ' named color comes back as a plain ARGB value.
            w.WriteElementString("MyColor", CStr(MyColor.ToArgb))
            w.WriteElementString("PercentMin", CStr(PercentMin))
            w.WriteElementString("PercentMax", CStr(PercentMax))

            ' Each range is written under its own element name with a constant ID, and ReadXML
            ' dispatches on these names.
            SettlementLimits.WriteToXML(w, "Opts", "SettlementLimits")
            DistortionLimits.WriteToXML(w, "Opts", "DistortionLimits")
            HorizontalLimits.WriteToXML(w, "Opts", "HorizontalLimits")
            TotalDisplacementLimits.WriteToXML(w, "Opts", "TotalDisplacementLimits")

            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Ranges read from the file overwrite their values in place; IsActive comes from the file
        ''' when present.
        ''' </summary>
        Public Sub ReadXML(ByRef wl As Xml.XmlNodeList)
            For Each mywn As Xml.XmlNode In wl
                Select Case mywn.LocalName
                    Case "CAT" : CAT = mywn.InnerText
                    Case "TAG" : TAG = mywn.InnerText
                    Case "Description" : Description = mywn.InnerText
                    Case "MyColor"
                        Dim iC As Integer = mywn.InnerText
                        MyColor = Drawing.Color.FromArgb(iC)
                    Case "SettlementLimits" : SettlementLimits.ReadXML(mywn.ChildNodes)
                    Case "DistortionLimits" : DistortionLimits.ReadXML(mywn.ChildNodes)
                    Case "HorizontalLimits" : HorizontalLimits.ReadXML(mywn.ChildNodes)
                    Case "TotalDisplacementLimits" : TotalDisplacementLimits.ReadXML(mywn.ChildNodes)

                    Case "PercentMin" : PercentMin = mywn.InnerText
                    Case "PercentMax" : PercentMax = mywn.InnerText
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Only settlement and distortion are set; horizontal and total ranges keep their values.
        ''' With PercentMin 0.75, PercentMax 1.0 and 25 mm, the settlement range becomes 18.75 to
        ''' 25.
        ''' </summary>
        Public Sub SetValues(ByRef VAL_SETTL As Double, ByRef VAL_DIST As Double)
            SettlementLimits.SetValues(VAL_SETTL * PercentMin, VAL_SETTL * PercentMax)
            DistortionLimits.SetValues(VAL_DIST * PercentMin, VAL_DIST * PercentMax)
        End Sub
    End Class
    ''' <summary>
    ''' One strain band with absolute strain bounds. CAT uses the same numbering as the action-level
    ''' categories.
    ''' </summary>
    Public Class StrainRecommendationMonitoringCategory
        Public CAT As Integer
        Public Description As String
        Public MyColor As Drawing.Color = Drawing.Color.Green

        Public ValMin As Double
        Public ValMax As Double

        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByRef L As List(Of StrainRecommendationMonitoringCategory), ByRef GENNAME As String, ByRef ID As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            Dim i As Integer = -1
            If (L IsNot Nothing) Then
                For Each el As StrainRecommendationMonitoringCategory In L
                    i += 1
                    el.WriteToXML(w, CStr(i))
                Next
            End If
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Replaces the caller's list with the bands found, in file order.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wl As Xml.XmlNodeList, ByRef L As List(Of StrainRecommendationMonitoringCategory))
            L = New List(Of StrainRecommendationMonitoringCategory)
            For Each mywn As Xml.XmlNode In wl
                Select Case mywn.LocalName
                    Case "StrainRecommendationMonitoringCategory"
                        Dim el As New StrainRecommendationMonitoringCategory
                        el.ReadXML(mywn.ChildNodes)
                        L.Add(el)
                End Select
            Next
        End Sub

        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String)
            w.WriteStartElement("StrainRecommendationMonitoringCategory")
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("CAT", CStr(CAT))
            w.WriteElementString("Description", Description)
            w.WriteElementString("MyColor", CStr(MyColor.ToArgb))
            w.WriteElementString("ValMin", CStr(ValMin))
            w.WriteElementString("ValMax", CStr(ValMax))
            w.WriteEndElement()
        End Sub
        Public Sub ReadXML(ByRef wl As Xml.XmlNodeList)
            For Each mywn As Xml.XmlNode In wl
                Select Case mywn.LocalName
                    Case "CAT" : CAT = mywn.InnerText
                    Case "Description" : Description = mywn.InnerText
                    Case "MyColor"
                        Dim iC As Integer = mywn.InnerText
                        MyColor = Drawing.Color.FromArgb(iC)
                    Case "ValMin" : ValMin = mywn.InnerText
                    Case "ValMax" : ValMax = mywn.InnerText
                End Select
            Next
        End Sub
        ''' <summary>
        ''' L must not be Nothing. Each band is copied field by field.
        ''' </summary>
        Public Shared Function CloneList(ByRef L As List(Of StrainRecommendationMonitoringCategory)) As List(Of StrainRecommendationMonitoringCategory)
            Dim L1 As New List(Of StrainRecommendationMonitoringCategory)
            For Each el As StrainRecommendationMonitoringCategory In L
                L1.Add(el.Clone)
            Next
            Return L1
        End Function
        ''' <summary>
        ''' Only value fields are copied, so scaling the copy cannot reach the original.
        ''' </summary>
        Public Function Clone() As StrainRecommendationMonitoringCategory
            Dim B As New StrainRecommendationMonitoringCategory

            B.CAT = Me.CAT
            B.Description = Me.Description
            B.MyColor = Me.MyColor
            B.ValMax = Me.ValMax
            B.ValMin = Me.ValMin

            Return B
        End Function
    End Class
    ''' <summary>
    ''' Strain bands for a set of building type codes. The calculator clones the matching list and
    ''' scales it for each building.
    ''' </summary>
    Public Class StrainRecommendationMonitoringCategoryList
        Public BUILDING_TYPES As New List(Of Integer)
        Public LIMITS As New List(Of StrainRecommendationMonitoringCategory)

        ''' <summary>
        ''' AddRange copies the integer codes and CloneList copies each band, so the clone shares no
        ''' mutable objects with its source.
        ''' </summary>
        Public Function Clone() As StrainRecommendationMonitoringCategoryList
            Dim B As New StrainRecommendationMonitoringCategoryList
            B.BUILDING_TYPES.AddRange(Me.BUILDING_TYPES)
            B.LIMITS = StrainRecommendationMonitoringCategory.CloneList(LIMITS)
            Return B
        End Function
        ''' <summary>
        ''' Compares the absolute strain with each band in order. Shared edges go to the lower
        ''' category. Strain above the top band (1 in the presets, times any adjustment factor)
        ''' returns Nothing.
        ''' </summary>
        Public Function ReturnStrainLimitFromValue(ByRef VALe As Double) As StrainRecommendationMonitoringCategory
            Dim v As Double = Math.Abs(VALe)
            For Each lim As StrainRecommendationMonitoringCategory In LIMITS
                If (lim.ValMin <= v And v <= lim.ValMax) Then Return lim
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' First-match search over the type codes; returns Nothing when none lists the code. L must
        ''' not be Nothing.
        ''' </summary>
        Public Shared Function ReturnMatchingBuildingType(ByRef MyBuildingType As Integer, ByRef L As List(Of StrainRecommendationMonitoringCategoryList)) As StrainRecommendationMonitoringCategoryList
            For Each ele As StrainRecommendationMonitoringCategoryList In L
                If (ele.BUILDING_TYPES.Contains(MyBuildingType)) Then Return ele
            Next
            Return Nothing
        End Function

        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByRef L As List(Of StrainRecommendationMonitoringCategoryList), ByRef GENNAME As String, ByRef ID As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            Dim i As Integer = -1
            If (L IsNot Nothing) Then
                For Each el As StrainRecommendationMonitoringCategoryList In L
                    i += 1
                    el.WriteToXML(w, CStr(i), "StrainRecommendationMonitoringCategoryList")
                Next
            End If
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Replaces the caller's list; one entry per StrainRecommendationMonitoringCategoryList
        ''' child.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wl As Xml.XmlNodeList, ByRef L As List(Of StrainRecommendationMonitoringCategoryList))
            L = New List(Of StrainRecommendationMonitoringCategoryList)
            For Each mywn As Xml.XmlNode In wl
                Select Case mywn.LocalName
                    Case "StrainRecommendationMonitoringCategoryList"
                        Dim el As New StrainRecommendationMonitoringCategoryList
                        el.ReadXML(mywn.ChildNodes)
                        L.Add(el)
                End Select
            Next
        End Sub

        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "StrainRecommendationMonitoringCategoryList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            WriteIntegerListToXML(w, "BUILDING_TYPES", Me.BUILDING_TYPES, "List")
            StrainRecommendationMonitoringCategory.WriteXMLlist(w, LIMITS, "LIMITS", "list")
            w.WriteEndElement()
        End Sub
        Public Sub ReadXML(ByRef wl As Xml.XmlNodeList)
            For Each mywn As Xml.XmlNode In wl
                Select Case mywn.LocalName
                    Case "BUILDING_TYPES" : ReadIntegerListFromXML(mywn, BUILDING_TYPES)
                    Case "LIMITS" : StrainRecommendationMonitoringCategory.ReadXMLlist(mywn.ChildNodes, LIMITS)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Default strain tables: codes 0 to 2 use the frame bands and code 3 the wall-bearing
        ''' bands, the same code split as the displacement presets.
        ''' </summary>
        Public Shared Function SetAttikoMetroSets() As List(Of StrainRecommendationMonitoringCategoryList)
            Dim L As New List(Of StrainRecommendationMonitoringCategoryList)

            Dim B As New StrainRecommendationMonitoringCategoryList
            B.BUILDING_TYPES.Add(0)
            B.BUILDING_TYPES.Add(1)
            B.BUILDING_TYPES.Add(2)
            B.LIMITS = StrainRecommendationMonitoringCategoryList.AttikoMetroRCstructures()
            L.Add(B)

            B = New StrainRecommendationMonitoringCategoryList
            B.BUILDING_TYPES.Add(3)
            B.LIMITS = StrainRecommendationMonitoringCategoryList.AttikoMetroWallBearingStructures()
            L.Add(B)

            Return L
        End Function
        ''' <summary>
        ''' Frame bands: up to 0.0005, 0.0005 to 0.0015, and 0.0015 up to 1.
        ''' </summary>
        Public Shared Function AttikoMetroRCstructures() As List(Of StrainRecommendationMonitoringCategory)
            Dim L As New List(Of StrainRecommendationMonitoringCategory)
            L.Add(New StrainRecommendationMonitoringCategory() With {.CAT = 1, .MyColor = Drawing.Color.Green, .Description = "Very light to light damage, reactivation or worsening of existing older cracks (every kind).", .ValMin = 0, .ValMax = 0.0005})
            L.Add(New StrainRecommendationMonitoringCategory() With {.CAT = 2, .MyColor = Drawing.Color.Yellow, .Description = "Light to medium damage, architectural damage and cracking.", .ValMin = 0.0005, .ValMax = 0.0015})
            L.Add(New StrainRecommendationMonitoringCategory() With {.CAT = 3, .MyColor = Drawing.Color.Red, .Description = "Medium to significant damage, architectural to small structural damage.", .ValMin = 0.0015, .ValMax = 1})
            Return L
        End Function
        ''' <summary>
        ''' Each edge is 20 percent lower than the frame bands: 0.0004 instead of 0.0005 and 0.0012
        ''' instead of 0.0015.
        ''' </summary>
        Public Shared Function AttikoMetroWallBearingStructures() As List(Of StrainRecommendationMonitoringCategory)
            Dim L As New List(Of StrainRecommendationMonitoringCategory)
            L.Add(New StrainRecommendationMonitoringCategory() With {.CAT = 1, .MyColor = Drawing.Color.Green, .Description = "Very light to light damage, reactivation or worsening of existing older cracks (every kind).", .ValMin = 0, .ValMax = 0.0004})
            L.Add(New StrainRecommendationMonitoringCategory() With {.CAT = 2, .MyColor = Drawing.Color.Yellow, .Description = "Light to medium damage, architectural damage and cracking.", .ValMin = 0.0004, .ValMax = 0.0012})
            L.Add(New StrainRecommendationMonitoringCategory() With {.CAT = 3, .MyColor = Drawing.Color.Red, .Description = "Medium to significant damage, architectural to small structural damage.", .ValMin = 0.0012, .ValMax = 1})
            Return L
        End Function
        ''' <summary>
        ''' Scales both edges of every band, so the bands stay contiguous. A factor of 0.5 moves the
        ''' frame edges to 0.00025 and 0.00075 and the top edge to 0.5. Repeated calls compound,
        ''' which is why the calculator scales a fresh clone.
        ''' </summary>
        Public Sub AdjustLimits(ByRef factor As Double)
            For Each el As StrainRecommendationMonitoringCategory In LIMITS
                el.ValMax *= factor
                el.ValMin *= factor
            Next
        End Sub
    End Class
    ''' <summary>
    ''' A closed numeric range [ValMin, ValMax] that can be switched off. The action-level
    ''' categories keep one per measured quantity.
    ''' </summary>
    Public Class AlertLevelLimits
        ''' <summary>
        ''' Holds an AlertType constant. It is stored and serialized, and no method in this class
        ''' branches on it.
        ''' </summary>
        Public TYPE As Integer ' horizontal, settlement, total, distortion, tensile strain
        ''' <summary>
        ''' The horizontal and total lookups skip inactive ranges; the settlement and tilt lookups
        ''' call IsWithinLimits without checking this flag.
        ''' </summary>
        Public IsActive As Boolean = True
        Public ValMin As Double
        Public ValMax As Double
        ''' <summary>
        ''' The parameterless form keeps IsActive True and TYPE 0. Clone creates its copy with it,
        ''' then overwrites every field.
        ''' </summary>
        Public Sub New()
        End Sub
        Public Sub New(ByVal IsAct As Boolean, ByVal MyType As Integer)
            IsActive = IsAct
            TYPE = MyType
        End Sub
        Public Function Clone() As AlertLevelLimits
            Dim A As New AlertLevelLimits
            A.TYPE = Me.TYPE
            A.IsActive = Me.IsActive
            A.ValMax = Me.ValMax
            A.ValMin = Me.ValMin
            Return A
        End Function
        ''' <summary>
        ''' Scales both bounds and can round them. For example, ValMin 18.75 × 0.5 = 9.375, which
        ''' rounds to 9.4 at one digit. Math.Round uses banker's rounding at exact midpoints.
        ''' </summary>
        Public Sub MultiplyVals(ByRef m As Double, ByRef DoRound As Boolean, ByRef iR As Integer)
            ValMin *= m
            ValMax *= m
            If DoRound = True Then
                ValMax = Math.Round(ValMax, iR)
                ValMin = Math.Round(ValMin, iR)
            End If
        End Sub
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "AlertLevelLimit")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("TYPE", CStr(TYPE))
            ' IsActive is written as VB's True/False text and read back by implicit conversion.
            w.WriteElementString("IsActive", CStr(IsActive))
            w.WriteElementString("ValMax", CStr(ValMax))
            w.WriteElementString("ValMin", CStr(ValMin))
            w.WriteEndElement()
        End Sub
        Public Sub ReadXML(ByRef wl As Xml.XmlNodeList)
            For Each mywn As Xml.XmlNode In wl
                Select Case mywn.LocalName
                    Case "TYPE" : TYPE = mywn.InnerText
                    Case "IsActive" : IsActive = mywn.InnerText
                    Case "ValMax" : ValMax = mywn.InnerText
                    Case "ValMin" : ValMin = mywn.InnerText
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Closed interval: a value equal to either bound counts as inside.
        ''' </summary>
        Public Function IsWithinLimits(ByVal val As Double) As Boolean
            If ValMin <= val And val <= ValMax Then
                Return True
            Else
                Return False
            End If
        End Function

        ''' <summary>
        ''' Tests against the range scaled by AdjustFactor without changing the stored bounds.
        ''' Bounds 0.0005 to 0.0015 with factor 0.6 accept 0.0003 to 0.0009.
        ''' </summary>
        Public Function IsWithinLimits(ByVal val As Double, ByVal AdjustFactor As Double) As Boolean
            If (ValMin * AdjustFactor <= val And val <= ValMax * AdjustFactor) Then
                Return True
            Else
                Return False
            End If
        End Function
        ''' <summary>
        ''' Where val lies in the range as a fraction: 0 at ValMin and 1 at ValMax, so 20 in 18.75
        ''' to 25 gives 0.2. Values outside the range give results below 0 or above 1. A zero-width
        ''' range returns 0 instead of dividing by zero.
        ''' </summary>
        Public Function ReturnRatioWithin(ByRef val As Double) As Double
            If ValMax = ValMin Then
                Return 0
            Else
                Return (val - ValMin) / (ValMax - ValMin)
            End If
        End Function
        ''' <summary>
        ''' The same fraction, measured against the range scaled by adjustfactor. 0.0006 in 0.0005
        ''' to 0.0015 with factor 0.6 gives (0.0006 − 0.0003) / 0.0006 = 0.5.
        ''' </summary>
        Public Function ReturnRatioWithin(ByRef val As Double, adjustfactor As Double) As Double
            If ValMax = ValMin Then
                Return 0
            Else
                Return (val - ValMin * adjustfactor) / (adjustfactor * (ValMax - ValMin))
            End If
        End Function
        ''' <summary>
        ''' Sets both bounds directly, with no ordering check, so the caller must pass MinV no
        ''' greater than MaxV for IsWithinLimits to match anything.
        ''' </summary>
        Public Sub SetValues(MinV As Double, MaxV As Double)
            ValMin = MinV
            ValMax = MaxV
        End Sub
        ''' <summary>
        ''' Integer codes for TYPE. They are saved as numbers, so renumbering them changes the
        ''' meaning of stored ranges.
        ''' </summary>
        Public Class AlertType
            Public Const SETTLEMENT As Integer = 0
            Public Const HORIZONTAL As Integer = 1
            Public Const TOTAL As Integer = 2
            Public Const DISTORTION As Integer = 3
            Public Const TENSION As Integer = 4
            Public Const TENSILE_STRAIN As Integer = 5
        End Class
    End Class
End Module
End Namespace
