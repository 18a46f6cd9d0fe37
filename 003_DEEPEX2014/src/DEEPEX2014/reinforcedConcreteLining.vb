' Holds a reinforced-concrete lining section: a concrete layer with up to two mesh layers,
' optionally strengthened by lattice girders or steel ribs, with a sprayed layer or fiber
' reinforcement. The constructors fill defaults for the unit system. calculateStyp and
' CalculatePropertieS then derive Styp and the equivalent Eeq, Aeq, Ieq, heq and Weq from the
' shared Project3D material arrays, which are indexed by concId, steelribid and LatticeBeam.MatId.
' getconcreteSection turns the same fields into a ConcreteSection, and ModifyUnits rescales
' lengths and recomputes through the Conv variants, which take the target project information.
' WriteToXML and ReadFromXML round-trip the fields, and the drawing methods render a strip Styp
' tall, so Styp must be current before they run.
Imports System.Drawing.Drawing2D

Namespace DEEPEX2014
''' <summary>
''' Derives from LiningSection, which supplies name, type, sectionGraphics and the Eeq, Aeq, Ieq,
''' heq and Weq fields that CalculatePropertieS fills.
''' </summary>
Friend Class reinforcedConcreteLining
    Inherits LiningSection

    ''' <summary>
    ''' Index into Project3D.Concrete and into the Concrete arrays passed to the Calculate
    ''' functions; no constructor sets it, so it stays 0 and that array needs an entry at index 0
    ''' before a constructor runs.
    ''' </summary>
    Public concId As Integer
    ''' <summary>
    ''' Used as heq, as the rectangle height in CalculateA and CalculateI, and as the basis of Styp
    ''' (8 × Wc) and of the design width (4 × Wc) when neither lattice nor rib is active.
    ''' </summary>
    Public Wc As Double
    ''' <summary>
    ''' Height of the strip the drawing methods render; calculateStyp recomputes it, so a value
    ''' loaded from XML or copied is replaced on the next calculateStyp call.
    ''' </summary>
    Public Styp As Double
    ''' <summary>
    ''' Passed to the ConcreteSection as its rebar material index; this class's own property sums
    ''' never read it.
    ''' </summary>
    Public steelrebarId As Integer
    'Conventional reinforcement section
    Public conventional2layer As Boolean = True

    ''' <summary>
    ''' Ordered layers: getconcreteSection treats entry 0 as the top set and entry 1 as the bottom
    ''' set, turning the bottom C into Wc minus C, and it transfers bars only when the list holds
    ''' exactly two entries.
    ''' </summary>
    Friend WireMesh As New List(Of ReinforcementSet)
    'Lattice Girder
    Public steellatticeid As Integer
    Public hasLatticebeam As Boolean = False
    ''' <summary>
    ''' The constructors fill name, S and yc even though hasLatticebeam starts False, so switching
    ''' the flag on later finds them already set.
    ''' </summary>
    Public LatticeBeam As New liningLatticeBeam
    'Rib
    Public steelribid As Integer
    Public hasrib As Boolean = False
    Public rib As PositionedSteelBeam
    ''' <summary>
    ''' Divides the rib area and inertia in the property sums, sets the offset between the three
    ''' ribs drawn, and becomes the design width when a rib is active.
    ''' </summary>
    Public Srib As Double
    'Sprayin
    Public HasSprayin As Boolean
    ''' <summary>
    ''' Replaces Wc in CalculateH when HasSprayin is set and Ws is larger, shapes the arch built by
    ''' getSprayinNodes, and enters the section depth with weight 0.2 when a rib or lattice is
    ''' combined with HasSprayin.
    ''' </summary>
    Public Ws As Double
    ''' <summary>
    ''' Only scaled by ModifyUnits, copied and serialized; no calculation here reads it.
    ''' </summary>
    Public Ls As Double
    ''' <summary>
    ''' When True the mesh bars are not drawn; this flag, fiberReinfPercent and Fe3 are passed
    ''' unchanged to the ConcreteSection.
    ''' </summary>
    Public UseFiberReinforcement As Boolean = False 'use Fiber reinforcement
    Public fiberReinfPercent As Double = 0.1
    Public Fe3 As Double = 0     'Equivalent Stress of fiber specimen

    ''' <summary>
    ''' Only the SI_Metric branch scales Wc, Ws and the mesh lengths by ConvLD; every other unit
    ''' system gets Wc 12 and Ws 15, so calculateStyp yields Styp = 8 × 12 = 96.
    ''' </summary>
    Friend Sub New(ByVal name As String)
        Me.type = LiningType.invertedConcADN
        Me.name = name
        If Project3D.GeneralInfo.UnitSystem = unitSystemEn.SI_Metric Then
            Wc = 0.3048 * Project3D.GeneralInfo.ConvLD
            Ws = 0.381 * Project3D.GeneralInfo.ConvLD
            hasrib = False
            hasLatticebeam = False
            HasSprayin = False
            ' Two layers of #5 bars at equal spacing, the first with the smaller C; the order
            ' matters because getconcreteSection reads index 0 as top and index 1 as bottom.
            Me.WireMesh.Clear()
            Dim RS As New ReinforcementSet
            RS.Space = 0.3048 * Project3D.GeneralInfo.ConvLD
            RS.R = RebarFrom(Rebars, "#5")
            RS.C = 0.03048 * Project3D.GeneralInfo.ConvLD
            WireMesh.Add(RS)
            Dim RS2 As New ReinforcementSet
            RS2.Space = 0.3048 * Project3D.GeneralInfo.ConvLD
            RS2.R = RebarFrom(Rebars, "#5")
            RS2.C = 0.24 * Project3D.GeneralInfo.ConvLD
            WireMesh.Add(RS2)

            ' Rib and lattice are loaded and placed while hasrib and hasLatticebeam are False. The
            ' rib gets Rotation 90, and getconcreteSection later subtracts 90 from it.
            GetSteelBeamFromDataBaseNew("HE 120B", rib.BM, ReadMetricSteelMemberDatabase, Project3D.GeneralInfo.UnitSystem, True)
            rib.BM.Type = ElementType.MemberPipe
            Srib = 100
            rib.x = 5
            rib.BM.Rotation = 90

            LatticeBeam.name = "CP90#6#10"
            LatticeBeam.S = 100
            LatticeBeam.yc = 5
            LatticeBeam.loadDataLatticeInSection(LatticeBeam.name, 0)
        Else
            Wc = 12
            Ws = 15
            hasrib = False
            hasLatticebeam = False
            HasSprayin = False
            WireMesh.Clear()
            Dim RS As New ReinforcementSet
            RS.Space = 12
            RS.R = RebarFrom(Rebars, "#5")
            RS.C = 0.1 * Project3D.GeneralInfo.ConvLD
            WireMesh.Add(RS)
            Dim RS2 As New ReinforcementSet
            RS2.Space = 12
            RS2.R = RebarFrom(Rebars, "#5")
            RS2.C = 0.8 * Project3D.GeneralInfo.ConvLD
            WireMesh.Add(RS2)

            GetSteelBeamFromDataBaseNew("HP8x36", rib.BM, ReadMetricSteelMemberDatabase, Project3D.GeneralInfo.UnitSystem, True)
            rib.BM.Type = ElementType.MemberPipe
            Srib = 36
            rib.x = 2
            rib.BM.Rotation = 90

            LatticeBeam.name = "CP90#6#10"
            LatticeBeam.S = 36
            LatticeBeam.yc = 2
            LatticeBeam.loadDataLatticeInSection(LatticeBeam.name, 0)

        End If

        ' calculateStyp runs first so Styp matches the defaults. CalculatePropertieS then reads
        ' Project3D.Concrete(concId), so the project's concrete list must already hold that index.
        calculateStyp()
        Me.CalculatePropertieS()
    End Sub
    ''' <summary>
    ''' Used by copyme. Only MKS_Metric takes the metric branch here (Wc 20, Ws 30), while the named
    ''' constructor branches on SI_Metric; all other systems get Wc 12, Ws 15 and a matching default
    ''' name.
    ''' </summary>
    Friend Sub New()
        Me.type = LiningType.invertedConcADN
        Me.name = Me.name
        If Project3D.GeneralInfo.UnitSystem = unitSystemEn.MKS_Metric Then

            Me.name = "ConSection Wc=30cm #5/10cm"
            Wc = 20
            Ws = 30
            hasrib = False
            hasLatticebeam = False
            HasSprayin = False
            Me.WireMesh.Clear()
            Dim RS As New ReinforcementSet
            RS.Space = 12
            RS.R = RebarFrom(Rebars, "#5")
            RS.C = 0.1 * Project3D.GeneralInfo.ConvLD
            WireMesh.Add(RS)
            Dim RS2 As New ReinforcementSet
            RS2.Space = 12
            RS2.R = RebarFrom(Rebars, "#5")
            RS2.C = 0.8 * Project3D.GeneralInfo.ConvLD
            WireMesh.Add(RS2)
            GetSteelBeamFromDataBaseNew("HE 120B", rib.BM, ReadMetricSteelMemberDatabase, Project3D.GeneralInfo.UnitSystem, True)
            rib.BM.Type = ElementType.MemberPipe
            Srib = 100
            rib.x = 5
            rib.BM.Rotation = 90

            LatticeBeam.name = "CP90#6#10"
            LatticeBeam.S = 100
            LatticeBeam.yc = 5
            LatticeBeam.loadDataLatticeInSection(LatticeBeam.name, 0)

        Else
            Me.name = "ConSection Wc=12',2x #5/36'"
            Wc = 12
            Ws = 15
            hasrib = False
            hasLatticebeam = False
            HasSprayin = False
            Me.WireMesh.Clear()
            Dim RS As New ReinforcementSet
            RS.Space = 12
            RS.R = RebarFrom(Rebars, "#5")
            RS.C = 0.1 * Project3D.GeneralInfo.ConvLD
            WireMesh.Add(RS)
            Dim RS2 As New ReinforcementSet
            RS2.Space = 12
            RS2.R = RebarFrom(Rebars, "#5")
            RS2.C = 0.8 * Project3D.GeneralInfo.ConvLD
            WireMesh.Add(RS2)
            GetSteelBeamFromDataBaseNew("HP8x36", rib.BM, ReadMetricSteelMemberDatabase, Project3D.GeneralInfo.UnitSystem, True)

            rib.BM.Type = ElementType.MemberPipe
            Srib = 36
            rib.x = 2
            rib.BM.Rotation = 90
            LatticeBeam.name = "CP90#6#10"
            LatticeBeam.S = 36
            LatticeBeam.yc = 2
            LatticeBeam.loadDataLatticeInSection(LatticeBeam.name, 0)

        End If

        calculateStyp()
        Me.CalculatePropertieS()
    End Sub
    ''' <summary>
    ''' Lattice takes precedence over rib: Wc 12 with no steel gives 96; hasLatticebeam with
    ''' LatticeBeam.S 36 gives 108; hasrib with Srib 36 also gives 108.
    ''' </summary>
    Sub calculateStyp()
        Styp = 8 * Wc
        If hasLatticebeam Then
            Styp = 3 * LatticeBeam.S
        ElseIf hasrib Then
            Styp = 3 * Srib
        End If
    End Sub

    ''' <summary>
    ''' Gives Bf for getconcreteSection with the same lattice-over-rib precedence as calculateStyp;
    ''' without either it is 4 × Wc, so Wc 12 gives 48, half the default Styp.
    ''' </summary>
    Function calculateSdesign()
        If Me.hasLatticebeam Then
            Return Me.LatticeBeam.S
        ElseIf Me.hasrib Then
            Return Me.Srib
        End If
        Return 4 * Me.Wc
    End Function

    ''' <summary>
    ''' The copy starts from the parameterless constructor's defaults for the current unit system,
    ''' and the fields below overwrite them. Mesh entries are added as clones.
    ''' </summary>
    Public Overrides Function copyme() As Object
        Dim copy As reinforcedConcreteLining = New reinforcedConcreteLining()
        copy.name = Me.name
        copy.concId = Me.concId
        copy.Wc = Me.Wc
        ' Styp is copied, but the next calculateStyp call, made by draw2DSection or ReadFromXML,
        ' recomputes it from the copied flags.
        copy.Styp = Me.Styp
        copy.conventional2layer = Me.conventional2layer
        copy.WireMesh.Clear()
        For n1 = 0 To Me.WireMesh.Count - 1
            ' Each mesh entry is cloned one by one into the list the copy's own field initializer
            ' created.
            copy.WireMesh.Add(WireMesh(n1).clone)
        Next n1
        copy.steelrebarId = Me.steelrebarId
        copy.hasLatticebeam = Me.hasLatticebeam
        copy.LatticeBeam = Me.LatticeBeam.copyme()
        copy.steellatticeid = Me.steellatticeid
        copy.hasrib = Me.hasrib
        copy.rib = copyPositionedSteelBeam(Me.rib)
        copy.Srib = Me.Srib
        copy.steelribid = Me.steelribid
        copy.HasSprayin = Me.HasSprayin
        copy.Ws = Me.Ws
        copy.Ls = Me.Ls
        copy.Fe3 = Me.Fe3
        copy.UseFiberReinforcement = Me.UseFiberReinforcement
        copy.fiberReinfPercent = Me.fiberReinfPercent
        Return copy
    End Function
    ''' <summary>
    ''' Returns the live list typed as Object, so changes made through it reach this lining
    ''' directly.
    ''' </summary>
    Function getWireMesh() As Object
        Return Me.WireMesh
    End Function
    ''' <summary>
    ''' The passed object is stored, not copied, so caller and lining then share one list; CType
    ''' throws InvalidCastException if it is not a List(Of ReinforcementSet), and nothing is
    ''' recalculated.
    ''' </summary>
    Sub addReinrforcement(ByRef wireReinforcment As Object)
        Me.WireMesh = CType(wireReinforcment, List(Of ReinforcementSet))
    End Sub

    ''' <summary>
    ''' Stores the three fiber options without recalculating anything; they take effect only through
    ''' getconcreteSection and drawing.
    ''' </summary>
    Sub setFiberOpts(ByRef fe31 As Double, ByRef useFB As Boolean, ByRef fbPercent As Double)
        Me.Fe3 = fe31
        Me.UseFiberReinforcement = useFB
        Me.fiberReinfPercent = fbPercent
    End Sub


    ''' <summary>
    ''' Writes one reinforcedConcreteLining element with one child per field; the child names must
    ''' match the Select Case labels in ReadFromXML for a save to reload.
    ''' </summary>
    Public Overrides Sub WriteToXML(ByRef v As System.Xml.XmlWriter, ByRef ID As String)
        v.WriteStartElement("reinforcedConcreteLining")
        v.WriteAttributeString("ID", ID)
        v.WriteElementString("Name", Me.name)
        v.WriteElementString("concId", Me.concId)
        v.WriteElementString("Wc", Me.Wc)
        v.WriteElementString("Styp", Me.Styp)
        v.WriteElementString("steelrebarId", Me.steelrebarId)
        v.WriteElementString("conventional2layer", Me.conventional2layer)
        ' WriteReinforcementSetsToXML takes an array, so the mesh is cloned into one; for an empty
        ' list ReDim to -1 gives a zero-length array.
        Dim WireMesh1 As ReinforcementSet()
        ReDim WireMesh1(Me.WireMesh.Count - 1)
        For n1 = 0 To Me.WireMesh.Count - 1
            WireMesh1(n1) = WireMesh(n1).clone
        Next
        WriteReinforcementSetsToXML(v, "reinMesh", "array", WireMesh1)
        v.WriteElementString("steellatticeid", Me.steellatticeid)
        v.WriteElementString("hasLatticebeam", Me.hasLatticebeam)
        v.WriteElementString("steelribid", Me.steelribid)
        v.WriteElementString("hasrib", Me.hasrib)
        v.WriteElementString("Srib", Me.Srib)
        ' The rib is written with id 0 even when hasrib is False, so its geometry survives a save
        ' and reload.
        Me.WritePositionedSteelBeamToXML(Me.rib, v, 0)
        v.WriteElementString("HasSprayin", Me.HasSprayin)
        v.WriteElementString("Ws", Me.Ws)
        v.WriteElementString("Ls", Me.Ls)
        v.WriteElementString("UseFiberReinforcement", Me.UseFiberReinforcement)
        v.WriteElementString("fiberReinfPercent", Me.fiberReinfPercent)
        v.WriteElementString("Fe3", Me.Fe3)
        v.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Takes the child nodes of a saved element: unknown names are ignored and absent ones keep
    ''' their current values. CInt, CDbl and CBool throw on text they cannot convert. After the
    ''' loop, Styp is recomputed, replacing any stored value, and properties are recalculated, which
    ''' needs the Project3D materials loaded.
    ''' </summary>
    Sub ReadFromXML(ByRef xl As System.Xml.XmlNodeList)
        For Each xN As Xml.XmlNode In xl
            Select Case xN.LocalName
                Case "Name"
                    Me.name = xN.InnerText
                Case "concId"
                    Me.concId = CInt(xN.InnerText)
                Case "Wc"
                    Me.Wc = CDbl(xN.InnerText)
                Case "Styp"
                    Me.Styp = CDbl(xN.InnerText)
                Case "steelrebarId"
                    Me.steelrebarId = CInt(xN.InnerText)
                Case "conventional2layer"
                    Me.conventional2layer = CBool(xN.InnerText)
                Case "reinMesh"
                    ' ReadReinforcementSetsFromXML fills this array; WireMesh is then cleared and
                    ' gets every slot up to the array's upper bound, in order.
                    Dim XNarrtest(1) As ReinforcementSet
                    ReadReinforcementSetsFromXML(xN.ChildNodes, XNarrtest)
                    Me.WireMesh.Clear()
                    For n1 = 0 To XNarrtest.GetUpperBound(0)
                        Me.WireMesh.Add(XNarrtest(n1))
                    Next
                Case "steellatticeid"
                    Me.steellatticeid = CInt(xN.InnerText)
                Case "hasLatticebeam"
                    Me.hasLatticebeam = CBool(xN.InnerText)
                Case "steelribid"
                    Me.steelribid = CInt(xN.InnerText)
                Case "hasrib"
                    Me.hasrib = CBool(xN.InnerText)
                Case "Srib"
                    Me.Srib = CDbl(xN.InnerText)
                Case "PositionedSteelBeam"
                    ' A fresh PositionedSteelBeam replaces rib, so fields missing from the XML do
                    ' not keep the previous rib's values.
                    Dim PSB As New PositionedSteelBeam
                    ReadPositionedSteelBeamToXML(PSB, xN)
                    Me.rib = PSB
                Case "HasSprayin"
                    Me.HasSprayin = CBool(xN.InnerText)
                Case "Ws"
                    Me.Ws = CDbl(xN.InnerText)
                Case "Ls"
                    Me.Ls = CDbl(xN.InnerText)
                Case "UseFiberReinforcement"
                    Me.UseFiberReinforcement = CBool(xN.InnerText)
                Case "fiberReinfPercent"
                    Me.fiberReinfPercent = CDbl(xN.InnerText)
                Case "Fe3"
                    Me.Fe3 = CDbl(xN.InnerText)
            End Select

        Next
        calculateStyp()
        Me.CalculatePropertieS()
    End Sub
    ''' <summary>
    ''' Writes x, y and IsInternal, then the beam through WriteSteelBeamToXML;
    ''' ReadPositionedSteelBeamToXML reads the same names and looks for the beam under a child named
    ''' SteelBeamSection.
    ''' </summary>
    Sub WritePositionedSteelBeamToXML(ByRef SBM As PositionedSteelBeam, ByRef x As System.Xml.XmlWriter, ByRef id As String)
        x.WriteStartElement("PositionedSteelBeam")
        x.WriteAttributeString("id", id)
        x.WriteElementString("x", SBM.x)
        x.WriteElementString("y", SBM.y)
        x.WriteElementString("IsInternal", SBM.IsInternal)
        WriteSteelBeamToXML(SBM.BM, x, "SteelBeam", "SteelBeamSection")
        x.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Fills SBM in place from the element's children; their order does not matter and unknown
    ''' names are skipped.
    ''' </summary>
    Sub ReadPositionedSteelBeamToXML(ByRef SBM As PositionedSteelBeam, ByRef x1 As System.Xml.XmlNode)
        For Each xn As System.Xml.XmlNode In x1.ChildNodes
            Select Case xn.LocalName
                Case "x"
                    SBM.x = CDbl(xn.InnerText)
                Case "y"
                    SBM.y = CDbl(xn.InnerText)
                Case "IsInternal"
                    SBM.IsInternal = CBool(xn.InnerText)
                Case "SteelBeamSection"
                    ReadSteelBeamFromXML(SBM.BM, xn)
            End Select
        Next


    End Sub
    ''' <summary>
    ''' Length fields are scaled by U.D; mesh sets and rib go through helpers that also round when
    ''' DoRound is True, and the lattice scales itself. Properties are then recomputed from infoNew
    ''' and U rather than Project3D.GeneralInfo, so they follow the target unit system.
    ''' </summary>
    Friend Overrides Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean, ByRef infoNew As ProjectInformation)
        Wc *= U.D
        Styp *= U.D
        Ws *= U.D
        Ls *= U.D
        For n1 = 0 To Me.WireMesh.Count - 1
            ModifyUnits_ReinforcementSet(Me.WireMesh(n1), U, DoRound)
        Next
        LatticeBeam.ModifyUnits(U, DoRound)
        ModifyUnits_SteelPositioned(rib, U, DoRound)
        Srib *= U.D
        CalculatePropertiesConv(U, infoNew, Project3D.Concrete, Project3D.Steel)
    End Sub
    ''' <summary>
    ''' The bar is converted through MOD_Concrete.ModifyUnits_Rebar, Ast is scaled by U.A and C and
    ''' Space by U.D; with DoRound, Ast is rounded to U.rA digits and the lengths to U.rD digits.
    ''' </summary>
    Sub ModifyUnits_ReinforcementSet(ByRef RS As ReinforcementSet, ByRef U As UnitConversion, ByRef DoRound As Boolean)
        MOD_Concrete.ModifyUnits_Rebar(RS.R, U, DoRound)
        RS.Ast *= U.A
        RS.C *= U.D
        RS.Space *= U.D
        If DoRound = True Then
            RS.Ast = Math.Round(RS.Ast, U.rA)
            RS.C = Math.Round(RS.C, U.rD)
            RS.Space = Math.Round(RS.Space, U.rD)
        End If
    End Sub
    ''' <summary>
    ''' Position is scaled and rounded like the mesh lengths, then the beam section goes through
    ''' ModifyUnits_SteelBeam.
    ''' </summary>
    Sub ModifyUnits_SteelPositioned(ByRef RS As PositionedSteelBeam, ByRef U As UnitConversion, ByRef DoRound As Boolean)
        RS.x *= U.D
        RS.y *= U.D
        If DoRound = True Then
            RS.x = Math.Round(RS.x, U.rD)
            RS.y = Math.Round(RS.y, U.rD)

        End If
        ModifyUnits_SteelBeam(RS.BM, U, DoRound)

    End Sub
    ''' <summary>
    ''' Mirrors CalculatePropertieS but reads infoNew and multiplies the concrete modulus by U.E on
    ''' the way in.
    ''' </summary>
    Sub CalculatePropertiesConv(ByRef U As UnitConversion, ByRef infoNew As ProjectInformation, ByRef Concrete() As StructuralMaterial, ByRef Steel() As StructuralMaterial)
        ' For MKS_American_ft, or when UnitD equals UnitMM, the modulus is divided by ConvDX
        ' squared; otherwise it is multiplied by ConvE.
        If infoNew.UnitSystem = unitSystemEn.MKS_American_ft Or infoNew.UnitD = infoNew.UnitMM Then
            Me.Eeq = Concrete(Me.concId).E * U.E / infoNew.ConvDX ^ 2
        Else
            Me.Eeq = Concrete(Me.concId).E * U.E * infoNew.ConvE
        End If
        Me.Aeq = CalculateAConv(infoNew, Steel, Concrete) * infoNew.ConvDX ^ 2
        Me.Ieq = CalculateIConv(infoNew, Steel, Concrete) * infoNew.ConvDX ^ 4
        Me.heq = CalculateH() * infoNew.ConvDX
    End Sub

    ''' <summary>
    ''' Each equivalent value is the per-unit-width result of a Calculate function times ConvDX
    ''' raised to its dimension: 2 for area and weight, 4 for inertia, 1 for heq. It indexes
    ''' Concrete(concId), Steel(steelribid) and Steel(LatticeBeam.MatId), so those entries must
    ''' exist.
    ''' </summary>
    Public Overrides Sub CalculatePropertieS()
        If Project3D.GeneralInfo.UnitSystem = unitSystemEn.MKS_American_ft Or Project3D.GeneralInfo.UnitD = Project3D.GeneralInfo.UnitMM Then
            Me.Eeq = Project3D.Concrete(Me.concId).E / Project3D.GeneralInfo.ConvDX ^ 2
        Else
            Me.Eeq = Project3D.Concrete(Me.concId).E * Project3D.GeneralInfo.ConvE
        End If
        Me.Aeq = CalculateA(Project3D.Steel, Project3D.Concrete) * Project3D.GeneralInfo.ConvDX ^ 2
        Me.Ieq = CalculateI(Project3D.Steel, Project3D.Concrete) * Project3D.GeneralInfo.ConvDX ^ 4
        Me.heq = CalculateH() * Project3D.GeneralInfo.ConvDX
        Me.Weq = CalculateW(Project3D.Steel, Project3D.Concrete) * Project3D.GeneralInfo.ConvDX ^ 2
    End Sub
    ''' <summary>
    ''' Starts from Wc, or Ws when HasSprayin and Ws is larger, so Wc 12 and Ws 15 give 15; the
    ''' lattice H or rib depth is used only when this is still 0, so Wc 0 with hasrib gives
    ''' rib.BM.D.
    ''' </summary>
    Function CalculateH()
        Dim Res As Double = Me.Wc
        If HasSprayin Then Res = Math.Max(Res, Me.Ws)
        If hasLatticebeam Then
            If Res = 0 Then Res = Me.LatticeBeam.H
        ElseIf hasrib Then
            If Res = 0 Then Res = Me.rib.BM.D
        End If
        Return Res
    End Function
    ''' <summary>
    ''' Transformed area per unit width: concrete Wc × ConvLD plus steel area over S or Srib times
    ''' ConvDX, times the steel-to-concrete modulus ratio, with only one steel system counted and
    ''' lattice first. Wc 12, rib area 10, Srib 36, conversions 1 and ratio 8 give 12 + 10/36 × 8 ≈
    ''' 14.22.
    ''' </summary>
    Function CalculateAConv(ByRef infoNew As ProjectInformation, ByRef Steel() As StructuralMaterial, ByRef Concrete() As StructuralMaterial)
        Dim Res As Double = Me.Wc * (1 * infoNew.ConvLD)
        If hasLatticebeam Then
            If HasSprayin Then Res = Me.Wc * (1 * infoNew.ConvLD)
            Res += LatticeBeam.A / (LatticeBeam.S * infoNew.ConvDX) * Steel(LatticeBeam.MatId).E / Concrete(Me.concId).E
        ElseIf hasrib Then
            If HasSprayin Then Res = Me.Wc * (1 * infoNew.ConvLD)
            If Me.steelribid = -1 Then Me.steelribid = 0
            Res += rib.BM.A / (Srib * infoNew.ConvDX) * Steel(steelribid).E / Concrete(concId).E
        End If
        Return Res
    End Function
    ''' <summary>
    ''' Same sum as CalculateAConv, but the conversion factors come from Project3D.GeneralInfo.
    ''' </summary>
    Function CalculateA(ByRef Steel() As StructuralMaterial, ByRef Concrete() As StructuralMaterial)
        Dim Res As Double = Me.Wc * (1 * Project3D.GeneralInfo.ConvLD)
        If hasLatticebeam Then
            If HasSprayin Then Res = Me.Wc * (1 * Project3D.GeneralInfo.ConvLD)
            Res += LatticeBeam.A / (LatticeBeam.S * Project3D.GeneralInfo.ConvDX) * Steel(LatticeBeam.MatId).E / Concrete(Me.concId).E
        ElseIf hasrib Then
            If HasSprayin Then Res = Me.Wc * (1 * Project3D.GeneralInfo.ConvLD)
            If Me.steelribid = -1 Then Me.steelribid = 0
            Res += rib.BM.A / (Srib * Project3D.GeneralInfo.ConvDX) * Steel(steelribid).E / Concrete(concId).E
        End If
        Return Res
    End Function
    ''' <summary>
    ''' Weight per unit width: concrete area times Concrete(concId).g plus steel area over its S or
    ''' Srib times the steel's g, without the modulus ratio used in the area sums.
    ''' </summary>
    Function CalculateW(ByRef Steel() As StructuralMaterial, ByRef Concrete() As StructuralMaterial)
        Dim Res As Double = Me.Wc * (1 * Project3D.GeneralInfo.ConvLD) * Concrete(Me.concId).g
        If hasLatticebeam Then
            If HasSprayin Then Res = Res
            Res += LatticeBeam.A / (LatticeBeam.S * Project3D.GeneralInfo.ConvDX) * Steel(LatticeBeam.MatId).g
        ElseIf hasrib Then
            If HasSprayin Then Res = Res
            If Me.steelribid = -1 Then Me.steelribid = 0
            Res += rib.BM.A / (Srib * Project3D.GeneralInfo.ConvDX) * Steel(steelribid).g
        End If
        Return Res
    End Function
    ''' <summary>
    ''' Rectangle inertia ConvLD × Wc³/12 plus steel Ixx over S or Srib times the modulus ratio; Wc
    ''' 12 with ConvLD 1 gives 1728/12 = 144 before steel.
    ''' </summary>
    Function CalculateIConv(ByRef infoNew As ProjectInformation, ByRef Steel() As StructuralMaterial, ByRef Concrete() As StructuralMaterial)
        Dim Res As Double = 1 * infoNew.ConvLD * Wc ^ 3 / 12
        If hasLatticebeam Then
            If HasSprayin Then Res = 1 * infoNew.ConvLD * Wc ^ 3 / 12
            Res += LatticeBeam.Ixx / (LatticeBeam.S * infoNew.ConvDX) * Steel(LatticeBeam.MatId).E / Concrete(Me.concId).E
        ElseIf hasrib Then
            If HasSprayin Then Res = 1 * infoNew.ConvLD * Wc ^ 3 / 12
            Res += rib.BM.Ixx / (Srib * infoNew.ConvDX) * Steel(steelribid).E / Concrete(Me.concId).E
        End If
        Return Res
    End Function
    ''' <summary>
    ''' Project3D counterpart of CalculateIConv.
    ''' </summary>
    Function CalculateI(ByRef Steel() As StructuralMaterial, ByRef Concrete() As StructuralMaterial)
        Dim Res As Double = 1 * Project3D.GeneralInfo.ConvLD * Wc ^ 3 / 12
        If hasLatticebeam Then
            If HasSprayin Then Res = 1 * Project3D.GeneralInfo.ConvLD * Wc ^ 3 / 12
            Res += LatticeBeam.Ixx / (LatticeBeam.S * Project3D.GeneralInfo.ConvDX) * Steel(LatticeBeam.MatId).E / Concrete(Me.concId).E
        ElseIf hasrib Then
            If HasSprayin Then Res = 1 * Project3D.GeneralInfo.ConvLD * Wc ^ 3 / 12
            Res += rib.BM.Ixx / (Srib * Project3D.GeneralInfo.ConvDX) * Steel(steelribid).E / Concrete(Me.concId).E
        End If
        Return Res
    End Function
    ''' <summary>
    ''' With a rib or lattice plus HasSprayin, depth and web are 0.8 × Wc + 0.2 × Ws, e.g. 0.8 × 12
    ''' + 0.2 × 15 = 12.6; otherwise the depth is Wc and the web equals Bf. Bf comes from
    ''' calculateSdesign, and the area is Bf × depth.
    ''' </summary>
    Friend Overrides Function getconcreteSection() As ConcreteSection
        Dim CS As ConcreteSection = New ConcreteSection(0)
        CS.IsBeam = True
        CS.IsColumn = False
        If Me.hasrib And Me.HasSprayin Then
            CS = New ConcreteSection(1)
            CS.Name = Me.name
            CS.Type = 0
            CS.ConcMatIndex = Me.concId
            CS.RebarMatIndex = Me.steelrebarId
            CS.Bf = calculateSdesign()
            CS.H = 0.8 * Wc + 0.2 * Ws
            CS.Tw = 0.8 * Wc + 0.2 * Ws
            CS.A = CS.Bf * CS.H
        ElseIf Me.hasLatticebeam And Me.HasSprayin Then
            CS = New ConcreteSection(1)
            CS.Name = Me.name
            CS.Type = 0
            CS.ConcMatIndex = Me.concId
            CS.RebarMatIndex = Me.steelrebarId
            CS.Bf = calculateSdesign()
            CS.H = 0.8 * Wc + 0.2 * Ws
            CS.Tw = 0.8 * Wc + 0.2 * Ws
            CS.A = CS.Bf * CS.H
        Else
            CS = New ConcreteSection(1)
            CS.Name = Me.name
            CS.Type = 0
            CS.ConcMatIndex = Me.concId
            CS.RebarMatIndex = Me.steelrebarId
            CS.Bf = calculateSdesign()
            CS.H = Me.Wc
            CS.Tw = CS.Bf
            CS.A = CS.Bf * CS.H
        End If

        CS.UseFiberReinforcement = Me.UseFiberReinforcement
        CS.Fe3 = Me.Fe3
        CS.fiberReinfPercent = Me.fiberReinfPercent
        ' One empty set on each side, so these arrays hold an entry even when the mesh is not
        ' transferred.
        ReDim CS.RStop(0)
        ReDim CS.RSbot(0)
        ReDim CS.RSleft(0)
        ReDim CS.RSright(0)
        CS.RStop(0) = New ReinforcementSet
        CS.RSbot(0) = New ReinforcementSet
        CS.RSleft(0) = New ReinforcementSet
        CS.RSright(0) = New ReinforcementSet
        ' Bars across Bf are counted as Int(Bf / Space), so Bf 48 and Space 12 give 4. The bottom
        ' C becomes Wc minus the stored C, e.g. 12 − 0.8 = 11.2.
        If Me.WireMesh.Count = 2 Then
            CS.RStop(0) = Me.WireMesh(0).clone
            CS.RStop(0).N = Int(CS.Bf / CS.RStop(0).Space)
            CS.RSbot(0) = Me.WireMesh(1).clone
            CS.RSbot(0).C = Me.Wc - Me.WireMesh(1).C
            CS.RSbot(0).N = Int(CS.Bf / CS.RSbot(0).Space)
        End If
        If Me.hasLatticebeam Then
        End If
        ' The rib copy is placed at the origin with the E and first Ft value of
        ' Project3D.Steel(steelribid), and its rotation drops by 90, so the constructors' 90
        ' becomes 0.
        If Me.hasrib Then
            Dim PSB As PositionedSteelBeam = copyPositionedSteelBeam(Me.rib)
            PSB.x = 0
            PSB.y = 0
            PSB.BM.E = Project3D.Steel(Me.steelribid).E
            PSB.BM.Fy = Project3D.Steel(Me.steelribid).Ft(0)
            PSB.BM.Rotation -= 90
            CS.SteelBMS.Add(PSB)
            CS.HasSteelBeams = True
        End If


        Return CS
    End Function
    ''' <summary>
    ''' Recomputes Styp, then draws a hatched band, the concrete (rectangle, or the arched outline
    ''' when HasSprayin), its dimensions, dash-dot lines at ±Styp/2, the mesh bars, and lattice or
    ''' rib copies. Everything is rendered at the end.
    ''' </summary>
    Public Overrides Sub draw2DSection(ByRef illustration As PictureBox, ByRef graphics As Graphics)

        calculateStyp()
        Dim bg As Pen = New Pen(Brushes.Black, 0.1F)
        Me.sectionGraphics.define(illustration, illustration.BackColor, False, 0)
        Me.sectionGraphics.clearBackGround()
        Dim Scale As Double = getScale(illustration)

        Dim HBShom As HatchBrush = New HatchBrush(HatchStyle.DottedDiamond, Color.Black, Me.sectionGraphics.backgroundcolor)
        ' A band width of 30 / Scale keeps its drawn size constant whatever Scale is.
        Me.sectionGraphics.drawFillRectangular(bg, HBShom, 30 / Scale, Styp, Scale, Scale, -Wc / 2 - 30 / Scale / 2, 0, False)

        If Me.HasSprayin Then
            Dim pointar As Object = Me.getSprayinNodes
            Me.sectionGraphics.drawFillPolygon(bg, Brushes.LightGray, pointar, Scale, 0, 0)
            Dim DimTExt As String = Math.Round(Me.Wc, Project3D.GeneralInfo.RoundDX) & Project3D.GeneralInfo.UnitD
            Me.sectionGraphics.drawHorDim(-Wc / 2, -Styp / 2, Wc / 2, -Styp / 2, DimTExt, -20 / Scale, Scale)
            DimTExt = Math.Round(Me.Ws, Project3D.GeneralInfo.RoundDX) & Project3D.GeneralInfo.UnitD
            Me.sectionGraphics.drawHorDim(-Wc / 2, -Styp / 3, Ws - Wc / 2, -Styp / 3, DimTExt, 0, Scale)

        Else
            Me.sectionGraphics.drawFillRectangular(bg, Brushes.LightGray, Wc, Styp, Scale, Scale, 0, 0, True)
            Dim DimTExt As String = Math.Round(Me.Wc, Project3D.GeneralInfo.RoundDX) & Project3D.GeneralInfo.UnitD
            Me.sectionGraphics.drawHorDim(-Wc / 2, -Styp / 2, Wc / 2, -Styp / 2, DimTExt, -20 / Scale, Scale)
        End If
        Dim cpen As Pen = New Pen(Brushes.Black)
        cpen.DashStyle = DashStyle.DashDot
        cpen.Width = 2
        Me.sectionGraphics.drawline(cpen, -Me.sectionGraphics.width * 0.4 / Scale, Me.sectionGraphics.width * 0.4 / Scale, -Styp / 2, -Styp / 2, Scale, Scale)
        Me.sectionGraphics.drawline(cpen, -Me.sectionGraphics.width * 0.4 / Scale, Me.sectionGraphics.width * 0.4 / Scale, Styp / 2, Styp / 2, Scale, Scale)
        ' Skipped when fiber reinforcement is on. Each layer sits at x = −Wc/2 + C, starting 0.4 ×
        ' Space above the lower edge and repeating every Space while below Styp/2: Styp 96 and
        ' Space 12 give 8 bars, from −43.2 to 40.8.
        If Me.WireMesh.Count > 0 And Me.UseFiberReinforcement = False Then
            For n2 = 0 To Me.WireMesh.Count - 1
                Dim rreadDIM As Double = Me.WireMesh(n2).R.D
                Dim rspace As Double = Me.WireMesh(n2).Space
                Dim ycu As Double = -Styp / 2 + 0.4 * rspace
                Me.sectionGraphics.drawVertDim(-Wc / 2 + Me.WireMesh(n2).C, ycu, -Wc / 2 + Me.WireMesh(n2).C, ycu + rspace, rspace & Project3D.GeneralInfo.UnitD, 0.1 * rspace, Scale)
                While ycu < Styp / 2
                    Me.sectionGraphics.drawFillCircle(bg, Brushes.Black, rreadDIM, Scale, -Wc / 2 + Me.WireMesh(n2).C, ycu, False)
                    ycu += rspace
                End While
            Next
        End If
        ' The dimension sits at the outer face, which with HasSprayin is the larger of Wc/2 and Ws
        ' − Wc/2; three copies are drawn at −S, 0 and +S.
        If hasLatticebeam Then
            Dim xcor As Double = Wc / 2
            If HasSprayin Then
                xcor = Math.Max(Wc / 2, Ws - Wc / 2)
            End If
            Me.sectionGraphics.drawVertDim(xcor, -LatticeBeam.S, xcor, 0, LatticeBeam.S & Project3D.GeneralInfo.UnitD, 10 / Scale, Scale)
            LatticeBeam.draw2dsection(Me.sectionGraphics, Scale, LatticeBeam.S, -Wc / 2)
            LatticeBeam.draw2dsection(Me.sectionGraphics, Scale, 0, -Wc / 2)
            LatticeBeam.draw2dsection(Me.sectionGraphics, Scale, -LatticeBeam.S, -Wc / 2)
        End If
        If Me.hasrib Then
            Dim xcor As Double = Me.Wc / 2
            If Me.HasSprayin Then
                xcor = Math.Max(Me.Wc / 2, Me.Ws - Me.Wc / 2)
            End If
            Me.sectionGraphics.drawSteelBeam(rib, System.Drawing.Brushes.Red, System.Drawing.Pens.Black, Scale, Scale, -Wc / 2, Srib)
            Me.sectionGraphics.drawSteelBeam(rib, System.Drawing.Brushes.Red, System.Drawing.Pens.Black, Scale, Scale, -Wc / 2, 0)
            Me.sectionGraphics.drawSteelBeam(rib, System.Drawing.Brushes.Red, System.Drawing.Pens.Black, Scale, Scale, -Wc / 2, -Srib)
            Me.sectionGraphics.drawVertDim(xcor, -Srib, xcor, 0, Me.Srib & Project3D.GeneralInfo.UnitD, 10 / Scale, Scale)

        End If
        Me.sectionGraphics.RenderInPicture(graphics)
        bg.Dispose()
        HBShom.Dispose()
        cpen.Dispose()


    End Sub
    ''' <summary>
    ''' Rib depth fills 80% of the smaller box side: depth 120 in a 300 × 200 box gives min(2, 1.33)
    ''' = 1.33.
    ''' </summary>
    Public Overrides Sub draw2DSectionRib(ByRef illustration As PictureBox, ByRef graphics As Graphics)
        Me.sectionGraphics.define(illustration, illustration.BackColor, False, 0)
        Me.sectionGraphics.clearBackGround()
        Dim Scale As Double = Math.Min(0.8 * illustration.Width / rib.BM.D, 0.8 * illustration.Height / rib.BM.D)
        Me.sectionGraphics.drawSteelBeam(rib, System.Drawing.Brushes.Red, System.Drawing.Pens.Black, Scale, Scale, 0, 0)
        Me.sectionGraphics.RenderInPicture(graphics)
    End Sub
    ''' <summary>
    ''' Builds the outline as three arches, one per third of Styp, each 2L long with L = Styp/6. The
    ''' cubic a·t³ + b·t² + Ws equals Ws with zero slope at t = 0 and Wc with zero slope at t = L.
    ''' With Wc 12, Ws 15 and Styp 96: L = 16, a = 6/4096, b = −24a, and t = 16 gives 6 − 9 + 15 =
    ''' 12.
    ''' </summary>
    Function getSprayinNodes()
        Dim L As Double = Me.Styp / 6
        Dim a As Double = 2 * (Me.Ws - Me.Wc) / L ^ 3
        Dim b As Double = -3 * L * a / 2
        Dim y1r As New List(Of PointF)
        Dim yar As New List(Of Double)
        Dim xar As New List(Of Double)
        For n1 = 0 To 2 'this loop is for the 3 supports of the arch
            Dim SupY As Double = -Styp / 2 + 1 / 3 * Styp * n1
            ' Ten points rising from a support: t runs from L down to 0.1L, so x climbs from Wc
            ' toward Ws.
            For n2 = 0 To 9
                Dim Yi As Double = SupY + n2 * L / 10
                Dim xi As Double = a * (L - L * n2 / 10) ^ 3 + b * (L - L * n2 / 10) ^ 2 + Me.Ws
                yar.Add(Yi)
                xar.Add(xi)
                ' Shifting by −Wc/2 puts x from Wc/2 up to Ws − Wc/2, measured from the flat face
                ' at −Wc/2.
                y1r.Add(New PointF(xi - Wc / 2, Yi))
            Next
            ' Ten falling points: t runs from 0 to 0.9L, so x returns from Ws toward Wc.
            For n2 = 0 To 9
                Dim Yi As Double = SupY + L + n2 * L / 10
                Dim xi As Double = a * (L * n2 / 10) ^ 3 + b * (L * n2 / 10) ^ 2 + Me.Ws
                y1r.Add(New PointF(xi - Wc / 2, Yi))
                yar.Add(Yi)
                xar.Add(xi)
            Next
        Next
        ' Three closing corners join the last arch point to the flat face at −Wc/2, giving 3 × 20
        ' + 3 = 63 vertices.
        y1r.Add(New PointF(Wc / 2, Styp / 2))
        y1r.Add(New PointF(-Wc / 2, Styp / 2))

        y1r.Add(New PointF(-Wc / 2, -Styp / 2))
        Dim ary As PointF()
        ReDim ary(y1r.Count - 1)
        For n1 = 0 To y1r.Count - 1
            ary(n1) = y1r(n1)
        Next
        Return ary
    End Function
    ''' <summary>
    ''' Fits the larger of Wc and Ws into 40% of the width and Styp into 80% of the height: 400 ×
    ''' 300 with Ws 15 and Styp 96 gives min(10.67, 2.5) = 2.5.
    ''' </summary>
    Function getScale(ByRef illustrationobject As PictureBox)
        Dim Scale As Single = Math.Min(0.4 * illustrationobject.Width / System.Math.Max(Wc, Ws), 0.8 * illustrationobject.Height / Styp)
        Return Scale
    End Function
End Class
End Namespace
