' Models an octagonal concrete member section. The width D across flats drives every geometric
' property, and optional steel profiles are added through the ratio of their modulus to the
' concrete modulus. The public fields hold the editable state. ParametrizationConcreteSection
' copies them into a MOD_ConcreteSections.ConcreteSection, and ParametrizationFromConcreteSection
' copies them back, so the two sides must be brought back in step after either one changes.
' Strength checks run on two detailed sections built on demand from that concrete section, one at
' angle 0 and one at π/2. WriteToXML and ReadFromXML persist the fields, and reading ends by
' rebuilding the concrete section.
Imports System.Xml

Namespace DEEPEX2014
Class ConcreteOctaSec
    Inherits ParentSection
    ''' <summary>
    ''' Written to XML as its own tag but not read back by ReadFromXML.
    ''' </summary>
    Public SectionType As Integer = 2
    ''' <summary>
    ''' Width of the octagon across flats; area, inertia, perimeter, drawings and the concrete
    ''' section height all derive from it.
    ''' </summary>
    Public D As Single
    Public hc As Single
    Public Nlong As Single 'Number of Bars
    Public Along As Single 'Bar Area
    Public Nbundle As Single
    Public Atrans As Single
    Public Strans As Single
    ''' <summary>
    ''' Ieq and Aeq hold the result of the latest getI, getA or getAbearing call and are saved to
    ''' XML as they stand; changing D or the beams does not update them until one of those getters
    ''' runs again.
    ''' </summary>
    Public Ieq As Single
    Public Aeq As Single
    Public ConcreteId As Integer
    Public SteelRebarId As Integer
    Public nameLong As String
    Public nameTrans As String
    Public ShearSpace As Double 'Shear Reinforcement Longitudinal Space


    ''' <summary>
    ''' Mirror of the fields built by ParametrizationConcreteSection; the detailed sections, unit
    ''' conversion and getConcreteSection all read it.
    ''' </summary>
    Friend SectionConcreteSection As MOD_ConcreteSections.ConcreteSection
    Friend DetailedSection As MOD_ConcreteDetailSection.ConcreteDetailedSection
    ''' <summary>
    ''' Copy of SectionConcreteSection used for the π/2 direction, set only inside
    ''' ParametrizationConcreteDetailedSection.
    ''' </summary>
    Friend SectionConcreteSectionYY As MOD_ConcreteSections.ConcreteSection
    Friend DetailedSectionYY As MOD_ConcreteDetailSection.ConcreteDetailedSection
    Public hasUserDefinedReinforcement As Boolean
    Public UserRebars As New List(Of MOD_ConcreteSections.ReinforcementLayer)
    Public hasSteelBeams As Boolean
    Public PositionedBeams As New List(Of MOD_ConcreteSections.PositionedSteelBeam)
    Public PRS As New MOD_ConcreteSections.PrestressParameters

    'graph
    ' graphic section dimension lists.
    Public SectionGraphics As New GraphicsConcreteOCta
    Public SideGraphics As New GraphicsConcreteOctaSide
    Public numVertex As Integer = 27 ' Definisce la risoluzione del disegno lungo la circonferenza della sezione
    Public numIndices As Integer = 24
    Public numSideNdices As Integer = 48
    Public numWireIndices As Integer = 16                                 ' numero di elementi nel vettore indici
    Public numWireSideIndices As Integer = 16
    ''' <summary>
    ''' Starts from default dimensions and the catalogue bars at indexes 5 and 2, so
    ''' MOD_Concrete.Rebars must hold at least six entries; the final call makes
    ''' SectionConcreteSection usable from the start.
    ''' </summary>
    Sub New(name As Object)
        Me.Name = name
        ConcreteId = 0
        nameLong = MOD_Concrete.Rebars(5).Name
        nameTrans = MOD_Concrete.Rebars(2).Name
        SteelRebarId = 0
        D = 50
        hc = 5
        Nlong = 20
        Along = MOD_Concrete.Rebars(5).Ast
        Nbundle = 1
        Atrans = MOD_Concrete.Rebars(2).Ast
        Strans = 10
        ShearSpace = 6
        ParametrizationConcreteSection()

    End Sub
    ''' <summary>
    ''' Clamps both material indexes to the last entry of the project arrays so lookups such as getE
    ''' stay in range after materials are removed; values below zero are left as they are.
    ''' </summary>
    Public Overrides Function CheckMaterialIndexes()
        SteelRebarId = Math.Min(SteelRebarId, Project3D.RebarSteel.GetUpperBound(0))
        ConcreteId = Math.Min(ConcreteId, Project3D.Concrete.GetUpperBound(0))
    End Function
    Public Overrides Function getE()
        Return Project3D.Concrete(ConcreteId).E
    End Function
    ''' <summary>
    ''' Starts from the concrete term, then adds every profile in PositionedBeams, internal ones
    ''' included, scaled by E2/E1; each profile's inertia about the rotated axis is (Ixx+Iyy)/2 +
    ''' (Ixx−Iyy)/2·cos2α plus the parallel-axis term A·y². The optional arguments are not used.
    ''' </summary>
    Public Overrides Function getI(Optional percentage As Single = 1.0F, Optional previousSectionId As Integer = 0, Optional isNonPrismatic As Boolean = False)

        ' For D = 50: 0.828·2500 = 2070, /12 = 172.5, ·2500 = 431250, ·0.792893219 ≈ 341935.
        Ieq = 0.828 * D ^ 2 / 12 * D ^ 2 * 0.792893219
        Dim axiDxx As Single
        Dim axiDyy As Single
        Dim E2 As Single
        Dim A2 As Single
        Dim alpha As Single
        If hasSteelBeams Then
            Dim E1 As Single = Project3D.Concrete(ConcreteId).E
            Dim i As Integer
            For i = 1 To PositionedBeams.Count
                E2 = PositionedBeams(i - 1).BM.E
                axiDxx = PositionedBeams(i - 1).BM.Ixx
                axiDyy = PositionedBeams(i - 1).BM.Iyy
                ' Rotation is stored in degrees; 90 gives α = π/2 and cos2α = −1, so the profile
                ' contributes its Iyy.
                alpha = PositionedBeams(i - 1).BM.Rotation / 360 * Math.PI * 2
                A2 = PositionedBeams(i - 1).BM.A
                Ieq = Ieq + E2 / E1 * ((axiDxx + axiDyy) / 2 + (axiDxx - axiDyy) / 2 * (Math.Cos(2 * alpha)) + A2 * PositionedBeams(i - 1).y ^ 2)

            Next
        End If
        Return Ieq
    End Function

    ''' <summary>
    ''' 0.828·D² is the area of a regular octagon of width D across flats, 2(√2−1)D²; for D = 50
    ''' that is 2070. Only profiles not flagged IsInternal are added, each as E2/E1 times its area.
    ''' </summary>
    Public Overrides Function getA(Optional Isplugged As Boolean = False, Optional percentage As Single = 1.0F, Optional previousSectionId As Integer = 0, Optional isNonPrismatic As Boolean = False)
        Aeq = 0.828 * D ^ 2
        Dim E2 As Single
        If hasSteelBeams Then
            Dim E1 As Single = Project3D.Concrete(ConcreteId).E
            Dim i As Integer
            For i = 1 To PositionedBeams.Count
                If PositionedBeams(i - 1).IsInternal = False Then
                    E2 = PositionedBeams(i - 1).BM.E
                    Aeq = Aeq + E2 / E1 * PositionedBeams(i - 1).BM.A
                End If
            Next
        End If
        Return Aeq
    End Function
    ''' <summary>
    ''' Same loop as getA but adds external steel areas without modular scaling, giving the plain
    ''' bearing footprint; it also overwrites Aeq.
    ''' </summary>
    Public Overrides Function getAbearing(Optional Isplugged As Boolean = False, Optional percentage As Single = 1.0F, Optional previousSectionId As Integer = 0, Optional isNonPrismatic As Boolean = False)
        Aeq = 0.828 * D ^ 2
        If hasSteelBeams Then
            Dim E1 As Single = Project3D.Concrete(ConcreteId).E
            Dim i As Integer
            For i = 1 To PositionedBeams.Count
                If PositionedBeams(i - 1).IsInternal = False Then
                    Aeq = Aeq + PositionedBeams(i - 1).BM.A
                End If
            Next
        End If
        Return Aeq
    End Function
    ''' <summary>
    ''' Always zero for this section; the arguments are ignored.
    ''' </summary>
    Public Overrides Function getOmega(Optional ByRef tampered As Object = False, Optional ByRef previousSectionid As Object = 0, Optional ByRef Li As Object = 0)
        Return 0
    End Function
    ''' <summary>
    ''' Both inertia slots receive the same getI value and both depth slots the same getD value, so
    ''' the elastic model treats the section alike about both axes; the getter calls also refresh
    ''' Ieq and Aeq.
    ''' </summary>
    Public Overrides Function getElasticSection(id As Object, scaleA As Object, scaleX As Object, scaleE As Object, scaleI As Object, Optional istapered As Object = False, Optional ByRef previoussectionid As Object = 0, Optional ByRef percentage As Object = 1)
        Dim elsec As New ElasticSection
        elsec.inputElastic(id, scaleA * getA(, , , ), scaleE * getE(), scaleI * getI(, , ), scaleI * getI(, , ), getMass() * scaleA, scaleX * getD(, , ), scaleX * getD(, , ))
        Return elsec
    End Function
    ''' <summary>
    ''' Returns 0 as soon as one external profile exists and 1 otherwise, including when
    ''' hasSteelBeams is set but the list is empty or holds only internal profiles.
    ''' </summary>
    Public Overrides Function getExternalMaterial()
        If hasSteelBeams Then
            Dim i As Integer
            For i = 1 To PositionedBeams.Count
                If PositionedBeams(i - 1).IsInternal = False Then Return 0
            Next
            Return 1
        Else
            Return 1
        End If
    End Function
    ''' <summary>
    ''' The result is assigned through the function name: it starts at D and rises to the depth of
    ''' any external profile whose BM.Type is not 0, e.g. D = 50 with an external profile 60 deep
    ''' returns 60.
    ''' </summary>
    Public Overrides Function getD(Optional percentage As Single = 1.0F, Optional previousSectionId As Integer = 0, Optional isNonPrismatic As Boolean = False)
        Dim i As Integer
        getD = D
        If hasSteelBeams Then
            For i = 1 To PositionedBeams.Count
                If PositionedBeams(i - 1).IsInternal = False Then
                    If PositionedBeams(i - 1).BM.Type <> 0 Then getD = Math.Max(getD, PositionedBeams(i - 1).BM.D)
                End If
            Next
        End If
    End Function

    ''' <summary>
    ''' Same rule as getD, so the side view uses the same outer depth.
    ''' </summary>
    Public Overrides Function getDside(Optional percentage As Single = 1.0F, Optional previousSectionId As Integer = 0, Optional tampered As Boolean = False)
        Dim i As Integer
        getDside = D
        If hasSteelBeams Then
            For i = 1 To PositionedBeams.Count
                If PositionedBeams(i - 1).IsInternal = False Then
                    If PositionedBeams(i - 1).BM.Type <> 0 Then getDside = Math.Max(getDside, PositionedBeams(i - 1).BM.D)
                End If
            Next
        End If
    End Function

    Public Overrides Function getPerimeter(Optional percentage As Single = 1.0F, Optional previousSectionId As Integer = 0, Optional isNonPrismatic As Boolean = False)
        Dim i As Integer
        ' Octagon side is D/(√2+1) = D(√2−1); for D = 50 eight sides give about 8·20.71 ≈ 165.7.
        ' An external profile with nonzero Type replaces this only when its steelBeamPerimeter is
        ' larger.
        Dim p As Single = D / (Math.Sqrt(2) + 1) * 8
        If hasSteelBeams Then
            For i = 1 To PositionedBeams.Count
                If PositionedBeams(i - 1).IsInternal = False Then
                    If PositionedBeams(i - 1).BM.Type <> 0 Then p = Math.Max(p, steelBeamPerimeter(PositionedBeams(i - 1).BM))

                End If
            Next
        End If
        Return p
    End Function

    ''' <summary>
    ''' Volume per unit length, taken as the transformed area from getA; isPlugged is not used.
    ''' </summary>
    Public Function getVolume(ByRef isPlugged) As Object
        Return getA()
    End Function
    ''' <summary>
    ''' The constructor fills s1 with defaults and builds its concrete section. Every field is then
    ''' copied over, the lists are filled with what copyReinforcmentLayer and
    ''' copyPositionedSteelBeam return, and the closing rebuild replaces the default concrete
    ''' section. Ieq, Aeq and the detailed sections are not copied, so the clone builds its own
    ''' detailed sections on first GetChecks.
    ''' </summary>
    Public Overrides Function cloneMe()
        Dim s1 As New ConcreteOctaSec(Me.Name)
        s1.SectionType = Me.SectionType
        s1.D = Me.D
        s1.hc = Me.hc
        s1.Nlong = Me.Nlong
        s1.Along = Me.Along
        s1.Nbundle = Me.Nbundle
        s1.Atrans = Me.Atrans
        s1.Strans = Me.Strans
        s1.nameLong = Me.nameLong
        s1.nameTrans = Me.nameTrans
        s1.ConcreteId = Me.ConcreteId
        s1.SteelRebarId = Me.SteelRebarId
        s1.ShearSpace = Me.ShearSpace
        s1.hasUserDefinedReinforcement = Me.hasUserDefinedReinforcement
        If hasUserDefinedReinforcement Then
            Dim i As Integer
            For i = 1 To UserRebars.Count
                s1.UserRebars.Add(copyReinforcmentLayer(UserRebars(i - 1)))
            Next
        End If
        s1.hasSteelBeams = Me.hasSteelBeams
        If hasSteelBeams Then
            Dim i As Integer
            For i = 1 To PositionedBeams.Count
                s1.PositionedBeams.Add(copyPositionedSteelBeam(PositionedBeams(i - 1)))
            Next
        End If


        ' Copies this object's prestress data into the clone, in the same source.Copy(target)
        ' direction used by the parametrization methods.
        Me.PRS.Copy(s1.PRS)


        s1.ParametrizationConcreteSection()
        Return s1

    End Function
    Public Overrides Sub DrawSection(ByRef illustration As PictureBox, ByRef graphics As Graphics, Optional percentage As Single = 1.0F, Optional previousSectionId As Integer = 0, Optional isNonPrismatic As Boolean = False)
        SectionGraphics.define(illustration, illustration.BackColor, , previousSectionId)

        ' Passes the octagon side D/(√2+1) and the bar diameter √(4·Along/π), e.g. Along = 3.14
        ' gives about 2.0.
        Me.SectionGraphics.inputDrawdata(D, D / (Math.Sqrt(2) + 1), hc, Nbundle, Nlong, Math.Sqrt(Along * 4 / Math.PI), Nbundle, Me.PositionedBeams, Me.hasSteelBeams, Me.hasUserDefinedReinforcement, Me.UserRebars, Me.PRS)
        SectionGraphics.rendering(graphics)
    End Sub
    Public Overrides Sub DrawSide(ByRef illustration As PictureBox, ByRef graphics As Graphics, ByRef mybuffer As BufferedGraphics, Lall As Single, DL As Single, Li As Single, scaleX As Single, scaleY As Single, pointofAxis As Single, Optional isNonPrismatic As Boolean = False, Optional previousSectionId As Integer = 0)
        SideGraphics.define(illustration, illustration.BackColor, True, mybuffer)
        ' Unlike DrawSection, the width and side are scaled by ConvDX before the elevation is
        ' drawn.
        SideGraphics.inputDrawdata(D * Project3D.GeneralInfo.ConvDX, D / (Math.Sqrt(2) + 1) * Project3D.GeneralInfo.ConvDX, Lall, DL, pointofAxis, Li, scaleX, scaleY)
        SideGraphics.draw()

    End Sub

    ''' <summary>
    ''' Emits a NonHelicalSection element whose child tags match the Case names in ReadFromXML.
    ''' Layers and beams are written only when their flag is True, each by its own helper, nested
    ''' inside the same element.
    ''' </summary>
    Public Sub WriteToXML(ByRef x As XmlWriter, ByRef ID As String)
        x.WriteStartElement("NonHelicalSection")
        x.WriteAttributeString("ID", ID)
        x.WriteElementString("SectionType", SectionType)
        x.WriteElementString("UnitSystem", Project3D.GeneralInfo.UnitSystem)
        x.WriteElementString("Name", Name)
        x.WriteElementString("D", D)
        x.WriteElementString("hc", hc)
        x.WriteElementString("Nlong", Nlong)
        x.WriteElementString("Along", Along)
        x.WriteElementString("Nbundle", Nbundle)
        x.WriteElementString("Atrans", Atrans)
        x.WriteElementString("Strans", Strans)
        x.WriteElementString("Ieq", Ieq)
        x.WriteElementString("Aeq", Aeq)
        x.WriteElementString("ConcreteId", ConcreteId)
        x.WriteElementString("SteelRebarId", SteelRebarId)
        x.WriteElementString("nameLong", nameLong)
        x.WriteElementString("nameTrans", nameTrans)
        x.WriteElementString("ShearSpace", ShearSpace)
        x.WriteElementString("hasUserDefinedReinforcement", hasUserDefinedReinforcement)
        If hasUserDefinedReinforcement Then
            Dim i As Integer
            For i = 1 To UserRebars.Count
                WriteReinforcementLayerXML(x, ID, UserRebars(i - 1))
            Next
        End If
        x.WriteElementString("hasSteelBeams", hasSteelBeams)
        If hasSteelBeams Then
            Dim i As Integer
            For i = 1 To PositionedBeams.Count
                WritePositionedSteelBeamXML(PositionedBeams(i - 1), x, ID)
            Next
        End If
        PRS.WriteXML(x, "PRS")
        x.WriteEndElement() 'end NonHelicalSec


    End Sub

    ''' <summary>
    ''' Tags are matched by LocalName in any order, and fields with no tag keep their current
    ''' values. Each PositionedSteelBeam and ReinforcementLayer child is appended, so reading into
    ''' an object that already holds entries adds to them.
    ''' </summary>
    Public Sub ReadFromXML(ByRef xL As XmlNode)
        For Each Xn As XmlNode In xL.ChildNodes
            Select Case Xn.LocalName
                Case "Name"
                    Name = Xn.InnerText
                Case "D"
                    D = Xn.InnerText
                Case "hc"
                    hc = Xn.InnerText
                Case "Nlong"
                    Nlong = Xn.InnerText
                Case "Along"
                    Along = Xn.InnerText
                Case "Nbundle"
                    Nbundle = Xn.InnerText
                Case "Atrans"
                    Atrans = Xn.InnerText
                Case "Strans"
                    Strans = Xn.InnerText
                Case "Ieq"
                    Ieq = Xn.InnerText
                Case "Aeq"
                    Aeq = Xn.InnerText
                Case "ConcreteId"
                    ConcreteId = Xn.InnerText
                Case "SteelRebarId"
                    SteelRebarId = Xn.InnerText
                Case "nameLong"
                    nameLong = Xn.InnerText
                Case "nameTrans"
                    nameTrans = Xn.InnerText
                Case "ShearSpace"
                    ShearSpace = Xn.InnerText
                Case "hasSteelBeams"
                    hasSteelBeams = Xn.InnerText
                Case "PositionedSteelBeam"
                    PositionedBeams.Add(New MOD_ConcreteSections.PositionedSteelBeam)
                    ReadPositionedSteelBeamXML(PositionedBeams(PositionedBeams.Count - 1), Xn)
                Case "hasUserDefinedReinforcement"
                    hasUserDefinedReinforcement = Xn.InnerText
                Case "ReinforcementLayer"
                    UserRebars.Add(New MOD_ConcreteSections.ReinforcementLayer)
                    ReadReinforcementLayerXML(Xn, UserRebars(UserRebars.Count - 1))
                Case "PrestressParameters"
                    PRS.ReadXML(Xn.ChildNodes)
            End Select
        Next
        ' compatibilità con progetto precedente, correggo il valore dell'area delle barre:
        Dim x As Double = MOD_Concrete.RebarFrom(MOD_Concrete.Rebars, nameLong).Ast
        ' The catalogue area replaces the stored one only when RebarFrom returns a positive area
        ' that differs, so a bar with no positive catalogue area keeps its saved Along.
        If x > 0 And x <> Along Then Along = x

        x = MOD_Concrete.RebarFrom(MOD_Concrete.Rebars, nameTrans).Ast
        If x > 0 And x <> Atrans Then Atrans = x


        ' Rebuilt last so the concrete section reflects everything just read, including the
        ' corrected areas.
        ParametrizationConcreteSection()
    End Sub


    ''' <summary>
    ''' Discards any previous concrete section and builds a fresh Type 8 one, so direct edits made
    ''' to the old one are lost. Call this after changing fields and before rebuilding the detailed
    ''' sections. Top and bottom sets both get Nlong bars of area Along with cover hc.
    ''' </summary>
    Public Sub ParametrizationConcreteSection()
        SectionConcreteSection = New MOD_ConcreteSections.ConcreteSection(1)
        SectionConcreteSection.Name = Name
        SectionConcreteSection.Type = 8
        SectionConcreteSection.ConcMatIndex = ConcreteId
        SectionConcreteSection.RebarMatIndex = SteelRebarId
        SectionConcreteSection.H = D
        SectionConcreteSection.RStop(0).C = hc
        ReDim SectionConcreteSection.RStop(0)
        SectionConcreteSection.RStop(0) = New MOD_ConcreteSections.ReinforcementSet
        ' Bar diameter from area: d = √(4A/π); A = 3.14 gives d ≈ 2.0.
        SectionConcreteSection.RStop(0).R.D = Math.Sqrt(Along * 4 / Math.PI)
        SectionConcreteSection.RStop(0).R.Name = nameLong
        SectionConcreteSection.RStop(0).R.Ast = Along
        SectionConcreteSection.RStop(0).N = Nlong
        SectionConcreteSection.RStop(0).C = hc

        SectionConcreteSection.RSbot(0).R.D = Math.Sqrt(Along * 4 / Math.PI)
        SectionConcreteSection.RSbot(0).R.Name = nameLong
        SectionConcreteSection.RSbot(0).R.Ast = Along
        SectionConcreteSection.RSbot(0).N = Nlong
        SectionConcreteSection.RSbot(0).C = hc
        SectionConcreteSection.Rv.Ast = Atrans
        SectionConcreteSection.Rv.Name = nameTrans
        ' Same derivation for the shear bar, from Atrans.
        SectionConcreteSection.Rv.D = Math.Sqrt(Atrans * 4 / Math.PI)
        SectionConcreteSection.Sv = ShearSpace
        SectionConcreteSection.UseUserRebars = hasUserDefinedReinforcement
        ' The list is cleared and refilled one layer at a time, so repeated calls do not duplicate
        ' layers.
        If hasUserDefinedReinforcement Then
            SectionConcreteSection.UserRebars.Clear()
            Dim i As Integer
            For i = 1 To UserRebars.Count
                SectionConcreteSection.UserRebars.Add(New MOD_ConcreteSections.ReinforcementLayer)
                SectionConcreteSection.UserRebars(i - 1) = copyReinforcmentLayer(UserRebars(i - 1))
            Next
        End If
        SectionConcreteSection.HasSteelBeams = hasSteelBeams
        If hasSteelBeams Then
            Dim i As Integer
            For i = 1 To PositionedBeams.Count
                SectionConcreteSection.SteelBMS.Add(copyPositionedSteelBeam(PositionedBeams(i - 1)))

            Next
        End If
        ' Copies this object's prestress data into the new section.
        PRS.Copy(SectionConcreteSection.PRS)
    End Sub
    ''' <summary>
    ''' Reverse of ParametrizationConcreteSection: only the top reinforcement set is read back, and
    ''' Nbundle and Strans stay unchanged. The incoming section is also copied into
    ''' SectionConcreteSection, and both local lists are cleared before refilling so no old entries
    ''' remain.
    ''' </summary>
    Friend Sub ParametrizationFromConcreteSection(ByRef concretesection As MOD_ConcreteSections.ConcreteSection)
        Name = concretesection.Name

        D = concretesection.H
        hc = concretesection.RStop(0).C
        Along = concretesection.RStop(0).R.Ast
        Nlong = concretesection.RStop(0).N
        nameLong = concretesection.RStop(0).R.Name
        Atrans = concretesection.Rv.Ast
        nameTrans = concretesection.Rv.Name
        ConcreteId = concretesection.ConcMatIndex
        SteelRebarId = concretesection.RebarMatIndex
        ShearSpace = concretesection.Sv
        concretesection.Copy(SectionConcreteSection)

        UserRebars.Clear()
        hasUserDefinedReinforcement = concretesection.UseUserRebars
        If hasUserDefinedReinforcement Then
            If Not concretesection.UserRebars Is Nothing Then
                Dim i As Integer
                For i = 1 To concretesection.UserRebars.Count
                    UserRebars.Add(copyReinforcmentLayer(concretesection.UserRebars(i - 1)))
                Next
            End If
        End If
        PositionedBeams.Clear()
        hasSteelBeams = concretesection.HasSteelBeams
        If hasSteelBeams Then
            If Not concretesection.SteelBMS Is Nothing Then
                Dim i As Integer
                For i = 1 To concretesection.SteelBMS.Count
                    PositionedBeams.Add(copyPositionedSteelBeam(concretesection.SteelBMS(i - 1)))
                Next
            End If
        End If
        concretesection.PRS.Copy(PRS)

    End Sub
    ''' <summary>
    ''' Builds the detailed section at angle 0, then a copy at π/2. For each, it sets material
    ''' strengths from the project arrays and design values from ConcreteCodes(ConcCodeIndex) before
    ''' generating the envelope. SectionConcreteSection must already match the fields.
    ''' </summary>
    Public Sub ParametrizationConcreteDetailedSection(ConcCodeIndex)
        DetailedSection = New MOD_ConcreteDetailSection.ConcreteDetailedSection

        SectionConcreteSection.SetFcFy(Project3D.Concrete, Project3D.RebarSteel)
        SectionConcreteSection.Pass_Fcd_Fyd(ConcreteCodes(ConcCodeIndex))

        DetailedSection.SetFromConcreteSection(SectionConcreteSection, 0, True, True, True, 0, True, 2, Project3D.Concrete, Project3D.RebarSteel, Project3D.GeneralInfo)

        Dim usegamma As Boolean = True
        Dim ConsiderIndexTolerance As Boolean = True
        ' The same material factor feeds both envelopes.
        Dim myphi As Double = GFRP_DesignCode.Return_PHI_MAT(usegamma, ConsiderIndexTolerance)
        DetailedSection.GenerateEnvelope(Project3D.RebarSteel, Project3D.Concrete, SectionConcreteSection, ConcreteCodes(ConcCodeIndex), myphi, Project3D.GeneralInfo, False, False, 0)

        'YY PART
        SectionConcreteSectionYY = New MOD_ConcreteSections.ConcreteSection(1)
        ' YY starts as a copy of the section used for the angle-0 envelope, so both share geometry
        ' and reinforcement.
        SectionConcreteSection.Copy(SectionConcreteSectionYY)
        SectionConcreteSectionYY.SetFcFy(Project3D.Concrete, Project3D.RebarSteel)
        SectionConcreteSectionYY.Pass_Fcd_Fyd(ConcreteCodes(ConcCodeIndex))
        DetailedSectionYY = New MOD_ConcreteDetailSection.ConcreteDetailedSection

        DetailedSectionYY.SetFromConcreteSection(SectionConcreteSectionYY, Math.PI / 2, True, True, True, 0, True, 2, Project3D.Concrete, Project3D.RebarSteel, Project3D.GeneralInfo)

        DetailedSectionYY.GenerateEnvelope(Project3D.RebarSteel, Project3D.Concrete, SectionConcreteSectionYY, ConcreteCodes(ConcCodeIndex), myphi, Project3D.GeneralInfo, False, True, Math.PI / 2)

    End Sub

    ''' <summary>
    ''' Builds the detailed sections on first use with the code index of the first design section.
    ''' Later calls reuse them even if fields have changed, until
    ''' ParametrizationConcreteDetailedSection runs again. checks starts with one slot and is passed
    ''' to Calculate_CombinedSTRChecks to be filled.
    ''' </summary>
    Public Function GetChecks(Myl, Fstr1)
        Dim checks(0) As MOD_Concrete.Concrete_Check
        If DetailedSection Is Nothing Then ParametrizationConcreteDetailedSection(Project3D.DesignSections(0).ConcCodeIndex)
        DetailedSection.Calculate_CombinedSTRChecks(Myl, checks, Fstr1, True)
        Return checks
    End Function

    ''' <summary>
    ''' Builds nothing itself, so DetailedSectionYY is Nothing until GetChecks or
    ''' ParametrizationConcreteDetailedSection has run.
    ''' </summary>
    Public Function GetChecksYY(Myl, Fstr1)
        Dim checks(0) As MOD_Concrete.Concrete_Check
        DetailedSectionYY.Calculate_CombinedSTRChecks(Myl, checks, Fstr1, True)
        Return checks
    End Function

    Public Function getConcreteSection()
        Return SectionConcreteSection
    End Function

    Public Function getDetailedSection()
        Return DetailedSection
    End Function

    Public Function getDetailedSectionYY()
        Return DetailedSectionYY
    End Function

    ''' <summary>
    ''' Converts units on the concrete section and then copies the converted values back into the
    ''' fields, so both sides stay in step.
    ''' </summary>
    Public Sub ModifyUnits(ByRef U As ModMain.UnitConversion, ByRef DoRound As Boolean)
        SectionConcreteSection.ModifyUnits(U, DoRound)
        ParametrizationFromConcreteSection(SectionConcreteSection)
    End Sub

    ''' <summary>
    ''' Type 0 to 3 return a label or the width with its unit, e.g. Type 3 with D = 50 gives "D=50"
    ''' followed by UnitD; any other value returns Nothing.
    ''' </summary>
    Public Function quickSummary([Type] As Integer)
        Dim s As String
        If [Type] = 0 Then
            s = " Section "
        ElseIf [Type] = 1 Then
            If hasSteelBeams And PositionedBeams.Count > 0 Then
                Dim ss As String = "", i As Integer
                For i = 1 To PositionedBeams.Count
                    ss += ", " + PositionedBeams(i - 1).BM.DES
                Next
                s = "Composite Octagon Concrete"
            Else
                s = " Octagon Concrete"
            End If
        ElseIf [Type] = 2 Then
            s = "Section Dimensions"
        ElseIf [Type] = 3 Then
            s = "D=" & D & Project3D.GeneralInfo.UnitD
        End If
        Return s
    End Function

    ''' <summary>
    ''' Returns a 3×2 table of label and value pairs for shape, width and reinforcement. With beams,
    ''' their DES values follow commas, e.g. two beams A and B give "Composite Octagon Concrete
    ''' section with, A, B".
    ''' </summary>
    Public Overrides Function getSectionDescription(Optional ByVal istampered As Boolean = False, Optional ByRef D2 As Single = 0, Optional ByRef Tp2 As Single = 0) As Object
        Dim sdesc(2, 1) As String

        sdesc(0, 0) = "Shape"
        If hasSteelBeams And PositionedBeams.Count > 0 Then
            Dim ss As String = "", i As Integer
            For i = 1 To PositionedBeams.Count

                ss += ", " + PositionedBeams(i - 1).BM.DES
            Next
            sdesc(0, 1) = "Composite Octagon Concrete section with" + ss
        Else
            sdesc(0, 1) = " Octagon Concrete section"
        End If
        sdesc(1, 0) = "Section Dimensions"
        sdesc(1, 1) = "D=" & D & Project3D.GeneralInfo.UnitD
        sdesc(2, 0) = "Section Reinforcement"
        If Not hasUserDefinedReinforcement Then
            sdesc(2, 1) = Nlong & " " & nameLong

        Else
            sdesc(2, 1) = "User Defined"

        End If
        Return sdesc

    End Function

    ''' <summary>
    ''' Adds the concrete weight per length, 0.828·D²·g, to Steel(0).g times the area of every beam,
    ''' internal ones included. The sum is then divided by the water unit weight of the first design
    ''' section times ConvG.
    ''' </summary>
    Public Function getMass() As Object
        Dim A As Double = 0.828 * D ^ 2 * Project3D.Concrete(ConcreteId).g
        If hasSteelBeams Then
            Dim i As Integer
            For i = 1 To PositionedBeams.Count

                A += Project3D.Steel(0).g * PositionedBeams(i - 1).BM.A

            Next
        End If

        Return A / (Project3D.DesignSections(0).Water(0).g * Project3D.DesignSections(0).ProjectInfo.ConvG)
    End Function


    Public Sub adjustNumVertexes()
    End Sub
End Class
End Namespace
