Imports DEEPEX2014

''' <summary>
''' The graph settings dialog that crashed on OK with a non-numeric pen width, strut positions
''' listed twice, a form title lost to unescaped XML, two swapped highway districts and the anchor
''' pick that gave Nothing when no anchor is in view.
''' </summary>
Public Class GraphSettingAndHighwayDistrictTests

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

    <Fact>
    Public Sub AnchorPickWithNoAnchorInViewGivesAnEmptyList()
        ' the project has an anchor but none is in the visible list; the selection's Clone takes
        ' the result, so it must be a list and not Nothing
        Dim P3 As New MOD_3D_Project.Project3D_Deep
        P3.Anchors3D.Add(New MOD_Anchors3D.Anchor3D With {.IsActive = {True}})
        Dim changed As Boolean
        Dim L = P3.DetectAnchor3D(P3.Anchors3D, 0, 0, changed, False, 0, -1, True)
        Assert.NotNull(L)
        Assert.Empty(L)
    End Sub

End Class
