' Describes one pile of a pile row, either helical or built from a list of non-helical sections,
' and handles saving it to and loading it from XML, converting its units, drawing it in plan and
' side view with dimensions and result overlays, switching it on per stage, and placing its helix
' plates. The head sits at X, Y, Z and the axis runs at Angle degrees from horizontal, so a point
' at distance L along the axis is X - L·cos(Angle), Z - L·sin(Angle); every drawing and plate
' method builds on that rule. The IsActive array holds one flag per stage, and the drawing and
' result methods index it directly, so ReadFromXML, Redim_Support_Nstages or AddStage must size it
' first. Helix plates live in MyPlates, which GeneratePlatePositions rebuilds and places along the
' axis; the plate-based drawing and result methods index it and need it filled beforehand.
' Module-level constants give the install-method and material codes, and PileTypeStrings names the
' install methods.
Namespace DEEPEX2014
Public Module MOD_PILE_DEEPFND
    Public OpenSeesDIR As String
    ''' <summary>
    ''' Install-method codes stored in PileInstallMethod. PileTypeStrings lists the names in the
    ''' same order, starting at the helical code -1, so the name for a code is PileTypeStrings(code
    ''' + 1). For example, PILETYPE_DRIVEN (2) reads PileTypeStrings(3), "Driven", and
    ''' PILETYPE_HELICAL (-1) reads index 0, "Helical".
    ''' </summary>
    Public Const PILETYPE_HELICAL = -1
    Public Const PILETYPE_ALL = 0
    Public Const PILETYPE_DRILLED = 1
    Public Const PILETYPE_DRIVEN = 2
    Public Const PILETYPE_CAISSON = 3
    Public Const PILETYPE_MICROPILE = 4
    Public Const PILETYPE_CFA = 5
    Public Const PILETYPE_DRILLED_IN_DISPLACEMENT = 6

    ''' <summary>
    ''' Eight names for the eight install-method codes from -1 upward; a lookup must add one to the
    ''' code because the array starts at index 0.
    ''' </summary>
    Public PileTypeStrings() As String = {
                                        "Helical",
                                        "All",
                                        "Drilled",
                                        "Driven",
                                        "Caisson",
                                        "Micropile",
                                        "CFA (Continuous flight auger)",
                                        "Drilled-in-Displacement"
                        }
    Public Show_ResultControlling As Boolean = True
    ''' <summary>
    ''' Material codes for pile sections, plain integers starting at 0.
    ''' </summary>
    Public Const PILETYPE_MAT_CONC = 0
    Public Const PILETYPE_MAT_STEEL_INT = 1
    Public Const PILETYPE_MAT_STEEL_EXT = 2
    Public Const PILETYPE_MAT_REBAR = 3
    Public Const PILETYPE_MAT_CONC_PRECAST = 4
    Public Const PILETYPE_MAT_CONC_PRESTRESSED = 5
    Public Const PILETYPE_MAT_CONC_CAST_IN_PLACE_PERMANENT_CASING = 6
    Public Const PILETYPE_MAT_CONC_CAST_IN_PLACE_OTHER_PERMANENT_CASING_OR_ROCK = 7
    Public Const PILETYPE_MAT_CONC_CAST_IN_PLACE_WITHOUT_PERMANENT_CASING = 8
    Public Const PILETYPE_MAT_CONC_CAST_IN_PLACE_PERMANENT_CASING_IGNORE_CASING = 9
    Public Const PILETYPE_MAT_TIMBER = 9
    ''' <summary>
    ''' One member of a pile row, helical or not. It holds the head point, the inclination, the free
    ''' and fixed lengths (helical) or the Li section list (non-helical), per-stage IsActive flags
    ''' and per-plate MyPlates results. Its methods read anchor definitions and section objects
    ''' passed in by the caller, or from the shared Project3D lists.
    ''' </summary>
    Public Class Helical_Pile
        ''' <summary>
        ''' CopySupport turns an empty name into a single space before copying, so a copied pile
        ''' never carries an empty name.
        ''' </summary>
        Public Name As String = "Pile"
        Public Type As Integer
        ''' <summary>
        ''' Position of this pile's anchor in the anchor arrays: the helical drawing and plate
        ''' methods read HA(Index), HelicalAnchors(Index) or Project3D.HelicalAnchors(Index).
        ''' GeneratePlatePositions caps it at the last array index, and getembededpilerow_Properties
        ''' uses 0 instead for non-helical piles.
        ''' </summary>
        Public Index As Integer
        ''' <summary>
        ''' Chooses the diameter source in the two-argument GetDiameterBasic; the other members
        ''' branch on isHelical instead.
        ''' </summary>
        Public GeneralType As Integer = GeneralType_PILE
        Public Const GeneralType_PILE As Integer = 0
        Public Const GeneralType_HELICAL As Integer = 1
        Public Const GeneralType_STONECOLUMN As Integer = 2
        ''' <summary>
        ''' Head elevation. Points down the axis lie at Z - L·sin(Angle), so with Angle 90 a point 4
        ''' along the axis from a head at Z = 10 sits at 6.
        ''' </summary>
        Public Z As Double
        Public X As Double
        Public Y As Double
        ''' <summary>
        ''' Main switch of the class. True sends drawing, length, unit and plate code down the
        ''' helical path, which uses Lfree, Lfix, MyPlates and the anchor diameters. False uses the
        ''' Li section list and NonHelicalSections. ReadFromXML also derives PileInstallMethod from
        ''' it after loading.
        ''' </summary>
        Public isHelical As Boolean = True
        ''' <summary>
        ''' Sections of a non-helical pile, in order down the axis. Each holds its start Li and end
        ''' Lf as distances from the head, its length dL, and NonHelicalIndex into
        ''' NonHelicalSections. IsTampered and PreviousSection make drawNH use a different width at
        ''' the section top. ReadFromXML always leaves at least one entry.
        ''' </summary>
        Public Li As New List(Of Lsection)
        Public IncludeShaftFriction As Boolean
        Public ShaftIsGrouted As Boolean
        ''' <summary>
        ''' Grout column diameter. ModifyUnits scales it with U.Dx rather than U.L, and the drawing
        ''' methods turn it into pixels through MyI.ConvDX and ScaleX, the same way as shaft and
        ''' plate diameters.
        ''' </summary>
        Public ShaftGroutDiameter As Double
        Public UseProtection As Boolean ' NEW v8.1
        Public ProtectionType As Integer ' NEW v8.1
        Public Tgalvanize As Double ' NEW v8.0
        ''' <summary>
        ''' drawNH rebuilds DetectPath.GRP on each call from the outlines it draws, so the path
        ''' always matches the latest side view of a non-helical pile.
        ''' </summary>
        Public DetectPath As New DetectionPath
        Public DetectPathPlan As New DetectionPath
        Public AllowTension As Boolean

        Public IsPile As Boolean
        Public IsPermanent As Boolean

        ' NEW v5.6
        Public IsActive() As Boolean

        ''' <summary>
        ''' When true, the grout stops ShaftGrout_Offset short of the tip: it reaches Lfree + Lfix -
        ''' ShaftGrout_Offset from the head, floored at 0. Draw, both dimension methods and
        ''' AreaLossDueToShaftGrout all use this same limit.
        ''' </summary>
        Public ShaftGroutLimitLength As Boolean 'NEW v8.3.4
        Public ShaftGrout_Offset As Double 'NEW v8.3.3
        ''' <summary>
        ''' Inclination of the axis in degrees from horizontal; 90 is vertical. The code turns it
        ''' into radians with Angle·π/180 before calling Sin and Cos, and getNodeAtL tests for
        ''' exactly 90.
        ''' </summary>
        Public Angle As Double
        Public S As Double
        ''' <summary>
        ''' Free length from the head. The fixed length Lfix follows it, so a helical pile's tip
        ''' lies Lfree + Lfix down the axis; Lfree 3 and Lfix 7 put the tip 10 from the head.
        ''' </summary>
        Public Lfree As Double
        Public Lfix As Double
        Public Rfix As Double
        ''' <summary>
        ''' Length from the head over which Draw shows the external pipe, when the anchor has one.
        ''' ReadFromXML defaults it to 1 when the element is absent.
        ''' </summary>
        Public Lexternal As Double
        Public LuH As Double
        Public LuV As Double
        Public UseCustomUnbraced As Boolean ' NEW v8.2.1.6
        ''' <summary>
        ''' Saved and loaded with the other unbraced-length settings; ReadFromXML defaults it to 1
        ''' when the element is absent.
        ''' </summary>
        Public kUnbraced As Double
        Public UnbracedMainShaftDoNotUse As Boolean ' NEW v8.5.0.0
        ''' <summary>
        ''' When set, drawNH adds a bell below the end of the last section, shaped by BelledDiam,
        ''' BelledTbase and BelledHeight.
        ''' </summary>
        Public UseBelledCaisson As Boolean
        Public BelledDiam As Double
        Public BelledTbase As Double
        Public BelledHeight As Double

        ' NEW VERSION 5.1
        Public PileInstallMethod As Integer
        Public PrecastTypeDriven As Integer ' (0=Closed end, open end) is this really needed?
        Public PileDriveConditions As Integer ' old method only for driven piles
        ''' <summary>
        ''' Read by ReturnEC72023PileType for driven piles whose concrete section type is 9: plugged
        ''' returns ShaT_Steel, unplugged returns PilE.
        ''' </summary>
        Public PileTipIsPlugged As Boolean ' DL
        Public PileWeight As Double ' DL
        ' NEW v6.8
        Public MyPlates() As HelicPlateResults
        Public UseSoilBondsForConcrete As Boolean = False 'NEW VERSION 8.3.4

        Public Const Type_Steel_ZincCoated As Integer = 0
        Public Const Type_Steel_Bare As Integer = 1
        Public Const Type_Steel_PowderCoated As Integer = 2

        ''' <summary>
        ''' Plan direction, used only by getNodeAtL. That method passes it straight into Math.Cos
        ''' and Math.Sin, so it is read there as radians, unlike Angle.
        ''' </summary>
        Public AnglePlan As Double

        ''' <summary>
        ''' Writes a HelicalPile element whose children ReadFromXML reads back by name. Values pass
        ''' through VB's implicit conversion to text. Both arrays are written with their upper bound
        ''' as the ID, not their count, which is how the reader sizes them. When IsActive is Nothing
        ''' the method also creates a single active stage, so saving changes a pile that never had
        ''' stages.
        ''' </summary>
        Sub WriteToXML(ByRef w As System.Xml.XmlWriter, ByRef ID As String)
            Dim nStg, ns, stot, I, J As Integer

            w.WriteStartElement("HelicalPile")
            w.WriteAttributeString("ID", ID)

            w.WriteElementString("Name", Name)
            w.WriteElementString("IncludeShaftFriction", IncludeShaftFriction)
            w.WriteElementString("ShaftIsGrouted", ShaftIsGrouted)
            w.WriteElementString("ShaftGroutDiameter", ShaftGroutDiameter)
            w.WriteElementString("Type", Type)
            w.WriteElementString("Index", Index)
            w.WriteElementString("Z", Z)
            w.WriteElementString("X", X)
            w.WriteElementString("Y", Y)
            w.WriteElementString("AllowTension", AllowTension)
            w.WriteElementString("IsPile", IsPile)
            w.WriteElementString("IsPermanent", IsPermanent)
            w.WriteElementString("PileInstallMethod", PileInstallMethod)
            w.WriteElementString("PrecastTypeDriven", PrecastTypeDriven)
            w.WriteElementString("PileDriveConditions", PileDriveConditions)
            w.WriteElementString("PileTipIsPlugged", PileTipIsPlugged)

            ' NEW VESRION
            w.WriteElementString("isHelical", isHelical)

            ' Upper bound, not count: three sections write ID 2. An empty list writes -1 with no
            ' children, which the reader turns into zero sections and then into one default
            ' section.
            ns = Li.Count - 1

            w.WriteStartElement("SubSections")
            w.WriteAttributeString("ID", ns)
            For I = 0 To ns
                w.WriteStartElement("SubSectionInput")
                w.WriteAttributeString("ID", I)
                ' If reading a section's fields throws, the rest of that section is left out but
                ' its element is still closed below. The XML therefore stays well formed, and the
                ' reader keeps default values for the missing fields.
                Try

                    w.WriteElementString("NonHelicalINdexes", Li(I).NonHelicalIndex)
                    w.WriteElementString("IsTampered", Li(I).IsTampered)
                    w.WriteElementString("previousSection", Li(I).PreviousSection)
                    w.WriteElementString("Li.dL", Li(I).dL)
                    w.WriteElementString("Li.Lf", Li(I).Lf)
                    w.WriteElementString("Li.Li", Li(I).Li)
                Catch ex As Exception

                End Try

                w.WriteEndElement()
            Next
            w.WriteEndElement()

            ' NEW v.5.6
            If IsActive Is Nothing Then
                ' A pile never given stages is saved as one active stage, so the Stages and
                ' StageParameters blocks below are never empty.
                ReDim IsActive(0)
                IsActive(0) = True
            End If
            ' Stage upper bound, written twice: as the Stages value, which the reader passes to
            ' Redim_Support_Nstages, and as the StageParameters ID. Three stages give 2, and the
            ' reader then runs ReDim IsActive(2).
            nStg = IsActive.GetUpperBound(0)
            ' Stages must be written before StageParameters, because ReadFromXML sizes IsActive
            ' when it meets Stages and then indexes it while reading the StageInput entries.
            w.WriteElementString("Stages", nStg)
            w.WriteStartElement("StageParameters")
            w.WriteAttributeString("ID", nStg)
            For I = 0 To nStg
                w.WriteStartElement("StageInput")
                w.WriteAttributeString("ID", I)
                ' One flag per StageInput, keyed by the stage index in its ID attribute.
                w.WriteElementString("IsActive", IsActive(I))
                w.WriteEndElement()
            Next
            w.WriteEndElement()

            w.WriteElementString("UseProtection", UseProtection)
            w.WriteElementString("Tgalvanize", Tgalvanize)
            w.WriteElementString("ProtectionType", ProtectionType) ' v8.1

            w.WriteElementString("Angle", Angle)
            w.WriteElementString("S", S)
            w.WriteElementString("Lfree", Lfree)
            w.WriteElementString("Lexternal", Lexternal)
            w.WriteElementString("Lfix", Lfix)
            w.WriteElementString("Rfix", Rfix)
            w.WriteElementString("LuH", LuH)
            w.WriteElementString("LuV", LuV)
            w.WriteElementString("UseCustomUnbraced", UseCustomUnbraced)
            w.WriteElementString("UnbracedMainShaftDoNotUse", UnbracedMainShaftDoNotUse)

            w.WriteElementString("kUnbraced", kUnbraced) 'v8.2.1.6
            w.WriteElementString("ShaftGroutLimitLength", ShaftGroutLimitLength) 'v8.3.4
            w.WriteElementString("ShaftGrout_Offset", ShaftGrout_Offset) 'v8.3.3

            w.WriteElementString("UseBelledCaisson", UseBelledCaisson)
            w.WriteElementString("BelledDiam", BelledDiam)
            w.WriteElementString("BelledTbase", BelledTbase)
            w.WriteElementString("BelledHeight", BelledHeight)

            w.WriteElementString("PileWeight", PileWeight)
            w.WriteElementString("UseSoilBondsForConcrete", UseSoilBondsForConcrete) ' VERSION 8.3.4
            w.WriteElementString("AnglePlan", AnglePlan)

            w.WriteEndElement()


        End Sub

        ''' <summary>
        ''' Loads fields from a HelicalPile element written by WriteToXML. Each child is matched by
        ''' LocalName, and unknown names are skipped. Text becomes the field type through VB's
        ''' implicit conversion, so text that cannot convert throws to the caller. After the loop,
        ''' the install method is derived from isHelical, at least one section is ensured and a zero
        ''' total length is repaired.
        ''' </summary>
        Sub ReadFromXML(ByRef XL As System.Xml.XmlNode)
            Dim I, ns, nStages, nSub As Integer
            ' Defaults for elements a file may lack; each is overwritten when its element is
            ' present.
            kUnbraced = 1 ' v8.1
            ShaftGrout_Offset = 1 'v8.3.3
            ShaftGroutLimitLength = False 'v8.3.4
            Lexternal = 1 ' v8.1

            ' NEW v8.3.5.1
            isHelical = True
            ' Kept only when the file has neither an isHelical nor a PileInstallMethod element;
            ' both are adjusted again after the loop.
            PileInstallMethod = PILETYPE_DRILLED
            ' The order of children does not matter, except that Stages must come before
            ' StageParameters, because StageParameters writes into IsActive.
            For Each nd In XL.ChildNodes
                Dim E As System.Xml.XmlNode = nd
                Select Case E.LocalName
                    Case "Name"
                        Name = E.InnerText
                    Case "IncludeShaftFriction"
                        ' "True"/"False" text and numbers written in the current culture convert
                        ' implicitly; any other text throws an InvalidCastException.
                        IncludeShaftFriction = E.InnerText
                    Case "ShaftIsGrouted"
                        ShaftIsGrouted = E.InnerText
                    Case "ShaftGroutDiameter"
                        ShaftGroutDiameter = E.InnerText
                    Case "Type"
                        Type = E.InnerText
                    Case "Index"
                        Index = E.InnerText
                    Case "Z"
                        Z = E.InnerText
                    Case "X"
                        X = E.InnerText
                    Case "Y"
                        Y = E.InnerText
                    Case "AllowTension"
                        AllowTension = E.InnerText
                    Case "IsPile"
                        IsPile = E.InnerText
                    Case "IsPermanent"
                        IsPermanent = E.InnerText

                    ' NEW v5.1
                    Case "PileInstallMethod"
                        PileInstallMethod = E.InnerText
                    Case "PrecastTypeDriven"
                        PrecastTypeDriven = E.InnerText
                    Case "PileDriveConditions"
                        PileDriveConditions = E.InnerText
                    Case "PileTipIsPlugged"
                        PileTipIsPlugged = E.InnerText

                    Case "isHelical" 'v8.3.5.1
                        isHelical = E.InnerText

                    Case "SubSections"
                        ' The ID is the upper bound of the section list. The list is therefore
                        ' rebuilt with nSub + 1 blank sections first, and each SubSectionInput
                        ' then fills the entry its own ID names; an ID above nSub throws.
                        nSub = E.Attributes("ID").InnerText
                        Li.Clear()
                        For ns = 0 To nSub
                            ' A section whose element omits a field keeps the value this
                            ' Lsection(0, 0) gave it.
                            Li.Add(New Lsection(0, 0))
                        Next
                        For Each RL In E
                            Dim Er As Xml.XmlNode = RL
                            ' Index in Li that this SubSectionInput fills.
                            ns = Er.Attributes("ID").InnerText
                            Select Case Er.LocalName
                                Case "SubSectionInput"
                                    For Each rl2 In Er.ChildNodes
                                        Dim el2 As System.Xml.XmlNode = rl2
                                        Select Case el2.LocalName
                                            Case "IsTampered"
                                                Li(ns).IsTampered = el2.InnerText
                                            Case "previousSection"
                                                Li(ns).PreviousSection = el2.InnerText
                                            Case "NonHelicalINdexes"
                                                Li(ns).NonHelicalIndex = el2.InnerText

                                            Case "Li.dL"
                                                Li(ns).dL = el2.InnerText
                                            Case "Li.Lf"
                                                Li(ns).Lf = el2.InnerText
                                            Case "Li.Li"
                                                Li(ns).Li = el2.InnerText
                                        End Select
                                    Next
                            End Select
                        Next

                    Case "Stages" ' NEW v.5.6
                        nStages = E.InnerText
                        ' A negative stage count becomes 0, so at least one stage slot exists.
                        nStages = Math.Max(nStages, 0)
                        ' Resizes IsActive without keeping old values, so every stage starts
                        ' inactive until a StageInput entry sets it.
                        Call Redim_Support_Nstages(nStages)

                    Case "StageParameters" ' NEW v.5.6
                        ns = E.Attributes("ID").InnerText
                        For Each RL In E
                            Dim Er As Xml.XmlNode = RL
                            ' Stage index of this entry. It indexes IsActive, which the Stages
                            ' element has already sized.
                            I = Er.Attributes("ID").InnerText
                            Select Case Er.LocalName
                                Case "StageInput"
                                    For Each rl2 In Er.ChildNodes
                                        Dim el2 As System.Xml.XmlNode = rl2
                                        Select Case el2.LocalName
                                            Case "IsActive"
                                                IsActive(I) = el2.InnerText
                                        End Select
                                    Next
                            End Select
                        Next


                    Case "UseProtection"
                        UseProtection = E.InnerText
                    Case "Tgalvanize"
                        Tgalvanize = E.InnerText
                    Case "ProtectionType" ' v8.1
                        ProtectionType = E.InnerText

                    Case "Angle"
                        Angle = E.InnerText
                    Case "S"
                        S = E.InnerText
                    Case "Lfree"
                        Lfree = E.InnerText
                    Case "Lfix"
                        Lfix = E.InnerText
                    Case "Lexternal"
                        Lexternal = E.InnerText
                    Case "Rfix"
                        Rfix = E.InnerText
                    Case "LuH"
                        LuH = E.InnerText
                    Case "LuV"
                        LuV = E.InnerText

                    ' v8.2.1.6
                    Case "UseCustomUnbraced"
                        UseCustomUnbraced = E.InnerText
                    Case "UnbracedMainShaftDoNotUse" ' v8.5.0.0
                        UnbracedMainShaftDoNotUse = E.InnerText
                    Case "kUnbraced"
                        kUnbraced = E.InnerText

                    Case "ShaftGroutLimitLength" 'v8.3.4
                        ShaftGroutLimitLength = E.InnerText

                    Case "ShaftGrout_Offset" 'v8.3.3
                        ShaftGrout_Offset = E.InnerText

                    Case "UseBelledCaisson"
                        UseBelledCaisson = E.InnerText
                    Case "BelledDiam"
                        BelledDiam = E.InnerText
                    Case "BelledTbase"
                        BelledTbase = E.InnerText
                    Case "BelledHeight"
                        BelledHeight = E.InnerText
                    Case "PileWeight"
                        PileWeight = E.InnerText
                    Case "UseSoilBondsForConcrete" ' VERSION 8.3.4
                        UseSoilBondsForConcrete = E.InnerText

                    Case "AnglePlan"
                        AnglePlan = E.InnerText
                End Select
            Next

            ' Helical piles always get PILETYPE_HELICAL (-1). Other piles keep their code but at
            ' least PILETYPE_DRILLED: a stored 0 (All) becomes 1, and a stored 2 (Driven) stays 2.
            If isHelical Then PileInstallMethod = PILETYPE_HELICAL Else PileInstallMethod = Math.Max(PileInstallMethod, PILETYPE_DRILLED)

            ' A pile must have at least one section; when the file had none, a single Lsection(15,
            ' 0) is added.
            If Li.Count = 0 Then
                Dim L0 = New Lsection(15, 0)
                Li.Add(L0)
            End If

            ' v.8.3.1 correct length for zero lenght.
            If Lfix + Lfree = 0 Then
                ' With both lengths zero, Lfix takes GetLength. A helical pile gets 0 again. A
                ' non-helical pile gets the sum of its section dL values; sections of 6 and 4 give
                ' Lfix 10, which the dimension, arrow and corrosion drawings then use as the fixed
                ' length.
                Lfix = GetLength()
            End If

        End Sub

        ''' <summary>
        ''' Multiplies stored lengths by the factors in U. Coordinates, free, fixed and external
        ''' lengths, bell sizes, LuH, LuV and S use U.L; the grout diameter uses U.Dx. With DoRound,
        ''' these values are rounded to U.rL or U.rDx decimals, but section lengths are scaled
        ''' without rounding. With U.L 0.5 and rL 1, Lfix 10.25 becomes 5.125 and then 5.1.
        ''' </summary>
        Public Sub ModifyUnits(ByVal U As UnitConversion, ByVal DoRound As Boolean)
            Dim I As Integer
            Z *= U.L
            X *= U.L
            Y *= U.L
            Lfix *= U.L
            Lfree *= U.L
            Lexternal *= U.L
            BelledDiam *= U.L
            BelledHeight *= U.L
            BelledTbase *= U.L

            ' Section lengths of a non-helical pile are always scaled.
            If Not isHelical Then
                For I = 1 To Li.Count
                    Li(I - 1).Li *= U.L
                    Li(I - 1).Lf *= U.L
                    Li(I - 1).dL *= U.L
                Next
            Else
                ' A helical pile scales its section list only when it has more than one entry, so
                ' its single default section keeps its values.
                If Li.Count > 1 Then
                    For I = 1 To Li.Count
                        Li(I - 1).Li *= U.L
                        Li(I - 1).Lf *= U.L
                        Li(I - 1).dL *= U.L
                    Next
                End If
            End If

            LuH *= U.L
            LuV *= U.L

            S *= U.L
            ' Diameter factor, separate from the length factor used above.
            ShaftGroutDiameter *= U.Dx


            ' Rounding happens after all scaling, so 3.048 with rL 2 is stored as 3.05.
            If DoRound Then
                Z = Math.Round(Z, U.rL)
                X = Math.Round(X, U.rL)
                Y = Math.Round(Y, U.rL)
                Lfix = Math.Round(Lfix, U.rL)
                Lfree = Math.Round(Lfree, U.rL)
                Lexternal = Math.Round(Lexternal, U.rL)
                LuH = Math.Round(LuH, U.rL)
                LuV = Math.Round(LuV, U.rL)
                BelledDiam = Math.Round(BelledDiam, U.rL)
                BelledHeight = Math.Round(BelledHeight, U.rL)
                BelledTbase = Math.Round(BelledTbase, U.rL)
                S = Math.Round(S, U.rL)
                ShaftGroutDiameter = Math.Round(ShaftGroutDiameter, U.rDx)
            End If

        End Sub

        ''' <summary>
        ''' Plan symbol of a helical pile at MyXpile, MyYpile. Non-helical piles return right after
        ''' the centre is computed. Layers are drawn in order: a crimson disc the size of the
        ''' largest helix, then the grout disc when grouted, then the external pipe and the shaft
        ''' section through Draw_SteelBeamSection. Each later layer covers the earlier ones.
        ''' </summary>
        Public Sub DrawPlanHelicalPile(ByRef g As Graphics, ByRef MyN As Integer, Xo As Integer, Yo As Integer, ByRef MyG As GraphSetting, MyI As ProjectInformation, ByRef HA As Helical_Anchor,
                                 ByRef MyXpile As Double, ByRef MyYpile As Double)

            ' DRAW POINT AND SELECTED SINGLE ANCHOR SYMBOL
            Dim br As New SolidBrush(Color.LightGray)
            ' Both screen axes use ScaleX. Y is measured down from Ymax, so a larger plan Y
            ' appears higher on screen.
            Dim Xcenter As Integer = Xo + (MyXpile - MyG.Xmin) * MyG.ScaleX
            Dim Ycenter As Integer = Yo + (MyG.Ymax - MyYpile) * MyG.ScaleX

            ' DRAW HELICAL
            If Not isHelical Then Exit Sub

            ' center
            Dim I, DRAW_R, X, Yd As Integer
            Dim DM As Double
            Dim MyPath As Drawing2D.GraphicsPath
            Dim ScaleL As Double

            Dim D As Double


            ' D starts at 0 and takes the largest plate Dh; with no plates the disc has size 0.
            For I = 0 To HA.MyPlates.Count - 1
                D = Math.Max(D, HA.MyPlates(I).Dh)
            Next

            D = D * MyI.ConvDX
            ' DRAW_R holds the disc's full width in pixels, and the box starts half of it left of
            ' and above the centre. A 0.3 plate with ConvDX 1 and ScaleX 100 gives a 30-pixel disc
            ' boxed from centre - 15.
            DRAW_R = D * MyG.ScaleX
            MyPath = New Drawing2D.GraphicsPath
            X = CInt(Xcenter - DRAW_R / 2)
            Yd = CInt(Ycenter - DRAW_R / 2)
            MyPath.AddEllipse(X, Yd, DRAW_R, DRAW_R)
            g.FillPath(Brushes.Crimson, MyPath)
            g.DrawPath(Pens.Black, MyPath)
            ' Shaft grout
            If ShaftIsGrouted Then
                ' The path is reused for the grout disc, which is filled but not outlined, so the
                ' crimson rim stays visible only where the grout is narrower.
                DRAW_R = ShaftGroutDiameter * MyI.ConvDX * MyG.ScaleX
                X = CInt(Xcenter - DRAW_R / 2)
                Yd = CInt(Ycenter - DRAW_R / 2)
                MyPath.Reset()
                MyPath.AddEllipse(X, Yd, DRAW_R, DRAW_R)
                g.FillPath(Brushes.DarkGray, MyPath)
            End If


            ' EVERY SHAPE HAS BEEN DRAWN IN GLOVAL COORDINATES AND ROTATED IF NECESSARY TO NEW A POSITION OR NEW ANGLE
            ScaleL = MyG.ScaleX * MyI.ConvDX

            ' ScaleL, in pixels per section unit, goes to Draw_SteelBeamSection. The external pipe
            ' is drawn before the inner section, so the inner one lies on top.
            If HA.HasExternalPipe Then
                Dim SB As MOD_SteelBeams.SteelBeam
                SB.D = HA.ExternalPipe.Dp
                SB.tP = HA.ExternalPipe.Tp
                SB.Type = MOD_SteelBeams.SteelBeam_Types.tPipe
                MOD_SteelBeams.Draw_SteelBeamSection(SB, 0,
                                                       g, ScaleL,
                                                      Xcenter, Ycenter, Color.Red, Nothing, False, 0, False, Color.Black, Nothing)
            End If
            Select Case HA.SectionType
                Case MOD_Helical.Helical_Anchor.Anchor_Types.Pipe
                    Dim SB As MOD_SteelBeams.SteelBeam
                    SB.D = HA.Dp
                    SB.tP = HA.Tp
                    SB.Type = MOD_SteelBeams.SteelBeam_Types.tPipe
                    MOD_SteelBeams.Draw_SteelBeamSection(SB, 0,
                                                       g, ScaleL,
                                                      Xcenter, Ycenter, Color.Red, Nothing, False, 0, False, Color.Black, Nothing)
                Case MOD_Helical.Helical_Anchor.Anchor_Types.Grouted
                    Dim SB As MOD_SteelBeams.SteelBeam
                    SB.D = HA.Dp
                    SB.tP = HA.Tp
                    SB.Type = 6
                    MOD_SteelBeams.Draw_SteelBeamSection(SB, 0,
                                                       g, ScaleL,
                                                      Xcenter, Ycenter, Color.Red, Nothing, False, 0, False, Color.Black, Nothing)
                ' A Pole anchor is drawn as an I-shape whose depth and flange width are both Dp
                ' and whose thicknesses are all Tp.
                Case MOD_Helical.Helical_Anchor.Anchor_Types.Pole
                    Dim SB As MOD_SteelBeams.SteelBeam
                    SB.D = HA.Dp
                    SB.bf = HA.Dp
                    SB.tf = HA.Tp
                    SB.tw = HA.Tp
                    SB.tP = HA.Tp
                    SB.Type = MOD_SteelBeams.SteelBeam_Types.tIpe
                    MOD_SteelBeams.Draw_SteelBeamSection(SB, 0,
                                                      g, ScaleL,
                                                      Xcenter, Ycenter, Color.Red, Nothing, False, 0, False, Color.Black, Nothing)
            End Select

        End Sub

        ''' <summary>
        ''' Entry point for the side view. Non-helical piles go to drawNH with the section list, and
        ''' helical ones to Draw with this pile's anchor HA(Index). Any exception in either path is
        ''' shown in a message box instead of being passed on, so a bad index or an unsized IsActive
        ''' shows a dialog and the rest of the paint continues.
        ''' </summary>
        Public Sub DrawSideView(ByRef g As Graphics, ByRef NonHelicalSections As List(Of Object), ByRef HA() As Helical_Anchor, MyStage As Integer, Xo As Integer, Yo As Integer, ByRef MyG As GraphSetting, MyI As ProjectInformation, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef ShowStressCheckB As Boolean, ByRef ResultOptionB As Integer, ByRef MyFont As Font, ByVal IsActiveB As Boolean,
                           Optional ByVal LoadFromWizard As Boolean = False)

            Try

                If Not isHelical Then
                    Call drawNH(g, NonHelicalSections, MyStage, Xo, Yo, MyG, MyI, ShowTransparentB, TranLevel, ShowStressCheckB, ResultOptionB, MyFont, IsActiveB, LoadFromWizard)
                    Exit Sub

                Else
                    Call Draw(g, HA(Index), MyStage, Xo, Yo, MyG, MyI, ShowTransparentB, TranLevel, ShowStressCheckB, ResultOptionB, MyFont)

                End If

            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
        End Sub

        ''' <summary>
        ''' Side view of a non-helical pile. It draws one filled four-sided shape per section, from
        ''' its start Li to its end Lf along the axis, with widths in pixels from the section's
        ''' getDside, then an optional bell below the last section. Every outline is added to
        ''' DetectPath.GRP. For an inactive stage the outline is dashed and nothing is filled.
        ''' </summary>
        Public Sub drawNH(ByRef g As Graphics, ByRef NonHelicalSections As List(Of Object), MyStage1 As Integer, Xo As Integer, Yo As Integer, ByRef MyG As GraphSetting, MyI As ProjectInformation, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef ShowStressCheckB As Boolean, ByRef ResultOptionB As Integer, ByRef MyFont As Font, ByVal IsActiveB As Boolean, Optional ByVal LoadFromWizard As Boolean = False)

            Dim x1, y1, x2, y2, I As Integer
            Dim MyPenC As New Pen(Color.DimGray, 1)
            Dim MyBrushC As New SolidBrush(Color.Black)
            Dim ScaleX As Double = MyG.ScaleX
            Dim ScaleY As Double = MyG.ScaleY
            Dim Xc, Yc As Double
            Dim p1, p2, p3, p4, p5, p6 As PointF
            Dim LGB As Drawing2D.LinearGradientBrush
            Dim MyPen As Pen
            Dim MyPath As Drawing2D.GraphicsPath
            Dim DoDrawSide As Integer
            Dim DoDrawPlan As Integer


            ' ReverseX and ReverseY flip the sign and measure from the opposite edge: unreversed,
            ' Xmin falls on Xo and x grows with X; reversed, Xmax falls on Xo and x shrinks as X
            ' grows.
            If Not MyG.ReverseX Then
                DoDrawSide = 1
                Xc = MyG.Xmin
            Else
                DoDrawSide = -1
                Xc = MyG.Xmax
            End If
            If Not MyG.ReverseY Then
                DoDrawPlan = 1
                Yc = MyG.Ymin
            Else
                DoDrawPlan = -1
                Yc = MyG.Ymax
            End If

            ' NEW  v5.9.3 bug fix if LOAD
            If DetectPath Is Nothing Then
                ' A loaded pile may have no DetectPath, so one is created before its GRP is
                ' replaced.
                DetectPath = New DetectionPath
            End If

            ' A fresh path on each call, so outlines from an earlier draw do not linger.
            DetectPath.GRP = New Drawing2D.GraphicsPath
            MyPen = New Pen(Brushes.DarkGray)
            If Not IsActiveB Then MyPen.DashStyle = Drawing2D.DashStyle.Dash
            MyPath = New Drawing2D.GraphicsPath
            ' Axis end points of each section: the head minus Li·cos(Angle) and Li·sin(Angle) for
            ' the top, and the same with Lf for the bottom. With Angle 90, X 10, Xmin 0 and ScaleX
            ' 20, both x1 and x2 equal Xo + 200.
            For I = 1 To Li.Count
                x1 = Xo + (X - Li(I - 1).Li * Math.Cos(Angle * Math.PI / 180) - Xc) * DoDrawSide * ScaleX
                y1 = Yo + (Z - Li(I - 1).Li * Math.Sin(Angle * Math.PI / 180) - Yc) * DoDrawPlan * ScaleY
                x2 = Xo + (X - Li(I - 1).Lf * Math.Cos(Angle * Math.PI / 180) - Xc) * DoDrawSide * ScaleX
                y2 = Yo + (Z - Li(I - 1).Lf * Math.Sin(Angle * Math.PI / 180) - Yc) * DoDrawPlan * ScaleY
                Dim ns As Single
                Dim ds1 As Single
                Dim ds2 As Single

                ns = (I - 1)
                ' A tapered section gets two widths: ds1 at the top from getDside(0,
                ' PreviousSection, True) and ds2 at the bottom from plain getDside. Other sections
                ' use one width for both ends. Every width is at least 2 pixels, so thin sections
                ' stay visible.
                If Li(ns).IsTampered Then
                    If LoadFromWizard Then ' new version, on wizard
                        ' previous section is the section at li.
                        ds1 = Math.Max(NonHelicalSections(Li(ns).NonHelicalIndex).getDsideWiz(NonHelicalSections, 0, Li(ns).PreviousSection, True) * MyI.ConvDX * ScaleX, 2)
                        ' The wizard path calls getDsideWiz and passes the whole section list,
                        ' instead of calling getDside on the section alone.
                        ds2 = Math.Max(NonHelicalSections(Li(ns).NonHelicalIndex).getDsideWiz(NonHelicalSections) * MyI.ConvDX * ScaleX, 2)
                    Else
                        ds1 = Math.Max(NonHelicalSections(Li(ns).NonHelicalIndex).getDside(0, Li(ns).PreviousSection, True) * MyI.ConvDX * ScaleX, 2)
                        ds2 = Math.Max(NonHelicalSections(Li(ns).NonHelicalIndex).getDside * MyI.ConvDX * ScaleX, 2)
                    End If
                Else
                    ' Straight section: the same width at both ends.
                    ds1 = Math.Max(NonHelicalSections(Li(ns).NonHelicalIndex).getDside * MyI.ConvDX * ScaleX, 2)
                    ds2 = ds1
                End If

                ' Corners lie half a width to each side of the axis, across it. For Angle 90, sin
                ' is 1 and cos is 0, so with ds1 = 20, p1 and p3 sit 10 pixels left and right of
                ' x1 at the same height.
                p1.X = CInt(x1 - ds1 * Math.Sin(Angle * Math.PI / 180) / 2)
                p1.Y = CInt(y1 - ds1 * Math.Cos(Angle * Math.PI / 180) / 2)
                p3.X = CInt(x1 + ds1 * Math.Sin(Angle * Math.PI / 180) / 2)
                p3.Y = CInt(y1 + ds1 * Math.Cos(Angle * Math.PI / 180) / 2)

                p2.X = CInt(x2 - ds2 * Math.Sin(Angle * Math.PI / 180) / 2)
                p2.Y = CInt(y2 - ds2 * Math.Cos(Angle * Math.PI / 180) / 2)
                p4.X = CInt(x2 + ds2 * Math.Sin(Angle * Math.PI / 180) / 2)
                p4.Y = CInt(y2 + ds2 * Math.Cos(Angle * Math.PI / 180) / 2)

                MyPath.Reset()
                ' The outline runs p1, p3, p4, p2 and closes; it is a trapezium when ds1 and ds2
                ' differ.
                MyPath.AddLine(p1, p3)
                MyPath.AddLine(p3, p4)
                MyPath.AddLine(p4, p2)
                MyPath.CloseFigure()

                Dim pC1, pC2 As PointF

                ' The gradient runs horizontally across the widest corner span, at the height of
                ' p4.
                pC1.X = Math.Min(p1.X, p2.X)
                pC1.Y = p4.Y
                pC2.X = Math.Max(p3.X, p4.X)
                pC2.Y = p4.Y
                ' External material picks the colours: 0 is grey to grey, 1 is grey to white, and
                ' 2 is brown along whichever end edge lies further left.
                Select Case NonHelicalSections(Li(ns).NonHelicalIndex).getExternalMaterial
                    Case 0
                        LGB = New Drawing2D.LinearGradientBrush(pC1, pC2, Color.DimGray, Color.DarkGray)
                    Case 1
                        LGB = New Drawing2D.LinearGradientBrush(pC1, pC2, Color.DarkGray, Color.White) ' use ns=I-1
                    Case 2
                        If p1.X < p2.X Then
                            LGB = New Drawing2D.LinearGradientBrush(p1, p3, Color.SaddleBrown, Color.SandyBrown) ' use ns=I-1
                        Else
                            LGB = New Drawing2D.LinearGradientBrush(p2, p4, Color.SaddleBrown, Color.SandyBrown) ' use ns=I-1
                        End If
                End Select

                ' The fill is drawn only for active stages; the outline is always drawn.
                If IsActiveB Then g.FillPath(LGB, MyPath)
                g.DrawPath(MyPen, MyPath)

                DetectPath.GRP.AddPath(MyPath, True)
                ' The brush is disposed on each pass; every section creates its own.
                If LGB IsNot Nothing Then LGB.Dispose()

            Next

            ' Bell below the last section. The shaft width holds down to Lf - BelledHeight, widens
            ' to BelledDiam at Lf - BelledTbase and stays at full width down to Lf. With Lf 12,
            ' BelledHeight 2 and BelledTbase 0.5, the widening runs from 10 to 11.5 and the flat
            ' base from 11.5 to 12.
            If UseBelledCaisson Then
                ' last section (helical) draw beyond
                I = Li.Count
                Dim Xcac As Object = Xo + (X - (Li(I - 1).Lf - BelledHeight) * Math.Cos(Angle * Math.PI / 180) - Xc) * DoDrawSide * ScaleX
                Dim Ycac As Object = Yo + (Z - (Li(I - 1).Lf - BelledHeight) * Math.Sin(Angle * Math.PI / 180) - Yc) * DoDrawPlan * ScaleY

                x1 = Xo + (X - (Li(I - 1).Lf - BelledTbase) * Math.Cos(Angle * Math.PI / 180) - Xc) * DoDrawSide * ScaleX
                y1 = Yo + (Z - (Li(I - 1).Lf - BelledTbase) * Math.Sin(Angle * Math.PI / 180) - Yc) * DoDrawPlan * ScaleY
                x2 = Xo + (X - Li(I - 1).Lf * Math.Cos(Angle * Math.PI / 180) - Xc) * DoDrawSide * ScaleX
                y2 = Yo + (Z - Li(I - 1).Lf * Math.Sin(Angle * Math.PI / 180) - Yc) * DoDrawPlan * ScaleY

                ' The shaft width at the top of the bell comes from the last section.
                Dim ds As Single = Math.Max(NonHelicalSections(Li(I - 1).NonHelicalIndex).getDside * MyI.ConvDX * ScaleX, 2)

                MyPath.Reset()

                p3.X = CInt(Xcac - ds * Math.Sin(Angle * Math.PI / 180) / 2)
                p3.Y = CInt(Ycac - ds * Math.Cos(Angle * Math.PI / 180) / 2)
                p4.X = CInt(Xcac + ds * Math.Sin(Angle * Math.PI / 180) / 2)
                p4.Y = CInt(Ycac + ds * Math.Cos(Angle * Math.PI / 180) / 2)


                p1.X = CInt(x1 - BelledDiam * ScaleX * Math.Sin(Angle * Math.PI / 180) / 2)
                p1.Y = CInt(y1 - BelledDiam * ScaleX * Math.Cos(Angle * Math.PI / 180) / 2)
                p2.X = CInt(x1 + BelledDiam * ScaleX * Math.Sin(Angle * Math.PI / 180) / 2)
                p2.Y = CInt(y1 + BelledDiam * ScaleX * Math.Cos(Angle * Math.PI / 180) / 2)
                p5.X = CInt(x2 - BelledDiam * ScaleX * Math.Sin(Angle * Math.PI / 180) / 2)
                p5.Y = CInt(y2 - BelledDiam * ScaleX * Math.Cos(Angle * Math.PI / 180) / 2)
                p6.X = CInt(x2 + BelledDiam * ScaleX * Math.Sin(Angle * Math.PI / 180) / 2)
                p6.Y = CInt(y2 + BelledDiam * ScaleX * Math.Cos(Angle * Math.PI / 180) / 2)

                ' The outline runs p4, p3 (shaft width at the bell top), p1 and p5 (one side at
                ' full diameter), then p6 and p2 (the other side), and closes.
                MyPath.AddLine(p4, p3)
                MyPath.AddLine(p3, p1)
                MyPath.AddLine(p1, p5)
                MyPath.AddLine(p5, p6)
                MyPath.AddLine(p6, p2)
                MyPath.CloseFigure()

                LGB = New Drawing2D.LinearGradientBrush(p5, p6, Color.DarkGray, Color.White) ' use ns=I-1

                If IsActiveB Then g.FillPath(LGB, MyPath)
                g.DrawPath(MyPen, MyPath)
                DetectPath.GRP.AddPath(MyPath, True)
                LGB.Dispose()


            End If
            ' Path and pen are disposed here; the brushes were already disposed section by
            ' section.
            MyPath.Dispose()
            MyPen.Dispose()

        End Sub

        ''' <summary>
        ''' Side view of a helical pile for one stage. It draws the grout line, fixed length,
        ''' external pipe, plates and free length in that order, so later parts cover earlier ones.
        ''' Shaft parts appear only when the stage is active, while plates are drawn for every
        ''' stage, dashed grey when inactive. The stage number is capped at the upper bound of
        ''' IsActive, so asking for stage 5 of a three-stage pile draws stage 2.
        ''' </summary>
        Sub Draw(ByRef g As Graphics, MyTB As Helical_Anchor, MyStage1 As Integer, Xo As Integer, Yo As Integer,
                          ByRef MyG As GraphSetting, MyI As ProjectInformation, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer,
                          ByRef ShowStressCheckB As Boolean, ByRef ResultOptionB As Integer, ByRef MyFont As Font)

            Dim x1, x1p, y1, y1p, x2, y2, x2p, y2p, I, J, ShaftGroutZ1, ShaftGroutZ2 As Integer
            Dim MyPenC As New Pen(Color.DimGray, 1)
            Dim MyBrushC As New SolidBrush(Color.Black)
            Dim ScaleX As Double = MyG.ScaleX
            Dim ScaleY As Double = MyG.ScaleY
            Dim Xc, Yc As Double
            Dim DoDrawSide, DoDrawPlan As Integer

            Dim p1, p2, p3, p4, p5, p6 As PointF
            Dim pE1, pE2, pE3, pE4 As PointF
            Dim LGB As Drawing2D.LinearGradientBrush
            Dim MyPen As Pen
            ' MyStage is the capped stage index used for every IsActive lookup below.
            Dim MyStage As Integer
            ' SEE IF ANALYSIS IS REQUESTED
            MyStage = Math.Min(MyStage1, IsActive.GetUpperBound(0))

            ' DRAW SECTIONS
            If Not MyG.ReverseX Then
                DoDrawSide = 1
                Xc = MyG.Xmin
            Else
                DoDrawSide = -1
                Xc = MyG.Xmax
            End If
            If Not MyG.ReverseY Then
                DoDrawPlan = 1
                Yc = MyG.Ymin
            Else
                DoDrawPlan = -1
                Yc = MyG.Ymax
            End If
            ' DRAW SKETCHES

            x1 = Xo + (X - Xc) * DoDrawSide * ScaleX
            y1 = Yo + (Z - Yc) * DoDrawPlan * ScaleY
            ' x2, y2 is the point Lfree down the axis, where the fixed length starts; x2p, y2p is
            ' the tip, at Lfree + Lfix.
            x2 = Xo + (X - Lfree * Math.Cos(Angle * Math.PI / 180) - Xc) * DoDrawSide * ScaleX
            y2 = Yo + (Z - Lfree * Math.Sin(Angle * Math.PI / 180) - Yc) * DoDrawPlan * ScaleY
            x2p = Xo + (X - (Lfree + Lfix) * Math.Cos(Angle * Math.PI / 180) - Xc) * DoDrawSide * ScaleX
            y2p = Yo + (Z - (Lfree + Lfix) * Math.Sin(Angle * Math.PI / 180) - Yc) * DoDrawPlan * ScaleY

            MyPenC.Color = Color.DimGray
            MyPenC.DashStyle = Drawing2D.DashStyle.Dash
            MyPenC.Width = 6

            ' NEw version 5.6 stage need IsACtive(Mystage)

            Dim dk, DD As Integer
            Dim MyPath As Drawing2D.GraphicsPath
            ' Shaft width in pixels from the anchor's Dp, at least 2.
            dk = CInt(Math.Max(MyTB.Dp * MyI.ConvDX * ScaleX, 2))

            DD = CInt(ShaftGroutDiameter * MyI.ConvDX * ScaleX)
            MyPath = New Drawing2D.GraphicsPath
            If IsActive(MyStage) Then
                MyPenC.DashStyle = Drawing2D.DashStyle.Solid
                MyPenC.Color = Color.Black

                ' The pen width ends as the largest of 2, the grout width in pixels and the shaft
                ' width + 2. Grout 0.2 with ConvDX 1 and ScaleX 50 gives 10, and Dp 0.1 gives dk 5
                ' and so 7, so the pen is 10 wide. The same pen, 2 pixels narrower, later draws
                ' the plates.
                MyPenC.Width = 2
                ' NEW VERSION ADD 4
                MyPenC.Width = Math.Max(Math.Max(MyPenC.Width, ShaftGroutDiameter * MyI.ConvDX * ScaleX), dk + 2)

                If ShowTransparentB Then
                    MyPenC.Color = Color.FromArgb(TranLevel, MyPenC.Color.R, MyPenC.Color.G, MyPenC.Color.B)
                End If


                If ShaftIsGrouted Then
                    ' The grout line uses its own grey pen, as wide as MyPenC and with the same
                    ' transparency.
                    Dim MyPenCgrout = New Pen(Color.Gray, MyPenC.Width)
                    If ShowTransparentB Then
                        MyPenCgrout.Color = Color.FromArgb(TranLevel, MyPenCgrout.Color.R, MyPenCgrout.Color.G, MyPenCgrout.Color.B)
                    End If
                    Dim ShaftGroutZ_1, ShaftGroutZ_2 As Integer
                    ' Without a length limit, the grout runs from the tip up to the Lfree point.
                    ShaftGroutZ_1 = x2p
                    ShaftGroutZ_2 = y2p

                    If ShaftGroutLimitLength Then ' NEW Version 8.3.4
                        ' With a limit, the grout's lower end lies Lfree + Lfix -
                        ' ShaftGrout_Offset down the axis, floored at the head. Lfree 3, Lfix 8
                        ' and offset 2 put it 9 down, so the line covers 3 to 9.
                        ShaftGroutZ_1 = CInt(Xo + (X - Math.Max(Lfree + Lfix - ShaftGrout_Offset, 0) * Math.Cos(Angle * Math.PI / 180) - Xc) * DoDrawSide * ScaleX)
                        ShaftGroutZ_2 = CInt(Yo + (Z - Math.Max(Lfree + Lfix - ShaftGrout_Offset, 0) * Math.Sin(Angle * Math.PI / 180) - Yc) * DoDrawPlan * ScaleY)
                    End If
                    g.DrawLine(MyPenCgrout, ShaftGroutZ_1, ShaftGroutZ_2, x2, y2)
                End If

                ' Corners of the free length (p1 to p4) and of the fixed length (p2, p4, p5, p6),
                ' each half the shaft width across the axis.
                p1.X = x1 - dk * Math.Sin(Angle * Math.PI / 180) / 2
                p1.Y = y1 - dk * Math.Cos(Angle * Math.PI / 180) / 2
                p3.X = x1 + dk * Math.Sin(Angle * Math.PI / 180) / 2
                p3.Y = y1 + dk * Math.Cos(Angle * Math.PI / 180) / 2

                p2.X = x2 - dk * Math.Sin(Angle * Math.PI / 180) / 2
                p2.Y = y2 - dk * Math.Cos(Angle * Math.PI / 180) / 2
                p4.X = x2 + dk * Math.Sin(Angle * Math.PI / 180) / 2
                p4.Y = y2 + dk * Math.Cos(Angle * Math.PI / 180) / 2

                p5.X = x2p - dk * Math.Sin(Angle * Math.PI / 180) / 2
                p5.Y = y2p - dk * Math.Cos(Angle * Math.PI / 180) / 2
                p6.X = x2p + dk * Math.Sin(Angle * Math.PI / 180) / 2
                p6.Y = y2p + dk * Math.Cos(Angle * Math.PI / 180) / 2
                ' The fixed length is filled first. Its gradient brush stays in LGB and fills the
                ' free length at the end, unless the external pipe block replaces it.
                MyPath.AddLine(p2, p4)
                MyPath.AddLine(p4, p6)
                MyPath.AddLine(p6, p5)
                MyPath.CloseFigure()
                LGB = New Drawing2D.LinearGradientBrush(p2, p4, Color.DarkGray, Color.White)
                g.FillPath(LGB, MyPath)
                g.DrawPath(Pens.DarkGray, MyPath)
                ' When the external pipe is drawn, dk is overwritten with the pipe width, and LGB
                ' with the pipe's grey gradient.
                If MyTB.HasExternalPipe Then

                    ' External pipe width comes from the pipe's own Dp; the pipe runs from the
                    ' head to Lexternal.
                    dk = CInt(Math.Max(MyTB.ExternalPipe.Dp * MyI.ConvDX * ScaleX, 2))
                    x1p = CInt(Xo + (X - Lexternal * Math.Cos(Angle * Math.PI / 180) - Xc) * DoDrawSide * ScaleX)
                    y1p = CInt(Yo + (Z - Lexternal * Math.Sin(Angle * Math.PI / 180) - Yc) * DoDrawPlan * ScaleY)

                    pE3.X = x1 - dk * Math.Sin(Angle * Math.PI / 180) / 2
                    pE3.Y = y1 - dk * Math.Cos(Angle * Math.PI / 180) / 2
                    pE4.X = x1 + dk * Math.Sin(Angle * Math.PI / 180) / 2
                    pE4.Y = y1 + dk * Math.Cos(Angle * Math.PI / 180) / 2

                    pE1.X = x1p - dk * Math.Sin(Angle * Math.PI / 180) / 2
                    pE1.Y = y1p - dk * Math.Cos(Angle * Math.PI / 180) / 2
                    pE2.X = x1p + dk * Math.Sin(Angle * Math.PI / 180) / 2
                    pE2.Y = y1p + dk * Math.Cos(Angle * Math.PI / 180) / 2

                    MyPath.Reset()

                    MyPath.AddLine(pE3, pE1)
                    MyPath.AddLine(pE1, pE2)
                    MyPath.AddLine(pE2, pE4)
                    MyPath.CloseFigure()
                    LGB = New Drawing2D.LinearGradientBrush(pE1, pE2, Color.DarkGray, Color.LightGray)
                    g.FillPath(LGB, MyPath)
                    g.DrawPath(Pens.DarkGray, MyPath)
                End If

                ' Has Shaft
                MyPenC.Color = Color.LightGray
                ' For active stages, the plate pen is two pixels narrower than the grout pen.
                MyPenC.Width -= 2
            End If
            ' Transparency applies to the plate pen for both active and inactive stages.
            If ShowTransparentB Then
                ' v8.4.4
                MyPenC.Color = Color.FromArgb(TranLevel, MyPenC.Color.R, MyPenC.Color.G, MyPenC.Color.B)
            End If

            ' Active stages draw plates in solid black, which replaces the transparent colour set
            ' just above.
            If IsActive(MyStage) Then
                MyPenC.Color = Color.Black
            End If

            ' DRAW PLATES
            For J = 0 To MyTB.Nhelix - 1
                ' Each plate draws itself from this pile's geometry. MyPlates must hold at least
                ' Nhelix entries, which GeneratePlatePositions provides.
                MyPlates(J).Draw(MyStage, g, Me, Xo, Yo, MyG, MyI, MyPenC)
            Next

            ' DRAW SHAFT
            ' PUT WARNING THAT NO PLATES CAN BE SUPPORTED
            MyPenC.Width = Math.Max(2, MyTB.Dp * MyI.ConvDX * ScaleX)
            MyPenC.Color = Color.DimGray

            If IsActive(MyStage) Then MyPenC.Color = Color.DarkGray
            If ShowTransparentB Then
                MyPenC.Color = Color.FromArgb(TranLevel, MyPenC.Color.R, MyPenC.Color.G, MyPenC.Color.B)
            End If

            ' The free length, from the head to Lfree, is drawn last so it covers the grout line
            ' and the top of the plates.
            If IsActive(MyStage) Then
                MyPath.Reset()
                MyPath.AddLine(p1, p3)
                MyPath.AddLine(p3, p4)
                MyPath.AddLine(p4, p2)
                MyPath.CloseFigure()
                g.FillPath(LGB, MyPath)
                g.DrawPath(Pens.DarkGray, MyPath)
            End If

        End Sub

        ''' <summary>
        ''' Length dimensions for a non-helical pile: the free length from the head to Lfree, then
        ''' the fixed length to the tip. With a limited grout length, the fixed length is split into
        ''' a grouted part and an ungrouted part. Lines stand off the axis by the widest section in
        ''' pixels plus 60, and labels show values rounded to two decimals followed by MyI.UnitL.
        ''' </summary>
        Public Sub drawdimensionsNH(ByRef g As Graphics, ByRef NonHelicalSections As List(Of Object), MyStage As Integer, Xo As Integer, Yo As Integer,
                               ByRef MyG As GraphSetting, MyI As ProjectInformation,
                               ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer,
                               ByRef ShowStressCheckB As Boolean, ByRef ResultOptionB As Integer,
                               ByRef MyFont As Font)

            Dim x1, x1p, y1, y1p, x2, y2, x2p, y2p, I, J, ShaftGroutZ1, ShaftGroutZ2 As Integer
            Dim MyPenC As New Pen(Color.DimGray, 1)
            Dim MyBrushC As New SolidBrush(Color.Black)
            Dim ScaleX As Double = MyG.ScaleX
            Dim ScaleY As Double = MyG.ScaleY
            Dim Xc, Yc As Double
            Dim DoDrawSide, DoDrawPlan As Integer

            If Not MyG.ReverseX Then
                DoDrawSide = 1
                Xc = MyG.Xmin
            Else
                DoDrawSide = -1
                Xc = MyG.Xmax
            End If
            If Not MyG.ReverseY Then
                DoDrawPlan = 1
                Yc = MyG.Ymin
            Else
                DoDrawPlan = -1
                Yc = MyG.Ymax
            End If
            ' DRAW SKETCHES

            x1 = Xo + (X - Xc) * DoDrawSide * ScaleX
            y1 = Yo + (Z - Yc) * DoDrawPlan * ScaleY
            x2 = Xo + (X - Lfree * Math.Cos(Angle * Math.PI / 180) - Xc) * DoDrawSide * ScaleX
            y2 = Yo + (Z - Lfree * Math.Sin(Angle * Math.PI / 180) - Yc) * DoDrawPlan * ScaleY
            x2p = Xo + (X - (Lfree + Lfix) * Math.Cos(Angle * Math.PI / 180) - Xc) * DoDrawSide * ScaleX
            y2p = Yo + (Z - (Lfree + Lfix) * Math.Sin(Angle * Math.PI / 180) - Yc) * DoDrawPlan * ScaleY

            Dim dk As Double = 0


            ' Widest section over all entries of Li, in section units.
            For I = 1 To Li.Count
                dk = Math.Max(dk, NonHelicalSections(Li(I - 1).NonHelicalIndex).getDside)
            Next

            ' NEw version 5.6 stage need IsACtive(Mystage)
            dk = Math.Max(2, dk * MyI.ConvDX * ScaleX) + 10

            ' The offset is dk + 50, with dk = max(2, width in pixels) + 10. A 0.5 section at
            ' ConvDX 1 and ScaleX 40 gives 20 + 10 = 30 and an offset of 80.
            If Lfree > 0 Then DrawDimension(g, x1, y1, x2, y2, 10,
                CInt(dk + 50),
                Math.Round(Lfree, 2) & " " & MyI.UnitL, Color.Black, MyFont)

            ' A zero or negative fixed length draws no fixed-length dimension.
            If Lfix > 0 Then
                ' NEW VERSION 8.3.3
                Dim xx1, yy1, xx2, yy2 As Integer
                Dim showGrout As Boolean = False


                If ShaftIsGrouted Then
                    xx1 = x2p : yy1 = y2p
                    Dim aux = (Lfree + Lfix) - ShaftGrout_Offset
                    ' The length is split only when the limit is on and the grout's lower end lies
                    ' below the head; otherwise a single fixed-length dimension is drawn.
                    If ShaftGroutLimitLength And aux > 0 Then
                        xx1 = CInt(Xo + (X - Math.Max(Lfree + Lfix - ShaftGrout_Offset, 0) * Math.Cos(Angle * Math.PI / 180) - Xc) * DoDrawSide * ScaleX)
                        yy1 = CInt(Yo + (Z - Math.Max(Lfree + Lfix - ShaftGrout_Offset, 0) * Math.Sin(Angle * Math.PI / 180) - Yc) * DoDrawPlan * ScaleY)
                        showGrout = True


                    End If

                End If

                If Not showGrout Then
                    DrawDimension(g, x2, y2, x2p, y2p, 10,
                    CInt(dk + 50),
                    Math.Round(Lfix, 2) & " " & MyI.UnitL, Color.Black, MyFont)
                Else
                    ' First the grouted part, from Lfree to the grout end, then the offset part
                    ' down to the tip. Lfix 8 and offset 2 give labels 6 and 2.
                    Dim aux = Lfix - ShaftGrout_Offset
                    DrawDimension(g, x2, y2, xx1, yy1, 10,
                                       CInt(dk + 50),
                                       Math.Round(aux, 2) & " " & MyI.UnitL, Color.Black, MyFont)
                    aux = ShaftGrout_Offset
                    ' A zero offset draws no second dimension.
                    If aux > 0 Then
                        DrawDimension(g, xx1, yy1, x2p, y2p, 10,
                                       CInt(dk + 50),
                                       Math.Round(aux, 2) & " " & MyI.UnitL, Color.Black, MyFont)
                    End If


                End If
            End If

        End Sub

        ''' <summary>
        ''' The same length dimensions for a helical pile, plus plate spacings. The offset width dk
        ''' starts from the shaft Dp, switches to the grout diameter when grouted, and is then
        ''' raised to the largest plate D. Plate spacing lines sit dk from the axis, closer than the
        ''' length lines at dk + 50. MyPlates must hold at least one plate.
        ''' </summary>
        Public Sub DrawDimensions(ByRef g As Graphics, MyTB As Helical_Anchor, MyStage As Integer, Xo As Integer, Yo As Integer,
                               ByRef MyG As GraphSetting, MyI As ProjectInformation,
                               ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer,
                               ByRef ShowStressCheckB As Boolean, ByRef ResultOptionB As Integer,
                               ByRef MyFont As Font)

            Dim x1, x1p, y1, y1p, x2, y2, x2p, y2p, I, J, ShaftGroutZ1, ShaftGroutZ2 As Integer
            Dim MyPenC As New Pen(Color.DimGray, 1)
            Dim MyBrushC As New SolidBrush(Color.Black)
            Dim ScaleX As Double = MyG.ScaleX
            Dim ScaleY As Double = MyG.ScaleY
            Dim Xc, Yc As Double
            Dim DoDrawSide, DoDrawPlan As Integer

            If Not MyG.ReverseX Then
                DoDrawSide = 1
                Xc = MyG.Xmin
            Else
                DoDrawSide = -1
                Xc = MyG.Xmax
            End If
            If Not MyG.ReverseY Then
                DoDrawPlan = 1
                Yc = MyG.Ymin
            Else
                DoDrawPlan = -1
                Yc = MyG.Ymax
            End If
            ' DRAW SKETCHES

            x1 = Xo + (X - Xc) * DoDrawSide * ScaleX
            y1 = Yo + (Z - Yc) * DoDrawPlan * ScaleY
            x2 = Xo + (X - Lfree * Math.Cos(Angle * Math.PI / 180) - Xc) * DoDrawSide * ScaleX
            y2 = Yo + (Z - Lfree * Math.Sin(Angle * Math.PI / 180) - Yc) * DoDrawPlan * ScaleY
            x2p = Xo + (X - (Lfree + Lfix) * Math.Cos(Angle * Math.PI / 180) - Xc) * DoDrawSide * ScaleX
            y2p = Yo + (Z - (Lfree + Lfix) * Math.Sin(Angle * Math.PI / 180) - Yc) * DoDrawPlan * ScaleY


            Dim dk As Double = MyTB.Dp
            ' When grouted, the grout diameter replaces Dp as the starting width.
            If ShaftIsGrouted Then dk = ShaftGroutDiameter
            Dim DEQ As Double
            ' dk becomes the largest of that starting width and every plate's D.
            For I = 0 To MyPlates.GetUpperBound(0)
                dk = Math.Max(dk, MyPlates(I).D)
            Next

            ' NEw version 5.6 stage need IsACtive(Mystage)
            dk = Math.Max(2, dk * MyI.ConvDX * ScaleX) + 10

            ' Free-length dimension, the same as in the non-helical version.
            If Lfree > 0 Then DrawDimension(g, x1, y1, x2, y2, 10,
                CInt(dk + 50),
                Math.Round(Lfree, 2) & " " & MyI.UnitL, Color.Black, MyFont)

            If Lfix > 0 Then
                ' NEW VERSION 8.3.3
                Dim xx1, yy1, xx2, yy2 As Integer
                Dim showGrout As Boolean = False


                If ShaftIsGrouted Then
                    xx1 = x2p : yy1 = y2p
                    Dim aux = (Lfree + Lfix) - ShaftGrout_Offset
                    If ShaftGroutLimitLength And aux > 0 Then
                        xx1 = CInt(Xo + (X - Math.Max(Lfree + Lfix - ShaftGrout_Offset, 0) * Math.Cos(Angle * Math.PI / 180) - Xc) * DoDrawSide * ScaleX)
                        yy1 = CInt(Yo + (Z - Math.Max(Lfree + Lfix - ShaftGrout_Offset, 0) * Math.Sin(Angle * Math.PI / 180) - Yc) * DoDrawPlan * ScaleY)
                        showGrout = True


                    End If

                End If

                If Not showGrout Then
                    DrawDimension(g, x2, y2, x2p, y2p, 10,
                    CInt(dk + 50),
                    Math.Round(Lfix, 2) & " " & MyI.UnitL, Color.Black, MyFont)
                Else
                    Dim aux = Lfix - ShaftGrout_Offset
                    DrawDimension(g, x2, y2, xx1, yy1, 10,
                                       CInt(dk + 50),
                                       Math.Round(aux, 2) & " " & MyI.UnitL, Color.Black, MyFont)
                    aux = ShaftGrout_Offset
                    If aux > 0 Then
                        DrawDimension(g, xx1, yy1, x2p, y2p, 10,
                                       CInt(dk + 50),
                                       Math.Round(aux, 2) & " " & MyI.UnitL, Color.Black, MyFont)
                    End If


                End If
            End If
            I = 0
            x2 = Xo + (MyPlates(I).X - Xc) * DoDrawSide * ScaleX
            y2 = Yo + (MyPlates(I).Z - Yc) * DoDrawPlan * ScaleY
            J = MyPlates.GetUpperBound(0)

            For I = 1 To J
                x2p = Xo + (MyPlates(I).X - Xc) * DoDrawSide * ScaleX
                y2p = Yo + (MyPlates(I).Z - Yc) * DoDrawPlan * ScaleY
                ' Distance taken from plate coordinates, not from the anchor's spacing values.
                DEQ = Math.Sqrt((MyPlates(I).X - MyPlates(I - 1).X) ^ 2 + (MyPlates(I).Z - MyPlates(I - 1).Z) ^ 2)
                DrawDimension(g, x2p, y2p, x2, y2, 10,
                    CInt(dk), Math.Round(DEQ, 2) & " " & MyI.UnitL, Color.Black, MyFont)
                x2 = x2p : y2 = y2p
            Next

            ' The last dimension runs from the head to the last plate, which
            ' GeneratePlatePositions places nearest the head. A head at Z 0 and that plate at -7.5
            ' give 7.5.
            I = MyPlates.GetUpperBound(0)
            x2p = Xo + (MyPlates(I).X - Xc) * DoDrawSide * ScaleX
            y2p = Yo + (MyPlates(I).Z - Yc) * DoDrawPlan * ScaleY
            DEQ = Math.Sqrt((MyPlates(I).X - X) ^ 2 + (MyPlates(I).Z - Z) ^ 2)
            DrawDimension(g, x1, y1, x2p, y2p, 10,
                CInt(dk), Math.Round(DEQ, 2) & " " & MyI.UnitL, Color.Black, MyFont)

        End Sub

        ''' <summary>
        ''' Shaft friction arrows on both sides of the fixed length of a non-helical pile. They are
        ''' drawn only for active stages and only when friction is included. Screen points come from
        ''' Xmin and Ymax - Z alone. One pair of half-leaders is placed about every 30 pixels along
        ''' the fixed part, offset across the axis by half of the widest section plus 3 pixels.
        ''' Tension turns the leaders round.
        ''' </summary>
        Public Sub DrawSideArrowNH(ByRef g As Graphics, MyTB As Helical_Anchor, MyStage As Integer, Xo As Integer, Yo As Integer, ByRef MyG As GraphSetting, MyI As ProjectInformation, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef ShowStressCheckB As Boolean, ByRef ResultOptionB As Integer, ByRef MyFont As Font, ByVal OptIncludeShaftFriction As Boolean, ByRef OptShowTension As Boolean, ByRef NonHelicalSections As List(Of Object))

            ' Any runtime error, such as a stage beyond IsActive or a bad section index, is
            ' skipped, and drawing continues with the next statement.
            On Error Resume Next

            ' Inactive stages and excluded friction draw nothing.
            If Not IsActive(MyStage) Then Exit Sub
            If Not OptIncludeShaftFriction Then Exit Sub

            Dim L As Double
            Dim x1 As Double = Xo + (X - (Lfree + Lfix) * Math.Cos(Angle * Math.PI / 180) - MyG.Xmin) * MyG.ScaleX
            Dim x2 As Double = Xo + (X - Lfree * Math.Cos(Angle * Math.PI / 180) - MyG.Xmin) * MyG.ScaleX
            Dim y1 As Double = Yo + (MyG.Ymax - (Z - (Lfree + Lfix) * Math.Sin(Angle * Math.PI / 180))) * MyG.ScaleY
            Dim y2 As Double = Yo + (MyG.Ymax - (Z - Lfree * Math.Sin(Angle * Math.PI / 180))) * MyG.ScaleY

            ' Screen length of the fixed part, from the tip to the Lfree point.
            L = Math.Sqrt((x2 - x1) ^ 2 + (y2 - y1) ^ 2)
            ' Screen direction of the fixed part as FindAnglefromX gives it, turned by half a
            ' turn. The leaders point along it, or against it in tension.
            Dim AngleARR As Double = FindAnglefromX(x1, y1, x2, y2)
            AngleARR += Math.PI
            ' CInt rounds to nearest, with halves to even: 100 pixels give 3 pairs, 45 give 2, and
            ' 15 or fewer give 0, so no arrows at all.
            Dim NARR As Integer = CInt(L / 30)
            Dim XARR, Zarr As Double

            ' draw diameter arrows

            Dim MaxDside As Single = 0
            For I = 1 To Li.Count
                MaxDside = Math.Max(MaxDside, NonHelicalSections(Li(I - 1).NonHelicalIndex).getDside)
            Next

            ' Half of (widest width in pixels + 6), at least 2. A 0.6 section at ConvDX 1 and
            ' ScaleX 20 gives (12 + 6) / 2 = 9 pixels on each side.
            Dim WArrowPiles As Double = MaxDside
            WArrowPiles *= MyI.ConvDX
            WArrowPiles *= MyG.ScaleX
            WArrowPiles += 3 * 2 ' end is 5 IF NOT SHAFT GROUT, ADD 5 MORE ON EACH SIDE
            WArrowPiles = Math.Max(WArrowPiles, 4)
            WArrowPiles /= 2


            Dim myarrowPen = New Pen(Color.Violet, 2)
            Dim xTOPLEADER, yTOPLEADER As Double
            ' Leader length is half the spacing, at least 5 pixels; 100 pixels with 3 pairs give
            ' 16.7.
            xTOPLEADER = 0.5 * L / NARR

            Dim AngleLEADER As Double = AngleARR
            If OptShowTension Then AngleLEADER += Math.PI
            xTOPLEADER = Math.Max(xTOPLEADER, 5)
            ' The start point moves one leader length along AngleARR, and each step below moves
            ' L·I2/NARR back against that direction.
            x2 += xTOPLEADER * Math.Cos(AngleARR)
            y2 += xTOPLEADER * Math.Sin(AngleARR)

            Dim bshowtibvase As Boolean = True
            Dim bshowTop As Boolean
            ' In tension, the last DrawHalfLeader flag moves from the leaders on the first side to
            ' those on the second side.
            If OptShowTension Then
                bshowtibvase = False
                bshowTop = True
            End If


            ' Step I2 places both leaders at fraction I2/NARR along the fixed part, one on each
            ' side of the axis.
            For I2 = 1 To NARR
                XARR = x2 - L * Math.Cos(AngleARR) * I2 / NARR + WArrowPiles * Math.Sin(AngleARR)
                Zarr = y2 - L * Math.Sin(AngleARR) * I2 / NARR - WArrowPiles * Math.Cos(AngleARR)
                DrawHalfLeader(g, XARR, Zarr, xTOPLEADER, AngleLEADER, 5, 0, " ",
                        myarrowPen, MyFont, bshowtibvase)


                XARR = x2 - L * Math.Cos(AngleARR) * I2 / NARR - WArrowPiles * Math.Sin(AngleARR)
                Zarr = y2 - L * Math.Sin(AngleARR) * I2 / NARR + WArrowPiles * Math.Cos(AngleARR)
                DrawHalfLeader(g, XARR, Zarr, xTOPLEADER, AngleLEADER, 5, 0, " ",
                       myarrowPen, MyFont, bshowTop)

            Next

        End Sub
        ''' <summary>
        ''' The same friction arrows for a helical pile. The side offset comes from the anchor's Dp
        ''' or, when grouted, from the larger of Dp and the grout diameter.
        ''' </summary>
        Public Sub DrawSideArrow(ByRef g As Graphics, MyTB As Helical_Anchor, MyStage As Integer, Xo As Integer, Yo As Integer, ByRef MyG As GraphSetting, MyI As ProjectInformation, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef ShowStressCheckB As Boolean, ByRef ResultOptionB As Integer, ByRef MyFont As Font, ByVal OptIncludeShaftFriction As Boolean, ByRef OptShowTension As Boolean)

            On Error Resume Next

            If Not IsActive(MyStage) Then Exit Sub
            If Not OptIncludeShaftFriction Then Exit Sub
            Dim L As Double
            Dim x1 As Double = Xo + (X - (Lfree + Lfix) * Math.Cos(Angle * Math.PI / 180) - MyG.Xmin) * MyG.ScaleX ' z = 0
            Dim x2 As Double = Xo + (X - Lfree * Math.Cos(Angle * Math.PI / 180) - MyG.Xmin) * MyG.ScaleX
            Dim y1 As Double = Yo + (MyG.Ymax - (Z - (Lfree + Lfix) * Math.Sin(Angle * Math.PI / 180))) * MyG.ScaleY
            Dim y2 As Double = Yo + (MyG.Ymax - (Z - Lfree * Math.Sin(Angle * Math.PI / 180))) * MyG.ScaleY
            ' new version

            L = Math.Sqrt((x2 - x1) ^ 2 + (y2 - y1) ^ 2)


            Dim AngleARR As Double = FindAnglefromX(x1, y1, x2, y2)
            AngleARR += Math.PI
            Dim NARR As Integer = CInt(L / 30)
            Dim XARR, Zarr As Double

            ' draw diameter arrows
            Dim WArrowPiles As Double = MyTB.Dp


            ' Grouted shafts put the arrows outside the grout, not just outside the steel.
            If ShaftIsGrouted Then
                WArrowPiles = Math.Max(MyTB.Dp, ShaftGroutDiameter)
            End If
            WArrowPiles *= MyI.ConvDX
            WArrowPiles *= MyG.ScaleX
            WArrowPiles += 3 * 2 ' end is 5 IF NOT SHAFT GROUT, ADD 5 MORE ON EACH SIDE
            WArrowPiles = Math.Max(WArrowPiles, 4)
            WArrowPiles /= 2

            Dim myarrowPen = New Pen(Color.Violet, 2)
            Dim xTOPLEADER, yTOPLEADER As Double
            xTOPLEADER = 0.5 * L / NARR

            Dim AngleLEADER As Double = AngleARR
            If OptShowTension Then AngleLEADER += Math.PI
            xTOPLEADER = Math.Max(xTOPLEADER, 5)
            x2 += xTOPLEADER * Math.Cos(AngleARR)
            y2 += xTOPLEADER * Math.Sin(AngleARR)

            Dim bshowtibvase As Boolean = True
            Dim bshowTop As Boolean
            If OptShowTension Then
                bshowtibvase = False
                bshowTop = True
            End If


            For I2 = 1 To NARR
                XARR = x2 - L * Math.Cos(AngleARR) * I2 / NARR + WArrowPiles * Math.Sin(AngleARR)
                Zarr = y2 - L * Math.Sin(AngleARR) * I2 / NARR - WArrowPiles * Math.Cos(AngleARR)
                DrawHalfLeader(g, XARR, Zarr, xTOPLEADER, AngleLEADER, 5, 0, " ",
                        myarrowPen, MyFont, bshowtibvase)


                XARR = x2 - L * Math.Cos(AngleARR) * I2 / NARR - WArrowPiles * Math.Sin(AngleARR)
                Zarr = y2 - L * Math.Sin(AngleARR) * I2 / NARR + WArrowPiles * Math.Cos(AngleARR)
                DrawHalfLeader(g, XARR, Zarr, xTOPLEADER, AngleLEADER, 5, 0, " ",
                       myarrowPen, MyFont, bshowTop)

            Next

        End Sub

        ''' <summary>
        ''' The same arrows for a helical pile, but only from the last plate, the one nearest the
        ''' head, up to the Lfree point. They leave out the span between the plates, which the
        ''' cylinder overlay covers. MyPlates must be filled.
        ''' </summary>
        Public Sub DrawSideArrowBeyondPlates(ByRef g As Graphics, MyTB As Helical_Anchor, MyStage As Integer, Xo As Integer, Yo As Integer, ByRef MyG As GraphSetting, MyI As ProjectInformation, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef ShowStressCheckB As Boolean, ByRef ResultOptionB As Integer, ByRef MyFont As Font, ByVal OptIncludeShaftFriction As Boolean, ByRef OptShowTension As Boolean)

            On Error Resume Next

            If Not IsActive(MyStage) Then Exit Sub
            If Not OptIncludeShaftFriction Then Exit Sub
            Dim L As Double
            ' N is the last plate index; its X and Z give the lower end of the arrow span.
            Dim N As Integer = MyPlates.GetUpperBound(0)
            Dim x1 As Double = Xo + (MyPlates(N).X - MyG.Xmin) * MyG.ScaleX ' z = 0
            Dim x2 As Double = Xo + (X - Lfree * Math.Cos(Angle * Math.PI / 180) - MyG.Xmin) * MyG.ScaleX
            Dim y1 As Double = Yo + (MyG.Ymax - (MyPlates(N).Z)) * MyG.ScaleY
            Dim y2 As Double = Yo + (MyG.Ymax - (Z - Lfree * Math.Sin(Angle * Math.PI / 180))) * MyG.ScaleY
            ' new version

            L = Math.Sqrt((x2 - x1) ^ 2 + (y2 - y1) ^ 2)


            Dim AngleARR As Double = FindAnglefromX(x1, y1, x2, y2)
            AngleARR += Math.PI
            Dim NARR As Integer = CInt(L / 30)
            Dim XARR, Zarr As Double

            ' draw diameter arrows
            Dim WArrowPiles As Double = MyTB.Dp


            If ShaftIsGrouted Then
                WArrowPiles = Math.Max(MyTB.Dp, ShaftGroutDiameter)
                WArrowPiles *= MyI.ConvDX
                WArrowPiles *= MyG.ScaleX
                WArrowPiles += 3 * 2 ' end is 5 IF NOT SHAFT GROUT, ADD 5 MORE ON EACH SIDE
                WArrowPiles = Math.Max(WArrowPiles, 4)
                WArrowPiles /= 2
            End If

            Dim myarrowPen = New Pen(Color.Violet, 2)
            Dim xTOPLEADER, yTOPLEADER As Double
            xTOPLEADER = 0.5 * L / NARR

            Dim AngleLEADER As Double = AngleARR
            If OptShowTension Then AngleLEADER += Math.PI
            xTOPLEADER = Math.Max(xTOPLEADER, 5)
            x2 += xTOPLEADER * Math.Cos(AngleARR)
            y2 += xTOPLEADER * Math.Sin(AngleARR)

            Dim bshowtibvase As Boolean = True
            Dim bshowTop As Boolean
            If OptShowTension Then
                bshowtibvase = False
                bshowTop = True
            End If


            For I2 = 1 To NARR
                XARR = x2 - L * Math.Cos(AngleARR) * I2 / NARR + WArrowPiles * Math.Sin(AngleARR)
                Zarr = y2 - L * Math.Sin(AngleARR) * I2 / NARR - WArrowPiles * Math.Cos(AngleARR)
                DrawHalfLeader(g, XARR, Zarr, xTOPLEADER, AngleLEADER, 5, 0, " ",
                        myarrowPen, MyFont, bshowtibvase)


                XARR = x2 - L * Math.Cos(AngleARR) * I2 / NARR - WArrowPiles * Math.Sin(AngleARR)
                Zarr = y2 - L * Math.Sin(AngleARR) * I2 / NARR + WArrowPiles * Math.Cos(AngleARR)
                DrawHalfLeader(g, XARR, Zarr, xTOPLEADER, AngleLEADER, 5, 0, " ",
                       myarrowPen, MyFont, bshowTop)

            Next

        End Sub

        ''' <summary>
        ''' Two filled profiles beside the axis, built from the stress points in STRP. Cylinder
        ''' friction tf_cylinder is drawn in orange and shaft friction tf_shaft in red. Each point
        ''' is pushed sideways by its value times SCLdraw, on top of a fixed 30-pixel shift off the
        ''' pile. Nothing is filled unless the stage is active and IncludeShaftFriction is set.
        ''' </summary>
        Public Sub DrawDistribution(ByRef g As Graphics, MyStage As Integer, Xo As Integer, Yo As Integer,
                             ByRef MyG As GraphSetting, MyI As ProjectInformation,
                             ByRef MyFont As Font,
                             ByRef SCLdraw As Double, TranLevel As Integer, ByRef STRP As StressPoint)

            On Error Resume Next


            ' Inactive stages draw nothing.
            If Not IsActive(MyStage) Then Exit Sub

            ' A fixed alpha of 250 is used for both fills. TranLevel is passed by value, so the
            ' caller's value is unchanged.
            TranLevel = 250

            Dim I, J, x1, y1, x2, y2 As Integer

            Dim MyPen As New Pen(Color.DarkGreen)
            Dim MyBrushC As New SolidBrush(Color.Orange)
            Dim ScaleX As Double = MyG.ScaleX
            Dim ScaleY As Double = MyG.ScaleY
            Dim dl As Double
            Dim alpha As Double
            Dim MyPath As New Drawing2D.GraphicsPath
            Dim MyPathB As New Drawing2D.GraphicsPath
            ' The first and last stress points anchor both profiles on the baseline.
            J = STRP.X.GetUpperBound(0)
            Dim XF As Double = STRP.X(J)
            Dim YF As Double = STRP.Z(J)
            J = 0
            Dim xi As Double = STRP.X(J)
            Dim yi As Double = STRP.Z(J)

            ' SHIFT BY HELF WIDTH
            alpha = Angle * Math.PI / 180
            If Math.Cos(alpha) < 0 Then alpha += -Math.PI
            ' Screen angle of the axis when ScaleY differs from ScaleX; Atan returns a value from
            ' -π/2 to π/2. With equal scales and Angle 45, the result is 45°, and both shifts are
            ' 30·sin and 30·cos, about 21.2 pixels each.
            alpha = Math.Atan(Math.Tan(alpha) * MyG.ScaleY / MyG.ScaleX)
            ' draw 30 unit or 3 character
            Dim Dl3 As Double = 30
            Dim XShift, YShift As Double
            ' The whole profile sits 30 pixels beside the axis, so it does not cover the pile.
            XShift = Dl3 * Math.Sin(alpha)
            YShift = Dl3 * Math.Cos(alpha)

            ' The profile starts on the shifted baseline at the first stress point.
            x1 = Xo + (xi - MyG.Xmin) * ScaleX - XShift
            y1 = Yo + (MyG.Ymax - yi) * ScaleY - YShift

            For I = 0 To STRP.X.GetUpperBound(0)
                ' Offset in pixels of this point from the baseline; a negative value puts the
                ' point on the other side of the baseline.
                dl = STRP.tf_cylinder(I) * SCLdraw

                x2 = Xo + (STRP.X(I) - MyG.Xmin) * ScaleX - dl * Math.Sin(alpha) - XShift
                y2 = Yo + (MyG.Ymax - STRP.Z(I)) * ScaleY - dl * Math.Cos(alpha) - YShift

                MyPath.AddLine(x1, y1, x2, y2)
                x1 = x2 : y1 = y2
            Next

            ' The shape returns to the baseline at the last stress point and closes.
            x2 = Xo + (XF - MyG.Xmin) * ScaleX - XShift
            y2 = Yo + (MyG.Ymax - YF) * ScaleY - YShift
            MyPath.AddLine(x1, y1, x2, y2)
            MyPath.CloseFigure()
            ' Without shaft friction, the sub ends here and neither profile is filled.
            If IncludeShaftFriction Then
                MyBrushC.Color = Color.Orange
            Else
                Exit Sub
            End If
            MyBrushC.Color = Color.FromArgb(TranLevel, CInt(MyBrushC.Color.R), CInt(MyBrushC.Color.G), CInt(MyBrushC.Color.B))
            g.FillPath(MyBrushC, MyPath)

            ' The shaft friction profile repeats the same walk with tf_shaft, drawn over the
            ' orange one in red.
            x1 = Xo + (xi - MyG.Xmin) * ScaleX - XShift
            y1 = Yo + (MyG.Ymax - yi) * ScaleY - YShift
            For I = 0 To STRP.X.GetUpperBound(0)
                dl = STRP.tf_shaft(I) * SCLdraw
                x2 = Xo + (STRP.X(I) - MyG.Xmin) * ScaleX - dl * Math.Sin(alpha) - XShift
                y2 = Yo + (MyG.Ymax - STRP.Z(I)) * ScaleY - dl * Math.Cos(alpha) - YShift
                MyPathB.AddLine(x1, y1, x2, y2)
                x1 = x2 : y1 = y2

            Next

            x2 = Xo + (XF - MyG.Xmin) * ScaleX - XShift
            y2 = Yo + (MyG.Ymax - YF) * ScaleY - YShift
            MyPathB.AddLine(x1, y1, x2, y2)
            MyPathB.CloseFigure()

            MyBrushC.Color = Color.Red
            MyBrushC.Color = Color.FromArgb(TranLevel, CInt(MyBrushC.Color.R), CInt(MyBrushC.Color.G), CInt(MyBrushC.Color.B))
            g.FillPath(MyBrushC, MyPathB)

        End Sub
        ''' <summary>
        ''' Cylinder-method overlay for a helical pile. It builds a shape through the points each
        ''' plate reports above and below its tip, filled in translucent orange with a dashed
        ''' orange-red outline. It then adds arrows along both sides between each pair of plates and
        ''' an Fcylinder label for compression or tension. Requires an active stage and at least two
        ''' plates.
        ''' </summary>
        Public Sub DrawCylinder(ByRef g As Graphics, MyStage As Integer, Xo As Integer, Yo As Integer,
                                 ByRef MyG As GraphSetting, MyI As ProjectInformation,
                                 ByRef MyFont As Font, ByRef SCLdraw As Double, TranLevel As Integer, ByRef OptShowInTension As Boolean, ByRef Hres As HelicalPileResults)

            On Error Resume Next

            ' Draw from existing pile drawing sub based on tip of plate list.
            If Not IsActive(MyStage) Then Exit Sub
            ' With a single plate there is no cylinder between plates.
            If MyPlates.GetUpperBound(0) = 0 Then Exit Sub

            Dim J As Integer = MyPlates.GetUpperBound(0)
            Dim I As Integer
            ' J-1 NEXT TWO
            Dim MyPath = New Drawing2D.GraphicsPath
            ' One pair of screen points per plate, filled by ReturnDrawCoordinates for this stage.
            Dim PtsAbovetip(J) As PointF
            Dim PtsBelowtip(J) As PointF
            For I = 0 To J
                MyPlates(I).ReturnDrawCoordinates(MyStage, Me, Xo, Yo, MyG, MyI, Pens.Black, PtsAbovetip(I), PtsBelowtip(I))
            Next
            ' The shape runs along all above-tip points, crosses to the last plate's below-tip
            ' point, and returns along the below-tip points to the first.
            MyPath.AddLines(PtsAbovetip)
            MyPath.AddLine(PtsAbovetip(J), PtsBelowtip(J))
            For I = J - 1 To 0 Step -1
                MyPath.AddLine(PtsBelowtip(I + 1), PtsBelowtip(I))
            Next

            MyPath.CloseFigure()

            ' cylinders are orange in CAN2-S16-09 for capacity
            Dim MyBrushC As New SolidBrush(Color.Orange)
            MyBrushC.Color = Color.Orange

            MyBrushC.Color = Color.FromArgb(TranLevel, CInt(MyBrushC.Color.R), CInt(MyBrushC.Color.G), CInt(MyBrushC.Color.B))

            g.FillPath(MyBrushC, MyPath)
            Dim MyPen As New Pen(Color.OrangeRed, 2)
            MyPen.DashStyle = Drawing2D.DashStyle.Dash
            g.DrawPath(MyPen, MyPath)

            ' IF TENSION IS SHOWN, THEN DO NOT 
            Dim alpha As Double
            Dim x1, y1, x2, y2 As Double
            x1 = Xo + (X - (Lfree + Lfix) * Math.Cos(Angle * Math.PI / 180) - MyG.Xmin) * MyG.ScaleX
            x2 = Xo + (X - Lfree * Math.Cos(Angle * Math.PI / 180) - MyG.Xmin) * MyG.ScaleX
            y1 = Yo + (MyG.Ymax - (Z - (Lfree + Lfix) * Math.Sin(Angle * Math.PI / 180))) * MyG.ScaleY
            y2 = Yo + (MyG.Ymax - (Z - Lfree * Math.Sin(Angle * Math.PI / 180))) * MyG.ScaleY
            ' Axis direction from tip to Lfree, turned by half a turn; AngleDim turns once more in
            ' tension so the leaders reverse.
            alpha = FindAnglefromX(x1, y1, x2, y2)
            alpha += Math.PI
            Dim AngleDim As Double = alpha
            If OptShowInTension Then AngleDim += Math.PI
            ' Leader length comes from the full span of above-tip points: half of span /
            ' max(CInt(span / 20), 1), at least 5. A 200-pixel span gives 10 steps and leaders 10
            ' long.
            Dim LDim As Double = Math.Sqrt((PtsAbovetip(J).X - PtsAbovetip(0).X) ^ 2 + (PtsAbovetip(J).Y - PtsAbovetip(0).Y) ^ 2)
            Dim NDim = Math.Max(CInt(LDim / 20), 1)
            Dim XDim, YDim As Double
            Dim YshiftDim As Double
            XDim = 0.5 * LDim / NDim
            XDim = Math.Max(XDim, 5)


            ' INCLINE THE DIMENSIPNT
            x2 = PtsAbovetip(J).X + XDim * Math.Cos(alpha)
            y2 = y2 + XDim * Math.Sin(alpha)
            YshiftDim = 5
            MyPen.DashStyle = Drawing2D.DashStyle.Solid
            Dim bstartA1, bstartA2 As Boolean
            bstartA1 = True
            bstartA2 = False
            If OptShowInTension Then
                bstartA1 = False : bstartA2 = True
            End If


            ' For each pair of plates, arrows are placed about every 20 pixels, at least one, 5
            ' pixels off the above side and likewise off the below side.
            For J = MyPlates.GetUpperBound(0) To 1 Step -1
                LDim = Math.Sqrt((PtsAbovetip(J).X - PtsAbovetip(J - 1).X) ^ 2 + (PtsAbovetip(J).Y - PtsAbovetip(J - 1).Y) ^ 2)
                NDim = CInt(LDim / 20)
                NDim = Math.Max(NDim, 1)
                alpha = FindAnglefromX(PtsAbovetip(J - 1), PtsAbovetip(J))
                alpha += Math.PI
                Dim Angledim2 As Double = alpha : Angledim2 += Math.PI
                If OptShowInTension Then Angledim2 += Math.PI
                Dim Alpha1 As Double = FindAnglefromX(PtsBelowtip(J - 1), PtsBelowtip(J))
                Dim Alpha2 As Double = Alpha1
                Alpha1 += Math.PI
                Alpha2 += Math.PI
                If OptShowInTension Then
                    Alpha1 += Math.PI
                    Alpha2 += Math.PI
                End If


                ' Both sides use the same fraction I/NDim along the pair, so the arrows line up
                ' across the cylinder.
                For I = 0 To NDim - 1
                    x1 = PtsAbovetip(J).X + LDim * Math.Cos(alpha) * I / NDim - YshiftDim * Math.Sin(alpha)
                    y1 = PtsAbovetip(J).Y + LDim * Math.Sin(alpha) * I / NDim - YshiftDim * Math.Cos(alpha)
                    DrawHalfLeader(g, x1, y1, XDim, AngleDim, 5, 0, " ", MyPen,
         MyFont, bstartA1)

                    x1 = PtsBelowtip(J).X + LDim * Math.Cos(Alpha1) * I / NDim + YshiftDim * Math.Sin(Alpha1)
                    y1 = PtsBelowtip(J).Y + LDim * Math.Sin(Alpha1) * I / NDim + YshiftDim * Math.Cos(Alpha1)
                    DrawHalfLeader(g, x1, y1, XDim, Alpha2, 5, 0, " ", MyPen, MyFont, bstartA2)


                Next
            Next
            Dim LabelFont As New Font(MyFont.Name, 15 / 20 * MyFont.SizeInPoints)
            ' The label shows this stage's compression or tension cylinder force, rounded to 2
            ' decimals, in a font three quarters the size of MyFont.
            Dim CMB As String = "Fcylinder = " & CStr(Math.Round(Hres.FXcylinderGEO(MyStage), 2)) & " " & MyI.UnitF
            If OptShowInTension Then
                CMB = "Fcylinder = " & CStr(Math.Round(Hres.FXcylinderGEO_Tension(MyStage), 2)) & " " & MyI.UnitF

            End If
            x1 = ((PtsBelowtip(J).X + PtsBelowtip(0).X) / 2) + 10
            y1 = ((PtsBelowtip(J).Y + PtsBelowtip(0).Y) / 2) - 5
            g.DrawString(CMB, LabelFont, Brushes.Black, CInt(x1), CInt(y1))
            LabelFont.Dispose()
            MyPath.Dispose()
            MyBrushC.Dispose()
            MyPen.Dispose()

        End Sub
        ''' <summary>
        ''' Writes the shaft force label of a non-helical pile beside the middle of its free length,
        ''' 10 pixels right of the widest section. MyN is used as the stage index into the results.
        ''' Values that round to 0 or less at three decimals are not shown.
        ''' </summary>
        Public Sub DrawShaftCapNoteGEOnh(ByRef g As Graphics, MyN As Integer, Xo As Integer, Yo As Integer,
                                 ByRef MyG As GraphSetting, MyI As ProjectInformation,
                                 ByRef MyFont As Font, ByRef SCLdraw As Double, TranLevel As Integer,
                                 ByRef OptShowInTension As Boolean, ByRef MyTB As Helical_Anchor, ByVal OptShowCylinderB As Boolean, ByRef Hres As HelicalPileResults, ByRef NonHelicalSections As List(Of Object))

            Dim CMB As Double = Hres.FXshaftGEO(MyN)

            If OptShowInTension Then CMB = Hres.FXshaftGEO(MyN)

            ' For example, 0.0004 rounds to 0.000 and nothing is drawn.
            If Math.Round(CMB, 3) <= 0 Then Exit Sub

            Dim x1, y1, x2, y2 As Integer
            Dim MyPenC As New Pen(Color.DimGray, 1)
            Dim MyBrushC As New SolidBrush(Color.Black)
            Dim ScaleX As Double = MyG.ScaleX
            Dim ScaleY As Double = MyG.ScaleY


            Dim Xc, Yc As Double
            Dim DoDrawSide, DoDrawPlan As Integer

            If Not MyG.ReverseX Then
                DoDrawSide = 1
                Xc = MyG.Xmin
            Else
                DoDrawSide = -1
                Xc = MyG.Xmax
            End If
            If Not MyG.ReverseY Then
                DoDrawPlan = 1
                Yc = MyG.Ymin
            Else
                DoDrawPlan = -1
                Yc = MyG.Ymax
            End If
            x2 = CInt(Xo + (X - Lfree * Math.Cos(Angle * Math.PI / 180) - Xc) * DoDrawSide * ScaleX)
            y2 = Yo + (Z - Lfree * Math.Sin(Angle * Math.PI / 180) - Yc) * DoDrawPlan * ScaleY

            x1 = CInt(Xo + (X - Xc) * DoDrawSide * ScaleX)
            y1 = CInt(Yo + (Z - Yc) * DoDrawPlan * ScaleY)

            ' SHIFT BY HELF WIDTH
            x1 = CInt((x1 + x2) / 2)
            ' Midpoint of the head and the Lfree point, moved up 5 pixels.
            y1 = CInt((y1 + y2) / 2 - 5)

            Dim CMBstring, CMBrectstr As String
            ' get max distance from pile.
            Dim Dmax As Double = 0
            ' Widest section of the pile, so the label clears the thickest part.
            For I = 1 To Li.Count
                Dmax = Math.Max(Dmax, NonHelicalSections(Li(I - 1).NonHelicalIndex).getDside)
            Next
            Dim WPile As Integer = CInt(Math.Max(Dmax * MyI.ConvDX * ScaleX, 2))
            ' Half the widest section in pixels, plus 10.
            x1 = CInt(x1 + WPile / 2 + 10)

            ' The force is rounded to MyI.RoundF decimals, with the unit directly after the
            ' number.
            CMBstring = "Fshaft= " & Math.Round(CMB, MyI.RoundF) & MyI.UnitF
            g.DrawString(CMBstring, MyFont, Brushes.Black, x1, y1)
            MyPenC.Dispose()
            MyBrushC.Dispose()

        End Sub
        ''' <summary>
        ''' Helical version of the shaft label. The value is the cylinder-method shaft force when
        ''' OptShowCylinderB is set, and the plain shaft force otherwise. The label sits beside the
        ''' middle of the span between the Lfree point and the last plate, right of the wider of
        ''' shaft and grout.
        ''' </summary>
        Public Sub DrawShaftCapNoteGEO(ByRef g As Graphics, MyN As Integer, Xo As Integer, Yo As Integer,
                                 ByRef MyG As GraphSetting, MyI As ProjectInformation,
                                 ByRef MyFont As Font, ByRef SCLdraw As Double, TranLevel As Integer,
                                 ByRef OptShowInTension As Boolean, ByRef MyTB As Helical_Anchor, ByVal OptShowCylinderB As Boolean, ByRef Hres As HelicalPileResults)

            Dim CMB As Double
            ' On the cylinder branch, the tension array replaces the compression one when
            ' OptShowInTension is set.
            If OptShowCylinderB Then
                CMB = Hres.FXshaftCylinderGEO(MyN)
                If OptShowInTension Then CMB = Hres.FXshaftCylinderGEOtension(MyN)
            Else
                CMB = Hres.FXshaftGEO(MyN)
                If OptShowInTension Then CMB = Hres.FXshaftGEO(MyN)
            End If
            If Math.Round(CMB, 3) <= 0 Then Exit Sub


            Dim x1, y1, x2, y2 As Integer
            Dim MyPenC As New Pen(Color.DimGray, 1)
            Dim MyBrushC As New SolidBrush(Color.Black)
            Dim ScaleX As Double = MyG.ScaleX
            Dim ScaleY As Double = MyG.ScaleY


            Dim Xc, Yc As Double
            Dim DoDrawSide, DoDrawPlan As Integer

            If Not MyG.ReverseX Then
                DoDrawSide = 1
                Xc = MyG.Xmin
            Else
                DoDrawSide = -1
                Xc = MyG.Xmax
            End If
            If Not MyG.ReverseY Then
                DoDrawPlan = 1
                Yc = MyG.Ymin
            Else
                DoDrawPlan = -1
                Yc = MyG.Ymax
            End If
            x2 = CInt(Xo + (X - Lfree * Math.Cos(Angle * Math.PI / 180) - Xc) * DoDrawSide * ScaleX)
            y2 = Yo + (Z - Lfree * Math.Sin(Angle * Math.PI / 180) - Yc) * DoDrawPlan * ScaleY

            Dim J As Integer
            ' Last plate index, the plate nearest the head, which bounds the span the label
            ' describes.
            J = MyPlates.GetUpperBound(0)
            x1 = CInt(Xo + (MyPlates(J).X - Xc) * DoDrawSide * ScaleX)
            y1 = CInt(Yo + (MyPlates(J).Z - Yc) * DoDrawPlan * ScaleY)

            ' SHIFT BY HELF WIDTH
            x1 = CInt((x1 + x2) / 2)
            y1 = CInt((y1 + y2) / 2 - 5)

            Dim CMBstring, CMBrectstr As String
            Dim WPile As Integer = CInt(Math.Max(MyTB.Dp * MyI.ConvDX * ScaleX, 2))
            Dim WGrout As Integer = CInt(ShaftGroutDiameter * MyI.ConvDX * ScaleX)
            ' The label clears whichever is wider on screen, the steel shaft or the grout.
            x1 = CInt(x1 + (Math.Max(WPile, WGrout) / 2) + 10)

            CMBstring = "Fshaft= " & Math.Round(CMB, MyI.RoundF) & MyI.UnitF
            g.DrawString(CMBstring, MyFont, Brushes.Black, x1, y1)
            MyPenC.Dispose()
            MyBrushC.Dispose()

        End Sub

        ''' <summary>
        ''' Red dash-dot outline of the whole shaft, from head to tip at the shaft width. It is
        ''' drawn only when the stage is active, results exist for it and TlossSteel for the stage
        ''' is above 0.
        ''' </summary>
        Public Sub DrawCorrosion(ByRef g As Graphics, MyTB As Helical_Anchor, MyStage As Integer, Xo As Integer, Yo As Integer,
ByRef MyG As GraphSetting, MyI As ProjectInformation,
ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer,
ByRef ShowStressCheckB As Boolean, ByRef ResultOptionB As Integer,
ByRef MyFont As Font, ByRef Hres As HelicalPileResults)


            ' The three early exits leave the view untouched unless there is steel loss to show
            ' for an active, calculated stage.
            If Not IsActive(MyStage) Then Exit Sub
            If Not Hres.ResultsExist(MyStage) Then Exit Sub
            If Hres.TlossSteel(MyStage) <= 0 Then Exit Sub

            Dim x1, x1p, y1, y1p, x2, y2, x2p, y2p, I, J, ShaftGroutZ1, ShaftGroutZ2 As Integer
            Dim MyPenC As New Pen(Color.DimGray, 1)
            Dim MyBrushC As New SolidBrush(Color.Black)
            Dim ScaleX As Double = MyG.ScaleX
            Dim ScaleY As Double = MyG.ScaleY
            Dim Xc, Yc As Double
            Dim DoDrawSide, DoDrawPlan As Integer

            Dim p1, p2, p3, p4, p5, p6 As PointF

            ' DRAW SECTIONS
            If Not MyG.ReverseX Then
                DoDrawSide = 1
                Xc = MyG.Xmin
            Else
                DoDrawSide = -1
                Xc = MyG.Xmax
            End If
            If Not MyG.ReverseY Then
                DoDrawPlan = 1
                Yc = MyG.Ymin
            Else
                DoDrawPlan = -1
                Yc = MyG.Ymax
            End If
            ' DRAW SKETCHES

            x1 = Xo + (X - Xc) * DoDrawSide * ScaleX
            y1 = Yo + (Z - Yc) * DoDrawPlan * ScaleY
            x2 = Xo + (X - Lfree * Math.Cos(Angle * Math.PI / 180) - Xc) * DoDrawSide * ScaleX
            y2 = Yo + (Z - Lfree * Math.Sin(Angle * Math.PI / 180) - Yc) * DoDrawPlan * ScaleY
            x2p = Xo + (X - (Lfree + Lfix) * Math.Cos(Angle * Math.PI / 180) - Xc) * DoDrawSide * ScaleX
            y2p = Yo + (Z - (Lfree + Lfix) * Math.Sin(Angle * Math.PI / 180) - Yc) * DoDrawPlan * ScaleY

            Dim dk, DD As Integer
            Dim MyPath As New Drawing2D.GraphicsPath
            ' Shaft width in pixels from the anchor's Dp, at least 2, the same width Draw uses.
            dk = CInt(Math.Max(MyTB.Dp * MyI.ConvDX * ScaleX, 2))

            ' Crimson 5.6 stroke thickness 3
            DD = CInt(ShaftGroutDiameter * MyI.ConvDX * ScaleX)

            MyPenC.DashStyle = Drawing2D.DashStyle.DashDot
            MyPenC.Color = Color.Red
            MyPenC.Width = 1
            If ShowTransparentB Then
                MyPenC.Color = Color.FromArgb(TranLevel, CInt(MyPenC.Color.R), CInt(MyPenC.Color.G), CInt(MyPenC.Color.B))
            End If

            p1.X = x1 - dk * Math.Sin(Angle * Math.PI / 180) / 2
            p1.Y = y1 - dk * Math.Cos(Angle * Math.PI / 180) / 2
            p3.X = x1 + dk * Math.Sin(Angle * Math.PI / 180) / 2
            p3.Y = y1 + dk * Math.Cos(Angle * Math.PI / 180) / 2

            p2.X = x2 - dk * Math.Sin(Angle * Math.PI / 180) / 2
            p2.Y = y2 - dk * Math.Cos(Angle * Math.PI / 180) / 2
            p4.X = x2 + dk * Math.Sin(Angle * Math.PI / 180) / 2
            p4.Y = y2 + dk * Math.Cos(Angle * Math.PI / 180) / 2

            p5.X = x2p - dk * Math.Sin(Angle * Math.PI / 180) / 2
            p5.Y = y2p - dk * Math.Cos(Angle * Math.PI / 180) / 2
            p6.X = x2p + dk * Math.Sin(Angle * Math.PI / 180) / 2
            p6.Y = y2p + dk * Math.Cos(Angle * Math.PI / 180) / 2
            ' The outline uses only the head corners p1, p3 and the tip corners p6, p5, so it
            ' spans free and fixed lengths in one shape.
            MyPath.AddLine(p1, p3)
            MyPath.AddLine(p3, p6)
            MyPath.AddLine(p6, p5)
            MyPath.CloseFigure()
            g.DrawPath(MyPenC, MyPath)
            MyPath.Dispose()
            MyPenC.Dispose()
            MyBrushC.Dispose()

        End Sub

        ''' <summary>
        ''' Result overlay that only writes the shaft force label. The tension flag comes from
        ''' Show_ResultTensionB or, in controlling mode, from whichever of the compression and
        ''' tension stress checks is larger. The cylinder flag stays false, so the label shows the
        ''' plain shaft force. Nothing is drawn when the stage has no calculated results.
        ''' </summary>
        Public Sub ControlResultDrawingsCylinderNH(ByRef g As Graphics, MyTB As Helical_Anchor, MyStage As Integer, Xo As Integer, Yo As Integer,
                     ByRef MyG As GraphSetting, MyI As ProjectInformation, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef ShowStressCheckB As Boolean,
                     ByRef MyFont As Font, ByRef SCLdraw As Double, ByRef DS As DesignSection,
                     ByRef Show_ResultTensionB As Boolean,
                     ByRef Show_ResultCylinderB As Boolean,
                     ByRef Show_ResultPlatesB As Boolean, ByRef Hres As HelicalPileResults, ByRef NonHelicalSections As List(Of Object))

            ' VB applies As Boolean to every name in the list, so i and J are Boolean too.
            Dim i, J, OptShowInTension As Boolean
            Dim OptShowCylinder, OptShowPlates As Boolean

            OptShowInTension = Show_ResultTensionB
            i = True
            ' Only calculated stages with results are considered; otherwise the user's tension
            ' flag stands, and the exit below skips drawing.
            If DS.IsCalculated And Hres.ResultsExist(MyStage) Then
                OptShowCylinder = False : OptShowPlates = False
                If Show_ResultControling Then
                    ' Equal stress checks keep compression.
                    If Hres.StressCheckGEOcomp(MyStage) >= Hres.StressCheckGEOtension(MyStage) Then
                        OptShowInTension = False
                    Else
                        OptShowInTension = True
                    End If
                End If
            End If

            If i Then

                If Not DS.IsCalculated Or Not Hres.ResultsExist(MyStage) Then
                    Exit Sub
                Else
                    If isHelical Then
                        ' MyStage fills the stage argument, and the tension flag decided above
                        ' picks which force the label reads.
                        DrawShaftCapNoteGEO(g, MyStage, Xo, Yo, MyG, MyI, MyFont, SCLdraw,
                    TranLevel, OptShowInTension, MyTB, OptShowCylinder, Hres)
                    Else
                        DrawShaftCapNoteGEOnh(g, MyStage, Xo, Yo, MyG, MyI, MyFont, SCLdraw,
                    TranLevel, OptShowInTension, MyTB, OptShowCylinder, Hres, NonHelicalSections)

                    End If
                End If
            End If
        End Sub
        ''' <summary>
        ''' Result overlay that chooses between the cylinder and individual-plate methods. In
        ''' controlling mode, the larger stress check picks tension or compression, and the method
        ''' with the smaller capacity in that direction is shown. Otherwise the user flags decide.
        ''' It then draws the cylinder overlay (helical only), the plate results, and the shaft
        ''' label when either method is shown.
        ''' </summary>
        Public Sub ControlResultDrawingsCylinder(ByRef g As Graphics, MyTB As Helical_Anchor, MyStage As Integer, Xo As Integer, Yo As Integer,
     ByRef MyG As GraphSetting, MyI As ProjectInformation, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef ShowStressCheckB As Boolean,
     ByRef MyFont As Font, ByRef SCLdraw As Double, ByRef DS As DesignSection,
     ByRef Show_ResultTensionB As Boolean, ByRef Show_ResultCylinderB As Boolean, ByRef Show_ResultPlatesB As Boolean, ByRef HRES As HelicalPileResults, ByRef NonHelicalSections As List(Of Object))

            Dim bshowtibvase As Boolean = True
            Dim OptShowInTension, OptShowCylinder, OptShowPlates As Boolean

            OptShowInTension = Show_ResultTensionB
            Dim i As Boolean = True
            ' Only calculated stages with results reach the selection; the flags otherwise stay
            ' false and nothing is drawn.
            If DS.IsCalculated And HRES.ResultsExist(MyStage) Then
                OptShowCylinder = Show_ResultCylinderB
                OptShowPlates = Show_ResultPlatesB
                If Show_ResultControling Then
                    If HRES.StressCheckGEOcomp(MyStage) >= HRES.StressCheckGEOtension(MyStage) Then
                        OptShowInTension = False
                    Else
                        OptShowInTension = True

                    End If

                    If Not OptShowInTension Then
                        ' The smaller capacity governs: a cylinder at 120 against plates at 150
                        ' shows the cylinder, while 150 against 150 shows the plates.
                        If HRES.FXcylinderMethod(MyStage) < HRES.FXindividualPlate(MyStage) Then
                            OptShowCylinder = True
                            OptShowPlates = False
                        Else
                            OptShowCylinder = False
                            OptShowPlates = True
                        End If
                    Else
                        If OptShowInTension = bshowtibvase Then
                            If HRES.FXcylinderMethod_Tension(MyStage) < HRES.FXindividualPlateTension(MyStage) Then
                                OptShowCylinder = True
                                OptShowPlates = False
                            Else
                                OptShowCylinder = False
                                OptShowPlates = True
                            End If
                        End If
                    End If
                End If
            End If
            ' The cylinder shape is drawn only for helical piles.
            If OptShowCylinder Then
                If isHelical Then

                    DrawCylinder(g, MyStage, Xo, Yo, MyG, MyI, MyFont, SCLdraw,
                                     TranLevel, OptShowInTension, HRES)
                End If
            End If
            Dim K As Integer
            If OptShowPlates Then
                For K = 0 To MyPlates.GetUpperBound(0)
                    MyPlates(K).DrawResult(MyStage, g, Me, Xo, Yo, MyG, MyI, Pens.Red, SCLdraw, 0, OptShowInTension, False, MyFont)
                Next K

            Else
                ' With the cylinder method, only one plate's result is drawn: the first plate,
                ' nearest the tip, in compression, and the last, nearest the head, in tension.
                If OptShowCylinder Then
                    If OptShowInTension Then
                        K = MyPlates.GetUpperBound(0)
                    Else
                        K = 0
                    End If

                    MyPlates(K).DrawResult(MyStage, g, Me, Xo, Yo, MyG, MyI, Pens.Red, SCLdraw, 0, OptShowInTension, False, MyFont)
                End If  'shorrt pile
            End If  'shorrt pile

            If Not i Then
                Exit Sub
            Else
                If Not DS.IsCalculated Or Not HRES.ResultsExist(MyStage) Then
                    Exit Sub
                Else

                    ' The shaft label appears only when plates or the cylinder are shown.
                    If Not (Not OptShowPlates And Not OptShowCylinder) Then
                        If isHelical Then
                            DrawShaftCapNoteGEO(g, MyStage, Xo, Yo, MyG, MyI, MyFont, SCLdraw,
                                TranLevel, OptShowInTension, MyTB, OptShowCylinder, HRES)
                        Else
                            DrawShaftCapNoteGEOnh(g, MyStage, Xo, Yo, MyG, MyI, MyFont, SCLdraw,
                                TranLevel, OptShowInTension, MyTB, OptShowCylinder, HRES, NonHelicalSections)
                        End If
                    End If
                End If
            End If


        End Sub
        ''' <summary>
        ''' Result overlay for a non-helical pile. It draws the tip result in compression when the
        ''' tip plate's capacity for the stage is above 0, then shaft friction arrows with friction
        ''' forced on. In controlling mode, the larger stress check picks tension or compression.
        ''' </summary>
        Public Sub ControlResultDrawingsPlatesNH(ByRef g As Graphics, MyTB As Helical_Anchor, MyStage As Integer, Xo As Integer, Yo As Integer,
     ByRef MyG As GraphSetting, MyI As ProjectInformation, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef ShowStressCheckB As Boolean,
     ByRef MyFont As Font, ByRef SCLdraw As Double, ByRef DS As DesignSection,
     ByRef Show_ResultTensionB As Boolean, ByRef Show_ResultCylinderB As Boolean, ByRef Show_ResultPlatesB As Boolean, ByRef HRES As HelicalPileResults, ByRef NonHelicalSections As List(Of Object))

            Dim bshowtibvase As Boolean = True
            Dim OptShowInTension, OptShowCylinder, OptShowPlates As Boolean

            OptShowInTension = Show_ResultTensionB
            Dim i As Boolean = True
            If DS.IsCalculated And HRES.ResultsExist(MyStage) Then
                OptShowCylinder = Show_ResultCylinderB
                OptShowPlates = Show_ResultPlatesB
                If Show_ResultControling Then
                    If HRES.StressCheckGEOcomp(MyStage) >= HRES.StressCheckGEOtension(MyStage) Then
                        OptShowInTension = False
                    Else
                        OptShowInTension = True

                    End If

                    If Not OptShowInTension Then
                        OptShowCylinder = False
                        OptShowPlates = True

                    Else
                        If OptShowInTension = bshowtibvase Then
                            OptShowCylinder = False
                            OptShowPlates = True
                        End If
                    End If
                End If
            End If
            If DS.IsCalculated And HRES.ResultsExist(MyStage) Then
                ' Tip result only in compression and only when there is tip capacity.
                If HRES.MyTipPlate.CAPGEO(MyStage) > 0 And Not OptShowInTension Then
                    HRES.MyTipPlate.DrawResult(MyStage, g, Me, Xo, Yo, MyG, MyI, Pens.OrangeRed, SCLdraw,
            0, False, True, MyFont)
                End If
            End If
            Dim ls As Boolean
            ls = False

            If i Then
                If isHelical Then
                    DrawSideArrow(g, MyTB, MyStage, Xo, Yo, MyG, MyI, ShowTransparentB, TranLevel, ShowStressCheckB,
                              ls, MyFont, True, OptShowInTension)
                Else
                    ' ls (False) fills the ResultOptionB argument, and the literal True makes the
                    ' arrow sub pass its friction check.
                    DrawSideArrowNH(g, MyTB, MyStage, Xo, Yo, MyG, MyI, ShowTransparentB, TranLevel, ShowStressCheckB,
                             ls, MyFont, True, OptShowInTension, NonHelicalSections)

                End If
            End If

        End Sub

        ''' <summary>
        ''' Helical overlay of plate results, the tip result and friction arrows. Tension or
        ''' compression, and cylinder or plates, are chosen as in ControlResultDrawingsCylinder.
        ''' Arrows cover the whole fixed length when there are no results or when plates govern, and
        ''' only the span above the last plate when the cylinder governs. Non-helical piles with
        ''' results get no arrows here.
        ''' </summary>
        Public Sub ControlResultDrawingsPlates(ByRef g As Graphics, MyTB As Helical_Anchor, MyStage As Integer, Xo As Integer, Yo As Integer,
     ByRef MyG As GraphSetting, MyI As ProjectInformation, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef ShowStressCheckB As Boolean,
     ByRef MyFont As Font, ByRef SCLdraw As Double, ByRef DS As DesignSection,
     ByRef Show_ResultTensionB As Boolean, ByRef Show_ResultCylinderB As Boolean, ByRef Show_ResultPlatesB As Boolean, ByRef HRES As HelicalPileResults, ByRef NonHelicalSections As List(Of Object))

            Dim bshowtibvase As Boolean = True
            Dim OptShowInTension, OptShowCylinder, OptShowPlates As Boolean

            OptShowInTension = Show_ResultTensionB
            Dim i As Boolean = True
            If DS.IsCalculated And HRES.ResultsExist(MyStage) Then
                OptShowCylinder = Show_ResultCylinderB
                OptShowPlates = Show_ResultPlatesB
                If Show_ResultControling Then
                    If HRES.StressCheckGEOcomp(MyStage) >= HRES.StressCheckGEOtension(MyStage) Then
                        OptShowInTension = False
                    Else
                        OptShowInTension = True

                    End If

                    If Not OptShowInTension Then
                        If HRES.FXcylinderMethod(MyStage) < HRES.FXindividualPlate(MyStage) Then
                            OptShowCylinder = True
                            OptShowPlates = False
                        Else
                            OptShowCylinder = False
                            OptShowPlates = True
                        End If
                    Else
                        If OptShowInTension = bshowtibvase Then
                            If HRES.FXcylinderMethod_Tension(MyStage) < HRES.FXindividualPlateTension(MyStage) Then
                                OptShowCylinder = True
                                OptShowPlates = False
                            Else
                                OptShowCylinder = False
                                OptShowPlates = True
                            End If
                        End If
                    End If
                End If
            End If

            Dim iPL As Integer
            Dim ls As Boolean

            ' Every plate shows its own result when plates govern.
            If OptShowPlates Then

                For iPL = 0 To MyPlates.GetUpperBound(0)
                    MyPlates(iPL).DrawResult(MyStage, g, Me, Xo, Yo, MyG, MyI, Pens.Red, SCLdraw,
            0, OptShowInTension, False, MyFont)
                Next iPL
            Else
                ' With the cylinder governing, only the end plate in the loading direction shows a
                ' result: the first plate in compression, the last in tension.
                If OptShowCylinder Then

                    If Not OptShowInTension Then
                        iPL = 0
                    Else
                        iPL = MyPlates.GetUpperBound(0)
                    End If

                    MyPlates(iPL).DrawResult(MyStage, g, Me, Xo, Yo, MyG, MyI, Pens.Red, SCLdraw,
            0, OptShowInTension, False, MyFont)
                End If
            End If


            ' The tip result is drawn only in compression, and only when a method is shown.
            If OptShowCylinder Or OptShowPlates Then
                If HRES.MyTipPlate.CAPGEO(MyStage) > 0 And Not OptShowInTension Then
                    HRES.MyTipPlate.DrawResult(MyStage, g, Me, Xo, Yo, MyG, MyI, Pens.OrangeRed, SCLdraw,
            0, False, True, MyFont)
                End If
            End If

            ls = False
            If i Then
                ' Draw Cylinder results here or plates.

                bshowtibvase = True ' to show tension cylinder
                ' No results yet: arrows cover the full fixed length for both pile kinds.
                If Not DS.IsCalculated Or Not HRES.ResultsExist(MyStage) Then
                    If isHelical Then
                        DrawSideArrow(g, MyTB, MyStage, Xo, Yo, MyG, MyI, ShowTransparentB, TranLevel, ShowStressCheckB,
                                  ls, MyFont, bshowtibvase, OptShowInTension)
                    Else
                        DrawSideArrowNH(g, MyTB, MyStage, Xo, Yo, MyG, MyI, ShowTransparentB, TranLevel, ShowStressCheckB,
                                 ls, MyFont, bshowtibvase, OptShowInTension, NonHelicalSections)
                    End If

                Else
                    ' When plates govern, or neither method is chosen, the arrows cover the full
                    ' fixed length.
                    If OptShowPlates Or Not OptShowCylinder Then
                        If isHelical Then

                            DrawSideArrow(g, MyTB, MyStage, Xo, Yo, MyG, MyI, ShowTransparentB, TranLevel, ShowStressCheckB,
                              ls, MyFont, bshowtibvase, OptShowInTension)

                        End If
                    Else
                        ' When the cylinder governs, the arrows stop at the last plate.
                        If isHelical Then

                            DrawSideArrowBeyondPlates(g, MyTB, MyStage, Xo, Yo, MyG, MyI, ShowTransparentB, TranLevel, ShowStressCheckB,
                          ls, MyFont, bshowtibvase, OptShowInTension)

                        End If
                    End If

                End If


            End If

        End Sub
        ' draw the little box with the compression failure load.

        Public Sub DrawCapacity(ByRef g As Graphics, MyTB As Helical_Anchor, MyStage As Integer, Xo As Integer, Yo As Integer,
      ByRef MyG As GraphSetting, MyI As ProjectInformation, ByRef ShowTransparentB As Boolean, ByRef TranLevel As Integer, ByRef ShowStressCheckB As Boolean,
      ByRef MyFont As Font, ByRef SCLdraw As Double, ByRef DS As DesignSection, ByRef Show_ResultTensionB As Boolean, ByRef Show_ResultCylinderB As Boolean,
      ByRef Show_ResultPlatesB As Boolean, ByRef OptShowCapOnlyFailureModeB As Boolean, ByRef OptShowAllFailureModesB As Boolean,
      ByRef HRES As HelicalPileResults)

            ' draw the little box with the compression failure load.

            Dim OptShowCylinder, OptShowPlates As Boolean
            ' hide compression 
            Dim OptShowInTension As Boolean
            ' Capacity text box placed up and to the left of the pile head. There are three
            ' layouts. By default it shows allowable and ultimate capacities in both directions.
            ' With all failure modes, it shows cylinder and plate capacities in both directions,
            ' with CAP labels for non-helical piles. With the failure-mode-only option, it shows
            ' only the user-selected direction and method. Only calculated stages are drawn.
            OptShowInTension = Show_ResultTensionB
            Dim i As Boolean = True
            If DS.IsCalculated And HRES.ResultsExist(MyStage) Then
                OptShowCylinder = Show_ResultCylinderB
                OptShowPlates = Show_ResultPlatesB
                Dim CAPSTRING, CAPSTRING2, CAPSTRING_ALL, CAPSTRING_ALL_COMPRESSION, CAPULT, CAPSTRING_ULT_TENSION, CAPSTRING_ALL_COMPRESSION_ULT, CAPSTRING_TENSION_ALL_ULT, PLATECAPULT, PLATECAPSTRING As String
                If Not OptShowCapOnlyFailureModeB Then
                    ' Default layout: PallGEO and PultGEO values for tension and compression.
                    If Not OptShowAllFailureModesB Then
                        ' OLD CODE
                        CAPSTRING = "Fcap.tension= " & CStr(Math.Round(HRES.PallGEOtension(MyStage), MyI.RoundF)) & " " & MyI.UnitF

                        CAPSTRING2 = "Fcap.comp= " & CStr(Math.Round(HRES.PallGEO(MyStage), MyI.RoundF)) & " " & MyI.UnitF

                        CAPSTRING_ULT_TENSION = "Fcap.ten.ULT= " & CStr(Math.Round(HRES.PultGEOtension(MyStage), MyI.RoundF)) & " " & MyI.UnitF
                        CAPULT = "Fcap.comp.ULT= " & CStr(Math.Round(HRES.PultGEO(MyStage), MyI.RoundF)) & " " & MyI.UnitF
                    Else


                        CAPSTRING = "Cylinder.tension.DES= " & CStr(Math.Round(HRES.FXcylinderMethod_Tension(MyStage), MyI.RoundF)) & " " & MyI.UnitF


                        CAPSTRING_ULT_TENSION = "Cylinder.tension.ULT= " & CStr(Math.Round(HRES.FXcylinderMethod_Tension_ULT(MyStage), MyI.RoundF)) & " " & MyI.UnitF
                        CAPSTRING_TENSION_ALL_ULT = "Plate.tension.DES= " & CStr(Math.Round(HRES.FXindividualPlateTension(MyStage), MyI.RoundF)) & " " & MyI.UnitF
                        PLATECAPULT = "Plate.tension.ULT= " & CStr(Math.Round(HRES.FXindividualPlateTension_ULT(MyStage), MyI.RoundF)) & " " & MyI.UnitF

                        CAPSTRING_ALL_COMPRESSION = "Plate.comp.DES= " & CStr(Math.Round(HRES.FXindividualPlate(MyStage), MyI.RoundF)) & " " & MyI.UnitF
                        CAPSTRING_ALL_COMPRESSION_ULT = "Plate.comp.ULT= " & CStr(Math.Round(HRES.FXindividualPlate_ULT(MyStage), MyI.RoundF)) & " " & MyI.UnitF
                        CAPSTRING2 = "Cylinder.comp.DES= " & CStr(Math.Round(HRES.FXcylinderMethod(MyStage), MyI.RoundF)) & " " & MyI.UnitF

                        CAPULT = "Cylinder.comp.ULT= " & CStr(Math.Round(HRES.FXcylinderMethod_ULT(MyStage), MyI.RoundF)) & " " & MyI.UnitF

                        ' Non-helical piles relabel the cylinder lines as CAP lines; the plate
                        ' lines keep their labels.
                        If Not isHelical Then
                            CAPSTRING = "CAP.tension.DES= " & CStr(Math.Round(HRES.FXcylinderMethod_Tension(MyStage), MyI.RoundF)) & " " & MyI.UnitF


                            CAPSTRING_ULT_TENSION = "CAP.tension.ULT= " & CStr(Math.Round(HRES.FXcylinderMethod_Tension_ULT(MyStage), MyI.RoundF)) & " " & MyI.UnitF

                            CAPSTRING2 = "CAP.comp.DES= " & CStr(Math.Round(HRES.FXcylinderMethod(MyStage), MyI.RoundF)) & " " & MyI.UnitF

                            CAPULT = "CAP.comp.ULT= " & CStr(Math.Round(HRES.FXcylinderMethod_ULT(MyStage), MyI.RoundF)) & " " & MyI.UnitF

                        End If


                    End If
                Else

                    ' Failure-mode-only layout: Show_ResultTensionB picks the direction, and the
                    ' cylinder and plate lines follow their own flags. Non-helical compression has
                    ' no plate lines.
                    If Show_ResultTensionB Then
                        If isHelical Then
                            If Show_ResultCylinderB Then


                                CAPSTRING = "Cylinder.tension= " & CStr(Math.Round(HRES.FXcylinderMethod_Tension(MyStage), MyI.RoundF)) & " " & MyI.UnitF
                                CAPSTRING_ULT_TENSION = "Cylinder.tensionULT= " & CStr(Math.Round(HRES.FXcylinderMethod_Tension_ULT(MyStage), MyI.RoundF)) & " " & MyI.UnitF
                            End If
                            If Show_ResultPlatesB Then
                                CAPSTRING2 = "Plate.tension= " & CStr(Math.Round(HRES.FXindividualPlateTension(MyStage), MyI.RoundF)) & " " & MyI.UnitF
                                CAPULT = "Plate.tensionULT= " & CStr(Math.Round(HRES.FXindividualPlateTension_ULT(MyStage), MyI.RoundF)) & " " & MyI.UnitF
                            End If
                        Else
                            If Show_ResultCylinderB Then
                                CAPSTRING = "Shaft.tension= " & CStr(Math.Round(HRES.FXcylinderMethod_Tension(MyStage), MyI.RoundF)) & " " & MyI.UnitF
                                CAPSTRING_ULT_TENSION = "Shaft.tensionULT= " & CStr(Math.Round(HRES.FXcylinderMethod_Tension_ULT(MyStage), MyI.RoundF)) & " " & MyI.UnitF
                            End If
                            If Show_ResultPlatesB Then
                                CAPSTRING2 = "Plate.tension= " & CStr(Math.Round(HRES.FXindividualPlateTension(MyStage), MyI.RoundF)) & " " & MyI.UnitF
                                CAPULT = "Plate.tensionULT= " & CStr(Math.Round(HRES.FXindividualPlateTension_ULT(MyStage), MyI.RoundF)) & " " & MyI.UnitF

                            End If

                        End If

                    Else

                        If isHelical Then
                            If Show_ResultCylinderB Then
                                CAPSTRING = "Cylinder.comp= " & CStr(Math.Round(HRES.FXcylinderMethod(MyStage), MyI.RoundF)) & " " & MyI.UnitF
                                CAPSTRING_ULT_TENSION = "Cylinder.compULT= " & CStr(Math.Round(HRES.FXcylinderMethod_ULT(MyStage), MyI.RoundF)) & " " & MyI.UnitF
                            End If
                            If Show_ResultPlatesB Then
                                CAPSTRING2 = "Plate.comp= " & CStr(Math.Round(HRES.FXindividualPlate(MyStage), MyI.RoundF)) & " " & MyI.UnitF
                                CAPULT = "Plate.compULT= " & CStr(Math.Round(HRES.FXindividualPlate_ULT(MyStage), MyI.RoundF)) & " " & MyI.UnitF

                            End If
                        Else
                            If Show_ResultCylinderB Then
                                CAPSTRING = "CAP.comp= " & CStr(Math.Round(HRES.FXcylinderMethod(MyStage), MyI.RoundF)) & " " & MyI.UnitF
                                CAPSTRING_ULT_TENSION = "CAP.compULT= " & CStr(Math.Round(HRES.FXcylinderMethod_ULT(MyStage), MyI.RoundF)) & " " & MyI.UnitF
                            End If

                        End If
                    End If
                End If
                ' END OPTSHOWCAPONLYFAILUREMODE
                If CAPSTRING = "" Then CAPSTRING = " "
                ' Empty strings become a space, so every line of the box still exists and keeps
                ' its place.
                If CAPSTRING2 = "" Then CAPSTRING2 = " "
                If CAPSTRING_ULT_TENSION = "" Then CAPSTRING_ULT_TENSION = " "
                If CAPULT = "" Then CAPULT = " "


                Dim MyPenC As New Pen(Color.DimGray, 1)
                Dim MyBrushC As New SolidBrush(Color.Black)
                Dim ScaleX As Double = MyG.ScaleX
                Dim ScaleY As Double = MyG.ScaleY
                Dim Xc, Yc As Double
                Dim DoDrawSide, DoDrawPlan As Integer
                Dim x1, y1, x2, y2, Hstring As Integer
                If Not MyG.ReverseX Then
                    DoDrawSide = 1
                    Xc = MyG.Xmin
                Else
                    DoDrawSide = -1
                    Xc = MyG.Xmax
                End If
                If Not MyG.ReverseY Then
                    DoDrawPlan = 1
                    Yc = MyG.Ymin
                Else
                    DoDrawPlan = -1
                    Yc = MyG.Ymax
                End If
                x1 = Xo + (X - Xc) * DoDrawSide * MyG.ScaleX
                y1 = Yo + (Z - Yc) * DoDrawPlan * MyG.ScaleY
                ' Base height of six text lines; the blocks below add to it.
                Dim height As Integer = 6 * g.MeasureString("A", MyFont).Height
                Dim BoxGE As Integer = g.MeasureString("A", MyFont).Height
                ' Default order: ultimate tension, ultimate compression, allowable tension,
                ' allowable compression.
                If Not OptShowAllFailureModesB Then ' old version
                    CAPSTRING_ALL = CAPSTRING_ULT_TENSION & vbCrLf & CAPULT & vbCrLf & CAPSTRING & vbCrLf & CAPSTRING2
                Else

                    ' All-modes order: plate tension design and ultimate, cylinder tension design
                    ' and ultimate, plate compression design and ultimate, cylinder compression
                    ' design and ultimate.
                    CAPSTRING_ALL = CAPSTRING_TENSION_ALL_ULT & vbCrLf
                    CAPSTRING_ALL &= PLATECAPULT & vbCrLf
                    CAPSTRING_ALL &= CAPSTRING & vbCrLf
                    CAPSTRING_ALL &= CAPSTRING_ULT_TENSION & vbCrLf
                    CAPSTRING_ALL &= CAPSTRING_ALL_COMPRESSION & vbCrLf
                    CAPSTRING_ALL &= CAPSTRING_ALL_COMPRESSION_ULT & vbCrLf
                    CAPSTRING_ALL &= CAPSTRING2 & vbCrLf
                    CAPSTRING_ALL &= CAPULT & vbCrLf
                End If

                If PLATECAPSTRING <> "" Then
                    CAPSTRING_ALL &= vbCrLf & PLATECAPSTRING

                    height = BoxGE * 6

                End If


                ' The longer all-modes list gets four more lines of height.
                If OptShowAllFailureModesB Then
                    height += BoxGE * 4
                End If
                ' The required torque, when calculated and positive, goes on top and adds four
                ' thirds of a line.
                If HRES.TorqueIsCalculated Then
                    If HRES.TorqueRequired > 0 Then
                        CAPSTRING_ALL = "Torque= " & Math.Round(HRES.TorqueRequired, 3) & MyI.UnitM & vbCrLf & CAPSTRING_ALL
                        height += BoxGE * (4 / 3)
                    End If
                End If
                ' Layout width of 15 line heights. MeasureString wraps the text into it and
                ' returns the size actually used.
                Dim size As New SizeF(BoxGE * 225 / 15, height)

                size = g.MeasureString(CAPSTRING_ALL,
                MyFont, size)
                ' The box ends 1.5 line heights left of the head and a third of a line above it.
                x2 = CInt(x1 - size.Width - BoxGE * 3 / 2)
                y2 = CInt(y1 - size.Height - BoxGE / 3)


                ' The box is lifted further by height·|cos Angle|: a vertical pile (Angle 90) gets
                ' no extra lift and a horizontal one the full height, so the text clears an
                ' inclined shaft.
                y2 = CInt(y2 + (0 - height) * Math.Abs(Math.Cos(Angle * Math.PI / 180)))
                g.DrawString(CAPSTRING_ALL, MyFont, MyBrushC, x2, y2)

            End If


        End Sub
        ''' <summary>
        ''' Extra area the grout adds around the shaft at plate MyPL: (π/4)(grout diameter² -
        ''' Dp²)·ConvDX². Returns 0 when the shaft is not grouted, when the grout is not wider than
        ''' Dp, or when limited grout ends at or above the plate. Dp 0.1 and grout 0.2 give 0.0314 -
        ''' 0.0079 = 0.0236 before conversion.
        ''' </summary>
        Public Function AreaLossDueToShaftGrout(ByRef H As Helical_Anchor, ByRef MyPL As HelicPlateResults, ByRef MyI As ProjectInformation) As Double

            Dim Ab, Agrout As Double
            ' Nothing converted to Double is 0.
            If Not ShaftIsGrouted Then Return Nothing

            Ab = Math.PI * H.Dp ^ 2 / 4
            Agrout = Math.PI * ShaftGroutDiameter ^ 2 / 4


            Dim DoShag As Boolean

            ' Unlimited grout reaches every plate.
            If Not ShaftGroutLimitLength Then
                DoShag = True
            Else
                ' The plate's distance from the head in X and Z is compared with where limited
                ' grout ends; a plate at 9.5 with grout ending at 9 gets no loss.
                Dim L1 As Double = Math.Sqrt((X - MyPL.X) ^ 2 + (Z - MyPL.Z) ^ 2)
                Dim L2 As Double = Math.Max(Lfix + Lfree - ShaftGrout_Offset, 0)

                If L1 >= L2 Then
                    DoShag = False
                Else
                    DoShag = True

                End If
            End If

            If DoShag Then
                ' Only grout wider than the shaft adds area; a narrower or equal grout leaves the
                ' result 0.
                If Agrout > Ab Then
                    AreaLossDueToShaftGrout = Agrout - Ab

                    AreaLossDueToShaftGrout *= MyI.ConvDX ^ 2

                End If
            End If

        End Function

        Sub ExamineFixedLength(ByRef HP As Helical_Anchor)
            ' We dont Extend pile (removing JETT to avoid this). We flatten out pile slope or section beyond maske length if needed

            Dim LF, DLS As Double

            LF = Lfix
            DLS = HP.InitialOffset

            If Not HP.UseDifferentPlates Then
                DLS += (HP.Nhelix - 1) * HP.MyPlates(0).S
            Else
                Dim S1 As Integer
                S1 = HP.MyPlates(0).S

                For i = 1 To S1
                Next

            End If
            Lfix = LF
        End Sub


        ''' <summary>
        ''' Resets IsActive to nST + 1 inactive stages; ReadFromXML calls it before reading
        ''' StageInput values.
        ''' </summary>
        Sub Redim_Support_Nstages(nST As Integer)
            ' new version
            Dim ns As Integer = nST
            Const PreservState As Boolean = False
            Call Redim_InputDataNstages(ns, PreservState)
        End Sub

        ''' <summary>
        ''' With PreserveState, existing flags stay and new stages start False; without it, every
        ''' flag is False.
        ''' </summary>
        Sub Redim_InputDataNstages(nST As Integer, ByRef PreserveState As Boolean)
            If PreserveState Then
                ReDim Preserve IsActive(nST)
            Else
                ReDim IsActive(nST)
            End If

        End Sub

        ' ************************************************* LOADING COMBINATION (STAGES trasnfer)
        Public Sub ActivateSupportForStages(State As Boolean, ResetAll As Boolean,
                         StartStage As Integer, EndStage As Integer, Nst As Integer)

            ' ResetAll clears every stage first; then stages StartStage through EndStage,
            ' inclusive, take State. With five stages, ResetAll and a range of 2 to 4 set to True
            ' give F, F, T, T, T. Indices beyond IsActive throw.
            Dim I As Integer

            If ResetAll Then
                For I = 0 To IsActive.GetUpperBound(0)
                    IsActive(I) = False
                Next
            End If
            For I = StartStage To EndStage
                IsActive(I) = State
            Next

        End Sub
        ''' <summary>
        ''' Copies this pile into SP2, stage flags included, with CheckMinN passed as False.
        ''' </summary>
        Sub Copy(ByRef SP2 As Helical_Pile)
            CopySupport(Me, SP2, False, True)

        End Sub
        ''' <summary>
        ''' Copies SP1's input fields into SP2, creating SP2 when it is Nothing; because SP2 is
        ''' ByRef, the caller receives the new object. Sections are rebuilt as new Lsection objects,
        ''' so the two piles do not share them. Fields not listed here, such as MyPlates and
        ''' PileWeight, keep SP2's values. Stage flags are copied only when CopyStageStatus is set.
        ''' </summary>
        Public Shared Sub CopySupport(ByRef SP1 As Helical_Pile, ByRef SP2 As Helical_Pile, ByRef CheckMinN As Boolean, ByVal CopyStageStatus As Boolean)

            If SP2 Is Nothing Then SP2 = New Helical_Pile
            SP2.Angle = SP1.Angle
            SP2.AllowTension = SP1.AllowTension

            ' This changes the source too: an empty name becomes a space.
            If SP1.Name = "" Then SP1.Name = " "
            SP2.Name = SP1.Name
            SP2.IncludeShaftFriction = SP1.IncludeShaftFriction
            SP2.ShaftIsGrouted = SP1.ShaftIsGrouted
            SP2.ShaftGroutDiameter = SP1.ShaftGroutDiameter
            SP2.ShaftGroutLimitLength = SP1.ShaftGroutLimitLength 'v8.3.4
            SP2.ShaftGrout_Offset = SP1.ShaftGrout_Offset 'v8.3.3

            SP2.AnglePlan = SP1.AnglePlan

            SP2.isHelical = SP1.isHelical
            ' SP2's own list is cleared first, so extra sections do not survive the copy.
            SP2.Li.Clear()
            For I = 1 To SP1.Li.Count
                SP2.Li.Add(New Lsection(3, 0))
                SP2.Li(I - 1).Li = SP1.Li(I - 1).Li
                SP2.Li(I - 1).Lf = SP1.Li(I - 1).Lf
                SP2.Li(I - 1).dL = SP1.Li(I - 1).dL
                SP2.Li(I - 1).NonHelicalIndex = SP1.Li(I - 1).NonHelicalIndex
                SP2.Li(I - 1).IsTampered = SP1.Li(I - 1).IsTampered
                SP2.Li(I - 1).PreviousSection = SP1.Li(I - 1).PreviousSection
            Next
            SP2.Index = SP1.Index
            SP2.IsPile = SP1.IsPile
            SP2.IsPermanent = SP1.IsPermanent


            SP2.Lfix = SP1.Lfix
            SP2.Lfree = SP1.Lfree
            SP2.LuH = SP1.LuH
            SP2.LuV = SP1.LuV
            SP2.Lexternal = SP1.Lexternal

            SP2.S = SP1.S
            SP2.Type = SP1.Type

            SP2.PileInstallMethod = SP1.PileInstallMethod
            SP2.PrecastTypeDriven = SP1.PrecastTypeDriven
            SP2.UseCustomUnbraced = SP1.UseCustomUnbraced ' v8.2.1.6
            SP2.UnbracedMainShaftDoNotUse = SP1.UnbracedMainShaftDoNotUse
            SP2.kUnbraced = SP1.kUnbraced ' v8.2.1.6


            SP2.X = SP1.X
            SP2.Y = SP1.Y
            SP2.Z = SP1.Z
            SP2.Rfix = SP1.Rfix

            SP2.UseProtection = SP1.UseProtection ' New v8.1
            SP2.ProtectionType = SP1.ProtectionType 'New v.81
            SP2.Tgalvanize = SP1.Tgalvanize ' New v.8.0

            SP2.PileInstallMethod = SP1.PileInstallMethod 'new version 6.2
            SP2.PrecastTypeDriven = SP1.PrecastTypeDriven
            SP2.PileDriveConditions = SP1.PileDriveConditions
            SP2.PileTipIsPlugged = SP1.PileTipIsPlugged
            SP2.UseBelledCaisson = SP1.UseBelledCaisson
            SP2.BelledDiam = SP1.BelledDiam
            SP2.BelledHeight = SP1.BelledHeight
            SP2.BelledTbase = SP1.BelledTbase

            ' Without CopyStageStatus, SP2 keeps its own stage flags.
            If CopyStageStatus Then

                ' A source without stages gets one active stage first, so there is always a flag
                ' to copy.
                If SP1.IsActive Is Nothing Then
                    ReDim Preserve SP1.IsActive(0)
                    SP1.IsActive(0) = True
                End If


                Dim NMAX As Integer = SP1.IsActive.GetUpperBound(0)
                ' SP2 gets a new array of the same size, not a reference to SP1's.
                ReDim SP2.IsActive(NMAX)
                Dim J As Integer
                For J = 0 To NMAX
                    SP2.IsActive(J) = SP1.IsActive(J)
                Next
            End If
        End Sub

        ' *********************************************************************** ADD OR DELETE STAGES
        Public Sub AddStageForHelicalSupports(ByRef MySP() As Helical_Pile, MyN As Integer)
            ' MyN=current indexxx as zero to n-1 stage of partially added stage.
            Dim I, N As Integer
            ' Adds stage MyN to every pile in MySP.
            N = MySP.GetUpperBound(0)
            For I = 0 To N

                MySP(I).AddStage(MyN)
            Next

        End Sub
        ''' <summary>
        ''' Extends IsActive to upper bound MyN and gives the new stage the previous stage's flag;
        ''' for stages 0 to 2, AddStage(3) copies stage 2 into stage 3. MyN must be at least 1,
        ''' because IsActive(MyN - 1) is read.
        ''' </summary>
        Public Sub AddStage(ByVal MyN As Integer)


            ' ReDim Preserve keeps the existing flags; a MyN below the current upper bound shrinks
            ' the array instead.
            ReDim Preserve IsActive(MyN)
            IsActive(MyN) = IsActive(MyN - 1)

        End Sub
        ' ********************************************************************* DELETE STAGES
        Public Sub DeleteStage(ByRef SP() As Helical_Pile, MyN As Integer, nST As Integer)
            ' nst=before sterting a new stage 
            Dim I, J, CNST As Integer
            ' Removes stage MyN from each pile, where nST is the current last index. Later flags
            ' move down by one, and the array shrinks to nST - 1. For example, nST 3 with T, F, T,
            ' F and MyN 1 gives T, T, F.
            Dim N As Integer = SP.GetUpperBound(0)

            ' CNST = k index
            If MyN < nST Then 'nst = max #
                ' if in the middel shift
                For I = 0 To N
                    ' Each flag from MyN + 1 to nST moves one place down, overwriting the deleted
                    ' stage.
                    For J = MyN To nST - 1
                        CNST = J + 1
                        SP(I).IsActive(J) = SP(I).IsActive(CNST)
                    Next
                    CNST = nST - 1 ' reduce
                    ReDim Preserve SP(I).IsActive(CNST)
                Next
            Else
                ' Deleting the last stage only shrinks the arrays.
                CNST = nST - 1 ' reduce
                For I = 0 To N
                    ReDim Preserve SP(I).IsActive(CNST)
                Next
            End If


        End Sub

        ''' <summary>
        ''' The same removal, applied to this pile alone.
        ''' </summary>
        Public Sub DeleteStage(MyN As Integer, nST As Integer)
            Dim J, CNST As Integer
            ' CNST = k index

            If MyN < nST Then 'nst = max #
                For J = MyN To nST - 1
                    CNST = J + 1
                    IsActive(J) = IsActive(CNST)
                Next
                CNST = nST - 1 ' reduce
                ReDim Preserve IsActive(CNST)
            Else
                CNST = nST - 1 ' reduce
                ReDim Preserve IsActive(CNST)
            End If

        End Sub
        ' ********************************************************************  COPY ONE STAGE TO THE NEXT
        Public Sub CopyStage(ByRef SP() As Helical_Pile, MyN1 As Integer, MyN2 As Integer)
            ' copies from first stage to the next for all supports
            ' MyN1 To MyN2

            ' version 5.8.3
            On Error Resume Next
            ' Copies stage MyN1's flag into MyN2 on each pile. On Error Resume Next skips an index
            ' error on one pile, and the loop goes on.
            Dim N, I, J, J2 As Integer
            N = SP.GetUpperBound(0)
            For I = 0 To N

                J = MyN1
                J2 = MyN2
                SP(I).IsActive(J2) = SP(I).IsActive(J)
            Next
        End Sub
        ''' <summary>
        ''' Copies one stage flag on this pile only; an out-of-range index is ignored.
        ''' </summary>
        Public Sub CopyStage(MyN1 As Integer, MyN2 As Integer)
            On Error Resume Next
            Dim J, J2 As Integer

            J = MyN1
            J2 = MyN2
            IsActive(J2) = IsActive(J)
        End Sub

        ''' <summary>
        ''' Prepares this pile's plates from its anchor. Index is capped at the last anchor, Lfix is
        ''' raised to the anchor's minimum fixed length, MyPlates is rebuilt empty and, for helical
        ''' piles, the plates are placed along the axis. Any earlier plate results are discarded.
        ''' </summary>
        Public Sub GeneratePlatePositions(ByRef HelicalAnchors() As Helical_Anchor)
            Dim Hi As Integer = Index
            ' An Index above the last anchor falls back to the last one.
            Hi = Math.Min(Hi, HelicalAnchors.GetUpperBound(0))
            Dim LfixMin As Double
            ' Lfix only grows here, so a longer user value stays.
            LfixMin = HelicalAnchors(Hi).Return_MinFixedLength
            Lfix = Math.Max(Lfix, LfixMin)
            ' Rebuilding before placement gives every plate fresh per-stage arrays sized to
            ' IsActive.
            GeneratePlateResults(HelicalAnchors(Hi))

            If isHelical Then
                GeneratePlatePositions(HelicalAnchors(Hi))
            End If
        End Sub


        Sub GeneratePlatePositions(ByRef H As Helical_Anchor)
            ' used for 2d or 3d

            Dim LSCN, X1, Z1, X0, Z0 As Double
            Dim A2 As Double = Angle * Math.PI / 180
            Dim I, J As Integer

            ' With different plates, the helix count follows the anchor's own plate list, and the
            ' anchor object itself is changed.
            If H.UseDifferentPlates Then H.Nhelix = H.MyPlates.Count

            If MyPlates Is Nothing Then GeneratePlateResults(H)
            If Not MyPlates.GetUpperBound(0) = H.Nhelix Then GeneratePlateResults(H)

            ' Tip point, Lfree + Lfix down the axis.
            X0 = X - (Lfix + Lfree) * Math.Cos(A2)
            Z0 = Z - (Lfix + Lfree) * Math.Sin(A2)

            ' The first plate sits InitialOffset from the tip, moving back toward the head.
            X1 = X0 + H.InitialOffset * Math.Cos(A2)
            Z1 = Z0 + H.InitialOffset * Math.Sin(A2)

            ' Spacing of the first anchor plate, used for every step when all plates are
            ' identical.
            LSCN = H.MyPlates(0).S

            For I = 1 To H.Nhelix
                If I >= 1 Then

                    ' For plate I, the spacing comes from the anchor's plate I - 1 and is added
                    ' only from the second plate on, so the first plate stays at InitialOffset.
                    If H.UseDifferentPlates Then
                        J = I - 1
                        LSCN = H.MyPlates(J).S
                        If I > 1 Then
                            X1 += LSCN * Math.Cos(A2)
                        End If

                        If I > 1 Then
                            Z1 += LSCN * Math.Sin(A2)
                        End If

                        MyPlates(I - 1).D = H.MyPlates(J).Dh
                        MyPlates(I - 1).Ah = H.MyPlates(J).AhelixEffective
                        MyPlates(I - 1).Pitch = H.MyPlates(J).Pitch
                        MyPlates(I - 1).T = H.MyPlates(J).Th
                    Else

                        ' Identical plates are placed directly from the tip, so no spacing error
                        ' accumulates.
                        X1 = X0 + (LSCN * (I - 1) + H.InitialOffset) * Math.Cos(A2)
                        Z1 = Z0 + (LSCN * (I - 1) + H.InitialOffset) * Math.Sin(A2)

                        MyPlates(I - 1).D = H.MyPlates(0).Dh
                        MyPlates(I - 1).Pitch = H.MyPlates(0).Pitch
                        MyPlates(I - 1).Ah = H.MyPlates(0).AhelixEffective
                        MyPlates(I - 1).T = H.MyPlates(0).Th
                    End If

                End If

                ' Only X and Z are stored; plan position is not tracked per plate.
                MyPlates(I - 1).X = X1
                MyPlates(I - 1).Z = Z1
            Next


        End Sub

        ''' <summary>
        ''' Copies plate geometry into the results object HRES as new HelicPlateResults sized for
        ''' all stages, so earlier plate results held in HRES are replaced. Non-helical piles clear
        ''' HRES.MyPlates.
        ''' </summary>
        Sub SetupHelicalPlateRes(ByRef HRES As HelicalPileResults)

            ' If MyPlates was never built, HRES is left as it is.
            If MyPlates Is Nothing Then Exit Sub
            ' NO CORROSION ON HELICAL RESULTS
            If Not isHelical Then
                HRES.MyPlates = Nothing : Exit Sub
            End If

            Dim J, NPlates As Integer
            NPlates = MyPlates.GetUpperBound(0)

            ' ReDim Preserve sets the size, and every element is then replaced by a new object.
            ReDim Preserve HRES.MyPlates(NPlates)
            For J = 0 To MyPlates.GetUpperBound(0)

                HRES.MyPlates(J) = New HelicPlateResults
                ' Stage arrays are sized to IsActive, so IsActive must exist before this call.
                HRES.MyPlates(J).RedimStages(IsActive.GetUpperBound(0))
                ' 2d variables...
                HRES.MyPlates(J).D = MyPlates(J).D
                HRES.MyPlates(J).X = MyPlates(J).X
                HRES.MyPlates(J).Z = MyPlates(J).Z
                HRES.MyPlates(J).Pitch = MyPlates(J).Pitch
                HRES.MyPlates(J).T = MyPlates(J).T
                HRES.MyPlates(J).Ah = MyPlates(J).Ah

            Next
        End Sub

        ''' <summary>
        ''' Creates Nhelix empty plate objects, each with stage arrays up to IsActive's upper bound,
        ''' or up to 0 when IsActive is Nothing. Non-helical piles get MyPlates = Nothing. Nhelix 0
        ''' gives ReDim MyPlates(-1), which is an empty array.
        ''' </summary>
        Sub GeneratePlateResults(ByRef HP As Helical_Anchor)

            Dim I As Integer
            Dim NP As Integer = HP.Nhelix - 1
            Dim NST As Integer
            ' Without stages, NST stays 0, so each plate gets room for one stage.
            If IsActive IsNot Nothing Then
                NST = IsActive.GetUpperBound(0)
            End If


            If Not isHelical Then
                MyPlates = Nothing
                Exit Sub
            End If

            ReDim MyPlates(NP)
            For I = 0 To NP
                MyPlates(I) = New HelicPlateResults

                MyPlates(I).RedimStages(NST)
            Next

        End Sub

        ''' <summary>
        ''' Three-way code: 0 for driven, 2 for micropile, and 1 for every other code, including
        ''' helical and the All code.
        ''' </summary>
        Function ReturnAASHTOpileType() As Integer
            ' aashto cast in place
            ReturnAASHTOpileType = 1
            ' The default of 1 already covers any code not listed below.
            Select Case PileInstallMethod
                Case PILETYPE_DRIVEN
                    ReturnAASHTOpileType = 0
                Case PILETYPE_DRILLED, PILETYPE_CAISSON, PILETYPE_CFA, PILETYPE_DRILLED_IN_DISPLACEMENT
                    ReturnAASHTOpileType = 1
                Case Is = PILETYPE_HELICAL
                    ReturnAASHTOpileType = 1

                Case PILETYPE_MICROPILE
                    ReturnAASHTOpileType = 2

            End Select
        End Function

        ''' <summary>
        ''' Point at distance L along the axis from the head. Angle exactly 90 gives (X, Y, Z - L)
        ''' with no trigonometric round-off. Otherwise the horizontal run L·cos(Angle) is split
        ''' between x and y by AnglePlan, and z drops by L·sin(Angle).
        ''' </summary>
        Function getNodeAtL(ByRef L As Double) As FEnode3D

            Dim A As New FEnode3D(0, 0, 0, 0, 0)

            If Angle = 90 Then
                A.x = X
                A.y = Y
                A.z = Z - L
            Else
                A.x = X - L * Math.Cos(RAD(Angle)) * Math.Cos(AnglePlan)
                A.y = Y - L * Math.Cos(RAD(Angle)) * Math.Sin(AnglePlan)
                A.z = Z - L * Math.Sin(RAD(Angle))

            End If

            getNodeAtL = A
        End Function

        Sub getembededpilerow_Properties(ByRef E As Double(), ByRef A As Double(), ByRef I As Double(), ByRef Deq As Double(), ByRef Ls As List(Of Lsection),
                                         ByRef HelicalAnchors() As Helical_Anchor, ByRef NonHelicalSections As List(Of Object),
                                         ByRef MyI As ProjectInformation, ByRef P3 As Project3D_Deep)

            ' STEP 2) 
            'find properties of each section 

            Dim Hi As Integer = Index

            ' Non-helical piles always use anchor 0; helical ones use their own Index.
            If Not isHelical Then Hi = 0
            Dim py As PyPile = New PyPile
            ' Linear pile behaviour is set before the section properties are requested.
            Dim lpa As LateralPileAnalysisAssumptions = New LateralPileAnalysisAssumptions(MyI)
            lpa.NonLinearPile = False
            py.inputGeneral(lpa, 0)


            ' Ls now refers to the same list object as Li, not a copy, so a caller changing Ls
            ' changes this pile's sections.
            Ls = Li
            py.addPileProperties(HelicalAnchors(Hi), Me, NonHelicalSections, MyI, P3)

            ' Fills E, I, A and Deq from the sections PyPile built for this pile, its anchor and
            ' the section list.
            py.getSectionsEmbededpilerow(E, I, A, Deq)
        End Sub
        ' 2) element 
        Function PileSurfaceIntersect(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef P3 As Project3D_Deep) As Point
            ' must find intersecrtiojn with pile slopr and surface....
            If Math.Round(Math.Cos(Angle * Math.PI / 180), 3) = 0 Then
                ' Point where the pile axis meets the ground surface at stage MyN. An axis whose
                ' cosine rounds to 0 at three decimals, within about 0.03° of vertical, keeps X
                ' and takes the surface height from Y_SurfaceGeneral. The result is a Point, so X
                ' is rounded: 12.6 becomes 13.
                PileSurfaceIntersect.X = CInt(X)
                PileSurfaceIntersect.Y = MOD_DeepCalculator.Y_SurfaceGeneral(MyN, PileSurfaceIntersect.X, DS, P3)
            Else
                Dim M As Double
                ' Otherwise, the line through X, Z with slope tan(Angle) is intersected with the
                ' stage surface of the wall found at X.
                M = Math.Tan(Angle * Math.PI / 180)
                Dim IWALL As Integer
                IWALL = DS.GetWallIndexAtX(X)
                ' iwall in pile row....
                Call MOD_Stages.Find_Line_StageIntersection(True, X, Z, M, DS.Staging(IWALL).S(MyN), PileSurfaceIntersect.X, PileSurfaceIntersect.Y)
            End If


        End Function
        '2c) from db
        Function GetDiameterBasic(ByRef iSec As Integer, ByRef MyI As ProjectInformation) As Double

            ' Outer diameter in display units, chosen by GeneralType and read from the shared
            ' Project3D lists. Helical uses the external pipe's Dp when there is one, and the
            ' anchor's Dp otherwise. Pile uses the section's getDside. Stone column returns its D
            ' without ConvDX.
            Select Case GeneralType
                Case GeneralType_HELICAL

                    Dim DP As Double = Project3D.HelicalAnchors(Index).Dp
                    If Project3D.HelicalAnchors(Index).HasExternalPipe Then
                        DP = Project3D.HelicalAnchors(Index).ExternalPipe.Dp
                    End If
                    GetDiameterBasic = DP * MyI.ConvDX

                Case GeneralType_PILE

                    GetDiameterBasic = Project3D.NonHelicalSections(Li(iSec).NonHelicalIndex).getDside * MyI.ConvDX

                Case GeneralType_STONECOLUMN
                    GetDiameterBasic = Project3D.StoneColumnSections(Li(iSec).NonHelicalIndex).D
            End Select

        End Function
        '2c) from db with inputs or pance db.
        Function GetDiameterBasic(ByRef iSec As Integer, ByRef MyI As ProjectInformation, ByRef HelicalAnchors() As Helical_Anchor, ByRef NonHelicalSections As List(Of Object)) As Double
            ' The same diameter, taken from the lists passed in and chosen by isHelical instead of
            ' GeneralType.
            If isHelical Then
                ' piling bearing capacity diameter based on wveb friction
                Dim DP As Double = HelicalAnchors(Index).Dp
                If HelicalAnchors(Index).HasExternalPipe Then
                    DP = HelicalAnchors(Index).ExternalPipe.Dp
                End If
                Return DP * MyI.ConvDX
            End If

            ' Non-helical piles use the width of section iSec, so iSec must be a valid index into
            ' Li.
            Return NonHelicalSections(Li(iSec).NonHelicalIndex).getDside * MyI.ConvDX
        End Function
        ''' <summary>
        ''' Helical: Lfree + Lfix. Non-helical: the sum of section dL values, which is 0 for an
        ''' empty list.
        ''' </summary>
        Function GetLength() As Double

            If isHelical Then
                Return Lfree + Lfix
            Else
                Dim L As Double

                For I = 0 To Li.Count - 1
                    L += Li(I).dL
                Next
                Return L
            End If
        End Function
        ''' <summary>
        ''' -1 for non-helical piles; otherwise the anchor's zero-based plate count from the shared
        ''' Project3D list.
        ''' </summary>
        Function GetNPlates() As Integer
            If Not isHelical Then Return -1

            GetNPlates = Project3D.HelicalAnchors(Index).NumberOfHelixPlatesZeroBased
        End Function

        ''' <summary>
        ''' Pile category as a POSS code. Helical piles always return PilE. Driven piles return
        ''' ShaT_Steel when there is no section; with a concrete section of type 9, the tip decides,
        ''' plugged giving ShaT_Steel and unplugged PilE; any other type gives ShaT_Steel.
        ''' Drilled-in displacement returns PilE. Drilled, caisson, micropile and CFA return
        ''' PileElemenTFloorSlaB. Any other code, such as All, returns WallElemenT.
        ''' </summary>
        Public Function ReturnEC72023PileType(ByRef NH As Object) As Integer
            If isHelical Then Return POSS.PilE

            Select Case PileInstallMethod
                Case PILETYPE_DRIVEN
                    ' A driven pile with no section object gets the steel result without reading a
                    ' section.
                    If NH Is Nothing Then Return POSS.ShaT_Steel
                    Dim CS As New ConcreteSection(0)
                    CS = NH.getConcreteSection


                    ' NH is late-bound, so getConcreteSection is resolved at run time, and only
                    ' section type 9 looks at the tip plug.
                    Select Case CS.Type
                        Case 9
                            If PileTipIsPlugged Then
                                Return POSS.ShaT_Steel
                            Else
                                Return POSS.PilE
                            End If
                    End Select
                    Return POSS.ShaT_Steel
                Case PILETYPE_DRILLED_IN_DISPLACEMENT
                    Return POSS.PilE
                ' Bored and grouted install methods share one category.
                Case PILETYPE_DRILLED, PILETYPE_CAISSON, PILETYPE_MICROPILE, PILETYPE_CFA
                    Return POSS.PileElemenTFloorSlaB

            End Select
            ' Reached by the All code, and by the helical code when isHelical is false.
            Return POSS.WallElemenT ' wall for all other pile types
        End Function

    End Class


End Module
End Namespace
