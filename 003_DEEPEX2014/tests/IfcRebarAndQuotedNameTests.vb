Imports System.Reflection
Imports DEEPEX2014

''' <summary>
''' Entities of the IFC export (BIM > Export IFC file) that a reader rejects: reinforcing bars with
''' too few attributes and no relative placement, a whole-number bar diameter written as an integer
''' where a real is due, and names with an apostrophe that end their string early.
''' </summary>
Public Class IfcRebarAndQuotedNameTests

    Friend Shared Function Invoke(name As String, ParamArray args As Object()) As String
        Dim m = GetType(MOD_BIM_JSON_Export.ExportDeepEX3DtoJSONBIM).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Static)
        Return CStr(m.Invoke(Nothing, args))
    End Function

    ' The attributes of the first entity of that type in the text, split at the commas outside
    ' quotes and parentheses.
    Friend Shared Function Attributes(text As String, entity As String) As List(Of String)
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
    Public Sub ArcLayerBarIsWrittenWithAllItsAttributesAndAPlacement()
        Dim layer As New MOD_ConcreteSections.ReinforcementLayer With {.IsCircular = True, .nBars = 1, .RA = 100}
        layer.R.Name = "16M" : layer.R.D = 16 : layer.R.Ast = 200
        Dim info As New MODprojectInfo.ProjectInformation With {.ConvDX = 0.001, .UnitSystem = 2}
        Dim text = Invoke("CreateCircularReinforcementLayer", layer, 0, 20, 16, 3.0, New List(Of Integer), 100, info)
        ' IfcReinforcingBar of IFC4X3 has fourteen attributes; its placement names the wall's
        ' placement and a relative placement of its own
        Dim bar = Attributes(text, "IFCREINFORCINGBAR")
        Assert.Equal(14, bar.Count)
        Dim placement = Attributes(text, "IFCLOCALPLACEMENT")
        Assert.Equal("#20", placement(0))
        Assert.Matches("^#\d+$", placement(1))
    End Sub

    <Fact>
    Public Sub WholeNumberBarDiameterIsWrittenAsAReal()
        Dim layer As New MOD_ConcreteSections.ReinforcementLayer With {.IsCircular = True, .nBars = 1}
        layer.R.Name = "16M" : layer.R.D = 16
        Dim text = Invoke("CreateLayerRebarProperties", 300, layer, 0, 3.0, 0.008, 100)
        Dim diameter = System.Text.RegularExpressions.Regex.Match(text, "'NominalDiameter',\$,IFCREAL\(([^)]*)\)").Groups(1).Value
        Assert.Matches("^16\.0*$", diameter)
    End Sub

    <Fact>
    Public Sub MaterialNameWithAnApostropheStaysOneString()
        Dim mat As New MOD_Materials.StructuralMaterial With {.Name = "Owner's C30", .Type = 1}
        Dim text = Invoke("ExportSingleMaterial", mat, "Concrete", 2, 100, -1)
        Dim material = Attributes(text, "IFCMATERIAL")
        Assert.Equal(3, material.Count)
        Assert.Equal("'Owner''s C30'", material(0))
    End Sub

    <Fact>
    Public Sub PanelPropertyOfAWallSectionNameWithAnApostropheStaysOneString()
        Dim wall As New MOD_Walls.Wall With {.Name = "Quay's wall"}
        Dim text = Invoke("CreateGeneralPanelProperties", 300, wall, 2.0, 0.1, 3.0, 100, "TIMBERSHEET")
        Dim line = text.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries).First(Function(l) l.Contains("'WallSectionName'"))
        Assert.EndsWith("IFCTEXT('Quay''s wall'),$);", line)
    End Sub

End Class
