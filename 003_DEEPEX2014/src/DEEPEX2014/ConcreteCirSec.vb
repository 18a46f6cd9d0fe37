' Models a circular reinforced-concrete section, optionally composite with positioned steel
' profiles, and supplies its area, inertia, mass, depth and perimeter to the elastic and
' structural analysis. The constructor, WizardInput, ReadFromXML and
' ParametrizationFromConcreteSection set the plain fields. ParametrizationConcreteSection copies
' those fields into a MOD_ConcreteSections.ConcreteSection, so it has to run again after any field
' changes. ParametrizationConcreteDetailedSection turns that section into two detailed sections,
' at angles 0 and π/2. GetChecks and GetChecksYY then run combined strength checks on them. The
' stiffness getters scale steel profile properties by the steel-to-concrete modulus ratio, and
' WriteToXML and ReadFromXML save and load the fields under a "NonHelicalSection" element.
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Xml
Imports DEEPEX2014

Namespace DEEPEX2014
Friend Class ConcreteCirSec
    Inherits ParentSection
    Public SectionType As Integer = 0
    ''' <summary>
    ''' Outer diameter: gross area is π·D²/4 and gross inertia π·D⁴/64.
    ''' </summary>
    Public D As Double
    ''' <summary>
    ''' Cover, copied to the top and bottom bar layers as RStop(0).C and RSbot(0).C.
    ''' </summary>
    Public hc As Double
    ''' <summary>
    ''' Number of longitudinal bars; ParametrizationConcreteSection gives this count to both the top
    ''' and bottom layers.
    ''' </summary>
    Public Nlong As Single
    ''' <summary>
    ''' Area of one longitudinal bar; bar diameters elsewhere are derived as √(4·Along/π).
    ''' </summary>
    Public Along As Single
    Public Nbundle As Single
    Public Atrans As Single
    Public Strans As Single
    ''' <summary>
    ''' Scratch results: each call to getI or getIz overwrites Ieq, and each call to getA or
    ''' getAbearing overwrites Aeq, so the stored value is whatever was computed last.
    ''' </summary>
    Public Ieq, Aeq As Single
    Public ConcreteId As Integer
    Public SteelRebarId As Integer
    Public nameLong As String
    Public nameTrans As String
    Public ShearSpace As Double
    Public sh As Double
    ''' <summary>
    ''' Built by ParametrizationConcreteSection; the two detailed sections and the YY copy are built
    ''' by ParametrizationConcreteDetailedSection.
    ''' </summary>
    Friend SectionConcreteSection As MOD_ConcreteSections.ConcreteSection
    Friend DetailedSection As MOD_ConcreteDetailSection.ConcreteDetailedSection
    Friend SectionConcreteSectionYY As MOD_ConcreteSections.ConcreteSection
    Friend DetailedSectionYY As MOD_ConcreteDetailSection.ConcreteDetailedSection
    Public hasUserDefinedReinforcement As Boolean
    Public UserRebars As New List(Of MOD_ConcreteSections.ReinforcementLayer)
    Public hasSteelBeams As Boolean
    Public PositionedBeams As New List(Of MOD_ConcreteSections.PositionedSteelBeam)
    Public SectionGraphics As New GraphicsConcreteCircular
    Public SideGraphics As New GraphicsConcreteCircularSide
    Public PRS As New MOD_ConcreteSections.PrestressParameters
    Public numVertex As Integer = 99
    Public numIndices As Integer = 96
    Public numSideNdices As Integer = 192
    Public numWireIndices As Integer = 64
    Public numWireSideIndices As Integer = 64
    ''' <summary>
    ''' Defaults take the longitudinal bar from Rebars(5) and the transverse bar from Rebars(2), so
    ''' that table needs at least six entries.
    ''' </summary>
    Public Sub New(ByVal name)
        Me.Name = name
        Me.ConcreteId = 0
        nameLong = MOD_Concrete.Rebars(5).Name
        nameTrans = MOD_Concrete.Rebars(2).Name
        Me.SteelRebarId = 0
        D = 50
        hc = 5
        Nlong = 10
        Along = MOD_Concrete.Rebars(5).Ast 'Rebar Aria
        Nbundle = 1
        Atrans = MOD_Concrete.Rebars(2).Ast 'Rebar Aria
        Strans = 10
        ShearSpace = 6
        ' Builds SectionConcreteSection at once, so it is never Nothing after construction.
        ParametrizationConcreteSection()
    End Sub

    ''' <summary>
    ''' Clamps the material indexes only from above. For example, ConcreteId 4 with Concrete bounded
    ''' 0..2 becomes 2; negative indexes are left as they are.
    ''' </summary>
    Public Overrides Function CheckMaterialIndexes()
        SteelRebarId = Math.Min(SteelRebarId, Project3D.RebarSteel.GetUpperBound(0))
        ConcreteId = Math.Min(ConcreteId, Project3D.Concrete.GetUpperBound(0))
        Return Nothing
    End Function

    Public Overrides Function getE()
        Return Project3D.Concrete(ConcreteId).E
    End Function
    Public Overrides Function getI(Optional ByVal percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal isNonPrismatic As Boolean = False)
        Dim WW As Single
        Dim II, JJ, ANG, AR, AA As Single
        Dim I As Integer
        ' Gross circle inertia. For example, D = 50 gives π·6,250,000/64 ≈ 306,796.
        Ieq = System.Math.PI * D ^ 4 / 64
        If Me.hasSteelBeams Then

            ' Concrete modulus; II/WW is each profile's modular ratio, which turns steel inertia
            ' into concrete-equivalent inertia.
            WW = Project3D.Concrete(ConcreteId).E
            For I = 1 To Me.PositionedBeams.Count
                II = Me.PositionedBeams(I - 1).BM.E
                JJ = Me.PositionedBeams(I - 1).BM.Ixx
                AR = Me.PositionedBeams(I - 1).BM.Iyy
                ' Profile rotation is stored in degrees and converted to radians here.
                ANG = Me.PositionedBeams(I - 1).BM.Rotation / 360 * Math.PI * 2
                AA = Me.PositionedBeams(I - 1).BM.A
                ' Rotated-axis inertia (Ixx+Iyy)/2 + (Ixx−Iyy)/2·cos2θ plus the parallel-axis term
                ' A·y², scaled by the modular ratio. With Ixx=100, Iyy=40 and rotation 90°,
                ' cos180° = −1 gives 70−30 = 40, which is Iyy. Unlike getA, internal profiles are
                ' included.
                Ieq = Ieq + II / WW * ((JJ + AR) / 2 + (JJ - AR) / 2 * Math.Cos(2 * ANG) + AA * Me.PositionedBeams(I - 1).y ^ 2)
            Next I

        End If
        Return (Ieq)
    End Function
    ''' <summary>
    ''' Same as getI about the other axis, and it writes the shared Ieq field, so calling it
    ''' replaces the value getI left.
    ''' </summary>
    Public Overrides Function getIz(Optional ByVal percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal isNonPrismatic As Boolean = False)
        Dim WW As Single
        Dim II, JJ, ANG, AR, AA As Single
        Dim I As Integer
        Ieq = System.Math.PI * D ^ 4 / 64
        If Me.hasSteelBeams Then

            WW = Project3D.Concrete(ConcreteId).E
            For I = 1 To Me.PositionedBeams.Count
                II = Me.PositionedBeams(I - 1).BM.E
                JJ = Me.PositionedBeams(I - 1).BM.Ixx
                AR = Me.PositionedBeams(I - 1).BM.Iyy
                ' The same formula with 90° added, so each profile contributes its other principal
                ' inertia. The offset term uses x.
                ANG = (90 + Me.PositionedBeams(I - 1).BM.Rotation) / 360 * Math.PI * 2
                AA = Me.PositionedBeams(I - 1).BM.A
                Ieq = Ieq + II / WW * ((JJ + AR) / 2 + (JJ - AR) / 2 * Math.Cos(2 * ANG) + AA * Me.PositionedBeams(I - 1).x ^ 2)
            Next I

        End If
        Return (Ieq)
    End Function

    ''' <summary>
    ''' Concrete-equivalent area: the gross circle plus each external profile's area times
    ''' Esteel/Econcrete. For example, E 210000 against 30000 with A = 10 adds 70. Internal profiles
    ''' add nothing.
    ''' </summary>
    Public Overrides Function getA(Optional ByVal Isplugged As Boolean = False, Optional ByVal percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal isNonPrismatic As Boolean = False)
        '_________________________________________________________________________________
        Dim WW As Single
        Dim I As Integer, AA As Single
        'EA=Sum(EiAi)           
        Aeq = System.Math.PI * D ^ 2 / 4
        If Me.hasSteelBeams Then

            WW = Project3D.Concrete(ConcreteId).E
            For I = 1 To Me.PositionedBeams.Count
                If Not Me.PositionedBeams(I - 1).IsInternal Then
                    AA = Me.PositionedBeams(I - 1).BM.E
                    Aeq = Aeq + AA / WW * Me.PositionedBeams(I - 1).BM.A
                End If
            Next I

        End If
        '_________________________________________________________________________________
        Return Aeq
    End Function
    ''' <summary>
    ''' Weight per length of the gross circle, using the concrete g, plus the area of every profile,
    ''' internal ones included, times Steel(0).g. The total is divided by the water g of design
    ''' section 0 times its ConvG.
    ''' </summary>
    Public Function getMass()
        '_________________________________________________________________________________
        Dim I As Integer
        Dim MassLESS As Double = System.Math.PI * D ^ 2 / 4 * Project3D.Concrete(ConcreteId).g
        If Me.hasSteelBeams Then

            For I = 1 To Me.PositionedBeams.Count

                MassLESS = MassLESS + Project3D.Steel(0).g * Me.PositionedBeams(I - 1).BM.A

            Next I

        End If
        '_________________________________________________________________________________
        Return MassLESS / (Project3D.DesignSections(0).Water(0).g * Project3D.DesignSections(0).ProjectInfo.ConvG)
    End Function
    ''' <summary>
    ''' Like getA, but external profile areas are added as they are, with no modular-ratio scaling.
    ''' </summary>
    Public Overrides Function getAbearing(Optional ByVal Isplugged As Boolean = False, Optional ByVal percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal isNonPrismatic As Boolean = False)
        '_________________________________________________________________________________
        Dim WW As Single
        Dim I As Integer
        Aeq = System.Math.PI * D ^ 2 / 4
        If Me.hasSteelBeams Then

            WW = Project3D.Concrete(ConcreteId).E
            For I = 1 To Me.PositionedBeams.Count
                If Not Me.PositionedBeams(I - 1).IsInternal Then
                    Aeq = Aeq + Me.PositionedBeams(I - 1).BM.A
                End If
            Next I

        End If
        '_________________________________________________________________________________
        Return Aeq
    End Function



    ''' <summary>
    ''' Always 0 for this section, whatever the arguments.
    ''' </summary>
    Public Overrides Function getOmega(Optional ByRef tampered As Object = False, Optional ByRef previousSectionid As Object = 0, Optional ByRef Li As Object = 0)
        Return 0
    End Function
    Public Overrides Function getElasticSection(id As Object, scaleA As Object, scaleX As Object, scaleE As Object, scaleI As Object, Optional ByVal istapered As Object = False, Optional ByRef previoussectionid As Object = 0, Optional ByRef percentage As Object = 1)
        Dim elas As New ElasticSection
        ' getI is passed for both inertias and getD for both depths, so the elastic section gets
        ' the same values about both axes. Mass is scaled with scaleA. These calls also refresh
        ' Ieq and Aeq.
        elas.inputElastic(id, scaleA * getA, scaleE * getE, scaleI * getI, scaleI * getI, scaleA * getMass, scaleX * getD, scaleX * getD)

        Return elas
    End Function
    ''' <summary>
    ''' Returns 0 as soon as any external profile exists; it returns 1 when all profiles are
    ''' internal, when the list is empty, or when hasSteelBeams is off.
    ''' </summary>
    Public Overrides Function getExternalMaterial()
        If Me.hasSteelBeams Then
            For I As Integer = 1 To Me.PositionedBeams.Count
                If Not Me.PositionedBeams(I - 1).IsInternal Then
                    Return 0
                End If
            Next
            Return 1
        End If
        '_________________________________________________________________________________
        Return 1
    End Function


    ''' <summary>
    ''' Equivalent depth is the larger of D and the depth of any external profile whose Type is not
    ''' 0. For example, D = 50 with an external profile of depth 60 gives 60.
    ''' </summary>
    Public Overrides Function getD(Optional ByVal percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal isNonPrismatic As Boolean = False)
        '_________________________________________________________________________________
        Dim A
        A = D
        If Me.hasSteelBeams Then
            For I As Integer = 1 To Me.PositionedBeams.Count
                If (Not Me.PositionedBeams(I - 1).IsInternal) Then
                    If (Me.PositionedBeams(I - 1).BM.Type <> 0) Then
                        A = Math.Max(CDbl(A), Me.PositionedBeams(I - 1).BM.D)
                    End If
                End If
            Next
        End If
        '_________________________________________________________________________________
        Return (A)     'Diametro equivalente
    End Function

    ''' <summary>
    ''' Same rule as getD, applied to the side view.
    ''' </summary>
    Public Overrides Function getDside(Optional ByVal percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal tampered As Boolean = False)
        '_________________________________________________________________________________
        Dim A
        A = D
        If Me.hasSteelBeams Then
            For I As Integer = 1 To Me.PositionedBeams.Count
                If (Not Me.PositionedBeams(I - 1).IsInternal) Then
                    If (Me.PositionedBeams(I - 1).BM.Type <> 0) Then
                        A = Math.Max(CDbl(A), Me.PositionedBeams(I - 1).BM.D)
                    End If
                End If
            Next
        End If
        '_________________________________________________________________________________
        Return (A)     'Diametro equivalente
    End Function

    ''' <summary>
    ''' Larger of the circle perimeter π·D (157.08 for D = 50) and steelBeamPerimeter of any
    ''' external profile whose Type is not 0.
    ''' </summary>
    Public Overrides Function getPerimeter(Optional ByVal percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal isNonPrismatic As Boolean = False)
        '_________________________________________________________________________________
        Dim A As Single
        A = System.Math.PI * D
        If Me.hasSteelBeams Then
            For I As Integer = 1 To Me.PositionedBeams.Count
                If (Not Me.PositionedBeams(I - 1).IsInternal) Then
                    If (Me.PositionedBeams(I - 1).BM.Type <> 0) Then
                        A = Math.Max(A, steelBeamPerimeter(Me.PositionedBeams(I - 1).BM))
                    End If
                End If
            Next
        End If
        '_________________________________________________________________________________
        Return (A)
    End Function


    ''' <summary>
    ''' The constructor first loads the table defaults, then every stored field is overwritten.
    ''' Lists are copied element by element with the copy helpers, and only when their flag is set.
    ''' Detailed sections are not carried over, so the clone rebuilds them when GetChecks first
    ''' runs.
    ''' </summary>
    Public Overrides Function cloneMe()
        Dim I As Integer
        Dim tempsection As New ConcreteCirSec(Name)
        tempsection.SectionType = Me.SectionType
        tempsection.D = Me.D
        tempsection.hc = Me.hc
        tempsection.Nlong = Me.Nlong
        tempsection.Along = Me.Along
        tempsection.Nbundle = Me.Nbundle
        tempsection.Atrans = Me.Atrans
        tempsection.Strans = Me.Strans
        tempsection.nameLong = Me.nameLong
        tempsection.nameTrans = Me.nameTrans
        tempsection.ConcreteId = Me.ConcreteId
        tempsection.SteelRebarId = Me.SteelRebarId
        tempsection.ShearSpace = Me.ShearSpace
        tempsection.sh = Me.sh

        tempsection.hasUserDefinedReinforcement = Me.hasUserDefinedReinforcement
        If (Me.hasUserDefinedReinforcement) Then
            For I = 1 To Me.UserRebars.Count
                tempsection.UserRebars.Add(copyReinforcmentLayer(Me.UserRebars(I - 1)))
            Next
        End If
        tempsection.hasSteelBeams = Me.hasSteelBeams
        If (Me.hasSteelBeams) Then
            For I = 1 To Me.PositionedBeams.Count
                tempsection.PositionedBeams.Add(copyPositionedSteelBeam(Me.PositionedBeams(I - 1)))
            Next
        End If
        ' Copies this section's prestress values into the clone.
        Me.PRS.Copy(tempsection.PRS)
        ' Rebuilds the clone's derived ConcreteSection from the copied fields; without this it
        ' would still hold the constructor defaults.
        tempsection.ParametrizationConcreteSection()
        Return tempsection
    End Function

    ''' <summary>
    ''' Returns the concrete-equivalent area from getA; isPlugged is not used.
    ''' </summary>
    Public Function getVolume(ByRef isPlugged) As Object
        Return Me.getA
    End Function

    'Draw section-----------------------
    Public Overrides Sub DrawSection(ByRef illustration As PictureBox, ByRef graphics As System.Drawing.Graphics, Optional ByVal percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal isNonPrismatic As Boolean = False)
        SectionGraphics.define(illustration, illustration.BackColor)
        ' Bar diameter for drawing is √(4·Along/π). For example, Along = 3.1416 draws a bar of
        ' diameter 2.
        SectionGraphics.inputDrawdata(D, hc, Nbundle, Nlong, Math.Sqrt(Along * 4 / Math.PI), Nbundle, Me.PositionedBeams, Me.hasSteelBeams, Me.hasUserDefinedReinforcement, UserRebars)
        SectionGraphics.rendering(graphics)
    End Sub
    Public Overrides Sub DrawSide(ByRef illustration As PictureBox, ByRef graphics As System.Drawing.Graphics, ByRef mybuffer As BufferedGraphics, ByVal Lall As Single, ByVal DL As Single, ByVal Li As Single, ByVal scaleX As Single, ByVal scaleY As Single, ByVal pointofAxis As Single, Optional ByVal isNonPrismatic As Boolean = False, Optional ByVal previousSectionId As Integer = 0)
        SideGraphics.define(illustration, illustration.BackColor, True, mybuffer)

        ' The diameter is scaled by ConvDX before side drawing, while the lengths are passed as
        ' given.
        SideGraphics.inputDrawdata(D * Project3D.GeneralInfo.ConvDX, Lall, DL, pointofAxis, Li, scaleX, scaleY)

        SideGraphics.draw()
    End Sub
    ''' <summary>
    ''' Child elements are written in a fixed order, but ReadFromXML matches them by name, so
    ''' reading does not depend on that order.
    ''' </summary>
    Public Sub WriteToXML(ByRef x As XmlWriter, ByRef ID As String)
        x.WriteStartElement("NonHelicalSection")
        x.WriteAttributeString("ID", ID)
        x.WriteElementString("SectionType", CStr(Me.SectionType))
        'write units of measure
        x.WriteElementString("UnitSystem", CStr(Project3D.GeneralInfo.UnitSystem))
        'name of the beam
        x.WriteElementString("Name", Me.Name)
        x.WriteElementString("D", Me.D)
        x.WriteElementString("hc", Me.hc)
        x.WriteElementString("Nlong", Me.Nlong)
        x.WriteElementString("Along", Me.Along)
        x.WriteElementString("Nbundle", Me.Nbundle)
        x.WriteElementString("Atrans", Me.Atrans)
        x.WriteElementString("Strans", Me.Strans)
        x.WriteElementString("Ieq", Me.Ieq)
        x.WriteElementString("Aeq", Me.Aeq)
        x.WriteElementString("ConcreteId", Me.ConcreteId)
        x.WriteElementString("SteelRebarId", Me.SteelRebarId)
        x.WriteElementString("nameLong", Me.nameLong)
        x.WriteElementString("nameTrans", Me.nameTrans)
        x.WriteElementString("Sh", CStr(Me.sh))
        x.WriteElementString("ShearSpace", CStr(Me.ShearSpace))
        'Save UserRebars
        x.WriteElementString("hasUserDefinedReinforcement", CStr(Me.hasUserDefinedReinforcement))
        ' Reinforcement layers and steel profiles are written only when their flags are set, each
        ' right after its flag element.
        If (Me.hasUserDefinedReinforcement) Then
            For I As Integer = 1 To Me.UserRebars.Count
                WriteReinforcementLayerXML(x, ID, Me.UserRebars(I - 1))
            Next
        End If
        'Save  pre-defined cross-sections
        x.WriteElementString("hasSteelBeams", CStr(Me.hasSteelBeams))
        If (Me.hasSteelBeams) Then
            For I As Integer = 1 To Me.PositionedBeams.Count
                WritePositionedSteelBeamXML(Me.PositionedBeams(I - 1), x, ID)
            Next
        End If
        'Write Prestress Parameters of Beam section
        Me.PRS.WriteXML(x, "PRS")
        x.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Appends to UserRebars and PositionedBeams without clearing them, so it expects a freshly
    ''' constructed section with empty lists. Both "ShearSpace" and "Sv" set ShearSpace, and
    ''' whichever comes later in the node wins.
    ''' </summary>
    Public Sub ReadFromXML(ByRef xL As XmlNode)
        Dim xf As XmlNode
        For Each xf In xL.ChildNodes()
            Select Case xf.LocalName
                Case "Name"
                    Me.Name = xf.InnerText
                Case "D"
                    Me.D = CDbl(xf.InnerText)
                Case "hc"
                    Me.hc = CDbl(xf.InnerText)
                Case "Nlong"
                    Me.Nlong = CSng(xf.InnerText)
                Case "Along"
                    Me.Along = CSng(xf.InnerText)
                Case "Nbundle"
                    Me.Nbundle = CSng(xf.InnerText)
                Case "Atrans"
                    Me.Atrans = CSng(xf.InnerText)
                Case "Strans"
                    Me.Strans = CSng(xf.InnerText)
                Case "Ieq"
                    Me.Ieq = CSng(xf.InnerText)
                Case "Aeq"
                    Me.Aeq = CSng(xf.InnerText)
                Case "ConcreteId"
                    Me.ConcreteId = CInt(xf.InnerText)
                Case "SteelRebarId"
                    Me.SteelRebarId = CInt(xf.InnerText)
                Case "nameLong"
                    Me.nameLong = xf.InnerText
                Case "nameTrans"
                    Me.nameTrans = xf.InnerText
                Case "ShearSpace"
                    Me.ShearSpace = CDbl(xf.InnerText)
                Case "hasSteelBeams"
                    Me.hasSteelBeams = CBool(xf.InnerText)
                Case "Sh"
                    Me.sh = CDbl(xf.InnerText)
                Case "Sv"
                    Me.ShearSpace = CDbl(xf.InnerText)
                Case "PositionedSteelBeam"
                    ' A Nothing slot is appended first and ReadPositionedSteelBeamXML is handed
                    ' that last slot to fill.
                    Me.PositionedBeams.Add(Nothing)
                    ReadPositionedSteelBeamXML(Me.PositionedBeams(Me.PositionedBeams.Count - 1), xf)
                Case "hasUserDefinedReinforcement"
                    Me.hasUserDefinedReinforcement = CBool(xf.InnerText)
                Case "ReinforcementLayer"
                    Me.UserRebars.Add(New MOD_ConcreteSections.ReinforcementLayer)
                    ReadReinforcementLayerXML(xf, Me.UserRebars(Me.UserRebars.Count - 1))
                Case "PrestressParameters"
                    Me.PRS.ReadXML(xf.ChildNodes)
            End Select
        Next
        Dim ast As Double
        ' After loading, bar areas are refreshed from the Rebars table by name whenever the table
        ' gives a positive area that differs from the stored one. For example, a stored 2.00 with
        ' a table value of 2.01 becomes 2.01.
        ast = RebarFrom(Rebars, nameLong).Ast
        If ast > 0 And ast <> Along Then
            Along = ast
        End If
        ast = RebarFrom(Rebars, nameTrans).Ast
        If ast > 0 And ast <> Atrans Then
            Atrans = ast
        End If
        ' Rebuilds the derived ConcreteSection so that it matches the loaded fields.
        ParametrizationConcreteSection()
    End Sub

    ''' <summary>
    ''' Creates a new ConcreteSection on every call, so repeated calls do not build up layers or
    ''' profiles from earlier calls. Top and bottom layers both get Nlong bars of area Along.
    ''' </summary>
    Public Sub ParametrizationConcreteSection()
        Dim I As Integer
        Me.SectionConcreteSection = New MOD_ConcreteSections.ConcreteSection(1)
        Me.SectionConcreteSection.Name = Me.Name
        Me.SectionConcreteSection.Type = 4
        Me.SectionConcreteSection.ConcMatIndex = Me.ConcreteId
        Me.SectionConcreteSection.RebarMatIndex = Me.SteelRebarId
        Me.SectionConcreteSection.H = Me.D
        Me.SectionConcreteSection.RStop(0).C = Me.hc
        ' For example, Along = 4.909 gives √(4·4.909/π) = √6.25 = 2.5.
        Me.SectionConcreteSection.RStop(0).R.D = Math.Sqrt(4 * Me.Along / Math.PI)
        Me.SectionConcreteSection.RStop(0).R.Name = Me.nameLong
        Me.SectionConcreteSection.RStop(0).R.Ast = Me.Along
        Me.SectionConcreteSection.RStop(0).N = Me.Nlong
        Me.SectionConcreteSection.RStop(0).C = Me.hc
        Me.SectionConcreteSection.RSbot(0).R.D = Math.Sqrt(4 * Me.Along / Math.PI)
        Me.SectionConcreteSection.RSbot(0).R.Name = Me.nameLong
        Me.SectionConcreteSection.RSbot(0).R.Ast = Me.Along
        Me.SectionConcreteSection.RSbot(0).N = Me.Nlong
        Me.SectionConcreteSection.RSbot(0).C = Me.hc
        Me.SectionConcreteSection.Rv.Ast = Me.Atrans
        Me.SectionConcreteSection.Rv.Name = Me.nameTrans
        Me.SectionConcreteSection.Rv.D = Math.Sqrt(4 * Me.Atrans / Math.PI)
        Me.SectionConcreteSection.Sv = Me.ShearSpace
        Me.SectionConcreteSection.Sh = Me.sh
        'Assign Reinforcemente Layers
        Me.SectionConcreteSection.UseUserRebars = Me.hasUserDefinedReinforcement
        ' User layers are copied into the derived section only when the flag is set; otherwise
        ' UseUserRebars = False tells it to use the regular layers.
        If (Me.hasUserDefinedReinforcement) Then
            Me.SectionConcreteSection.UserRebars.Clear()
            For I = 1 To Me.UserRebars.Count
                Me.SectionConcreteSection.UserRebars.Add(copyReinforcmentLayer(Me.UserRebars(I - 1)))
            Next
        End If
        Me.SectionConcreteSection.HasSteelBeams = Me.hasSteelBeams
        If Me.hasSteelBeams Then
            For I = 1 To Me.PositionedBeams.Count
                Me.SectionConcreteSection.SteelBMS.Add(copyPositionedSteelBeam(Me.PositionedBeams(I - 1)))
            Next
        End If
        Me.PRS.Copy(Me.SectionConcreteSection.PRS)
    End Sub
    ''' <summary>
    ''' Reverse of ParametrizationConcreteSection. Longitudinal data come only from RStop(0), so any
    ''' differing bottom layer is ignored. Nbundle and Strans are not touched.
    ''' </summary>
    Friend Sub ParametrizationFromConcreteSection(ByRef concretesection As MOD_ConcreteSections.ConcreteSection)
        Me.Name = concretesection.Name
        Me.D = concretesection.H
        Me.hc = concretesection.RStop(0).C
        Me.Along = concretesection.RStop(0).R.Ast
        Me.Nlong = concretesection.RStop(0).N
        Me.nameLong = concretesection.RStop(0).R.Name
        Me.Atrans = concretesection.Rv.Ast
        Me.nameTrans = concretesection.Rv.Name
        Me.ConcreteId = concretesection.ConcMatIndex
        Me.SteelRebarId = concretesection.RebarMatIndex
        Me.ShearSpace = concretesection.Sv
        Me.sh = concretesection.Sh
        'copy user defined section
        concretesection.Copy(Me.SectionConcreteSection)
        ' The lists are cleared before refilling, so repeated calls do not duplicate layers or
        ' profiles.
        Me.UserRebars.Clear()
        Me.hasUserDefinedReinforcement = concretesection.UseUserRebars
        If (Me.hasUserDefinedReinforcement) Then
            If (concretesection.UserRebars IsNot Nothing) Then
                For I As Integer = 1 To concretesection.UserRebars.Count
                    Me.UserRebars.Add(copyReinforcmentLayer(concretesection.UserRebars(I - 1)))
                Next
            End If
        End If

        Me.PositionedBeams.Clear()
        Me.hasSteelBeams = concretesection.HasSteelBeams
        If (Me.hasSteelBeams) Then
            If (concretesection.SteelBMS IsNot Nothing) Then
                For I As Integer = 1 To concretesection.SteelBMS.Count
                    Me.PositionedBeams.Add(copyPositionedSteelBeam(concretesection.SteelBMS(I - 1)))
                Next
            End If
        End If
        concretesection.PRS.Copy(PRS)
    End Sub

    ''' <summary>
    ''' Sets only the plain fields and does not rebuild SectionConcreteSection;
    ''' ParametrizationConcreteSection has to run afterwards before the derived section reflects
    ''' them. The transverse bar is reset to Rebars(0).
    ''' </summary>
    Friend Sub WizardInput(ByVal H, ByVal hc, ByVal Along, ByVal Nlong, ByVal namelong, ByVal concreteId, ByVal steelrebarId)
        Me.D = H
        Me.hc = hc
        Me.Along = Along
        Me.Nlong = Nlong
        Me.nameLong = namelong
        Me.Atrans = MOD_Concrete.Rebars(0).Ast
        Me.nameTrans = MOD_Concrete.Rebars(0).Name
        Me.ConcreteId = concreteId
        Me.SteelRebarId = steelrebarId
        ' A single bar becomes one user-defined layer with one bar at (0,0), the section centre,
        ' instead of the regular layout.
        If Nlong = 1 Then
            Me.hasUserDefinedReinforcement = True
            UserRebars.Clear()
            Dim rebarl As New MOD_ConcreteSections.ReinforcementLayer

            rebarl.X1 = 0
            rebarl.Y1 = 0
            rebarl.nBars = 1
            rebarl.R.D = Math.Sqrt(4 * Along / Math.PI)
            rebarl.R.Name = namelong
            rebarl.R.Ast = Along
            UserRebars.Add(rebarl)
        Else
            Me.hasUserDefinedReinforcement = False
        End If
        Me.hasSteelBeams = False
    End Sub
    ''' <summary>
    ''' Needs SectionConcreteSection to be built already. It sets material strengths, then design
    ''' strengths for the chosen code. It builds the main detailed section at angle 0 with its
    ''' envelope, and a copy turned to π/2 for the YY checks.
    ''' </summary>
    Public Sub ParametrizationConcreteDetailedSection(ByVal ConcCodeIndex)
        DetailedSection = New MOD_ConcreteDetailSection.ConcreteDetailedSection
        Dim Phi_Mat As Double
        Phi_Mat = MOD_GRPD_Design_Codes.GFRP_DesignCode.Return_PHI_MAT(True, True)
        Me.SectionConcreteSection.SetFcFy(Project3D.Concrete, Project3D.RebarSteel)
        Me.SectionConcreteSection.Pass_Fcd_Fyd(MOD_Concrete.ConcreteCodes(ConcCodeIndex))
        Me.DetailedSection.SetFromConcreteSection(Me.SectionConcreteSection, 0.0#, True, True, True, 0, True, 2, Project3D.Concrete, Project3D.RebarSteel, Project3D.GeneralInfo)
        Me.DetailedSection.GenerateEnvelope(Project3D.RebarSteel, Project3D.Concrete, Me.SectionConcreteSection, MOD_Concrete.ConcreteCodes(ConcCodeIndex), Phi_Mat, Project3D.GeneralInfo, False, False, 0)

        Me.SectionConcreteSectionYY = New MOD_ConcreteSections.ConcreteSection(1)
        Me.SectionConcreteSection.Copy(Me.SectionConcreteSectionYY)
        Me.SectionConcreteSectionYY.SetFcFy(Project3D.Concrete, Project3D.RebarSteel)
        Me.SectionConcreteSectionYY.Pass_Fcd_Fyd(MOD_Concrete.ConcreteCodes(ConcCodeIndex))

        Me.DetailedSectionYY = New MOD_ConcreteDetailSection.ConcreteDetailedSection
        'For safecheck use normal bending
        'Composite_SectionBending not ok for concrete cracking
        Me.DetailedSectionYY.SetFromConcreteSection(Me.SectionConcreteSectionYY, Math.PI / 2, True, True, True, 0, True, 2, Project3D.Concrete, Project3D.RebarSteel, Project3D.GeneralInfo)


        ' I3 stays True when there are no profiles or every profile has BM.Type 1 or 5. In that
        ' case the YY envelope is copied from the main one instead of being generated again.
        Dim I3 As Boolean = True
        If Me.SectionConcreteSection.SteelBMS.Count > 0 Then
            If Me.SectionConcreteSection.HasSteelBeams Then
                For Each B As MOD_ConcreteSections.PositionedSteelBeam In Me.SectionConcreteSection.SteelBMS
                    If Not (B.BM.Type = 1) And Not (B.BM.Type = 5) Then
                        I3 = False
                        Exit For
                    End If
                Next
            End If

        End If
        If I3 Then
            Array_Copy(Me.DetailedSection.Menv, Me.DetailedSectionYY.Menv)
            Array_Copy(Me.DetailedSection.Nenv, Me.DetailedSectionYY.Nenv)
        Else
            Me.DetailedSectionYY.GenerateEnvelope(Project3D.RebarSteel, Project3D.Concrete, Me.SectionConcreteSectionYY, MOD_Concrete.ConcreteCodes(ConcCodeIndex), Phi_Mat, Project3D.GeneralInfo, False, True, Math.PI / 2)
        End If
    End Sub
    ''' <summary>
    ''' Builds the detailed sections on first use with the code index of design section 0. The
    ''' results come back in the one-element array C, which Calculate_CombinedSTRChecks fills.
    ''' </summary>
    Public Function GetChecks(ByVal Myl, ByVal Fstr1)
        Dim C(0) As MOD_Concrete.Concrete_Check
        If Me.DetailedSection Is Nothing Then
            Me.ParametrizationConcreteDetailedSection(Project3D.DesignSections(0).ConcCodeIndex)
        End If
        Me.DetailedSection.Calculate_CombinedSTRChecks(Myl, C, Fstr1, True)
        Return C
    End Function
    ''' <summary>
    ''' Builds nothing itself, so DetailedSectionYY must already exist from GetChecks or
    ''' ParametrizationConcreteDetailedSection.
    ''' </summary>
    Public Function GetChecksYY(ByVal Myl, ByVal Fstr1)
        Dim C(0) As MOD_Concrete.Concrete_Check
        Me.DetailedSectionYY.Calculate_CombinedSTRChecks(Myl, C, Fstr1, True)
        Return C
    End Function

    ''' <summary>
    ''' Refreshes strengths, depth and cover before returning the live object, not a copy, so the
    ''' caller's edits affect this section. With UnitSystem 6, H is rounded to 6 decimals.
    ''' </summary>
    Public Function getConcreteSection()
        Me.SectionConcreteSection.SetFcFy(Project3D.Concrete, Project3D.RebarSteel)
        Me.SectionConcreteSection.H = Me.D
        Me.SectionConcreteSection.RStop(0).C = Me.hc
        If Project3D.GeneralInfo.UnitSystem = 6 Then     'Inch
            Me.SectionConcreteSection.H = Math.Round(Me.SectionConcreteSection.H, 6)
        End If
        Return Me.SectionConcreteSection
    End Function
    Public Function getDetailedSection()
        Return Me.DetailedSection
    End Function
    Public Function getDetailedSectionYY()
        Return Me.DetailedSectionYY
    End Function
    ''' <summary>
    ''' Converts the derived section's units, then reads the fields back from it, so the plain
    ''' fields follow the converted values.
    ''' </summary>
    Public Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean)
        Me.SectionConcreteSection.ModifyUnits(U, DoRound)
        Me.ParametrizationFromConcreteSection(Me.SectionConcreteSection)
    End Sub
    ''' <summary>
    ''' Appends one profile and turns the flag on. Its position is left at the default of a new
    ''' PositionedSteelBeam, and the derived section is not rebuilt.
    ''' </summary>
    Friend Sub WizardInputSteel(ByRef beam As MOD_SteelBeams.SteelBeam, ByRef internal As Boolean)
        Dim a As MOD_ConcreteSections.PositionedSteelBeam
        Me.hasSteelBeams = True
        a = New MOD_ConcreteSections.PositionedSteelBeam
        a.BM = beam
        a.IsInternal = internal

        Me.PositionedBeams.Add(a)
    End Sub
    ''' <summary>
    ''' Type 0 to 3 choose a label; any other value returns Nothing.
    ''' </summary>
    Public Function quickSummary(ByVal Type As Integer)
        Dim A As String
        If Type = 0 Then
            A = " Section "
        ElseIf Type = 1 Then
            If Me.hasSteelBeams And Me.PositionedBeams.Count > 0 Then
                Dim K As String
                K = ""
                For I As Integer = 1 To Me.PositionedBeams.Count
                    K = K & ", " & Me.PositionedBeams(I - 1).BM.DES
                Next
                A = "Composite Circular Concrete"
            Else
                A = " Circular Concrete "
            End If

        ElseIf Type = 2 Then
            A = "Section Dimensions"
        ElseIf Type = 3 Then
            A = "D=" & CStr(D) & Project3D.GeneralInfo.UnitD

        End If
        Return A
    End Function
    ''' <summary>
    ''' Returns a 3×2 table of label and value. For example, Nlong = 10 without user layers gives
    ''' "10 " followed by nameLong in the reinforcement row.
    ''' </summary>
    Public Overrides Function getSectionDescription(Optional istampered As Boolean = False, Optional ByRef D2 As Single = 0, Optional ByRef Tp2 As Single = 0)
        Dim S(2, 1) As String
        S(0, 0) = "Shape"
        If Me.hasSteelBeams And Me.PositionedBeams.Count > 0 Then
            Dim K As String
            K = ""
            For I As Integer = 1 To Me.PositionedBeams.Count
                K = K & ", " & Me.PositionedBeams(I - 1).BM.DES
            Next
            S(0, 1) = "Composite Circular Concrete section with" & K
        Else
            S(0, 1) = " Circular Concrete section"
        End If
        S(1, 0) = "Section Dimensions"
        S(1, 1) = "D=" & CStr(D) & Project3D.GeneralInfo.UnitD

        S(2, 0) = "Section Reinforcement"
        If Not hasUserDefinedReinforcement Then
            S(2, 1) = Nlong & " " & nameLong
        Else
            S(2, 1) = "User Defined"
        End If


        Return S
    End Function

End Class
End Namespace
