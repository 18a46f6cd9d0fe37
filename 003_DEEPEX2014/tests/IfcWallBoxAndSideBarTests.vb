Imports System.Reflection
Imports System.Text.RegularExpressions
Imports DEEPEX2014

''' <summary>
''' The IFC export (MOD_BIM_JSON_Export) of a single-section wall whose two ends reach different
''' depths, and the side bars of a reversed T section whose web is too short for them (those of a T
''' section whose covers differ are tested in IfcCircularAndTeeWallBarTests).
''' </summary>
Public Class IfcWallBoxAndSideBarTests

    Private Shared Function Num(s As String) As Double
        Return Double.Parse(s, Globalization.CultureInfo.InvariantCulture)
    End Function

    <Fact>
    Public Sub SingleWallBoxReachesTheDeeperEndAndStaysBelowTheTop()
        Dim setUp As New FormHandlersTests()
        Dim P = MOD_3D_Project.Project3D
        MOD_Draw2DPlan.SetDefault3D(P.DesignSections(0), P)
        Dim wp = P.WallPerimeters(0)
        Dim s = wp.SEGS(0)
        ' both tops at 0: the start is 9 m deep, the end 12 m, so the box must run from -12 up to 0
        Dim n1 As New MOD_RC_Slab.Node3D(0, 0, -9)
        Dim n2 As New MOD_RC_Slab.Node3D(10, 0, -12)
        Dim entityId = 100
        Dim text = MOD_BIM_JSON_Export.ExportDeepEX3DtoJSONBIM.ExportSingleWallElement(n1, n2, 9.0, 12.0, 0.5, s, wp, P, 0, entityId, 15, 20, New List(Of Integer))
        Dim origin = Regex.Match(text, "IFCCARTESIANPOINT\(\(([-\d.]+),([-\d.]+),([-\d.]+)\)\);")
        Dim depth = Regex.Match(text, "IFCEXTRUDEDAREASOLID\(#\d+,#\d+,#11,([\d.]+)\);")
        Assert.Equal(-12.0, Num(origin.Groups(3).Value), 6)
        Assert.Equal(12.0, Num(depth.Groups(1).Value), 6)
    End Sub

    <Fact>
    Public Sub ReversedTSectionWithAWebTooShortForSideBarsWritesNone()
        Dim setUp As New FormHandlersTests()
        ' flange 30 of a 40 high section at the bottom: the side-bar start (5) lies below its end (15)
        Dim cs As New ConcreteSection() With {.Tw = 30, .H = 40, .Tf = 30, .Bf = 100,
            .Tsection_DefineSideBars = True, .Tsection_RBspace = 10}
        cs.Tsection_RBside.D = 1
        Dim MyI As New MODprojectInfo.ProjectInformation With {.ConvDX = 1, .UnitSystem = 2}
        Dim m = GetType(MOD_BIM_JSON_Export.ExportDeepEX3DtoJSONBIM).GetMethod("CreateTSectionWallReinforcement_Reverse", BindingFlags.NonPublic Or BindingFlags.Static)
        Dim args As Object() = {cs, 20, 15, 3.0, New List(Of Integer), 100, MyI}
        Dim text = CStr(m.Invoke(Nothing, args))
        Assert.DoesNotContain("IFCREINFORCINGBAR", text)
    End Sub
End Class
