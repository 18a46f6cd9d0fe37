Imports System.Reflection
Imports System.Text.RegularExpressions
Imports DEEPEX2014

''' <summary>
''' Mends of issue 102, group h: the IFC export (BIM > Export IFC file) of waler stiffener plates,
''' tiebacks and steel strut profiles.
''' </summary>
Public Class Mends102HTests

    ''' <summary>The text of entity #id in the exported lines.</summary>
    Private Shared Function Entity(text As String, id As String) As String
        Return Regex.Match(text, "(?m)^#" & id & "= (.*)$").Groups(1).Value.TrimEnd()
    End Function

    <Fact>
    Public Sub StiffenerPlateIsConnectedToItsWalerByAValidRelation()
        Dim stiffener As New SteelStiffener With {.Name = "S1", .T = 0.02, .Width = 0.2, .Height = 0.3}
        stiffener.N2.Y = 0.2
        Dim connection As New SteelConnectionInstance With {.NAME = "C1"}
        connection.Stiffeners.Add(stiffener)
        Dim NN1 As New MOD_NodeClass.NODE(False)
        Dim NN2 As New MOD_NodeClass.NODE(False) With {.X = 5.0}
        Dim entityId As Integer = 100
        Dim text = MOD_BIM_JSON_Export.ExportDeepEX3DtoJSONBIM.ExportWalerStiffenerAssemblies_Clean(
            New List(Of SteelConnectionInstance) From {connection}, New WaleSegment(False, Nothing), NN1, NN2, Nothing,
            entityId, 16, 30, 99, 1.0, 1.0)
        Dim plateId = Regex.Match(text, "#(\d+)= IFCPLATE\(").Groups(1).Value
        ' IfcRelConnectsElements: GlobalId, OwnerHistory, Name, Description, ConnectionGeometry,
        ' RelatingElement (the waler), RelatedElement (the plate)
        Assert.Matches("IFCRELCONNECTSELEMENTS\('[^']*',#4,'[^']*','[^']*',\$,#99,#" & plateId & "\);", text)
    End Sub

    <Fact>
    Public Sub TiebackTendonStartsAtTheTiebacksStartAndItsGroutAtItsFreeLength()
        Dim setUp As New FormHandlersTests()
        Dim P = MOD_3D_Project.Project3D
        Dim tieback As New SupportElement With {.Type = 0, .SectionIndex = 0, .Name = "T1", .Lfree = 10, .Lfix = 5, .Angle = 0}
        tieback.StartNode.X = 3.0
        tieback.SetStages(P.MaxNumberOfStages())
        Dim entityId As Integer = 1000, contextId As Integer = 16, storey As Integer = 30, id As Integer = 0
        Dim text = MOD_BIM_JSON_Export.ExportDeepEX3DtoJSONBIM.ExportSingleSupportElement(tieback, P, entityId, contextId, storey, id, 1.0, 1.0)
        ' the tendon or bar sits at its placement's origin: that placement's parent must be placed at
        ' the start point (3,0,0)
        Dim bar = Regex.Match(text, "= IFC(?:TENDON|REINFORCINGBAR)\('[^']*',#4,'[^']*','[^']*',\$,#(\d+),")
        Assert.True(bar.Success)
        Dim parent = Regex.Match(Entity(text, bar.Groups(1).Value), "^IFCLOCALPLACEMENT\(#(\d+),").Groups(1).Value
        Dim parentPlacement = Regex.Match(Entity(text, parent), "^IFCLOCALPLACEMENT\(#" & storey & ",#(\d+)\);")
        Assert.True(parentPlacement.Success, Entity(text, parent))
        Dim origin = Regex.Match(Entity(text, parentPlacement.Groups(1).Value), "^IFCAXIS2PLACEMENT3D\(#(\d+),").Groups(1).Value
        Assert.Equal("IFCCARTESIANPOINT((3.000000,0.000000,0.000000));", Entity(text, origin))
        ' the grout's own point is absolute (the end of the free length), so it is placed in the storey
        Dim grout = Regex.Match(text, "= IFCBUILDINGELEMENTPROXY\('[^']*',#4,'T1_Grout','[^']*',\$,#(\d+),")
        Assert.StartsWith("IFCLOCALPLACEMENT(#" & storey & ",", Entity(text, grout.Groups(1).Value))
    End Sub

    <Fact>
    Public Sub PipesDifferingOnlyInWallThicknessGetTheirOwnProfiles()
        Dim getProfile = GetType(MOD_BIM_JSON_Export.ExportDeepEX3DtoJSONBIM).GetMethod("GetOrCreateSteelBeamProfile", BindingFlags.NonPublic Or BindingFlags.Static)
        Dim profiles As New Dictionary(Of String, Integer)
        Dim content As New Text.StringBuilder()
        Dim ids As New List(Of Integer)
        For Each tP In {0.01, 0.02}
            Dim pipe As New MOD_SteelBeams.SteelBeam With {.Type = MOD_SteelBeams.SteelBeam_Type_Pipe, .DES = "PIPE 500", .D = 0.5, .tP = tP}
            Dim args As Object() = {pipe, 10 + ids.Count * 10, 1.0, profiles, content, "STRUTSEC_"}
            ids.Add(CInt(getProfile.Invoke(Nothing, args)))
        Next
        Assert.NotEqual(ids(0), ids(1))
        Assert.EndsWith(",0.250000,0.020000);", Entity(content.ToString(), ids(1).ToString()))
    End Sub
End Class
