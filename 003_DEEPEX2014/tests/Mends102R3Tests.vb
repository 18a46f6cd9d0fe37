Imports System.Reflection
Imports System.Text.RegularExpressions
Imports DEEPEX2014

''' <summary>
''' Mends of issue 102, second read of groups d, e and f: the reinforcing bars of circular and
''' T-section walls in the IFC export (BIM > Export IFC file) are written like the arc bars, with
''' all their attributes and a relative placement of their own.
''' </summary>
Public Class Mends102R3Tests

    Private Shared Function Invoke(name As String, ParamArray args As Object()) As String
        Dim m = GetType(MOD_BIM_JSON_Export.ExportDeepEX3DtoJSONBIM).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Static)
        Return CStr(m.Invoke(Nothing, args))
    End Function

    ' The attributes of the first entity of that type in the text, split at the commas outside
    ' quotes and parentheses.
    Private Shared Function Attributes(text As String, entity As String) As List(Of String)
        Dim line = text.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries).First(Function(l) l.Contains("= " & entity & "("))
        Dim body = line.Substring(line.IndexOf("(") + 1)
        body = body.Substring(0, body.LastIndexOf(")"))
        Dim parts As New List(Of String), depth = 0, quoted = False, start = 0
        For i = 0 To body.Length - 1
            Dim c = body(i)
            If c = "'"c Then
                quoted = Not quoted
            ElseIf Not quoted AndAlso c = "("c Then
                depth += 1
            ElseIf Not quoted AndAlso c = ")"c Then
                depth -= 1
            ElseIf Not quoted AndAlso depth = 0 AndAlso c = ","c Then
                parts.Add(body.Substring(start, i - start)) : start = i + 1
            End If
        Next
        parts.Add(body.Substring(start))
        Return parts
    End Function

    <Fact>
    Public Sub CircularWallBarIsWrittenWithAllItsAttributesAndAPlacement()
        Dim rs As New MOD_ConcreteSections.ReinforcementSet With {.N = 1}
        rs.R.Name = "16M" : rs.R.D = 16 : rs.R.Ast = 200
        Dim info As New MODprojectInfo.ProjectInformation With {.ConvDX = 0.001, .UnitSystem = 2}
        Dim text = Invoke("CreateCircularLongitudinalBars", rs, 0, 20, 15, 3.0, 1.0, 0.05, New List(Of Integer), 100, info)
        Dim bar = Attributes(text, "IFCREINFORCINGBAR")
        Assert.Equal(14, bar.Count)
        Assert.Equal("16.000000", bar(9))
        Dim placement = Attributes(text, "IFCLOCALPLACEMENT")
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
        Dim text = Invoke("CreateTSectionWallReinforcement", cs, 20, 15, 3.0, New List(Of Integer), 100, MyI)
        Assert.Equal(14, Attributes(text, "IFCREINFORCINGBAR").Count)
        Dim placement = Attributes(text, "IFCLOCALPLACEMENT")
        Assert.Equal("#20", placement(0))
        Assert.Matches("^#\d+$", placement(1))
        ' web 30 wide, top cover 5, bottom (web) cover 8: the side bars stand 8 in from each web face
        ' (group e); the bar tops (z = wall length 3), not the origins of the bars' own placements
        Dim xs = Regex.Matches(text, "IFCCARTESIANPOINT\(\(([-\d.]+),[-\d.]+,3\.0+\)\)").Cast(Of Match)().Select(Function(x) Double.Parse(x.Groups(1).Value, Globalization.CultureInfo.InvariantCulture)).Distinct().OrderBy(Function(x) x).ToList()
        Assert.Equal({-7.0, 7.0}, xs)
    End Sub

End Class
