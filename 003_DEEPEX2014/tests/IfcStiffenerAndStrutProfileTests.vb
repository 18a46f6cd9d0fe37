Imports System.Reflection
Imports System.Text.RegularExpressions
Imports DEEPEX2014

''' <summary>
''' The IFC export (BIM > Export IFC file) of waler stiffener plates and steel strut profiles (the
''' tieback placements are tested in IfcTiebackAssemblyTests).
''' </summary>
Public Class IfcStiffenerAndStrutProfileTests

    ''' <summary>The text of entity #id in the exported lines.</summary>
    Friend Shared Function Entity(text As String, id As String) As String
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
