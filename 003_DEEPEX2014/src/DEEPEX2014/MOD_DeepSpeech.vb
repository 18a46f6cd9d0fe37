' Turns spoken or typed sentences into command meanings for the command handlers. DeepSpeechClass
' builds a word table in which each phrase carries an intent code, reason codes or an order
' number. It sorts that table longest phrase first and gives the same phrases, with their
' examples, to a SpeechRecognitionEngine alongside free dictation. A recognized sentence goes
' through RecognizeVoiceActionResultMultiple, which splits it at "and" and reads each part with
' RecognizeVoiceActionResult into a MyVoiceCommandActionResult, whose query methods test which
' reason-code ranges were named. Module-level flags, plus a two-line settings file, hold the
' on/off state and culture that forms and the main window share.
Imports System.Speech.Recognition
Imports DEEPEX2014.MOD_DeepEX_ReasonChoices

Namespace DEEPEX2014
''' <summary>
''' Voice and typed commands: the state flags that forms and the main window share, the word
''' table that turns a spoken or typed sentence into intents, reason codes (ReasonChoices),
''' order words and numbers, and the grammar handed to the speech recognition engine.
''' </summary>
Public Module MOD_DeepSpeech

    ''' <summary>Set while a dialog is shown, so that no voice command acts behind it.</summary>
    Public VoiceOffForForm As Boolean = False
    ''' <summary>
    ''' Turned on or off by ReadfileForVoiceOnOff from the first settings line, written back as "1"
    ''' or "0" by WritefileForVoiceOnOff, and forced off when the settings file cannot be read.
    ''' </summary>
    Public DeepVoiceIsOn As Boolean = False
    ''' <summary>Set while the program speaks, so that its own words are not taken as commands.</summary>
    Public DeepEXisSpeaking As Boolean = False
    ''' <summary>
    ''' The shared word-table instance the rest of the program reads commands through; it stays
    ''' Nothing until some caller creates it.
    ''' </summary>
    Public DeepSpeech As DeepSpeechClass
    ''' <summary>Folder of the voice settings (vstart.txt).</summary>
    Public VoiceDirect As String = ""
    ''' <summary>
    ''' Kept as is unless the second settings line is non-blank, in which case that trimmed text
    ''' replaces it; WritefileForVoiceOnOff always writes it back as the second line.
    ''' </summary>
    Public DEEPVOICECULTURE As String = "en-US"

    ''' <summary>What a command asks for (MyVoiceCommandActionResult.MyIntends).</summary>
    Public Enum CommandCentreIntends
        start = 0
        excavate = 1
        backfill = 2
        add = 3
        slope = 4
        set_water_level = 5
        create = 6
        edit = 7
        calculate = 8
        perform = 9
        who = 10
        optimize = 11
        switch = 12
    End Enum

    ''' <summary>Side codes, equal to ReasonChoices.Item_Left, Item_Right and Item_Center.</summary>
    Public Enum DesignReferencePoint
        DRP_Left = 0
        DRP_Right = 1
        DRP_Center = 2
    End Enum

    ''' <summary>A number handed with a reason code (gravity wall dimensions and the like).</summary>
    Public Class MyVoiceCommandReasonValue
        Public MyChoice As Integer
        Public val As Double
    End Class

    ''' <summary>One entry of the word table: a phrase and what it stands for.</summary>
    Public Class MyVoiceAction
        Public Phrase As String
        ''' <summary>
        ''' The phrase split at single spaces; matching compares these words one by one against the
        ''' sentence, and their count sets the entry's place in the sorted table.
        ''' </summary>
        Public Words() As String
        ''' <summary>
        ''' -1 marks an entry that only carries reason codes or an order; only entries with Intend
        ''' &gt;= 0 add to MyIntends.
        ''' </summary>
        Public Intend As Integer = -1
        ''' <summary>
        ''' Every code here is copied into the result when the phrase matches, so one phrase can
        ''' name several things ("right wall" gives both Item_Right and Item_2ndWall).
        ''' </summary>
        Public Reasons As New List(Of Integer)
        ''' <summary>
        ''' Greater than zero only for the order words, where "first" is 1 and "tenth" is 10; zero
        ''' adds nothing to MyOrder.
        ''' </summary>
        Public Order As Integer = 0
        ''' <summary>
        ''' Example sentences; LoadGramarToRecognitionEngine adds them in lower case as extra
        ''' whole-sentence choices of the grammar.
        ''' </summary>
        Public MyExample As New List(Of String)

        ''' <summary>
        ''' The phrase is expected in lower case with single spaces, since the sentence words it is
        ''' compared against are lowered and split per word; two spaces would give an empty word
        ''' that never matches.
        ''' </summary>
        Public Sub New(ByVal p As String, ByVal intendCode As Integer, ByVal ParamArray codes() As Integer)
            Phrase = p
            Words = p.Split(" "c)
            Intend = intendCode
            Reasons.AddRange(codes)
        End Sub
    End Class

    ''' <summary>The meaning of one command (one part of a sentence joined by "and").</summary>
    Public Class MyVoiceCommandActionResult

        Public Enum CommandActions
            LeftVal = ReasonChoices.Item_Left
            RightVal = ReasonChoices.Item_Right
            CenterVal = ReasonChoices.Item_Center
            DepthVal = ReasonChoices.Item_Depth
            BelowVal = ReasonChoices.Item_Elevation
            FoundationElevation = ReasonChoices.Item_InitialWaterElevation
        End Enum

        ''' <summary>
        ''' Intent codes with no duplicates, in the order first spoken.
        ''' </summary>
        Public MyIntends As New List(Of Integer)
        ''' <summary>
        ''' Reason codes with no duplicates, in spoken order, so the First/Get methods below return
        ''' the earliest matching code spoken, not the smallest.
        ''' </summary>
        Public MyReasonActs As New List(Of Integer)
        ''' <summary>
        ''' Numbers in spoken order with NaN already removed by ReadNumbers, so it is empty when no
        ''' number was read.
        ''' </summary>
        Public MyNumber As New List(Of Double)
        ''' <summary>
        ''' Order numbers from order words, one per match, so "first ... first" gives two entries.
        ''' </summary>
        Public MyOrder As New List(Of Integer)
        ''' <summary>
        ''' Every matched phrase in spoken order, duplicates kept; SynthesizeDescriptionString joins
        ''' them to show the command back to the user.
        ''' </summary>
        Public MyDescribe As New List(Of String)

        ''' <summary>
        ''' Any code whose value lies between c1 and c2 inclusive counts, so the ranges below depend
        ''' on how ReasonChoices numbers its items.
        ''' </summary>
        Private Function HasCodeIn(ByVal c1 As Integer, ByVal c2 As Integer) As Boolean
            Return FirstCodeIn(c1, c2) >= 0
        End Function
        ''' <summary>
        ''' Scans in spoken order and returns the first code inside [c1, c2], or -1 when none is.
        ''' </summary>
        Private Function FirstCodeIn(ByVal c1 As Integer, ByVal c2 As Integer) As Integer
            For Each c As Integer In MyReasonActs
                If c >= c1 AndAlso c <= c2 Then Return c
            Next
            Return -1
        End Function

        ''' <summary>
        ''' Returns False for an empty list, as ReturnFirstValidNumber then gives NaN; callers can
        ''' test this before using the number.
        ''' </summary>
        Public Function HasValidNumber() As Boolean
            For Each v As Double In MyNumber
                If Not Double.IsNaN(v) Then Return True
            Next
            Return False
        End Function
        Public Function ReturnFirstValidNumber() As Double
            For Each v As Double In MyNumber
                If Not Double.IsNaN(v) Then Return v
            Next
            Return Double.NaN
        End Function

        ''' <summary>
        ''' True for any code from Item_Left to Item_Center inclusive, which by DesignReferencePoint
        ''' are left, right and center.
        ''' </summary>
        Public Function HasSide() As Boolean
            Return HasCodeIn(ReasonChoices.Item_Left, ReasonChoices.Item_Center)
        End Function
        Public Function HasUpDown() As Boolean
            Return HasCodeIn(ReasonChoices.Item_Up, ReasonChoices.Item_Down)
        End Function
        Public Function HasStage() As Boolean
            Return MyReasonActs.Contains(ReasonChoices.Item_Stage)
        End Function
        Public Function HasSupportItems() As Boolean
            Return HasCodeIn(ReasonChoices.Item_Support, ReasonChoices.Item_FixedSupport)
        End Function
        Public Function HasGravityWall() As Boolean
            Return MyReasonActs.Contains(ReasonChoices.Item_GravityWall)
        End Function
        Public Function HasGeneralSurcharge() As Boolean
            Return HasCodeIn(ReasonChoices.Item_Surcharge, ReasonChoices.Item_FieldSurcharge)
        End Function
        ''' <summary>
        ''' "right wall" gives Item_2ndWall directly, and "wall ... right" gives Item_Wall with
        ''' Item_Right; "second wall" also counts, since it maps to Item_2ndWall.
        ''' </summary>
        Public Function HasRightWall() As Boolean
            Return MyReasonActs.Contains(ReasonChoices.Item_2ndWall) OrElse
                (MyReasonActs.Contains(ReasonChoices.Item_Wall) AndAlso MyReasonActs.Contains(ReasonChoices.Item_Right))
        End Function

        ''' <summary>0 tieback, 1 strut, 2 raker, 3 floor slab, 4 fixed support; -1 when none is named.</summary>
        Public Function ReturnSupportType() As Integer
            ' Example: "add a raker" puts Item_Raker in the list, and Item_Raker minus
            ' Item_Tieback gives 2, the raker code of the summary; a support named first wins when
            ' two are spoken.
            Dim c As Integer = FirstCodeIn(ReasonChoices.Item_Tieback, ReasonChoices.Item_FixedSupport)
            If c < 0 Then Return -1
            Return c - ReasonChoices.Item_Tieback
        End Function

        ''' <summary>The wall type class named (wall type code less 200), or -1.</summary>
        Public Function ReturnProblemType() As Integer
            ' The first wall type spoken from Item_WallType_SoldierPile_RC to
            ' Item_WallType_STEELPLATE, measured from the soldier pile code so that soldier pile
            ' gives 0.
            Dim c As Integer = FirstCodeIn(ReasonChoices.Item_WallType_SoldierPile_RC, ReasonChoices.Item_WallType_STEELPLATE)
            If c < 0 Then Return -1
            Return c - ReasonChoices.Item_WallType_SoldierPile_RC
        End Function

        ''' <summary>The items that an edit can open: supports, walls, surcharges, soils and borings.</summary>
        Public Function ReturnEditableItemList() As List(Of Integer)
            ' Four code ranges count as editable; a code is taken once, in spoken order.
            Dim L As New List(Of Integer)
            For Each c As Integer In MyReasonActs
                If (c >= ReasonChoices.Item_Wall AndAlso c <= ReasonChoices.Item_Water) OrElse
                   (c >= ReasonChoices.Item_Support AndAlso c <= ReasonChoices.Item_NewWallTier) OrElse
                   (c >= ReasonChoices.Item_Surcharge AndAlso c <= ReasonChoices.Item_FieldSurcharge) OrElse
                   (c >= ReasonChoices.Item_SoilTypes AndAlso c <= ReasonChoices.Item_DefinedSoilParameters) Then
                    If Not L.Contains(c) Then L.Add(c)
                End If
            Next
            Return L
        End Function
        Public Function HasEditableItem() As Boolean
            Return ReturnEditableItemList.Count > 0
        End Function

        ''' <summary>
        ''' A soil name from Item_Soil_FILL to Item_Soil_Loess; a density, consistency or rock
        ''' strength word alone does not count.
        ''' </summary>
        Public Function HasSoilTypeItem() As Boolean
            Return HasCodeIn(ReasonChoices.Item_Soil_FILL, ReasonChoices.Item_Soil_Loess)
        End Function
        ''' <summary>0 sand (also fill and loess), 1 clay (also organics and no type named), 2 silt, 3 gravel, 4 IGM, 5 rock.</summary>
        Public Function ReturnGeneralSoilType() As Integer
            ' The first soil name spoken decides: "sand over clay" returns 0.
            For Each c As Integer In MyReasonActs
                Select Case c
                    Case ReasonChoices.Item_Soil_Sand, ReasonChoices.Item_Soil_FILL, ReasonChoices.Item_Soil_Loess : Return 0
                    Case ReasonChoices.Item_Soil_Clay, ReasonChoices.Item_Soil_OrganicsPeat : Return 1
                    Case ReasonChoices.Item_Soil_Silt : Return 2
                    Case ReasonChoices.Item_Soil_Gravel : Return 3
                    Case ReasonChoices.Item_Soil_IGM : Return 4
                    Case ReasonChoices.Item_Soil_Rock : Return 5
                End Select
            Next
            ' With no soil name spoken the result is clay (1), so callers that need to know
            ' whether a type was named test HasSoilTypeItem first.
            Return 1
        End Function
        Public Function HasSandTypeCharacterization() As Boolean
            Return HasCodeIn(ReasonChoices.Item_Soil_VeryLoose, ReasonChoices.Item_Soil_VeryDense)
        End Function
        ''' <summary>
        ''' Returns the reason code itself (or -1), not an index from zero, unlike
        ''' ReturnSupportType.
        ''' </summary>
        Public Function GetSandCharacterization() As Integer
            Return FirstCodeIn(ReasonChoices.Item_Soil_VeryLoose, ReasonChoices.Item_Soil_VeryDense)
        End Function
        Public Function HasClayTypeCharacterization() As Boolean
            Return HasCodeIn(ReasonChoices.Item_Soil_VerySoft, ReasonChoices.Item_Soil_Hard)
        End Function
        Public Function GetClayCharacterization() As Integer
            Return FirstCodeIn(ReasonChoices.Item_Soil_VerySoft, ReasonChoices.Item_Soil_Hard)
        End Function
        Public Function HasRockTypeCharacterization() As Boolean
            Return HasCodeIn(ReasonChoices.Item_Rock_VeryWeak, ReasonChoices.Item_Rock_ExtremelyStrong)
        End Function
        Public Function GetFirstRockType() As Integer
            Return FirstCodeIn(ReasonChoices.Item_Rock_VeryWeak, ReasonChoices.Item_Rock_ExtremelyStrong)
        End Function
        Public Function HasRockExactType() As Boolean
            ' The range spans 35 codes, Item_RockType_Limestone + 0 to + 34, one per name in the
            ' rock list built in SetDefaultActions.
            Return HasCodeIn(ReasonChoices.Item_RockType_Limestone, ReasonChoices.Item_RockType_Limestone + 34)
        End Function
        Public Function GetFirstRockExactType() As Integer
            Return FirstCodeIn(ReasonChoices.Item_RockType_Limestone, ReasonChoices.Item_RockType_Limestone + 34)
        End Function
        Public Function HasCohesiveCharacterization() As Boolean
            Return HasCodeIn(ReasonChoices.Item_Cohesive_Slightly, ReasonChoices.Item_Cohesive_highly)
        End Function
        Public Function GetCohesiveCharacterization() As Integer
            Return FirstCodeIn(ReasonChoices.Item_Cohesive_Slightly, ReasonChoices.Item_Cohesive_highly)
        End Function

        ''' <summary>The question asked before applying a list of uncertain commands.</summary>
        Public Function SynthesizeDescriptionString(ByRef VC As List(Of MyVoiceCommandActionResult)) As String
            ' The question heads the text, and then each non-Nothing result adds one line of its
            ' matched phrases; for "add a strut at 5" that line is "add strut".
            Dim s As String = "Should I apply this action?" & vbCrLf
            For Each r As MyVoiceCommandActionResult In VC
                If r Is Nothing Then Continue For
                s &= String.Join(" ", r.MyDescribe) & vbCrLf
            Next
            Return s
        End Function
    End Class

    Public Class DeepSpeechClass
        ''' <summary>
        ''' Sorted by phrase word count, longest first, at the end of SetDefaultActions; matching
        ''' relies on that order.
        ''' </summary>
        Public MyVoiceActions As New List(Of MyVoiceAction)
        ''' <summary>
        ''' The constructor that builds the table sets it True only when the table got entries; the
        ''' settings-only constructor sets it True with an empty table.
        ''' </summary>
        Public wasSuccesful As Boolean = False

        Public Sub New()
            SetDefaultActions()
            wasSuccesful = MyVoiceActions.Count > 0
        End Sub
        ''' <summary>SettingsOnly: a plain reader/writer of the voice settings, without the word table.</summary>
        Public Sub New(ByVal SettingsOnly As Boolean)
            ' With SettingsOnly the table stays empty, so the recognizers find no phrase and every
            ' result comes back with no intent.
            If Not SettingsOnly Then SetDefaultActions()
            wasSuccesful = True
        End Sub

        ''' <summary>
        ''' Returns the new entry so that a caller can add an example or set Order in the same
        ''' statement.
        ''' </summary>
        Private Function A(ByVal p As String, ByVal intendCode As Integer, ByVal ParamArray codes() As Integer) As MyVoiceAction
            Dim x As New MyVoiceAction(p, intendCode, codes)
            MyVoiceActions.Add(x)
            Return x
        End Function
        ''' <summary>
        ''' An entry with intent -1, carrying only reason codes.
        ''' </summary>
        Private Sub R(ByVal p As String, ByVal ParamArray codes() As Integer)
            A(p, -1, codes)
        End Sub

        Private Sub SetDefaultActions()
            ' Cleared first so that a second call does not leave two entries for one phrase.
            MyVoiceActions.Clear()
            ' Intent entries come first, then reason phrases, then rock names and order words; the
            ' final sort keeps this order among phrases of equal word count.
            A("what can i say", CommandCentreIntends.start).MyExample.Add("What can I say")
            A("help", CommandCentreIntends.start)
            A("excavate", CommandCentreIntends.excavate).MyExample.Add("Excavate left 10 feet")
            A("dig", CommandCentreIntends.excavate)
            A("backfill", CommandCentreIntends.backfill).MyExample.Add("Backfill right 2 meters")
            A("add", CommandCentreIntends.add).MyExample.Add("Add a strut at depth 5")
            A("insert", CommandCentreIntends.add)
            A("slope", CommandCentreIntends.slope).MyExample.Add("Set left wall slope up to 30 degrees")
            A("water level", CommandCentreIntends.set_water_level).MyExample.Add("Set water level on left to 10")
            A("groundwater", CommandCentreIntends.set_water_level)
            A("create", CommandCentreIntends.create).MyExample.Add("Create a model 30 feet deep")
            A("generate", CommandCentreIntends.create)
            A("edit", CommandCentreIntends.edit).MyExample.Add("Edit the first strut")
            A("modify", CommandCentreIntends.edit)
            A("calculate", CommandCentreIntends.calculate).MyExample.Add("Calculate all")
            A("analyze", CommandCentreIntends.calculate)
            A("analyse", CommandCentreIntends.calculate)
            A("perform", CommandCentreIntends.perform).MyExample.Add("Perform optimization")
            A("who made you", CommandCentreIntends.who)
            A("who created you", CommandCentreIntends.who)
            A("optimize", CommandCentreIntends.optimize).MyExample.Add("Optimize wall embedment")
            A("optimise", CommandCentreIntends.optimize)
            A("redesign", CommandCentreIntends.optimize)
            A("change", CommandCentreIntends.switch).MyExample.Add("Change wall length to 40 in all stages")
            A("switch", CommandCentreIntends.switch)

            ' "all stages" and "all walls" match before "all" because two-word phrases are tried
            ' first, so "all" alone is read as a request for the analysis.
            R("all stages", ReasonChoices.Item_ApplyToAllStages)
            R("this stage", ReasonChoices.Item_ApplyToThisStage)
            R("all walls", ReasonChoices.Item_AllWalls)
            R("all", ReasonChoices.Item_PerformAnalysis)
            R("everything", ReasonChoices.Item_PerformAnalysis)
            R("analysis", ReasonChoices.Item_PerformAnalysis)
            R("slope stability", ReasonChoices.Item_PerformSlope)
            R("optimization", ReasonChoices.Item_PerformOptimization)
            R("stick up", ReasonChoices.Item_StickUp)
            R("base width", ReasonChoices.Item_BaseWidth)
            R("height", ReasonChoices.Item_ItemHeight)
            R("distance", ReasonChoices.Item_DistanceFrom)
            R("diameter", ReasonChoices.Item_Diameter)
            R("radius", ReasonChoices.Item_Radius)
            R("embedment", ReasonChoices.Item_WallEmbedment)
            R("from", ReasonChoices.Item_From)
            R("until", ReasonChoices.Item_To)
            ' "from 10 to 4": the command centre reads a layer between two elevations this way
            R("to", ReasonChoices.Item_To)
            ' "left wall" names both the side and the first wall, whereas "first wall" names only
            ' the wall.
            R("left wall", ReasonChoices.Item_Left, ReasonChoices.Item_LeftWall)
            R("right wall", ReasonChoices.Item_Right, ReasonChoices.Item_2ndWall)
            R("first wall", ReasonChoices.Item_LeftWall)
            R("second wall", ReasonChoices.Item_2ndWall)
            R("third wall", ReasonChoices.Item_3rdWall)
            R("left", ReasonChoices.Item_Left)
            R("right", ReasonChoices.Item_Right)
            R("center", ReasonChoices.Item_Center)
            R("centre", ReasonChoices.Item_Center)
            R("middle", ReasonChoices.Item_Center)
            R("up", ReasonChoices.Item_Up)
            R("down", ReasonChoices.Item_Down)
            R("depth", ReasonChoices.Item_Depth)
            R("deep", ReasonChoices.Item_Depth)
            R("elevation", ReasonChoices.Item_Elevation)
            R("initial model elevation", ReasonChoices.Item_InitialModelElevation)
            R("foundation elevation", ReasonChoices.Item_InitialWaterElevation)
            R("initial water elevation", ReasonChoices.Item_InitialWaterElevation)
            R("hydrostatic", ReasonChoices.Item_Water_Hydrostatic)
            R("simple flow", ReasonChoices.Item_Water_SimpleFlow)
            R("flow net", ReasonChoices.Item_Water_Flownet)
            R("fresh water", ReasonChoices.Item_WaterFresh)
            R("sea water", ReasonChoices.Item_WaterSeaWater)
            R("salt lake", ReasonChoices.Item_WaterSaltLake)
            R("stage", ReasonChoices.Item_Stage)
            R("gravity wall", ReasonChoices.Item_GravityWall)
            R("wall spacing", ReasonChoices.Item_WallSpacing)
            R("wall length", ReasonChoices.Item_WallLength)
            R("wall", ReasonChoices.Item_Wall)
            R("spacing", ReasonChoices.Item_SupportSpacing)
            R("support", ReasonChoices.Item_Support)
            R("tieback", ReasonChoices.Item_Tieback)
            R("tie back", ReasonChoices.Item_Tieback)
            R("anchor", ReasonChoices.Item_Tieback)
            R("strut", ReasonChoices.Item_Strut)
            R("raker", ReasonChoices.Item_Raker)
            R("slab", ReasonChoices.Item_FloorSlab)
            R("fixed support", ReasonChoices.Item_FixedSupport)
            R("geogrid", ReasonChoices.Item_Geogrid)
            R("heel block", ReasonChoices.Item_Heelblock)
            R("waler", ReasonChoices.Item_Walers)
            R("wale", ReasonChoices.Item_Walers)
            R("tunnel", ReasonChoices.Item_Tunnel)
            R("tie rod", ReasonChoices.Item_Tierod)
            R("tiers", ReasonChoices.Item_NewWallTier)
            R("soldier pile", ReasonChoices.Item_WallType_SoldierPile_RC)
            R("soil mix", ReasonChoices.Item_WallType_SoldierPile_SoilMix)
            R("sheet pile", ReasonChoices.Item_WallType_SheetPile)
            R("secant", ReasonChoices.Item_WallType_Secant_RC)
            R("tangent", ReasonChoices.Item_WallType_Tangent_RC)
            R("diaphragm", ReasonChoices.Item_WallType_Diaphragm_RECT)
            R("slurry wall", ReasonChoices.Item_WallType_Diaphragm_RECT)
            R("line load", ReasonChoices.Item_LineLoad)
            R("wall surcharge", ReasonChoices.Item_WallSurcharge)
            R("wall load", ReasonChoices.Item_WallSurcharge)
            R("surcharge", ReasonChoices.Item_Surcharge)
            R("soil types", ReasonChoices.Item_SoilTypes)
            R("soil data", ReasonChoices.Item_SoilTypes)
            R("soil parameters", ReasonChoices.Item_DefinedSoilParameters)
            R("soil", ReasonChoices.Item_Soil)
            R("layer", ReasonChoices.Item_Boring)
            R("boring", ReasonChoices.Item_Boring)
            R("spt", ReasonChoices.Item_SPT)
            R("blow count", ReasonChoices.Item_SPT)
            R("cpt", ReasonChoices.Item_CPT)
            R("model", ReasonChoices.Item_Wizard2D)
            R("wizard", ReasonChoices.Item_Wizard2D)
            R("excavation width", ReasonChoices.Item_ExcavationWidth)
            R("width", ReasonChoices.Item_ExcavationWidth)
            R("linked section", ReasonChoices.Item_AddNewLinkedDesignSection)
            R("design section", ReasonChoices.Item_AddNewDesignSection)
            R("limit equilibrium", ReasonChoices.Item_Analysis_LEM)
            R("lem", ReasonChoices.Item_Analysis_LEM)
            R("nonlinear", ReasonChoices.Item_Analysis_NonLinearSprings)
            R("non linear", ReasonChoices.Item_Analysis_NonLinearSprings)
            R("finite element", ReasonChoices.Item_Analysis_FEM)
            R("fem", ReasonChoices.Item_Analysis_FEM)
            R("beam", ReasonChoices.Item_WallBeam)
            R("reinforcement", ReasonChoices.Item_WallReinforcement)
            R("rebar", ReasonChoices.Item_WallReinforcement)
            R("length", ReasonChoices.Item_WallLength)
            R("fill", ReasonChoices.Item_Soil_FILL)
            R("organic", ReasonChoices.Item_Soil_OrganicsPeat)
            R("peat", ReasonChoices.Item_Soil_OrganicsPeat)
            R("sand", ReasonChoices.Item_Soil_Sand)
            R("silt", ReasonChoices.Item_Soil_Silt)
            R("clay", ReasonChoices.Item_Soil_Clay)
            R("gravel", ReasonChoices.Item_Soil_Gravel)
            R("igm", ReasonChoices.Item_Soil_IGM)
            R("rock", ReasonChoices.Item_Soil_Rock)
            R("loess", ReasonChoices.Item_Soil_Loess)
            R("very loose", ReasonChoices.Item_Soil_VeryLoose)
            R("loose", ReasonChoices.Item_Soil_Loose)
            R("medium dense", ReasonChoices.Item_Soil_MediumDense)
            R("very dense", ReasonChoices.Item_Soil_VeryDense)
            R("dense", ReasonChoices.Item_Soil_Dense)
            R("very soft", ReasonChoices.Item_Soil_VerySoft)
            R("soft", ReasonChoices.Item_Soil_Soft)
            R("medium stiff", ReasonChoices.Item_Soil_MediumStiff)
            R("very stiff", ReasonChoices.Item_Soil_VeryStiff)
            R("stiff", ReasonChoices.Item_Soil_Stiff)
            R("hard", ReasonChoices.Item_Soil_Hard)
            R("very weak", ReasonChoices.Item_Rock_VeryWeak)
            R("weak", ReasonChoices.Item_Rock_Weak)
            R("medium strong", ReasonChoices.Item_Rock_MediumStrong)
            R("very strong", ReasonChoices.Item_Rock_VeryStrong)
            R("extremely strong", ReasonChoices.Item_Rock_ExtremelyStrong)
            R("strong", ReasonChoices.Item_Rock_Strong)
            R("slightly cohesive", ReasonChoices.Item_Cohesive_Slightly)
            R("medium cohesive", ReasonChoices.Item_Cohesive_Medium)
            R("highly cohesive", ReasonChoices.Item_Cohesive_highly)
            R("cohesive", ReasonChoices.Item_Cohesive)
            ' The position in this list gives the code, so inserting a name shifts every later
            ' rock code and breaks the +34 range of HasRockExactType unless that bound changes
            ' too.
            Dim rocks() As String = {"limestone", "marble", "mudstone", "siltstone", "shale", "slate", "sandstone", "quartzite",
                "andesite", "dolerite", "diabase", "rhyolite", "amphibole", "gabbro", "gneiss", "granite", "rorite", "quartz diorite",
                "woodbine shale", "conglomerate", "breccia", "dolomite", "chalk", "schist", "phyllite", "migmatite", "basalt",
                "dacite", "tuff", "obsidian", "pumice", "peridotite", "syenite", "diorite", "amphibolite"}
            ' Example: "shale" is index 4 and gets Item_RockType_Limestone + 4, while two-word
            ' names such as "quartz diorite" and "woodbine shale" win over "diorite" and "shale".
            For k As Integer = 0 To rocks.Length - 1
                R(rocks(k), ReasonChoices.Item_RockType_Limestone + k)
            Next
            ' Order words carry neither intent nor reason codes, so "first wall" (a two-word
            ' phrase, tried first) gives Item_LeftWall and no order, while "first strut" gives
            ' order 1 and Item_Strut.
            Dim ords() As String = {"first", "second", "third", "fourth", "fifth", "sixth", "seventh", "eighth", "ninth", "tenth"}
            For k As Integer = 0 To ords.Length - 1
                A(ords(k), -1).Order = k + 1
            Next
            ' The longest phrases are tried first, so "left wall" wins over "left".
            MyVoiceActions = MyVoiceActions.OrderByDescending(Function(x) x.Words.Length).ToList()
        End Sub

        ''' <summary>Reads vstart.txt: first line 1/True turns voice on, second line is the culture.</summary>
        Public Sub ReadfileForVoiceOnOff(ByVal FileName As String)
            Try
                ' An empty file changes nothing; a missing or locked file throws, so the Catch
                ' turns voice off and the culture stays unchanged.
                Dim lines() As String = IO.File.ReadAllLines(FileName)
                If lines.Length > 0 Then
                    ' Any text other than "1" or "true", in any case, turns voice off.
                    Dim s As String = lines(0).Trim.ToLower
                    DeepVoiceIsOn = (s = "1" OrElse s = "true")
                End If
                If lines.Length > 1 AndAlso lines(1).Trim <> "" Then DEEPVOICECULTURE = lines(1).Trim
            Catch ex As Exception
                DeepVoiceIsOn = False
            End Try
        End Sub
        Public Sub WritefileForVoiceOnOff(ByVal FileName As String)
            Try
                ' Overwrites the whole file with two lines, the on/off flag and the culture; a
                ' failed write is silently ignored and leaves the in-memory settings as they are.
                IO.File.WriteAllLines(FileName, {If(DeepVoiceIsOn, "1", "0"), DEEPVOICECULTURE})
            Catch ex As Exception
            End Try
        End Sub

        ''' <summary>Loads the control phrases and the table's phrases, plus free dictation for numbers.</summary>
        Public Function LoadGramarToRecognitionEngine(ByRef D As SpeechRecognitionEngine) As Boolean
            Try
                ' The three control phrases are part of the same single choice list as the table's
                ' phrases, so each is recognized only as a whole utterance.
                Dim C As New Choices("voice on", "voice off", "hey deepx")
                For Each v As MyVoiceAction In MyVoiceActions
                    C.Add(v.Phrase)
                    For Each ex As String In v.MyExample
                        C.Add(ex.ToLower)
                    Next
                Next
                ' One grammar holds every table phrase and each example sentence, lowered like the
                ' phrases.
                D.LoadGrammar(New Grammar(New GrammarBuilder(C)))
                ' The dictation grammar lets free speech through, such as sentences with numbers
                ' that no fixed phrase holds; the text still has to pass through the recognizers
                ' below to mean anything.
                D.LoadGrammar(New DictationGrammar())
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Reads a sentence word by word: table phrases (longest first) give intents, reason codes
        ''' (in the order spoken) and order words; numbers in digits or words give MyNumber.
        ''' </summary>
        Public Function RecognizeVoiceActionResult(ByRef words As List(Of String), ByVal text As String) As MyVoiceCommandActionResult
            Dim VC As New MyVoiceCommandActionResult
            Dim w As New List(Of String)
            ' Only trailing punctuation is stripped, so "10." becomes "10" and "left," becomes
            ' "left".
            For Each s As String In words
                Dim t As String = s.Trim.ToLower.TrimEnd(","c, "."c, "?"c, "!"c)
                ' A plural is read as its singular ("struts", "stages") unless the table holds the plural itself.
                If t.EndsWith("s") AndAlso t.Length > 3 AndAlso Not IsNumeric(t) AndAlso Not t.EndsWith("ss") AndAlso
                   Not MyVoiceActions.Exists(Function(a) a.Words.Contains(t)) Then
                    Dim t1 As String = t.Substring(0, t.Length - 1)
                    If MyVoiceActions.Exists(Function(a) a.Words.Contains(t1)) Then t = t1
                End If
                ' Words that were only spaces or punctuation are dropped, so they cannot break a
                ' multi-word phrase.
                If t <> "" Then w.Add(t)
            Next
            ' Greedy scan: at each position the first entry whose words all match is taken and the
            ' scan jumps past it; unmatched words such as "a", "at" or a number move it on by one.
            Dim i As Integer = 0
            Do While i < w.Count
                Dim hit As MyVoiceAction = Nothing
                ' Since the sort is stable, entries with the same word count are tried in the
                ' order they were added; the entry first in that order wins when two of them would
                ' match.
                For Each a As MyVoiceAction In MyVoiceActions
                    ' A phrase longer than the words left cannot match and is skipped.
                    If i + a.Words.Length > w.Count Then Continue For
                    Dim ok As Boolean = True
                    For k As Integer = 0 To a.Words.Length - 1
                        If w(i + k) <> a.Words(k) Then ok = False : Exit For
                    Next
                    If ok Then hit = a : Exit For
                Next
                ' Example: "excavate left wall 10 feet" matches "excavate" (intent 1), then "left
                ' wall" (Item_Left and Item_LeftWall), then skips "10" and "feet".
                If hit Is Nothing Then
                    i += 1
                Else
                    ' An intent spoken twice is kept once.
                    If hit.Intend >= 0 AndAlso Not VC.MyIntends.Contains(hit.Intend) Then VC.MyIntends.Add(hit.Intend)
                    For Each c As Integer In hit.Reasons
                        If Not VC.MyReasonActs.Contains(c) Then VC.MyReasonActs.Add(c)
                    Next
                    If hit.Order > 0 Then VC.MyOrder.Add(hit.Order)
                    ' Every match is described, including order words and repeats, even where the
                    ' codes were already recorded.
                    VC.MyDescribe.Add(hit.Phrase)
                    i += hit.Words.Length
                End If
            Loop
            ' Numbers are read from the whole cleaned word list, including words that were part of
            ' matched phrases; the example above gives MyNumber = [10].
            VC.MyNumber = ReadNumbers(w)
            Return VC
        End Function

        ''' <summary>Numbers in order; digits stand alone, number words next to each other make one number.</summary>
        Private Function ReadNumbers(ByRef w As List(Of String)) As List(Of Double)
            Dim L As New List(Of Double)
            Dim run As New List(Of String)
            ' Words are handled in order, so digits and number-word runs keep their spoken order
            ' in the result.
            For Each s As String In w
                Dim v As Double
                ' Digits are read with the invariant culture, so "2.5" is 2.5 whatever the
                ' machine's culture; a comma as decimal separator is not taken.
                If Double.TryParse(s, Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, v) Then
                    ' A pending run of number words is turned into numbers before the digit, so
                    ' "twenty 5" keeps the run's value ahead of 5.
                    If run.Count > 0 Then L.AddRange(MyNumberRecognizer.SynthesizeNumberList(run)) : run.Clear()
                    L.Add(v)
                ElseIf MyNumberRecognizer.IsContained(s) Then
                    run.Add(s)
                ElseIf run.Count > 0 Then
                    ' A word that is neither a digit nor a number word ends the run.
                    L.AddRange(MyNumberRecognizer.SynthesizeNumberList(run)) : run.Clear()
                End If
            Next
            ' A run that reaches the end of the words is still converted.
            If run.Count > 0 Then L.AddRange(MyNumberRecognizer.SynthesizeNumberList(run))
            ' Anything the number recognizer could not turn into a value comes back as NaN and is
            ' removed here, so callers never see NaN in MyNumber.
            L.RemoveAll(Function(x) Double.IsNaN(x))
            Return L
        End Function

        ''' <summary>
        ''' Splits the sentence at "and"; a part that names no intent takes the one before it
        ''' ("add a strut at 5 and a tieback at 10"). Parts with no intent at all are dropped.
        ''' </summary>
        Public Function RecognizeVoiceActionResultMultiple(ByRef words As List(Of String), ByVal text As String) As List(Of MyVoiceCommandActionResult)
            Dim res As New List(Of MyVoiceCommandActionResult)
            Dim parts As New List(Of List(Of String))
            Dim cur As New List(Of String)
            ' Leading or repeated "and" adds no empty part, since a part is kept only when it has
            ' words.
            For Each s As String In words
                If s.Trim.ToLower = "and" Then
                    If cur.Count > 0 Then parts.Add(cur)
                    cur = New List(Of String)
                ElseIf s.Trim <> "" Then
                    cur.Add(s)
                End If
            Next
            If cur.Count > 0 Then parts.Add(cur)
            ' Holds the intents of the last part that had any; parts before the first intent have
            ' nothing to borrow and are dropped.
            Dim lastIntends As List(Of Integer) = Nothing
            For Each p As List(Of String) In parts
                Dim VC As MyVoiceCommandActionResult = RecognizeVoiceActionResult(p, String.Join(" ", p))
                ' Example: "add a strut at 5 and a tieback at 10" splits into two parts, and the
                ' second names no intent, so it gets add (3) copied from the first.
                If VC.MyIntends.Count = 0 AndAlso lastIntends IsNot Nothing Then VC.MyIntends.AddRange(lastIntends)
                ' A part with no intent of its own and none to borrow is left out, so the result
                ' can be empty for a sentence that names only items.
                If VC.MyIntends.Count > 0 Then
                    ' A part that names its own intent replaces the borrowed one for the parts
                    ' that follow it.
                    lastIntends = VC.MyIntends
                    res.Add(VC)
                End If
            Next
            Return res
        End Function
    End Class

End Module

Partial Module MOD_DeepCommandCenter
    Partial Public Class DeepCommandCenters
        ''' <summary>The reason codes under the name the command handlers use.</summary>
        Public Class Reasons
            Inherits MOD_DeepEX_ReasonChoices.ReasonChoices
        End Class
    End Class
End Module
End Namespace
