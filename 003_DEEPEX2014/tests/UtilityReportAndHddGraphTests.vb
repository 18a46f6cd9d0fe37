Imports DEEPEX2014

''' <summary>
''' Report tables and graphs: the utility tables of the most critical lines and the pMin curve of
''' the 3D HDD graphs.
''' </summary>
Public Class UtilityReportAndHddGraphTests

    ''' <summary>File > New's project, whose costs name the currency of the damage cost table.</summary>
    Public Sub New()
        Dim start As New FormHandlersTests()
    End Sub

    ''' <summary>Three utility lines with damage x length 1, 5 and 3, named after that value.</summary>
    Private Shared Function ThreeLines() As MOD_3D_Project.Project3D_Deep
        Dim P3 As New MOD_3D_Project.Project3D_Deep With {.GeneralInfo = New MODprojectInfo.ProjectInformation}
        For Each d In {1.0, 5.0, 3.0}
            P3.LineDisplacementResults.Add(New MOD_LineResults3d.LineResults3d With {.OWNER_TYPE = 0, .OwnerNameRef = "L" & d, .MaxDamageLengthProduct = d})
        Next
        Return P3
    End Function

    ''' <summary>The line names of a table: row 0 of each column after the header and unit columns.</summary>
    Private Shared Function Names(A(,) As String) As String()
        Return Enumerable.Range(2, A.GetUpperBound(1) - 1).Select(Function(i) A(0, i)).ToArray
    End Function

    <Fact>
    Public Sub MostCriticalLinesTableHoldsOnlyTheMostCritical()
        ' a limit of 1 keeps the two highest
        Assert.Equal({"L5", "L3"}, Names(Reports.SubReport.UtilitySummaryMostCriticalLines(ThreeLines(), 1)))
    End Sub

    <Fact>
    Public Sub DamageCostTableHoldsOnlyTheMostCriticalLines()
        Assert.Equal({"L5", "L3"}, Names(Reports.SubReport.UtilitySummaryMostCriticalLinesDamageCosts(ThreeLines(), 1)))
    End Sub

    <Fact>
    Public Sub HddGraph3DDrawsPMinAlongThePath()
        ' points 5 and 12 apart along the path, at stations that differ from the path length
        Dim o As New MOD_MicroTunnelHYDcalculator.HydFractureStageResults
        Dim xyz = {({0.0, 0.0, 0.0}), ({3.0, 4.0, 0.0}), ({3.0, 4.0, 12.0})}
        For i = 0 To 2
            Dim p As New MOD_MicroTunnelHYDcalculator.HYDfractureResultPoint With {.Station = 100 + 10 * i, .pMIN = i + 1}
            p.PT.X = xyz(i)(0) : p.PT.Y = xyz(i)(1) : p.PT.Z = xyz(i)(2)
            o.PT.Add(p)
        Next
        Dim c As New correlationControl.CorrelationValuePicker()
        Reports.SubReport.HDD_3D_Graph(c, 6, 0, o, New MODprojectInfo.ProjectInformation, Drawing.Color.Violet, False, 0)
        Dim curve = c.GraphControl.GraphPane.CurveList.Single
        Assert.Equal("pMin", curve.Label.Text)
        Assert.Equal({0.0, 5.0, 17.0}, Enumerable.Range(0, 3).Select(Function(i) Math.Round(curve.Points(i).X, 9)).ToArray)
        Assert.Equal({1.0, 2.0, 3.0}, Enumerable.Range(0, 3).Select(Function(i) curve.Points(i).Y).ToArray)
    End Sub

    <Fact>
    Public Sub HddPlanDrawsTheSettlementToItsOwnMaximum()
        ' a straight path 10 long along x, 20 px a unit: pMin 1000 and a settlement of 0.05 at
        ' each point; the plan draws the largest settlement 100 px from the path
        Dim o As New MOD_MicroTunnelHYDcalculator.HydFractureStageResults
        For i = 0 To 2
            Dim p As New MOD_MicroTunnelHYDcalculator.HYDfractureResultPoint With {.pMIN = 1000, .SettlementDX = 0.05}
            p.PT.X = 5 * i
            o.PT.Add(p)
        Next
        o.SetMaxValues()
        Dim holder As New MOD_MicroTunnelHYDcalculator.HYDfractureStageResultHolder
        holder.RES.Add(o)
        Dim P3 As New MOD_3D_Project.Project3D_Deep With {.GeneralInfo = New MODprojectInfo.ProjectInformation}
        P3.HDD_FractureResults.Add(holder)
        If MOD_DrawDeepEX2D.DrawResultsSettings Is Nothing Then MOD_DesignSections.ResetResultDataSeriesSettings(MOD_DrawDeepEX2D.DrawResultsSettings, MOD_DrawDeepEX2D.DrawMyResults, 125, P3)
        Dim views = MOD_DrawDeepEX2D.HYDfractureResultViewOptions
        MOD_DrawDeepEX2D.HYDfractureResultViewOptions = New MOD_MicroTunnelHYDcalculator.HYDfractureViewResults With {.ViewSettlement = True}
        Dim MyG As New MODgraphs.GraphSetting With {.ScaleX = 20, .ScaleY = 20}
        Using bmp As New Drawing.Bitmap(300, 450), g = Drawing.Graphics.FromImage(bmp)
            g.Clear(Drawing.Color.White)
            MOD_3D_ProjectDraw.ProjectPlanDraw.DrawHDDresultsPlan(P3, 0, g, MyG, 50, 300)
            MOD_DrawDeepEX2D.HYDfractureResultViewOptions = views
            ' the path lies at y = 300; its settlement diagram reaches y = 400
            Dim drawn = Function(y As Integer) Enumerable.Range(60, 180).Any(Function(x) bmp.GetPixel(x, y).ToArgb <> Drawing.Color.White.ToArgb)
            Assert.True(drawn(350))
            Assert.True(drawn(400))
            Assert.False(drawn(420))
        End Using
    End Sub
End Class
