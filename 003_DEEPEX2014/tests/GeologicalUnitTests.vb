Imports DEEPEX2014

''' <summary>
''' Geological units of a boring: a copy keeps the unit's material colours, and a unit written to
''' XML carries its ID.
''' </summary>
Public Class GeologicalUnitTests

    <Fact>
    Public Sub CopiedUnitKeepsItsColours()
        Dim G As New MOD_GeologicalUnit.GeologicalUnit
        G.ForeColor = System.Drawing.Color.Red : G.BackColor = System.Drawing.Color.Yellow
        Dim C As MOD_GeologicalUnit.GeologicalUnit = Nothing
        G.CopyTo(C, False)
        Assert.Equal(System.Drawing.Color.Red.ToArgb, C.ForeColor.ToArgb)
        Assert.Equal(System.Drawing.Color.Yellow.ToArgb, C.BackColor.ToArgb)
    End Sub

    <Fact>
    Public Sub UnitWrittenToXmlCarriesItsID()
        Dim G As New MOD_GeologicalUnit.GeologicalUnit
        Dim SB As New System.Text.StringBuilder
        Using W As System.Xml.XmlWriter = System.Xml.XmlWriter.Create(SB)
            G.WriteToXML(W, "7")
        End Using
        Dim D As New System.Xml.XmlDocument
        D.LoadXml(SB.ToString)
        Assert.Equal("7", D.DocumentElement.GetAttribute("ID"))
    End Sub
End Class
