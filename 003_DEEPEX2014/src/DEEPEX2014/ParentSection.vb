Imports System.Drawing
Imports System.Windows.Forms
Namespace DEEPEX2014
''' <summary>
''' Base of the pile (non-helical) sections: each section kind works out its own area, inertia,
''' dimensions, elastic section for the p-y model and drawings. percentage and previousSectionId
''' describe a tapered (non-prismatic) pile between the previous section and this one.
''' </summary>
Public MustInherit Class ParentSection
    Public Name As String = ""

    Public MustOverride Function getE()
    Public MustOverride Function getI(Optional ByVal percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal isNonPrismatic As Boolean = False)
    ''' <summary>Inertia about the other axis; the same as getI for sections with two equal axes.</summary>
    Public Overridable Function getIz(Optional ByVal percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal isNonPrismatic As Boolean = False)
        Return getI(percentage, previousSectionId, isNonPrismatic)
    End Function
    Public MustOverride Function getA(Optional ByVal Isplugged As Boolean = False, Optional ByVal percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal isNonPrismatic As Boolean = False)
    Public MustOverride Function getAbearing(Optional ByVal Isplugged As Boolean = False, Optional ByVal percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal isNonPrismatic As Boolean = False)
    Public MustOverride Function getD(Optional ByVal percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal isNonPrismatic As Boolean = False)
    Public MustOverride Function getDside(Optional ByVal percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal tampered As Boolean = False)
    Public MustOverride Function getPerimeter(Optional ByVal percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal isNonPrismatic As Boolean = False)
    Public MustOverride Function getOmega(Optional ByRef tampered As Object = False, Optional ByRef previousSectionid As Object = 0, Optional ByRef Li As Object = 0)
    Public MustOverride Function getExternalMaterial()
    Public MustOverride Function getSectionDescription(Optional ByVal istampered As Boolean = False, Optional ByRef D2 As Single = 0, Optional ByRef Tp2 As Single = 0) As Object
    Public MustOverride Function getElasticSection(id As Object, scaleA As Object, scaleX As Object, scaleE As Object, scaleI As Object,
                                                   Optional istapered As Object = False, Optional ByRef previoussectionid As Object = 0, Optional ByRef percentage As Object = 1)
    ''' <summary>Keeps the section's material indexes inside the project's material tables; nothing to keep by default.</summary>
    Public Overridable Function CheckMaterialIndexes()
        Return True
    End Function
    Public Overridable Function cloneMe()
        Return MemberwiseClone()
    End Function
    Public MustOverride Sub DrawSection(ByRef illustration As PictureBox, ByRef graphics As Graphics, Optional ByVal percentage As Single = 1, Optional ByVal previousSectionId As Integer = 0, Optional ByVal isNonPrismatic As Boolean = False)
    Public MustOverride Sub DrawSide(ByRef illustration As PictureBox, ByRef graphics As Graphics, ByRef mybuffer As BufferedGraphics, ByVal Lall As Single, ByVal DL As Single, ByVal Li As Single,
                                     ByVal scaleX As Single, ByVal scaleY As Single, ByVal pointofAxis As Single, Optional ByVal isNonPrismatic As Boolean = False, Optional ByVal previousSectionId As Integer = 0)
End Class
Partial Module MOD_ConcreteSections
    ' Steel beams placed in the section and user reinforcement layers, in the same XML form as
    ' the concrete sections use (the layer reading and writing is theirs); used by the pile
    ' sections, the prestress parameters and the linings.
    Private LayerXmlSection As MOD_ConcreteSections.ConcreteSection
    Private Function LayerXml() As MOD_ConcreteSections.ConcreteSection
        If LayerXmlSection Is Nothing Then LayerXmlSection = New MOD_ConcreteSections.ConcreteSection
        Return LayerXmlSection
    End Function
    ''' <summary>Perimeter of a steel beam's outline: pi·D for pipes, 2·(D + b) for tubes, bars and plates, the flange-and-web outline for I and channel shapes.</summary>
    Public Function steelBeamPerimeter(ByVal BM As MOD_SteelBeams.SteelBeam) As Double
        Select Case BM.Type
            Case MOD_SteelBeams.SteelBeam_Type_Pipe, MOD_SteelBeams.SteelBeam_Type_SolidPipe
                Return Math.PI * BM.D
            Case MOD_SteelBeams.SteelBeam_Type_HS, MOD_SteelBeams.SteelBeam_Type_SolidRect
                Return 2 * (BM.D + If(BM.bf > 0, BM.bf, BM.D))
            Case Else
                Return 2 * BM.D + 4 * BM.bf - 2 * BM.tw
        End Select
    End Function
    Public Sub WriteReinforcementLayerXML(ByRef x As System.Xml.XmlWriter, ByRef id As String, ByRef RL As MOD_ConcreteSections.ReinforcementLayer)
        LayerXml.WriteReinforcementLayerToXML(x, id, RL)
    End Sub
    Public Sub ReadReinforcementLayerXML(ByRef xL As System.Xml.XmlNode, ByRef RL As MOD_ConcreteSections.ReinforcementLayer)
        LayerXml.ReadReinforcementLayerXML(xL, RL)
    End Sub
    Public Sub WritePositionedSteelBeamXML(ByRef SBM As MOD_ConcreteSections.PositionedSteelBeam, ByRef x As System.Xml.XmlWriter, ByRef id As String)
        x.WriteStartElement("PositionedSteelBeam")
        x.WriteAttributeString("id", id)
        x.WriteElementString("x", CStr(SBM.x))
        x.WriteElementString("y", CStr(SBM.y))
        x.WriteElementString("IsInternal", CStr(SBM.IsInternal))
        MOD_SteelBeams.WriteSteelBeamToXML(SBM.BM, x, "SteelBeam", "SteelBeamSection")
        x.WriteEndElement()
    End Sub
    Public Sub ReadPositionedSteelBeamXML(ByRef SBM As MOD_ConcreteSections.PositionedSteelBeam, ByRef x1 As System.Xml.XmlNode)
        For Each x2 As System.Xml.XmlNode In x1.ChildNodes
            Select Case x2.LocalName
                Case "x" : SBM.x = CDbl(x2.InnerText)
                Case "y" : SBM.y = CDbl(x2.InnerText)
                Case "IsInternal" : SBM.IsInternal = CBool(x2.InnerText)
                Case "SteelBeamSection" : MOD_SteelBeams.ReadSteelBeamFromXML(SBM.BM, x2)
            End Select
        Next
    End Sub
End Module
End Namespace
