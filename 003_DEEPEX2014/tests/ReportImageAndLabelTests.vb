Imports DEEPEX2014

''' <summary>
''' The bitmap written into report XML and the width of a report text label, each run on plain input
''' through the program's own routines.
''' </summary>
Public Class ReportImageAndLabelTests

    <Fact>
    Public Sub ImageWrittenToXmlIsTheBitmapFileAlone()
        ' a 3 x 2 bitmap: the base64 text decodes to exactly the BMP file, whose header gives its
        ' length (the unused capacity of the stream followed it)
        Dim sw As New IO.StringWriter
        Dim xml As New Xml.XmlTextWriter(sw)
        xml.WriteStartElement("img")
        Dim bmp As New Drawing.Bitmap(3, 2)
        Reports.Utils.writeImageToXML(bmp, xml)
        xml.WriteEndElement()
        xml.Flush()
        Dim doc As New Xml.XmlDocument
        doc.LoadXml(sw.ToString())
        Dim bytes() As Byte = Convert.FromBase64String(doc.DocumentElement.InnerText)
        Assert.Equal(AscW("B"c), CInt(bytes(0)))
        Assert.Equal(bytes.Length, BitConverter.ToInt32(bytes, 2))
    End Sub

    <Fact>
    Public Sub TextWithALeftOffsetEndsAtThePageEdge()
        ' text at left 40: the label is the page width less 40 wide (it was the full page width,
        ' running 40 past the right edge)
        Dim rb As New Reports.XtraReportBuilder
        Dim text As String = "Note"
        Dim label = rb.addText(40, text, Nothing)
        Assert.Equal(rb.pageWidth() - 40, label.Width)
        Dim centred = rb.addText(40, text, Nothing, True)
        Assert.Equal(rb.pageWidth() - 40, centred.Width)
    End Sub

End Class
