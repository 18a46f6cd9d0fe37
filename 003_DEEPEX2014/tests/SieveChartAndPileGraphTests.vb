Imports DEEPEX2014

''' <summary>
''' The grain-size chart without sample rows, the combined moment range of a pile with its cap, the
''' axis types shared by footing piles, the site plan view settings saved with the project, and the
''' XX shear diagram of a pile in global or local axes.
''' </summary>
Public Class SieveChartAndPileGraphTests

    <Fact>
    Public Sub SieveChartWithoutSamplesIsDrawnToTheEnd()
        ' gt may be Nothing (lines 127-134 allow it); the sample rows are then left out.
        Dim sl As New List(Of MOD_SieveTests.SieveTestRawData) From {New MOD_SieveTests.SieveTestRawData()}
        Using bmp As New Drawing.Bitmap(600, 500), g = Drawing.Graphics.FromImage(bmp)
            MOD_DrawGeotests.DrawGeobaseGraphics.DrawSieveTest(g, 500, 400, 60, 60, sl, Nothing)
        End Using
    End Sub

    <Fact>
    Public Sub CombinedMomentRangeWithCapReachesMinusTheResultantCapMoment()
        ' McapYY = 3 and McapXX = 4: the cap diagram is drawn at +5 and mirrored at -5.
        Dim S As New MOD_HelicalPileResults.StressPoint With {
            .PYpileRES = {New MOD_HelicalPileResults.PYpileResult With {.McapYY = 3, .McapXX = 4}}}
        Dim mn, mx As Double
        MOD_DrawHelicalPileResults.DrawHelicalPileResults.ReturnMaxMinMomentComb(0, mn, mx, S, True)
        Assert.Equal(5.0, mx, 6)
        Assert.Equal(-5.0, mn, 6)
    End Sub

    <Fact>
    Public Sub FootingDisplacementAndAxialGraphsGetTheAxisTypesTheirDrawingLooksUp()
        ' Deflection looks up axis type 4 and axial loads 3 (MOD_DrawHelicalPileResults.2.vb).
        Dim flags(52) As Boolean
        flags(10) = True
        flags(42) = True
        Dim GR As List(Of MODgraphs.GraphSetting) = Nothing
        Dim AxType As List(Of Integer) = Nothing
        MOD_DrawHelicalPileResults.DrawHelicalPileResults.SetGraphSettingsAndAxTypesForALlFootings(
            0, New List(Of MOD_Footings.Footing), flags, GR, AxType, 0)
        Assert.Equal({4, 3}, AxType.ToArray())
    End Sub

    <Fact>
    Public Sub SelectedInclinometerIsSavedAndReadBack()
        Dim saved = MOD_DrawSiteMasterPlan.DrawSiteMasterPlan.SelectedInclIndex
        Try
            MOD_DrawSiteMasterPlan.DrawSiteMasterPlan.SelectedInclIndex = 3
            Dim sw As New IO.StringWriter()
            Dim w As New Xml.XmlTextWriter(sw)
            MOD_DrawSiteMasterPlan.DrawSiteMasterPlan.WriteToXML(w, "DrawSiteMasterPlan", "Options")
            w.Flush()
            MOD_DrawSiteMasterPlan.DrawSiteMasterPlan.SelectedInclIndex = -1
            Dim doc As New Xml.XmlDocument()
            doc.LoadXml(sw.ToString())
            MOD_DrawSiteMasterPlan.DrawSiteMasterPlan.ReadXML(doc.DocumentElement)
            Assert.Equal(3, MOD_DrawSiteMasterPlan.DrawSiteMasterPlan.SelectedInclIndex)
        Finally
            MOD_DrawSiteMasterPlan.DrawSiteMasterPlan.SelectedInclIndex = saved
        End Try
    End Sub

    <Fact>
    Public Sub XXShearDiagramShowsTheAxesAsked()
        ' A vertical pile of two nodes with local XX shears 10 and global ones 40: global axes on
        ' draw the diagram of 40, off the one of 10 (each drew the other's values)
        Dim start As New FormHandlersTests()
        Dim R As New MOD_HelicalPileResults.PYpileResult With {.VTOP_XX = 10, .VBOT_XX = 10, .VTOP_XX_global = 40, .VBOT_XX_global = 40}
        Dim W As New MOD_HelicalPileResults.StressPoint With {.X = {0.0, 0.0}, .Z = {0.0, -10.0}, .PYpileRES = {R, R}}
        Dim MyG As New MODgraphs.GraphSetting With {.ScaleX = 10, .ScaleY = 10, .Xmin = -10, .Ymax = 0}
        Dim P As New MOD_PileClass.Pile
        Dim Info = MOD_3D_Project.Project3D.GeneralInfo
        Dim Pixels = Function(b As Drawing.Bitmap) Enumerable.Range(0, b.Width * b.Height).Select(Function(i) b.GetPixel(i Mod b.Width, i \ b.Width).ToArgb()).ToArray()
        Dim saved = MOD_DrawHelicalPileResults.DrawHelicalPileResults.ShowGlobalsAxes
        Try
            For Each glob In {True, False}
                MOD_DrawHelicalPileResults.DrawHelicalPileResults.ShowGlobalsAxes = glob
                Dim v = If(glob, 40.0, 10.0)
                Using drawn As New Drawing.Bitmap(300, 150), want As New Drawing.Bitmap(300, 150)
                    Using g = Drawing.Graphics.FromImage(drawn)
                        P.Draw_Pile_Shears(g, 0, W, MyG, 1, 10, 10, New Drawing.SolidBrush(Drawing.Color.Blue), 0, 0)
                    End Using
                    Using g = Drawing.Graphics.FromImage(want)
                        P.Draw_Along_Points(g, W, MyG, 1, 10, 10, New Drawing.SolidBrush(Drawing.Color.Blue), Drawing.Pens.Black, 0, {v, v}, {v, v}, Info.RoundF, Info.UnitF, False, True)
                    End Using
                    Assert.Equal(Pixels(want), Pixels(drawn))
                End Using
            Next
        Finally
            MOD_DrawHelicalPileResults.DrawHelicalPileResults.ShowGlobalsAxes = saved
        End Try
    End Sub

End Class
