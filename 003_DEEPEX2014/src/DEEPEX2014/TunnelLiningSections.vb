Namespace DEEPEX2014
''' <summary>
''' A lining whose equivalent properties (E, I, A, h, W per unit width) are typed in by the user.
''' </summary>
Friend Class UserDefinedLining
    Inherits LiningSection
    Friend Sub New()
        type = 2
    End Sub
    Friend Sub New(ByVal name As String)
        Me.New()
        Me.name = name
    End Sub
    Public Overrides Function copyme() As Object
        Return New UserDefinedLining(name) With {.Eeq = Eeq, .Ieq = Ieq, .Aeq = Aeq, .heq = heq, .Weq = Weq}
    End Function
    Public Overrides Sub WriteToXML(ByRef v As Xml.XmlWriter, ByRef ID As String)
        v.WriteStartElement("userdefinedLining")
        v.WriteAttributeString("ID", ID)
        v.WriteElementString("Name", name)
        v.WriteElementString("Eeq", CStr(Eeq))
        v.WriteElementString("Ieq", CStr(Ieq))
        v.WriteElementString("Aeq", CStr(Aeq))
        v.WriteElementString("heq", CStr(heq))
        v.WriteElementString("Weq", CStr(Weq))
        v.WriteEndElement()
    End Sub
    Public Sub ReadFromXML(ByRef xl As Xml.XmlNodeList)
        For Each x As Xml.XmlNode In xl
            Select Case x.LocalName
                Case "Name" : name = x.InnerText
                Case "Eeq" : Eeq = CDbl(x.InnerText)
                Case "Ieq" : Ieq = CDbl(x.InnerText)
                Case "Aeq" : Aeq = CDbl(x.InnerText)
                Case "heq" : heq = CDbl(x.InnerText)
                Case "Weq" : Weq = CDbl(x.InnerText)
            End Select
        Next
    End Sub
End Class
''' <summary>
''' Steel ribs at spacing Srib (the rib of a reinforced concrete lining without the shotcrete
''' design), with optional timber lagging between them and the unbraced lengths of the rib.
''' </summary>
Friend Class steelRibClassLining
    Inherits reinforcedConcreteLining
    Public HasLagging As Boolean
    Public LagPosition As Integer
    Public lag As New TimberLagging("Lagging", 3.0, 0)
    Public UnbracedLengthType As Integer
    Public Lub As Double
    Public Lux As Double
    Public Luy As Double
    Friend Sub New()
        MyBase.New()
        type = 5
        hasrib = True
    End Sub
    Friend Sub New(ByVal name As String)
        MyBase.New(name)
        type = 5
        hasrib = True
    End Sub
End Class
End Namespace
