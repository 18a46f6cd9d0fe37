Imports DEEPEX2014

''' <summary>
''' Mends of issue 102, group a: the graph settings dialog that crashed on OK with a non-numeric
''' pen width, strut positions listed twice, a form title lost to unescaped XML and two swapped
''' highway districts.
''' </summary>
Public Class Mends102ATests

    <Fact>
    Public Sub GraphSettingsOkWithTextPenWidthLeavesTheSettingsAsTheyWere()
        Dim start As New FormHandlersTests()
        Dim G As New MODgraphs.GraphSetting With {
            .XaxisPen = New Drawing.Pen(Drawing.Color.Black, 2), .MajorGridPenX = New Drawing.Pen(Drawing.Color.Gray), .MinorGridPenX = New Drawing.Pen(Drawing.Color.Gray),
            .YaxisPen = New Drawing.Pen(Drawing.Color.Black, 2), .MajorGridPenY = New Drawing.Pen(Drawing.Color.Gray), .MinorGridPenY = New Drawing.Pen(Drawing.Color.Gray)}
        Dim width As Single = G.XaxisPen.Width
        FormHandlersTests.OpenDialog("MODIFY_GraphSettings",
            Sub(f)
                FormHandlersTests.M(f, "CBX_XaxisT").Text = "abc"
                FormHandlersTests.Click(FormHandlersTests.M(f, "BTNok"))
            End Sub, G)
        Assert.Equal(width, G.XaxisPen.Width)
    End Sub

    <Fact>
    Public Sub StrutPositionsHoldTheWalerEndOnce()
        Dim V = MOD_3D_Project.Project3D_Utilities.StrutSmartGeneration.GenInitialListOfPossibleStrutPos(New List(Of Double), 10.0, 3.0, 0.0)
        Assert.Equal({0.5, 3.5, 6.5, 9.5}, V.ToArray())
    End Sub

    <Fact>
    Public Sub FormNodeKeepsATitleWithAnAmpersand()
        Using F As New Form With {.Name = "FRM_X", .Text = "Loads & Results"}
            Dim N = Localization.createXMLNode(F)
            Assert.NotNull(N)
            Assert.Equal("Loads & Results", N.Attributes.GetNamedItem("text").Value)
        End Using
    End Sub

    <Fact>
    Public Sub SouthCarolinaAndSouthDakotaHaveTheirHighwayDistricts()
        Dim S As New MOD_3D_Project.USAstate
        Assert.Equal(4, S.GetFHWADistrict(MOD_3D_Project.USAstate.UsaStateCode_SC))
        Assert.Equal(8, S.GetFHWADistrict(MOD_3D_Project.USAstate.UsaStateCode_SD))
    End Sub

End Class
