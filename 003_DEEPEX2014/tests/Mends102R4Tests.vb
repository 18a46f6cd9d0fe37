Imports System.Text.RegularExpressions
Imports DEEPEX2014

''' <summary>
''' Second read of issue 102's IFC export mends: the tieback assembly and its reinforcing bar are
''' written with the attribute count of their IFC4X3 entities.
''' </summary>
Public Class Mends102R4Tests

    ''' <summary>The top-level attributes of the first entity of this type in the exported lines.</summary>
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
    Public Sub TiebackAssemblyAndBarAreWrittenWithAllTheirAttributes()
        Dim setUp As New FormHandlersTests()
        Dim P = MOD_3D_Project.Project3D
        Dim tieback As New SupportElement With {.Type = 0, .SectionIndex = 0, .Name = "T1", .Lfree = 10, .Lfix = 5, .Angle = 0}
        tieback.SetStages(P.MaxNumberOfStages())
        Dim entityId As Integer = 1000, contextId As Integer = 16, storey As Integer = 30, id As Integer = 0
        Dim text = MOD_BIM_JSON_Export.ExportDeepEX3DtoJSONBIM.ExportSingleSupportElement(tieback, P, entityId, contextId, storey, id, 1.0, 1.0)
        ' IfcElementAssembly: ... Tag, AssemblyPlace, PredefinedType
        Dim assembly = Attributes(text, "IFCELEMENTASSEMBLY")
        Assert.Equal(10, assembly.Count)
        Assert.Equal(".NOTDEFINED.", assembly(9))
        ' A single-bar tieback: IfcReinforcingBar: ... Tag, SteelGrade, NominalDiameter,
        ' CrossSectionArea, BarLength, PredefinedType, BarSurface
        Dim bar = Attributes(text, "IFCREINFORCINGBAR")
        Assert.Equal(14, bar.Count)
        Assert.Equal("$", bar(8))
        Assert.Matches("^\d+\.\d+$", bar(9))
        Assert.Equal("$", bar(13))
    End Sub
End Class
