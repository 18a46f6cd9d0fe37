Imports System.Xml
Imports DEEPEX2014

''' <summary>
''' Consolidation tests (saving, water content, strains) and concrete sections (rebars read back
''' from a saved file, octagon area).
''' </summary>
Public Class ConsolidationAndConcreteSectionTests

    ''' <summary>Writes with the settings of MOD_GeoTestProject.writeToXMLString and parses it back.</summary>
    Private Shared Function SaveAndParse(write As Action(Of XmlWriter)) As XmlDocument
        Dim sb As New Text.StringBuilder()
        Dim settings As New XmlWriterSettings With {.Indent = True, .IndentChars = vbTab}
        Using w As XmlWriter = XmlWriter.Create(sb, settings)
            write(w)
        End Using
        Dim doc As New XmlDocument()
        doc.LoadXml(sb.ToString())
        Return doc
    End Function

    <Fact>
    Public Sub ConsolidationTestIsSavedAndItsWeightsLoadBack()
        Dim c As New MOD_ConsolidationTests.ConsolidationRawData With {
            .Wt_Tare = 12.5, .WC_Wt_Wet = 150.0, .WC_Wt_Dry = 120.0, .Wc_Wt_Tare = 20.0, .Gs = 2.65, .Note_Init = "grey clay"}
        Dim doc = SaveAndParse(Sub(w) c.WriteToXML(w, "3"))
        Dim r As New MOD_ConsolidationTests.ConsolidationRawData With {.Gs = 0}
        r.ReadXML(doc.DocumentElement.ChildNodes)
        Assert.Equal(12.5, r.Wt_Tare)
        Assert.Equal(120.0, CDbl(r.WC_Wt_Dry))
        Assert.Equal(20.0, CDbl(r.Wc_Wt_Tare))
        Assert.Equal(2.65, r.Gs)
        Assert.Equal("grey clay", CStr(r.Note_Init))
    End Sub

    <Fact>
    Public Sub ConsolidationWaterContentIsOverDryWeightAndInchDeflectionsGiveStrain()
        ' Water 150 - 120 = 30 g over solids 120 - 20 = 100 g.
        Dim c As New MOD_ConsolidationTests.ConsolidationRawData With {.WC_Wt_Wet = 150.0, .WC_Wt_Dry = 120.0, .Wc_Wt_Tare = 20.0}
        Assert.Equal(0.3, CDbl(MOD_ConsolidationCalcs.ConsolidationCalculator.WaterContent(c, False)), 9)
        ' 0.1 inch on a 25.4 mm high sample is a strain of 0.1; eo = 0.81 then gives e = 0.629.
        c.DeflectionUnits = MOD_ConsolidationTests.ConsolidationRawData.DeflectionUnits_inch
        c.Height_mm = 25.4
        c.Data.Add(New MOD_ConsolidationTests.ConsolidationReadingPT With {.Cumulative_Deflection = 0.1})
        MOD_ConsolidationCalcs.ConsolidationCalculator.CalculateStrainsAndVoidRatios(c, 0.81)
        Assert.Equal(0.1, c.Data(0).Strain, 9)
        Assert.Equal(0.629, c.Data(0).e, 9)
    End Sub

    ''' <summary>A new section takes its bars from the rebar table the program loads at start.</summary>
    Private Shared Function NewSection() As MOD_ConcreteSections.ConcreteSection
        If MOD_Concrete.Rebars Is Nothing Then ReDim MOD_Concrete.Rebars(0)
        Return New MOD_ConcreteSections.ConcreteSection(0)
    End Function

    <Fact>
    Public Sub SavedBeamSectionReadsBackItsBarCountsAndLayers()
        Dim s = NewSection()
                s.RStop(0).N = 5
        s.RSbot(0).N = 3
        s.nLtop = 0
        s.nLbot = 1
        Dim doc = SaveAndParse(Sub(w)
                                   w.WriteStartElement("Beam_Sections")
                                   w.WriteElementString("Number_of_Beam_Sections", "0")
                                   s.WriteConcreteSectionToXML(w, "0", "Concrete_Section")
                                   MOD_ConcreteSections.WriteRebarsToXML(w, "0", s)
                                   w.WriteEndElement()
                               End Sub)
        Dim sc() As MOD_ConcreteSections.ConcreteSection = Nothing
        MOD_ConcreteSections.ReadConcreteSectionsXML(doc.DocumentElement, sc, 20.0)
        Assert.Equal(0, sc(0).nLtop)
        Assert.Equal(1, sc(0).nLbot)
        Assert.NotNull(sc(0).RStop(0))
        Assert.Equal(5, CInt(sc(0).RStop(0).N))
        Assert.Equal(3, CInt(sc(0).RSbot(0).N))
    End Sub

    <Fact>
    Public Sub OctagonalSectionAreaIsThatOfItsOctagon()
        ' Corners on the circle of diameter H, as the detailed section builds it: 0.5·√2·H².
        Dim s = NewSection()
        s.Type = 8 : s.H = 1.0
        Dim myI As New MODprojectInfo.ProjectInformation
        Assert.Equal(Math.Sqrt(2) / 2, s.Return_Area(False, myI), 9)
    End Sub
End Class
