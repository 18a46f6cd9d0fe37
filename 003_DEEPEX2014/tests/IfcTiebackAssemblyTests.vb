Imports System.Text.RegularExpressions
Imports DEEPEX2014

''' <summary>
''' In the IFC export, the tieback assembly and its reinforcing bar are written with the attribute
''' count of their IFC4X3 entities, the tendon or bar placed at the tieback's start and the grout in
''' the storey.
''' </summary>
Public Class IfcTiebackAssemblyTests

    <Fact>
    Public Sub TiebackAssemblyAndBarAreWrittenWithAllTheirAttributesAndPlacements()
        Dim setUp As New FormHandlersTests()
        Dim P = MOD_3D_Project.Project3D
        Dim tieback As New SupportElement With {.Type = 0, .SectionIndex = 0, .Name = "T1", .Lfree = 10, .Lfix = 5, .Angle = 0}
        tieback.StartNode.X = 3.0
        tieback.SetStages(P.MaxNumberOfStages())
        Dim entityId As Integer = 1000, contextId As Integer = 16, storey As Integer = 30, id As Integer = 0
        Dim text = MOD_BIM_JSON_Export.ExportDeepEX3DtoJSONBIM.ExportSingleSupportElement(tieback, P, entityId, contextId, storey, id, 1.0, 1.0)
        ' IfcElementAssembly: ... Tag, AssemblyPlace, PredefinedType
        Dim assembly = IfcRebarAndQuotedNameTests.Attributes(text, "IFCELEMENTASSEMBLY")
        Assert.Equal(10, assembly.Count)
        Assert.Equal(".NOTDEFINED.", assembly(9))
        ' A single-bar tieback: IfcReinforcingBar: ... Tag, SteelGrade, NominalDiameter,
        ' CrossSectionArea, BarLength, PredefinedType, BarSurface
        Dim bar = IfcRebarAndQuotedNameTests.Attributes(text, "IFCREINFORCINGBAR")
        Assert.Equal(14, bar.Count)
        Assert.Equal("$", bar(8))
        Assert.Matches("^\d+\.\d+$", bar(9))
        Assert.Equal("$", bar(13))
        ' the tendon or bar sits at its placement's origin: that placement's parent must be placed at
        ' the start point (3,0,0)
        Dim barLine = Regex.Match(text, "= IFC(?:TENDON|REINFORCINGBAR)\('[^']*',#4,'[^']*','[^']*',\$,#(\d+),")
        Assert.True(barLine.Success)
        Dim parent = Regex.Match(IfcStiffenerAndStrutProfileTests.Entity(text, barLine.Groups(1).Value), "^IFCLOCALPLACEMENT\(#(\d+),").Groups(1).Value
        Dim parentPlacement = Regex.Match(IfcStiffenerAndStrutProfileTests.Entity(text, parent), "^IFCLOCALPLACEMENT\(#" & storey & ",#(\d+)\);")
        Assert.True(parentPlacement.Success, IfcStiffenerAndStrutProfileTests.Entity(text, parent))
        Dim origin = Regex.Match(IfcStiffenerAndStrutProfileTests.Entity(text, parentPlacement.Groups(1).Value), "^IFCAXIS2PLACEMENT3D\(#(\d+),").Groups(1).Value
        Assert.Equal("IFCCARTESIANPOINT((3.000000,0.000000,0.000000));", IfcStiffenerAndStrutProfileTests.Entity(text, origin))
        ' the grout's own point is absolute (the end of the free length), so it is placed in the storey
        Dim grout = Regex.Match(text, "= IFCBUILDINGELEMENTPROXY\('[^']*',#4,'T1_Grout','[^']*',\$,#(\d+),")
        Assert.StartsWith("IFCLOCALPLACEMENT(#" & storey & ",", IfcStiffenerAndStrutProfileTests.Entity(text, grout.Groups(1).Value))
    End Sub
End Class
