Imports System.Reflection
Imports DEEPEX2014

''' <summary>
''' The data that the start reads beside the program: the standard warnings (TXTdata\Warnings),
''' loaded as the start loads them and raised by the program's own soil check.
''' </summary>
Public Class StartDataTests

    <Fact>
    Public Sub SoilCheckRaisesItsWarningsWithTextsFromTheTableInTheProjectsUnits()
        Dim dir = IO.Path.GetDirectoryName(New Uri(GetType(StartDataTests).Assembly.CodeBase).LocalPath)
        ModMain.ParentDirectory = dir.Substring(0, dir.Length - 3) & "\"
        ' US units (system 1): the table holds its limits in metric units and the load converts them
        Dim U(5) As ModMain.UnitConversion
        Dim args As Object() = {U}
        GetType(DeepMainElegant).Assembly.GetType("DEEPEX2014.MOD_UnitConversions").GetMethod("SetNewUnitConversions", BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Static).Invoke(Nothing, args)
        U = args(0)
        Dim STW As List(Of MOD_Warnings.Warning) = Nothing
        MOD_Warnings.SetStandardWarnings(STW, 1, U, 0)

        Dim S As New MODsoils.Soil With {.Name = "Fill", .SoilType = 0, .FR = 30, .c = -5, .gt = 95, .gd = 100}
        Dim W As New List(Of MOD_Warnings.Warning)
        MOD_Warnings.Warnings_Soil(S, W, STW, False, False, 0, 2)

        ' negative cohesion, and a saturated weight under 16 kN/m3 (101.9 pcf); the friction angle
        ' and the dry weight are within their limits
        Assert.Equal({"Soil cohesion is negative (Soil: Fill)", "Saturated unit weight of a sand below 16 kN/m3 (Soil: Fill)"}, W.Select(Function(x) x.Description).ToArray())
        Assert.Equal("-5", W(0).Value)
        Assert.Equal(101.911, CDbl(W(1).ValueRec), 3)
        Assert.True(W(0).Vital)
    End Sub

End Class
