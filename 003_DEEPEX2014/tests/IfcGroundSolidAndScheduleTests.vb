Imports System.Globalization
Imports System.Text.RegularExpressions
Imports DEEPEX2014

''' <summary>
''' The IFC export's natural ground solid of an imperial project, its numbers under a decimal-comma
''' culture, and the construction schedule entities.
''' </summary>
Public Class IfcGroundSolidAndScheduleTests

    Private Shared Function NewProject() As MOD_3D_Project.Project3D_Deep
        Dim setUp As New FormHandlersTests()
        Dim P = MOD_3D_Project.Project3D
        MOD_Draw2DPlan.SetDefault3D(P.DesignSections(0), P)
        Return P
    End Function

    Private Shared Function Num(s As String) As Double
        Return Double.Parse(s, CultureInfo.InvariantCulture)
    End Function

    ''' <summary>The attributes of a STEP entity line, quoted strings and nested lists taken as one each.</summary>
    Private Shared Function AttributeCount(line As String) As Integer
        Dim args = Regex.Replace(line, "'[^']*'", "''")
        args = args.Substring(args.IndexOf("("c) + 1)
        args = args.Substring(0, args.LastIndexOf(")"c))
        Dim depth = 0, n = 1
        For Each c In args
            If c = "("c Then depth += 1
            If c = ")"c Then depth -= 1
            If c = ","c AndAlso depth = 0 Then n += 1
        Next
        Return n
    End Function

    <Fact>
    Public Sub ImperialGroundSolidRunsFromTheProjectBottomToTheGroundInMetres()
        ' a new project is in feet: the solid's origin and depth must both be converted to metres
        Dim P = NewProject()
        Dim keep = P.DesignSections(0).ProjectInfo.Bottom
        Dim text As String
        Try
            P.DesignSections(0).ProjectInfo.Bottom = -60
            Dim id = 100, shapeId = 0, elementId = 0
            text = MOD_BIM_JSON_Export.ExportDeepEX3DtoJSONBIM.ExportNaturalGroundSurface(P, id, 16, 20, shapeId, elementId)
        Finally
            P.DesignSections(0).ProjectInfo.Bottom = keep
        End Try
        Dim top = P.Surfaces3D(0).Zuser(0), bottom = -60.0
        Dim origin = Regex.Match(text, "IFCCARTESIANPOINT\(\(0\.0,0\.0,(-?[\d.]+)\)\);")
        Dim solid = Regex.Match(text, "IFCEXTRUDEDAREASOLID\(#\d+,#\d+,#\d+,(-?[\d.]+)\);")
        Assert.True(origin.Success AndAlso solid.Success, text)
        Assert.Equal(bottom * 0.3048, Num(origin.Groups(1).Value), 4)
        Assert.Equal((top - bottom) * 0.3048, Num(solid.Groups(1).Value), 4)
    End Sub

    <Fact>
    Public Sub GroundSolidNumbersKeepTheirPointUnderADecimalCommaCulture()
        Dim P = NewProject()
        Dim keep = Threading.Thread.CurrentThread.CurrentCulture
        Dim text As String
        Try
            Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("de-DE")
            Dim id = 100, shapeId = 0, elementId = 0
            text = MOD_BIM_JSON_Export.ExportDeepEX3DtoJSONBIM.ExportNaturalGroundSurface(P, id, 16, 20, shapeId, elementId)
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = keep
        End Try
        Dim points = Regex.Matches(text, "IFCCARTESIANPOINT\((.*)\);")
        Assert.True(points.Count >= 4, text)
        For Each pt As Match In points
            Assert.Matches("^\(-?\d+\.\d+(,-?\d+\.\d+){1,2}\)$", pt.Groups(1).Value)
        Next
        Assert.Matches("IFCEXTRUDEDAREASOLID\(#\d+,#\d+,#\d+,-?\d+\.\d+\);", text)
    End Sub

    <Fact>
    Public Sub WorkScheduleAndStageSequencesHaveTheirSchemaAttributes()
        ' IfcWorkSchedule has 14 attributes, its creation date and start time required;
        ' IfcRelSequence has 9, the sequence type the eighth
        Dim P = NewProject()
        ' three stages (the ground surface's activity per stage sets the count)
        Dim keep = P.Surfaces3D(0).IsActive
        Dim text As String
        Try
            P.Surfaces3D(0).IsActive = New Boolean() {True, True, True}
            Dim id = 100
            text = MOD_BIM_JSON_Export.ExportDeepEX3DtoJSONBIM.ExportConstructionStages(P, id)
        Finally
            P.Surfaces3D(0).IsActive = keep
        End Try
        Dim schedule = Regex.Match(text, "IFCWORKSCHEDULE\(.*\);").Value
        Assert.Equal(14, AttributeCount(schedule))
        Assert.Matches("^IFCWORKSCHEDULE\('[^']*',#4,'[^']*','[^']*',\$,\$,'\d{4}-\d\d-\d\dT\d\d:\d\d:\d\d',\$,\$,\$,\$,'\d{4}-\d\d-\d\dT\d\d:\d\d:\d\d',\$,\.NOTDEFINED\.\);$", schedule)
        Dim sequences = Regex.Matches(text, "IFCRELSEQUENCE\(.*\);")
        Assert.Equal(2, sequences.Count)
        For Each s As Match In sequences
            Assert.Equal(9, AttributeCount(s.Value))
            Assert.Matches(",\$,\.FINISH_START\.,\$\);$", s.Value)
        Next
    End Sub
End Class
