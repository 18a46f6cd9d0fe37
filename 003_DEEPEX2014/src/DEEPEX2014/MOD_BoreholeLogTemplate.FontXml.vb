' Font storage of the borehole log template parts: the writers name the element, the readers
' hand back its child nodes.
Namespace DEEPEX2014
Partial Module MOD_BoreholeLogTemplate
    ''' <summary>
    ''' Writes F as the element ElementName with the children Name, Size (points) and Style (the
    ''' FontStyle flags as a number); ID, when given, goes in an ID attribute.
    ''' </summary>
    Public Sub FontToXML(ByVal F As System.Drawing.Font, ByRef w As System.Xml.XmlWriter, ByVal ElementName As String, Optional ByVal ID As String = "")
        If F Is Nothing Then Exit Sub
        w.WriteStartElement(ElementName)
        If ID <> "" Then w.WriteAttributeString("ID", ID)
        w.WriteElementString("Name", F.FontFamily.Name)
        w.WriteElementString("Size", F.Size.ToString(System.Globalization.CultureInfo.InvariantCulture))
        w.WriteElementString("Style", CInt(F.Style).ToString())
        w.WriteEndElement()
    End Sub

    ''' <summary>
    ''' Reads a font written by FontToXML from the element's child nodes. Missing children keep
    ''' the family, size or style F already has.
    ''' </summary>
    Public Sub FontFromXML(ByRef F As System.Drawing.Font, ByVal Nodes As System.Xml.XmlNodeList)
        Dim FamilyName As String = If(F Is Nothing, System.Drawing.SystemFonts.DefaultFont.FontFamily.Name, F.FontFamily.Name)
        Dim Size As Single = If(F Is Nothing, System.Drawing.SystemFonts.DefaultFont.Size, F.Size)
        Dim Style As System.Drawing.FontStyle = If(F Is Nothing, System.Drawing.FontStyle.Regular, F.Style)
        For Each n As System.Xml.XmlNode In Nodes
            Select Case n.Name
                Case "Name" : FamilyName = n.InnerText
                Case "Size" : Size = Single.Parse(n.InnerText, System.Globalization.CultureInfo.InvariantCulture)
                Case "Style" : Style = CType(CInt(n.InnerText), System.Drawing.FontStyle)
            End Select
        Next
        F = New System.Drawing.Font(FamilyName, Size, Style)
    End Sub
End Module
End Namespace
