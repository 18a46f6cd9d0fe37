' Models a hollow circular reinforced concrete section for the ParentSection framework. It can
' also carry embedded steel beams, user-defined rebar layers and prestress. The public geometry
' fields (D outer, D0 inner, cover, longitudinal and transverse bars) are the working data.
' ParametrizationConcreteSection copies them into SectionConcreteSection, and
' ParametrizationFromConcreteSection copies them back, which ModifyUnits relies on after
' converting units. The stiffness, area, size and mass getters compute directly from the fields
' and Project3D material tables. Strength checks use detailed sections that are built lazily from
' SectionConcreteSection for the 0 and π/2 bending axes. XML read and the clone both end by
' rebuilding SectionConcreteSection so it matches the fields.
Namespace DEEPEX2014
Friend Class ConcreteCirHoSec
    Inherits ParentSection

    ''' <summary>
    ''' Written to XML and copied by cloneMe, but ReadFromXML does not read it back, so a loaded
    ''' section keeps this initial value.
    ''' </summary>
    Public SectionType As Integer = 8


    'Geometrical Parametrization Variables'''''''''''''''''''''''''''''''
    Public D As Single
    ''' <summary>
    ''' Inner diameter of the hole. The constructor never sets it, so a new section has D0 = 0 and
    ''' is a full disc until D0 is assigned or read.
    ''' </summary>
    Public D0 As Single
    ''' <summary>
    ''' Cover, passed as C for both the top and bottom reinforcement sets of the concrete section.
    ''' </summary>
    Public hc As Single
    ''' <summary>
    ''' Count of longitudinal bars. Along is the area of one bar, and its diameter is derived
    ''' wherever needed as Sqrt(4·Along/π). For example, Along = 3.1416 gives a bar diameter of 2.0.
    ''' </summary>
    Public Nlong As Single
    Public Along As Single
    ''' <summary>
    ''' Nbundle is stored, cloned and serialised, and is passed to the section drawing. It does not
    ''' enter the stiffness or area formulas.
    ''' </summary>
    Public Nbundle As Single
    Public Atrans As Single
    ''' <summary>
    ''' Strans is stored, cloned and serialised but is not used by any calculation in this class.
    ''' </summary>
    Public Strans As Single
    ''' <summary>
    ''' Cached results, overwritten by getI, getA and getAbearing. Aeq holds whichever of getA or
    ''' getAbearing ran last, and that is the value WriteToXML saves.
    ''' </summary>
    Public Ieq, Aeq As Single
    ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
    Public ConcreteId As Integer
    ''' <summary>
    ''' Indexes into Project3D.Concrete and Project3D.RebarSteel. CheckMaterialIndexes clamps them
    ''' when those arrays shrink.
    ''' </summary>
    Public SteelRebarId As Integer

    ''' <summary>
    ''' Names of the longitudinal and transverse bar types, copied into the concrete section's rebar
    ''' records.
    ''' </summary>
    Public nameLong As String
    Public nameTrans As String

    ''' <summary>
    ''' Rebuilt from the fields by ParametrizationConcreteSection. The YY pair is a copy of it
    ''' evaluated at a π/2 rotation for the second bending axis.
    ''' </summary>
    Friend SectionConcreteSection As MOD_ConcreteSections.ConcreteSection 'Concrete Section
    Friend DetailedSection As MOD_ConcreteDetailSection.ConcreteDetailedSection
    Friend SectionConcreteSectionYY As MOD_ConcreteSections.ConcreteSection 'Concrete Section
    Friend DetailedSectionYY As MOD_ConcreteDetailSection.ConcreteDetailedSection

    ''' <summary>
    ''' These flags decide whether UserRebars and PositionedBeams are copied, saved and passed on.
    ''' The lists themselves are only appended or cleared by the code below.
    ''' </summary>
    Public hasUserDefinedReinforcement As Boolean
    Public UserRebars As New List(Of MOD_ConcreteSections.ReinforcementLayer)

    Public hasSteelBeams As Boolean
    Public PositionedBeams As New List(Of MOD_ConcreteSections.PositionedSteelBeam)

    ''' <summary>
    ''' Drawing helpers kept for the section's lifetime and re-fed with current data on every draw
    ''' call.
    ''' </summary>
    Public SectionGraphics As New GraphicsConcreteCircularHollow
    Public SideGraphics As New GraphicsConcreteCircularHollowSide

    Public PRS As MOD_ConcreteSections.PrestressParameters = New MOD_ConcreteSections.PrestressParameters()

    Public numVertex As Integer = 192
    Public numIndices As Integer = 128
    Public numSideNdices As Integer = 256
    Public numWireIndices As Integer = 128
    Public numWireSideIndices As Integer = 64

    ''' <summary>
    ''' Sets default geometry and bar data from MOD_Concrete.Rebars, then builds
    ''' SectionConcreteSection right away. This keeps it non-null for getConcreteSection,
    ''' ModifyUnits and the detailed-section builder.
    ''' </summary>
    Public Sub New(name As Object)
        MyBase.Name = name

        ConcreteId = 0
        nameLong = MOD_Concrete.Rebars(3).Name
        nameTrans = MOD_Concrete.Rebars(1).Name

        SteelRebarId = 0

        D = 50
        hc = 5
        Nlong = 20
        Along = MOD_Concrete.Rebars(3).Ast

        Nbundle = 1
        Atrans = MOD_Concrete.Rebars(1).Ast
        Strans = 10

        ParametrizationConcreteSection()

    End Sub
    ''' <summary>
    ''' Clamps the material ids down to the last valid index. For example, ConcreteId = 5 with three
    ''' concretes (upper bound 2) becomes 2. Ids are never raised.
    ''' </summary>
    Public Overrides Function CheckMaterialIndexes()
        SteelRebarId = Math.Min(SteelRebarId, MOD_3D_Project.Project3D.RebarSteel.GetUpperBound(0))
        ConcreteId = Math.Min(ConcreteId, MOD_3D_Project.Project3D.Concrete.GetUpperBound(0))
    End Function
    ''' <summary>
    ''' Concrete modulus of the selected material. getI and getA also use it as the reference E2 for
    ''' modular ratios.
    ''' </summary>
    Public Overrides Function getE()
        Return MOD_3D_Project.Project3D.Concrete(ConcreteId).E
    End Function


    ''' <summary>
    ''' The optional arguments are ignored. The result starts as the annulus inertia π(D⁴−D0⁴)/64;
    ''' for example, D = 50 and D0 = 0 give about 306,796. With steel beams, each beam, internal or
    ''' external, adds its transformed inertia.
    ''' </summary>
    Public Overrides Function getI(Optional percentage As Single = 1, Optional previousSectionId As Integer = Nothing, Optional isNonPrismatic As Boolean = False)

        Ieq = Math.PI * D ^ 4 / 64 - Math.PI * D0 ^ 4 / 64
        If hasSteelBeams Then
            Dim deltaI1, I1, I2, Phi1, Area2 As Single
            Dim E1, E2 As Single


            E2 = MOD_3D_Project.Project3D.Concrete(ConcreteId).E
            ' The loop runs from 1 to Count and indexes with j−1, so an empty list adds nothing.
            For j = 1 To PositionedBeams.Count

                E1 = PositionedBeams(j - 1).BM.E

                I1 = PositionedBeams(j - 1).BM.Ixx
                I2 = PositionedBeams(j - 1).BM.Iyy
                ' Beam rotation is stored in degrees and converted to radians here.
                Phi1 = PositionedBeams(j - 1).BM.Rotation / 360 * Math.PI * 2

                Area2 = PositionedBeams(j - 1).BM.A

                ' Rotated inertia (I1+I2)/2 + (I1−I2)/2·cos2φ plus the parallel-axis term A·y²,
                ' scaled by the modular ratio E1/E2. At φ = 0 this gives I1; at 90° it gives I2.
                Ieq = Ieq + E1 / E2 * ((I1 + I2) / 2 + (I1 - I2) / 2 * Math.Cos(2 * Phi1) + Area2 * PositionedBeams(j - 1).y ^ 2)

            Next


        End If


        Return Ieq
    End Function
    ''' <summary>
    ''' Annulus area π(D²−D0²)/4; for example, D = 50 and D0 = 0 give about 1963.5. Only external
    ''' beams (IsInternal = False) are added, each transformed by E1/E2. The result is also cached
    ''' in Aeq.
    ''' </summary>
    Public Overrides Function getA(Optional Isplugged As Boolean = False, Optional percentage As Single = 1, Optional previousSectionId As Integer = Nothing, Optional isNonPrismatic As Boolean = False)

        Aeq = Math.PI * D ^ 2 / 4 - Math.PI * D0 ^ 2 / 4

        If hasSteelBeams Then
            Dim deltaa, E2, E1 As Single
            E2 = MOD_3D_Project.Project3D.Concrete(ConcreteId).E

            For j = 1 To PositionedBeams.Count


                If PositionedBeams(j - 1).IsInternal = False Then


                    E1 = PositionedBeams(j - 1).BM.E

                    Aeq = Aeq + E1 / E2 * PositionedBeams(j - 1).BM.A

                End If

            Next
        End If

        Return Aeq
    End Function
    ''' <summary>
    ''' Same annulus as getA, but external beam areas are added as raw steel area with no modular
    ''' ratio. This also overwrites the cached Aeq.
    ''' </summary>
    Public Overrides Function getAbearing(Optional Isplugged As Boolean = False, Optional percentage As Single = 1, Optional previousSectionId As Integer = Nothing, Optional isNonPrismatic As Boolean = False)

        Aeq = Math.PI * D ^ 2 / 4 - Math.PI * D0 ^ 2 / 4

        If hasSteelBeams Then
            Dim deltaa, a1, E2, E1 As Single
            E2 = MOD_3D_Project.Project3D.Concrete(ConcreteId).E

            For j = 1 To PositionedBeams.Count


                If PositionedBeams(j - 1).IsInternal = False Then

                    Aeq = Aeq + PositionedBeams(j - 1).BM.A

                End If

            Next
        End If

        Return Aeq
    End Function

    ''' <summary>
    ''' Fills an ElasticSection with scaled area, modulus, mass and depth. getI and getD are each
    ''' passed twice because the circular section is treated as equal about both axes.
    ''' </summary>
    Public Overrides Function getElasticSection(id As Object, scaleA As Object, scaleX As Object, scaleE As Object, scaleI As Object,
                              Optional istapered As Object = False,
                              Optional ByRef previoussectionid As Object = 0,
                              Optional ByRef percentage As Object = 1)

        Dim Elasticsec As New ElasticSection
        Elasticsec.inputElastic(id, scaleA * getA(False, 1, 0, False), scaleE * getE, scaleI * getI, scaleI * getI, scaleA * getMass, scaleX * getD, scaleX * getD)

        Return Elasticsec
    End Function
    ''' <summary>
    ''' Returns 0 as soon as any external beam is found. It returns 1 when there are no beams or all
    ''' beams are internal.
    ''' </summary>
    Public Overrides Function getExternalMaterial()
        If hasSteelBeams Then
            For i = 1 To PositionedBeams.Count

                If PositionedBeams(i - 1).IsInternal = False Then
                    Return 0
                End If

            Next
            Return 1
        Else
            Return 1
        End If


    End Function
    ''' <summary>
    ''' Outer size is the larger of D and the D of each external beam that is not a RaxialFlatBar.
    ''' For example, D = 50 with such a beam of D = 60 gives 60.
    ''' </summary>
    Public Overrides Function getD(Optional percentage As Single = 1, Optional previousSectionId As Integer = Nothing, Optional isNonPrismatic As Boolean = False)
        Dim munDrebar As Object = D
        If hasSteelBeams Then

            For i = 1 To PositionedBeams.Count

                If PositionedBeams(i - 1).IsInternal = False Then
                    If PositionedBeams(i - 1).BM.Type <> SteelBeamType.RaxialFlatBar Then
                        munDrebar = Math.Max(CDbl(munDrebar), PositionedBeams(i - 1).BM.D)
                    End If
                End If
            Next
        End If

        Return munDrebar

    End Function
    ''' <summary>
    ''' Returns the default getA result, so isPlugged has no effect.
    ''' </summary>
    Function getVolume(ByRef isPlugged) As Object
        Return getA()
    End Function
    ''' <summary>
    ''' Uses the same rule as getD: D, raised to the largest D of any external non-flat-bar beam.
    ''' </summary>
    Public Overrides Function getDside(Optional percentage As Single = 1, Optional previousSectionId As Integer = Nothing, Optional tampered As Boolean = False)
        Dim munDrebar As Object = D
        If hasSteelBeams Then

            For i = 1 To PositionedBeams.Count

                If PositionedBeams(i - 1).IsInternal = False Then

                    If PositionedBeams(i - 1).BM.Type <> SteelBeamType.RaxialFlatBar Then
                        munDrebar = Math.Max(CDbl(munDrebar), PositionedBeams(i - 1).BM.D)
                    End If
                End If
            Next
        End If

        Return munDrebar
    End Function

    ''' <summary>
    ''' Starts from the circle perimeter πD (157.08 for D = 50). An external non-flat-bar beam
    ''' replaces it only when that beam's perimeter is larger.
    ''' </summary>
    Public Overrides Function getPerimeter(Optional percentage As Single = 1, Optional previousSectionId As Integer = Nothing, Optional isNonPrismatic As Boolean = False)

        Dim mun As Single = Math.PI * D

        If hasSteelBeams Then

            For i = 1 To PositionedBeams.Count

                If PositionedBeams(i - 1).IsInternal = False Then

                    If PositionedBeams(i - 1).BM.Type <> SteelBeamType.RaxialFlatBar Then
                        mun = Math.Max(mun, steelBeamPerimeter(PositionedBeams(i - 1).BM))
                    End If
                End If
            Next
        End If

        Return mun

    End Function
    ''' <summary>
    ''' The constructor sets defaults, and the copy then overwrites the geometry, materials and
    ''' names. The lists are copied element by element only when their flag is set. The cached
    ''' Ieq/Aeq and the detailed sections are not copied, so the clone builds its detailed sections
    ''' on its first GetChecks.
    ''' </summary>
    Public Overrides Function cloneMe() As Object
        Dim myclonedSection As New ConcreteCirHoSec(Name)


        myclonedSection.SectionType = SectionType
        myclonedSection.D = D
        myclonedSection.D0 = D0
        myclonedSection.hc = hc
        myclonedSection.Nlong = Nlong
        myclonedSection.Along = Along
        myclonedSection.Nbundle = Nbundle
        myclonedSection.Atrans = Atrans
        myclonedSection.Strans = Strans
        myclonedSection.nameLong = nameLong
        myclonedSection.nameTrans = nameTrans

        myclonedSection.ConcreteId = ConcreteId
        myclonedSection.SteelRebarId = SteelRebarId

        myclonedSection.hasUserDefinedReinforcement = hasUserDefinedReinforcement
        If hasUserDefinedReinforcement Then
            For i = 1 To UserRebars.Count
                myclonedSection.UserRebars.Add(MOD_ConcreteSections.copyReinforcmentLayer(UserRebars(i - 1)))
            Next
        End If

        myclonedSection.hasSteelBeams = hasSteelBeams
        If hasSteelBeams Then

            For i = 1 To PositionedBeams.Count


                myclonedSection.PositionedBeams.Add(copyPositionedSteelBeam(PositionedBeams(i - 1)))
            Next

        End If

        ' Copies this PRS into the clone's PRS, the same direction Copy is used in
        ' ParametrizationConcreteSection.
        PRS.Copy(myclonedSection.PRS)

        ' Rebuilds the clone's concrete section now that all of its fields are set.
        myclonedSection.ParametrizationConcreteSection()

        Return myclonedSection
    End Function

    ''' <summary>
    ''' Always returns 0 for this section type.
    ''' </summary>
    Public Overrides Function getOmega(Optional ByRef tampered As Object = False, Optional ByRef previousSectionid As Object = 0, Optional ByRef Li As Object = 0)
        Return 0
    End Function

#Region "Drawing"
    ''' <summary>
    ''' Passes the bar diameter derived from Along, and passes Nbundle in two argument positions, to
    ''' the cross-section renderer.
    ''' </summary>
    Public Overrides Sub DrawSection(ByRef illustration As PictureBox, ByRef graphics As Graphics, Optional percentage As Single = 1, Optional previousSectionId As Integer = Nothing, Optional isNonPrismatic As Boolean = False)
        SectionGraphics.define(illustration, illustration.BackColor, False, 0)
        SectionGraphics.inputDrawdata(D, D0, hc, Nbundle, Nlong, Math.Sqrt(Along * 4 / Math.PI), Nbundle, PositionedBeams, hasSteelBeams, hasUserDefinedReinforcement, UserRebars, PRS)
        SectionGraphics.rendering(graphics)
    End Sub

    ''' <summary>
    ''' The side view receives D converted with GeneralInfo.ConvDX, while the lengths and scales are
    ''' passed through unchanged.
    ''' </summary>
    Public Overrides Sub DrawSide(ByRef illustration As PictureBox, ByRef graphics As Graphics, ByRef mybuffer As BufferedGraphics, Lall As Single, DL As Single, Li As Single, scaleX As Single, scaleY As Single, pointofAxis As Single, Optional isNonPrismatic As Boolean = False, Optional previousSectionId As Integer = Nothing)
        SideGraphics.define(illustration, illustration.BackColor, True, mybuffer)
        SideGraphics.inputDrawdata(D * MOD_3D_Project.Project3D.GeneralInfo.ConvDX, Lall, DL, pointofAxis, Li, scaleX, scaleY)
        SideGraphics.draw()
    End Sub
#End Region

#Region "Write To XML"
    ''' <summary>
    ''' Writes one NonHelicalSection element keyed by ID. Numbers and booleans are turned into text
    ''' by VB implicit conversion. The order is scalars, user rebar layers, beams, then PRS.
    ''' </summary>
    Sub WriteToXML(ByRef x As System.Xml.XmlWriter, ByRef ID As String)
        x.WriteStartElement("NonHelicalSection")
        x.WriteAttributeString("ID", ID)

        x.WriteElementString("SectionType", SectionType)
        x.WriteElementString("UnitSystem", MOD_3D_Project.Project3D.GeneralInfo.UnitSystem)
        x.WriteElementString("Name", Name)

        x.WriteElementString("D", D)
        x.WriteElementString("D0", D0)
        x.WriteElementString("hc", hc)

        x.WriteElementString("Nlong", Nlong)
        x.WriteElementString("Along", Along)
        x.WriteElementString("Nbundle", Nbundle)
        x.WriteElementString("Atrans", Atrans)
        x.WriteElementString("Strans", Strans)
        x.WriteElementString("Ieq", Ieq)
        x.WriteElementString("Aeq", Aeq)

        'Material 
        x.WriteElementString("ConcreteId", ConcreteId)
        x.WriteElementString("SteelRebarId", SteelRebarId)

        x.WriteElementString("nameLong", nameLong)
        x.WriteElementString("nameTrans", nameTrans)

        x.WriteElementString("hasUserDefinedReinforcement", hasUserDefinedReinforcement)
        If hasUserDefinedReinforcement Then
            For j = 1 To UserRebars.Count
                WriteReinforcementLayerXML(x, ID, UserRebars(j - 1))
            Next
        End If

        x.WriteElementString("hasSteelBeams", hasSteelBeams)
        If hasSteelBeams Then
            For j = 1 To PositionedBeams.Count
                WritePositionedSteelBeamXML(PositionedBeams(j - 1), x, ID)
            Next
        End If

        PRS.WriteXML(x, "PRS")
        x.WriteEndElement()
    End Sub
    ''' <summary>
    ''' Matches child elements by LocalName and silently skips unknown ones, including SectionType
    ''' and UnitSystem. Text is converted by VB implicit conversion. Lists are appended, not
    ''' cleared, so reading into a non-empty instance adds to its existing items.
    ''' </summary>
    Sub ReadFromXML(ByRef xL As System.Xml.XmlNode)
        For Each xLine As System.Xml.XmlNode In xL.ChildNodes

            Select Case xLine.LocalName
                Case "Name"
                    Name = xLine.InnerText

                Case "D"
                    D = xLine.InnerText
                Case "D0"
                    D0 = xLine.InnerText
                Case "hc"
                    hc = xLine.InnerText

                Case "Nlong"
                    Nlong = xLine.InnerText
                Case "Along"
                    Along = xLine.InnerText
                Case "Nbundle"
                    Nbundle = xLine.InnerText
                Case "Atrans"
                    Atrans = xLine.InnerText
                Case "Strans"
                    Strans = xLine.InnerText
                Case "Ieq"
                    Ieq = xLine.InnerText
                Case "Aeq"
                    Aeq = xLine.InnerText

                    'Material 
                Case "ConcreteId"
                    ConcreteId = xLine.InnerText
                Case "SteelRebarId"
                    SteelRebarId = xLine.InnerText

                Case "nameLong"
                    nameLong = xLine.InnerText
                Case "nameTrans"
                    nameTrans = xLine.InnerText

                Case "hasSteelBeams"
                    hasSteelBeams = xLine.InnerText
                Case "PositionedSteelBeam"
                    ' Appends a blank beam first and then fills the last list element, so each
                    ' PositionedSteelBeam element yields exactly one entry.
                    PositionedBeams.Add(New MOD_ConcreteSections.PositionedSteelBeam)
                    ReadPositionedSteelBeamXML(PositionedBeams(PositionedBeams.Count - 1), xLine)

                Case "hasUserDefinedReinforcement"
                    hasUserDefinedReinforcement = xLine.InnerText
                Case "ReinforcementLayer"
                    UserRebars.Add(New MOD_ConcreteSections.ReinforcementLayer)
                    ReadReinforcementLayerXML(xLine, UserRebars(UserRebars.Count - 1))
                Case "PrestressParameters"
                    PRS.ReadXML(xLine.ChildNodes)

            End Select
        Next
        ' Rebuilds the concrete section so it reflects the values just read.
        ParametrizationConcreteSection()
    End Sub
#End Region


    ''' <summary>
    ''' Creates a fresh ConcreteSection and fills it from the fields. Top and bottom sets both get
    ''' Nlong bars of area Along at cover hc. It must be rerun after any field change, because the
    ''' checks and unit conversion read SectionConcreteSection rather than the fields.
    ''' </summary>
    Public Sub ParametrizationConcreteSection()
        'Generate Filament Sections
        SectionConcreteSection = New MOD_ConcreteSections.ConcreteSection(1)

        SectionConcreteSection.Name = Name
        SectionConcreteSection.Type = MOD_ConcreteSections.section_Type.CircularHollow

        SectionConcreteSection.ConcMatIndex = ConcreteId
        SectionConcreteSection.RebarMatIndex = SteelRebarId

        SectionConcreteSection.H = D
        SectionConcreteSection.Dinside = D0
        SectionConcreteSection.RStop(0).C = hc

        ' Replaces RStop with a new one-element array holding a new set, which the following lines
        ' then fill.
        SectionConcreteSection.RStop = New MOD_ConcreteSections.ReinforcementSet(0) {}
        SectionConcreteSection.RStop(0) = New MOD_ConcreteSections.ReinforcementSet

        SectionConcreteSection.RStop(0).R.D = Math.Sqrt(4 * Along / Math.PI)
        SectionConcreteSection.RStop(0).R.Name = nameLong
        SectionConcreteSection.RStop(0).R.Ast = Along
        SectionConcreteSection.RStop(0).N = Nlong
        SectionConcreteSection.RStop(0).C = hc

        SectionConcreteSection.RSbot(0).R.D = Math.Sqrt(4 * Along / Math.PI)
        SectionConcreteSection.RSbot(0).R.Name = nameLong
        SectionConcreteSection.RSbot(0).R.Ast = Along
        SectionConcreteSection.RSbot(0).N = Nlong
        SectionConcreteSection.RSbot(0).C = hc


        ' Transverse bar data with the diameter derived from its area, the same way as the
        ' longitudinal bars.
        SectionConcreteSection.Rv.Ast = Atrans
        SectionConcreteSection.Rv.Name = nameTrans
        SectionConcreteSection.Rv.D = Math.Sqrt(4 * Atrans / Math.PI)


        SectionConcreteSection.UseUserRebars = hasUserDefinedReinforcement
        If hasUserDefinedReinforcement Then
            ' Cleared first so the copied layers are the only user layers on the section.
            SectionConcreteSection.UserRebars.Clear()
            For ii = 1 To UserRebars.Count
                SectionConcreteSection.UserRebars.Add(copyReinforcmentLayer(UserRebars(ii - 1)))
            Next
        End If

        SectionConcreteSection.HasSteelBeams = hasSteelBeams
        If hasSteelBeams Then

            For j = 1 To PositionedBeams.Count

                SectionConcreteSection.SteelBMS.Add(copyPositionedSteelBeam(PositionedBeams(j - 1)))
            Next
        End If

        ' Copies this section's prestress parameters into the concrete section.
        PRS.Copy(SectionConcreteSection.PRS)
    End Sub
    ''' <summary>
    ''' Inverse of ParametrizationConcreteSection. Bar data is taken from the top set only, and
    ''' Nbundle and Strans are left unchanged. Both lists are cleared and then refilled, and a null
    ''' list on the source leaves them empty.
    ''' </summary>
    Friend Sub ParametrizationFromConcreteSection(ByRef concretesection As MOD_ConcreteSections.ConcreteSection)

        Name = concretesection.Name

        D = concretesection.H
        D0 = concretesection.Dinside
        hc = concretesection.RStop(0).C
        Along = concretesection.RStop(0).R.Ast
        Nlong = concretesection.RStop(0).N

        nameLong = concretesection.RStop(0).R.Name
        Atrans = concretesection.Rv.Ast
        nameTrans = concretesection.Rv.Name


        ConcreteId = concretesection.ConcMatIndex
        SteelRebarId = concretesection.RebarMatIndex

        UserRebars.Clear()
        hasUserDefinedReinforcement = concretesection.UseUserRebars
        If hasUserDefinedReinforcement Then
            If concretesection.UserRebars IsNot Nothing Then
                For i = 1 To concretesection.UserRebars.Count
                    UserRebars.Add(MOD_ConcreteSections.copyReinforcmentLayer(concretesection.UserRebars(i - 1)))
                Next
            End If
        End If


        PositionedBeams.Clear()
        hasSteelBeams = concretesection.HasSteelBeams
        If hasSteelBeams Then
            If concretesection.SteelBMS IsNot Nothing Then
                For j = 1 To concretesection.SteelBMS.Count
                    PositionedBeams.Add(copyPositionedSteelBeam(concretesection.SteelBMS(j - 1)))
                Next
            End If
        End If

        ' Copies the concrete section's prestress back into this PRS.
        concretesection.PRS.Copy(PRS)

    End Sub


    ''' <summary>
    ''' Updates material strengths and design values for the given code, then builds the detailed
    ''' section and its envelope at angle 0. It repeats this on a copy rotated by π/2. Both
    ''' envelopes use the same phimat. The result reflects SectionConcreteSection as last built, not
    ''' later field edits.
    ''' </summary>
    Public Sub ParametrizationConcreteDetailedSection(ConcCodeIndex)
        DetailedSection = New MOD_ConcreteDetailSection.ConcreteDetailedSection
        SectionConcreteSection.SetFcFy(MOD_3D_Project.Project3D.Concrete, MOD_3D_Project.Project3D.RebarSteel)
        SectionConcreteSection.Pass_Fcd_Fyd(MOD_Concrete.ConcreteCodes(ConcCodeIndex))

        DetailedSection.SetFromConcreteSection(SectionConcreteSection, 0, True, True, True, 0, True, 2, MOD_3D_Project.Project3D.Concrete, MOD_3D_Project.Project3D.RebarSteel, MOD_3D_Project.Project3D.GeneralInfo)

        ' The same material factor is taken from the GFRP design code and reused for both axis
        ' envelopes.
        Dim phimat = MOD_GRPD_Design_Codes.GFRP_DesignCode.Return_PHI_MAT(True, True)
        DetailedSection.GenerateEnvelope(MOD_3D_Project.Project3D.RebarSteel, MOD_3D_Project.Project3D.Concrete, SectionConcreteSection, MOD_Concrete.ConcreteCodes(ConcCodeIndex), phimat, MOD_3D_Project.Project3D.GeneralInfo, False, False, 0)

        SectionConcreteSectionYY = New MOD_ConcreteSections.ConcreteSection(1)
        SectionConcreteSection.Copy(SectionConcreteSectionYY)
        SectionConcreteSectionYY.SetFcFy(MOD_3D_Project.Project3D.Concrete, MOD_3D_Project.Project3D.RebarSteel)
        SectionConcreteSectionYY.Pass_Fcd_Fyd(MOD_Concrete.ConcreteCodes(ConcCodeIndex))
        DetailedSectionYY = New MOD_ConcreteDetailSection.ConcreteDetailedSection
        DetailedSectionYY.SetFromConcreteSection(SectionConcreteSectionYY, Math.PI / 2, True, True, True, 0, True, 2, MOD_3D_Project.Project3D.Concrete, MOD_3D_Project.Project3D.RebarSteel, MOD_3D_Project.Project3D.GeneralInfo)

        DetailedSectionYY.GenerateEnvelope(MOD_3D_Project.Project3D.RebarSteel, MOD_3D_Project.Project3D.Concrete, SectionConcreteSectionYY, MOD_Concrete.ConcreteCodes(ConcCodeIndex), phimat, MOD_3D_Project.Project3D.GeneralInfo, False, True, Math.PI / 2)
    End Sub
    ''' <summary>
    ''' Builds the detailed sections on first use, using the first design section's concrete code.
    ''' It then fills the one-element STRChecks array through Calculate_CombinedSTRChecks.
    ''' </summary>
    Public Function GetChecks(Myl, Fstr1)
        Dim STRChecks(0) As MOD_Concrete.Concrete_Check
        If DetailedSection Is Nothing Then
            ParametrizationConcreteDetailedSection(MOD_3D_Project.Project3D.DesignSections(0).ConcCodeIndex)
        End If

        DetailedSection.Calculate_CombinedSTRChecks(Myl, STRChecks, Fstr1, True)
        Return STRChecks
    End Function
    ''' <summary>
    ''' Unlike GetChecks, this does not build anything, so GetChecks or
    ''' ParametrizationConcreteDetailedSection must run first or DetailedSectionYY is Nothing.
    ''' </summary>
    Public Function GetChecksYY(Myl, Fstr1)
        Dim STRChecks(0) As MOD_Concrete.Concrete_Check

        DetailedSectionYY.Calculate_CombinedSTRChecks(Myl, STRChecks, Fstr1, True)
        Return STRChecks
    End Function

    ''' <summary>
    ''' Refreshes material strengths on the concrete section before returning the field itself, so
    ''' callers share this instance.
    ''' </summary>
    Public Function getConcreteSection()
        SectionConcreteSection.SetFcFy(MOD_3D_Project.Project3D.Concrete, MOD_3D_Project.Project3D.RebarSteel)
        Return SectionConcreteSection
    End Function

    ''' <summary>
    ''' Returns Nothing until the detailed sections have been built.
    ''' </summary>
    Public Function getDetailedSection()

        Return DetailedSection
    End Function

    Public Function getDetailedSectionYY()

        Return DetailedSectionYY
    End Function

    ''' <summary>
    ''' Converts the concrete section and then copies its values back into the fields.
    ''' SectionConcreteSection must be current when this is called. The detailed sections are not
    ''' rebuilt here.
    ''' </summary>
    Public Sub ModifyUnits(ByRef U As ModMain.UnitConversion, ByRef DoRound As Boolean)



        SectionConcreteSection.ModifyUnits(U, DoRound)

        ParametrizationFromConcreteSection(SectionConcreteSection)

    End Sub


    ''' <summary>
    ''' Type 0 to 3 each return a label or value. Any other Type leaves the function result at
    ''' Nothing.
    ''' </summary>
    Public Function quickSummary(Type As Integer)
        If Type = 0 Then
            quickSummary = " Section "
        ElseIf Type = 1 Then
            If hasSteelBeams And PositionedBeams.Count > 0 Then
                Dim div As String = ""
                For i = 1 To PositionedBeams.Count

                    div = div & ", " & PositionedBeams(i - 1).BM.DES

                Next

                quickSummary = "Composite Hollow Circular Concrete"
            Else
                quickSummary = "Hollow Circular Concrete"
            End If
        ElseIf Type = 2 Then
            quickSummary = "Section Dimensions"
        ElseIf Type = 3 Then
            ' For example, D = 50, D0 = 30 and UnitD "cm" give "Dout=50cm, Din=30cm".
            quickSummary = "Dout=" & D & MOD_3D_Project.Project3D.GeneralInfo.UnitD & ", Din=" & D0 & MOD_3D_Project.Project3D.GeneralInfo.UnitD
        End If

    End Function
    ''' <summary>
    ''' Returns a 3×2 array of label and value rows for shape, dimensions and reinforcement.
    ''' </summary>
    Public Overrides Function getSectionDescription(Optional istampered As Boolean = False, Optional ByRef D2 As Single = 0, Optional ByRef Tp2 As Single = 0)
        Dim mySections(2, 1) As String

        mySections(0, 0) = "Shape"
        If hasSteelBeams And PositionedBeams.Count > 0 Then
            Dim div As String = ""
            For i = 1 To PositionedBeams.Count

                ' Each beam designation is prefixed with ", ", so two beams produce "…section
                ' with, A, B".
                div = div & ", " & PositionedBeams(i - 1).BM.DES

            Next

            mySections(0, 1) = "Composite Hollow Circular Concrete section with" & div
        Else
            mySections(0, 1) = "Hollow Circular Concrete section"
        End If

        mySections(1, 0) = "Section Dimensions"
        mySections(1, 1) = "Dout=" & D & MOD_3D_Project.Project3D.GeneralInfo.UnitD & ", Din=" & D0 & MOD_3D_Project.Project3D.GeneralInfo.UnitD

        mySections(2, 0) = "Section Reinforcement"
        If hasUserDefinedReinforcement Then
            mySections(2, 1) = "User Defined"
        Else
            ' Without user layers, the reinforcement is described as count and bar name, for
            ' example "20 " followed by nameLong.
            mySections(2, 1) = Nlong & " " & nameLong
        End If
        Return mySections
    End Function

    ''' <summary>
    ''' Adds annulus area times concrete g to the area times Steel(0).g of every beam, internal or
    ''' external. The total is divided by the first design section's water g times ConvG.
    ''' </summary>
    Function getMass()
        Dim Mass As Double = Math.PI * (D ^ 2 - D0 ^ 2) / 4 * MOD_3D_Project.Project3D.Concrete(ConcreteId).g
        If hasSteelBeams Then
            For ib = 1 To PositionedBeams.Count
                Mass = Mass + MOD_3D_Project.Project3D.Steel(0).g * PositionedBeams(ib - 1).BM.A
            Next
        End If

        Return Mass / (MOD_3D_Project.Project3D.DesignSections(0).Water(0).g * MOD_3D_Project.Project3D.DesignSections(0).ProjectInfo.ConvG)
    End Function

End Class

End Namespace
