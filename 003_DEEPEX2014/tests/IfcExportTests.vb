Imports System.Text.RegularExpressions
Imports DEEPEX2014

''' <summary>
''' The IFC export (BIM > Export IFC file) of a new project, as the main window's ExportToBIM hands it
''' to GenerateIFCFile: each segment of the project's wall perimeter is written as an IFC wall.
''' </summary>
Public Class IfcExportTests

    <Fact>
    Public Sub NewProjectsWallIsWrittenToTheIfcFileWithItsDepthAndThickness()
        ' the program's start and File > New, as the form handler tests make them, with the default
        ' 3D plan File > New gives the design section: a wall perimeter of four 30 ft segments along
        ' its wall (50 ft long, 1 ft wide)
        Dim setUp As New FormHandlersTests()
        Dim P = MOD_3D_Project.Project3D
        MOD_Draw2DPlan.SetDefault3D(P.DesignSections(0), P)
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "IFC" & Guid.NewGuid.ToString("N") & ".ifc")
        Try
            MOD_BIM_JSON_Export.ExportDeepEX3DtoJSONBIM.GenerateIFCFile(P, file)
            Dim text = IO.File.ReadAllText(file)
            ' in metres: a 9.144 m by 0.3048 m profile per segment, drawn up 15.24 m from the wall tip
            Assert.Equal(4, Regex.Matches(text, "= IFCWALL\(").Count)
            Dim profile = Regex.Match(text, "#(\d+)= IFCRECTANGLEPROFILEDEF\(\.AREA\.,'WallProfile_0_0',#\d+,([\d.]+),([\d.]+)\);")
            Assert.True(profile.Success)
            Assert.Equal(9.144, Double.Parse(profile.Groups(2).Value, Globalization.CultureInfo.InvariantCulture), 6)
            Assert.Equal(0.3048, Double.Parse(profile.Groups(3).Value, Globalization.CultureInfo.InvariantCulture), 6)
            Dim solid = Regex.Match(text, "IFCEXTRUDEDAREASOLID\(#" & profile.Groups(1).Value & ",#\d+,#\d+,([\d.]+)\);")
            Assert.Equal(15.24, Double.Parse(solid.Groups(1).Value, Globalization.CultureInfo.InvariantCulture), 6)
        Finally
            IO.File.Delete(file)
        End Try
    End Sub
End Class
