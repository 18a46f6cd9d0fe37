' Models a solid round timber cross-section whose properties all derive from one diameter D. Area,
' second moment, perimeter and mass per length come from that diameter, or, for a tapered member,
' from a diameter interpolated toward a previous section in Project3D.NonHelicalSections. These
' values feed an ElasticSection, the cross-section and side drawings, and XML save and load. A
' ConcreteSection mirror holds the same name, diameter, material index, Aeq and Ieq. It is rebuilt
' after construction, cloning and reading, and unit conversion runs on the mirror before being
' copied back into this object.
Imports DEEPEX2014.MOD_ConcreteDetailSection
Imports DEEPEX2014.MOD_ConcreteSections

Namespace DEEPEX2014
Friend Class TimberCirSec
    Inherits ParentSection
    Public SectionType As Integer = 4 '0--> I section formation          1-->L section         2--> T section    3--> H section     4--> circular    5-->O tubal section      6-->stright bar
    Public D As Single                                              ' external diameter
    ''' <summary>
    ''' Cached area and second moment, recomputed only inside getA/getAbearing and getI/getIz or
    ''' copied in by cloneMe and ReadFromXML; they are zero until then, so the mirror built in the
    ''' constructor starts with A and Ixx of 0.
    ''' </summary>
    Dim Ieq, Aeq As Single
    Public TimberId As Integer
    Friend SectionConcreteSection As ConcreteSection
    Friend DetailedSection As ConcreteDetailedSection
    Friend DetailedSectionYY As ConcreteDetailedSection
    Public SectionGraphics As New GraphicsTimberCirc
    Public SideGraphics As New GraphicsTimberCircSide
    Public numVertex As Integer = 99
    Public numIndices As Integer = 96
    Public numSideNdices As Integer = 192
    Public numWireIndices As Integer = 64
    Public numWireSideIndices As Integer = 64
    ''' <summary>
    ''' Defaults to material index 0 and diameter 50, then builds the mirror, which at this point
    ''' still carries the zero Aeq and Ieq.
    ''' </summary>
    Public Sub New(name)
        Me.Name = name
        TimberId = 0
        D = 50
        ParametrizationConcreteSection()
    End Sub
    Public Overrides Function CheckMaterialIndexes()
        ' Clamps the material index to the last entry of Project3D.Timber so getE and getMass
        ' index inside the array.
        TimberId = Math.Min(TimberId, Project3D.Timber.GetUpperBound(0))
    End Function
    Public Overrides Function getE()
        Return Project3D.Timber(TimberId).E
    End Function
    Public Overrides Function getI(Optional percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal isNonPrismatic As Boolean = False)
        ' Second moment of a solid circle, πD⁴/64; D=50 gives about 306,796. It is cached in Ieq
        ' even when the tapered branch returns a different value.
        Ieq = (Math.PI * D ^ 4) / 64

        If isNonPrismatic = True Then
            ' Linear interpolation from the previous section's diameter (percentage 0) to D
            ' (percentage 1); previous 30, D 50, percentage 0.5 gives 40, so I = π·40⁴/64 ≈
            ' 125,664.
            Dim DvarEkt As Single = (percentage * (D - Project3D.NonHelicalSections(previousSectionId).getD)) + Project3D.NonHelicalSections(previousSectionId).getD
            Return (Math.PI * DvarEkt ^ 4) / 64
        Else
            Return Ieq
        End If

    End Function
    ''' <summary>
    ''' Same result as getI because a circle has equal moments about both axes.
    ''' </summary>
    Public Overrides Function getIz(Optional percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal isNonPrismatic As Boolean = False)
        Ieq = (Math.PI * D ^ 4) / 64
        If isNonPrismatic = True Then
            Dim DvarEkt As Single = (percentage * (D - Project3D.NonHelicalSections(previousSectionId).getD)) + Project3D.NonHelicalSections(previousSectionId).getD
            Return (Math.PI * DvarEkt ^ 4) / 64
        Else
            Return Ieq
        End If
    End Function
    Public Overrides Function getA(Optional Isplugged As Boolean = False, Optional percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal isNonPrismatic As Boolean = False)
        ' Solid disc area πD²/4; D=50 gives about 1,963.5. Isplugged has no effect here.
        Aeq = (Math.PI * D ^ 2) / 4
        If isNonPrismatic = True Then
            Dim DvarEkt As Single = (percentage * (D - Project3D.NonHelicalSections(previousSectionId).getD)) + Project3D.NonHelicalSections(previousSectionId).getD
            Return (Math.PI * DvarEkt ^ 2) / 4
        Else
            Return Aeq
        End If
    End Function
    ''' <summary>
    ''' Bearing area is the full disc, identical to getA.
    ''' </summary>
    Public Overrides Function getAbearing(Optional Isplugged As Boolean = False, Optional percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal isNonPrismatic As Boolean = False)
        Aeq = (Math.PI * D ^ 2) / 4
        If isNonPrismatic = True Then
            Dim DvarEkt As Single = (percentage * (D - Project3D.NonHelicalSections(previousSectionId).getD)) + Project3D.NonHelicalSections(previousSectionId).getD
            Return (Math.PI * DvarEkt ^ 2) / 4
        Else
            Return Aeq
        End If
    End Function
    Public Overrides Function getOmega(Optional ByRef tampered = False, Optional ByRef previousSectionid = 0, Optional ByRef Li = 0)
        If tampered Then
            ' Taper angle in degrees: half the diameter change over the member length Li scaled by
            ' ConvLD. Previous 60, D 50, ConvLD·Li = 1000 gives atan(5/1000) ≈ 0.286°, positive
            ' when the previous section is wider.
            Return (180 / Math.PI) * Math.Atan((Project3D.NonHelicalSections(previousSectionid).getD - D) / 2 / (Project3D.GeneralInfo.ConvLD * Li))
        Else
            Return 0
        End If

    End Function
    Public Overrides Function getElasticSection(id, scaleA, scaleX, scaleE, scaleI, Optional ByVal istapered = False, Optional ByRef previoussectionid = 0, Optional ByRef percentage = 1)
        Dim section As New ElasticSection()
        If istapered Then
            section.inputElastic(id, scaleA * getA(False, percentage, previoussectionid, istapered), scaleE * getE, scaleI * getI(percentage, previoussectionid, istapered), scaleI * getI(percentage, previoussectionid, istapered), scaleA * getMass, scaleX * getD(percentage, previoussectionid, istapered), scaleX * getDside(percentage, previoussectionid, istapered))
        Else
            section.inputElastic(id, scaleA * getA(), scaleE * getE, scaleI * getI(), scaleI * getI(), scaleA * getMass, scaleX * getD(), scaleX * getDside())
        End If
        Return section
    End Function
    Function getMass()
        ' Mass per length: disc area times the timber's g, divided by the first design section's
        ' water g times its ConvG.
        Return (Math.PI * D ^ 2 / 4) * Project3D.Timber(TimberId).g / (Project3D.DesignSections(0).Water(0).g * Project3D.DesignSections(0).ProjectInfo.ConvG)
    End Function
    Public Overrides Function getExternalMaterial()
        Return 2
    End Function
    ''' <summary>
    ''' Returns the interpolated diameter for tapered members, using the same formula as the
    ''' property getters, otherwise D.
    ''' </summary>
    Public Overrides Function getD(Optional percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal isNonPrismatic As Boolean = False)
        If isNonPrismatic = True Then
            Dim DvarEkt As Single = (percentage * (D - Project3D.NonHelicalSections(previousSectionId).getD)) + Project3D.NonHelicalSections(previousSectionId).getD
            Return DvarEkt
        Else
            Return D
        End If
    End Function
    Public Overrides Function getDside(Optional percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal ISNONPRISMATIC As Boolean = False)
        If ISNONPRISMATIC = True Then
            Dim DvarEkt As Single = (percentage * (D - Project3D.NonHelicalSections(previousSectionId).getD)) + Project3D.NonHelicalSections(previousSectionId).getD
            Return DvarEkt
        Else
            Return D
        End If
    End Function
    ''' <summary>
    ''' Same interpolation as getDside, but the previous section is read from the supplied list
    ''' instead of Project3D.NonHelicalSections.
    ''' </summary>
    Function getDsideWiz(ByRef nonhelicalsections As List(Of Object), Optional percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal ISNONPRISMATIC As Boolean = False)
        If ISNONPRISMATIC = True Then
            Dim DvarEkt As Single = (percentage * (D - nonhelicalsections(previousSectionId).getD)) + nonhelicalsections(previousSectionId).getD
            Return DvarEkt
        Else
            Return D
        End If
    End Function
    Public Overrides Function getPerimeter(Optional percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal isNonPrismatic As Boolean = False)
        ' Perimeter πD; D=50 gives about 157.08.
        Dim PeriEkt As Single = Math.PI * D
        If isNonPrismatic = True Then
            Dim DvarEkt As Single = (percentage * (D - Project3D.NonHelicalSections(previousSectionId).getD)) + Project3D.NonHelicalSections(previousSectionId).getD
            Return Math.PI * DvarEkt
        Else
            Return PeriEkt
        End If
    End Function
    '-------------- END OF INHERITED FUNCTIONS AND PROPERTIES-----------------

    Public Overrides Function cloneMe()
        ' The constructor builds fresh graphics objects, and the closing
        ' ParametrizationConcreteSection gives the clone its own mirror built from the copied Aeq
        ' and Ieq, so the two sections share no ConcreteSection.
        Dim clone As New TimberCirSec(Me.Name)
        clone.SectionType = SectionType
        clone.D = D
        clone.TimberId = TimberId
        clone.Aeq = Aeq
        clone.Ieq = Ieq
        clone.ParametrizationConcreteSection()
        Return clone
    End Function


    Function getVolume(isplugged As Boolean, Optional percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal isNonPrismatic As Boolean = False)
        ' Returns the cross-section area, which is the volume per unit length, at the interpolated
        ' diameter; isplugged is not used.
        Return getA(False, percentage, previousSectionId, isNonPrismatic)
    End Function
    Public Overrides Sub DrawSection(ByRef illustration As PictureBox, ByRef graphics As Graphics, Optional percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal isNonPrismatic As Boolean = False)
        ' define must run before inputDrawdata and rendering, because it binds the graphics to the
        ' picture box and its background colour.
        SectionGraphics.define(illustration, illustration.BackColor, False, 0)
        If isNonPrismatic = True Then
            SectionGraphics.inputDrawdata(getD(percentage, previousSectionId, isNonPrismatic))
        Else
            SectionGraphics.inputDrawdata(D)
        End If

        SectionGraphics.rendering(graphics)
    End Sub
    Public Overrides Sub DrawSide(ByRef illustration As PictureBox, ByRef graphics As Graphics, ByRef mybuffer As BufferedGraphics, Lall As Single, DL As Single, Li As Single, scaleX As Single, scaleY As Single, pointofAxis As Single, Optional ByVal isNonPrismatic As Boolean = False, Optional ByVal previousSectionId As Integer = 0)
        SideGraphics.define(illustration, illustration.BackColor, True, mybuffer)
        If isNonPrismatic = True Then
            ' Diameters are converted to drawing units with ConvDX. The tapered call also passes
            ' the previous section's converted diameter so the side view can draw the taper.
            SideGraphics.inputDrawdata(Lall, DL, Li, D * Project3D.GeneralInfo.ConvDX, pointofAxis, scaleX, scaleY, True, Project3D.NonHelicalSections(previousSectionId).getD * Project3D.GeneralInfo.ConvDX)
        Else
            SideGraphics.inputDrawdata(Lall, DL, Li, D * Project3D.GeneralInfo.ConvDX, pointofAxis, scaleX, scaleY, False)

        End If
        SideGraphics.draw()
    End Sub

    '-------------------- SECTION SAVE DATA ROUTINES --------------------------
    Public Sub WriteToXML(ByRef x As Xml.XmlWriter, ByRef ID As String)
        ' Element names must match the cases in ReadFromXML. SectionType and UnitSystem are
        ' written but not read back.
        x.WriteStartElement("NonHelicalSection")
        x.WriteAttributeString("ID", ID)

        x.WriteElementString("SectionType", SectionType)
        x.WriteElementString("UnitSystem", Project3D.GeneralInfo.UnitSystem)

        x.WriteElementString("Name", Name)
        x.WriteElementString("D", D)
        x.WriteElementString("Ieq", Ieq)
        x.WriteElementString("Aeq", Aeq)
        x.WriteElementString("TimberId", TimberId)

        x.WriteEndElement()
    End Sub

    Public Sub ReadFromXML(ByRef xL As Xml.XmlNode)
        ' Unknown elements are skipped. InnerText is converted implicitly to Single or Integer, so
        ' non-numeric text raises a cast exception. Missing elements leave the current values in
        ' place.
        For Each item As Xml.XmlNode In xL.ChildNodes
            Select Case item.LocalName
                Case "Name" : Name = item.InnerText

                Case "D" : D = item.InnerText
                Case "Ieq" : Ieq = item.InnerText
                Case "Aeq" : Aeq = item.InnerText
                Case "TimberId" : TimberId = item.InnerText
            End Select
        Next
        ' Rebuilds the mirror from the values just read, including the stored Aeq and Ieq.
        ParametrizationConcreteSection()

    End Sub
    ''' <summary>
    ''' Replaces the mirror with a new ConcreteSection. The diameter is stored as H, and Iyy is set
    ''' equal to Ixx because the circle is symmetric.
    ''' </summary>
    Sub ParametrizationConcreteSection()
        SectionConcreteSection = New ConcreteSection(1)
        SectionConcreteSection.Name = Name
        SectionConcreteSection.Type = 10
        SectionConcreteSection.TimberMatIndex = TimberId
        SectionConcreteSection.H = D
        SectionConcreteSection.A = Aeq
        SectionConcreteSection.Ixx = Ieq
        SectionConcreteSection.Iyy = SectionConcreteSection.Ixx

    End Sub
    ''' <summary>
    ''' Pulls name, diameter and material back from a ConcreteSection and copies it into the mirror.
    ''' Aeq and Ieq are not read from it.
    ''' </summary>
    Friend Sub ParametrizationFromConcreteSection(ByRef concretesection As ConcreteSection)
        Name = concretesection.Name
        D = concretesection.H
        concretesection.Copy(SectionConcreteSection)
        TimberId = concretesection.TimberMatIndex

    End Sub

    Friend Sub WizardInput(D, istampered, L)

    End Sub
    ''' <summary>
    ''' A tapered request gets a rescaled copy, so the mirror is unchanged. Otherwise the mirror
    ''' instance itself is returned, and a caller's edits change this section's mirror.
    ''' </summary>
    Public Function getConcreteSection(Optional ByVal istappered As Object = False, Optional ByVal rescale As Object = 1)
        If istappered Then
            Dim cloningSection As New ConcreteSection(1)
            SectionConcreteSection.Copy(cloningSection)
            cloningSection = cloningSection.RescaleSection(rescale, False)
            Return cloningSection
        Else
            Return SectionConcreteSection
        End If
    End Function
    ''' <summary>
    ''' Converts the mirror's units, then copies D, Name and TimberId back from it. Here the Copy in
    ''' ParametrizationFromConcreteSection targets the mirror itself.
    ''' </summary>
    Public Sub ModifyUnits(ByRef U As ModMain.UnitConversion, ByRef DoRound As Boolean)
        SectionConcreteSection.ModifyUnits(U, DoRound)
        ParametrizationFromConcreteSection(SectionConcreteSection)

    End Sub
    ''' <summary>
    ''' Type 0 to 3 select label or dimension text; any other value reaches the end of the function
    ''' and returns Nothing.
    ''' </summary>
    Function quickSummary(Type As Integer)
        If Type = 0 Then
            Return " Section "
        ElseIf Type = 1 Then
            Return " Circular Timber"
        ElseIf Type = 2 Then
            Return "Section Dimensions"
        ElseIf Type = 3 Then
            Return "D=" & D & Project3D.GeneralInfo.UnitD
        End If

    End Function
    Public Overrides Function getSectionDescription(Optional ByVal istampered As Boolean = False, Optional ByRef D2 As Single = 0, Optional ByRef Tp2 As Single = 0)
        Dim strvar(2, 1) As String

        strvar(0, 0) = " Section Shape"

    End Function

    Public Sub adjustNumVertexes()

    End Sub
End Class
End Namespace
