Imports System.Text.RegularExpressions
Imports DEEPEX2014

''' <summary>
''' The reinforcing bars of circular and T-section walls in the IFC export (BIM > Export IFC file)
''' are written like the arc bars, with all their attributes and a relative placement of their own.
''' </summary>
Public Class IfcCircularAndTeeWallBarTests

    <Fact>
    Public Sub CircularWallBarIsWrittenWithAllItsAttributesAndAPlacement()
        Dim rs As New MOD_ConcreteSections.ReinforcementSet With {.N = 1}
        rs.R.Name = "16M" : rs.R.D = 16 : rs.R.Ast = 200
        Dim info As New MODprojectInfo.ProjectInformation With {.ConvDX = 0.001, .UnitSystem = 2}
        Dim text = IfcRebarAndQuotedNameTests.Invoke("CreateCircularLongitudinalBars", rs, 0, 20, 15, 3.0, 1.0, 0.05, New List(Of Integer), 100, info)
        Dim bar = IfcRebarAndQuotedNameTests.Attributes(text, "IFCREINFORCINGBAR")
        Assert.Equal(14, bar.Count)
        Assert.Equal("16.000000", bar(9))
        Dim placement = IfcRebarAndQuotedNameTests.Attributes(text, "IFCLOCALPLACEMENT")
        Assert.Equal("#20", placement(0))
        Assert.Matches("^#\d+$", placement(1))
    End Sub

    <Fact>
    Public Sub TSectionBarIsWrittenWithAllItsAttributesAndAPlacement()
        Dim setUp As New FormHandlersTests()
        Dim cs As New ConcreteSection() With {.Tw = 30, .H = 100, .Tf = 20, .Bf = 100,
            .Tsection_DefineSideBars = True, .Tsection_RBspace = 10}
        cs.Tsection_RBside.D = 1
        cs.RStop(0).C = 5
        cs.RSbot(0).C = 8
        Dim MyI As New MODprojectInfo.ProjectInformation With {.ConvDX = 1, .UnitSystem = 2}
        Dim text = IfcRebarAndQuotedNameTests.Invoke("CreateTSectionWallReinforcement", cs, 20, 15, 3.0, New List(Of Integer), 100, MyI)
        Assert.Equal(14, IfcRebarAndQuotedNameTests.Attributes(text, "IFCREINFORCINGBAR").Count)
        Dim placement = IfcRebarAndQuotedNameTests.Attributes(text, "IFCLOCALPLACEMENT")
        Assert.Equal("#20", placement(0))
        Assert.Matches("^#\d+$", placement(1))
        ' web 30 wide, top cover 5, bottom (web) cover 8: the side bars stand 8 in from each web face;
        ' the bar tops (z = wall length 3), not the origins of the bars' own placements
        Dim xs = Regex.Matches(text, "IFCCARTESIANPOINT\(\(([-\d.]+),[-\d.]+,3\.0+\)\)").Cast(Of Match)().Select(Function(x) Double.Parse(x.Groups(1).Value, Globalization.CultureInfo.InvariantCulture)).Distinct().OrderBy(Function(x) x).ToList()
        Assert.Equal({-7.0, 7.0}, xs)
    End Sub

End Class
