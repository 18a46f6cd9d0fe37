Imports DEEPEX2014

''' <summary>
''' The quad result plotter of the pile cap slab (point lookup and local-axis rotation) and the
''' report template's save and load.
''' </summary>
Public Class PlotterAndReportTests

    <Fact>
    Public Sub RectangularQuadInterpolatesAtAPointInsteadOfNaN()
        ' a 2 x 1 rectangle: the eta equation is linear (ag = 0); the centre (1, 0.5) takes the
        ' average of the four corner values
        Dim q As New PlotterQuad(1, 0.0, 0.0, 2, 2.0, 0.0, 3, 2.0, 1.0, 4, 0.0, 1.0)
        q.M11g = {1.0, 2.0, 3.0, 4.0}
        Assert.Equal(2.5, CDbl(q.GetValuesAtPointMxx(1.0, 0.5)), 9)
    End Sub

    <Fact>
    Public Sub QuadWithLocalAxisAlongNegativeXTurnsShearByPi()
        ' corners i(2,1), j(0,1), k(0,0), l(2,0): the local x axis points along -x, theta = pi,
        ' so the shear pair changes sign
        Dim q As New PlotterQuad(1, 2.0, 1.0, 2, 0.0, 1.0, 3, 0.0, 0.0, 4, 2.0, 0.0)
        q.Q1g = {1.0, 1.0, 1.0, 1.0}
        q.Q2g = {2.0, 2.0, 2.0, 2.0}
        q.allocateStressesandRotate()
        Assert.Equal(-1.0, q.Q1g(0), 9)
        Assert.Equal(-2.0, q.Q2g(0), 9)
    End Sub

    <Fact>
    Public Sub SavedTemplateLoadsBackItsPdfOptionsAndEmptyGraphDescription()
        Dim t As New ReportTemplate
        t.ConvertImagesToJPG = False
        t.CompressImages = False
        t.PDFimageQualityMode = ReportTemplate.PDF_ImageMode_Highest
        t.OptionIncludeDesignSectionCover = False
        t.QuickDesignSectionDescription = "Cut"
        Dim xml As String = t.writeXMLString()

        Dim r As New ReportTemplate
        Assert.True(r.readXMLString(xml))
        Assert.False(r.ConvertImagesToJPG)
        Assert.False(r.CompressImages)
        Assert.Equal(ReportTemplate.PDF_ImageMode_Highest, r.PDFimageQualityMode)
        Assert.False(r.OptionIncludeDesignSectionCover)
        Assert.Equal("Cut", r.QuickDesignSectionDescription)
        ' the default graphs have an empty description, written as <Descr />
        Assert.Equal("", r.stageGraphs(0).descr)
        Assert.Equal("Bending moments", r.stageGraphs(1).title)
    End Sub
End Class
