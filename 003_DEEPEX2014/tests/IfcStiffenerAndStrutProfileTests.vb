Imports System.Reflection
Imports System.Text.RegularExpressions
Imports DEEPEX2014

''' <summary>
''' The IFC export (BIM > Export IFC file) of waler stiffener plates, steel strut profiles and
''' concrete strut and waler profiles (the tieback placements are tested in
''' IfcTiebackAssemblyTests).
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

    <Fact>
    Public Sub CircularConcreteStrutsGetACircleProfile()
        ' a circular concrete section of diameter 0.6 and a hollow one of 1.0 with a 0.8 hole:
        ' the id given for the strut's extrusion is their circle profile (nothing was written and
        ' the id was that of the entity before it)
        If MOD_Concrete.Rebars Is Nothing Then ReDim MOD_Concrete.Rebars(0)
        Dim getProfile = GetType(MOD_BIM_JSON_Export.ExportDeepEX3DtoJSONBIM).GetMethod("GetOrCreateConcreteProfile", BindingFlags.NonPublic Or BindingFlags.Static)
        Dim content As New Text.StringBuilder()
        Dim ids As New List(Of Integer)
        For Each sec In {New ConcreteSection() With {.Type = 4, .H = 0.6, .Name = "C"}, New ConcreteSection() With {.Type = 7, .H = 1.0, .Dinside = 0.8, .Name = "CH"}}
            ids.Add(CInt(getProfile.Invoke(Nothing, New Object() {sec, 200 + ids.Count * 10, 1.0, content, "TEST_CIRC_"})))
        Next
        Assert.Equal("IFCCIRCLEPROFILEDEF(.AREA.,'C',#201,0.300000);", Entity(content.ToString(), ids(0).ToString()))
        Assert.Equal("IFCCIRCLEHOLLOWPROFILEDEF(.AREA.,'CH',#211,0.500000,0.100000);", Entity(content.ToString(), ids(1).ToString()))
    End Sub

    <Fact>
    Public Sub EachExportWritesTheConcreteStrutProfileItsStrutNames()
        ' one rectangular concrete strut exported twice, as two IFC exports in one session: each
        ' output holds the profile its strut's extrusion names (the second named the first
        ' output's profile id, an entity it does not hold)
        If MOD_Concrete.Rebars Is Nothing Then ReDim MOD_Concrete.Rebars(0)
        Dim P3 As New MOD_3D_Project.Project3D_Deep
        P3.GeneralInfo.ConvDX = 1.0
        P3.NODES.Add(New MOD_NodeClass.NODE(True) With {.X = 0, .Y = 0})
        P3.NODES.Add(New MOD_NodeClass.NODE(True) With {.X = 10, .Y = 0})
        P3.WaleSegments.Add(New WaleSegment(False, P3) With {.Tag = "W1"})
        P3.Slabs = {New ConcreteSection() With {.H = 0.5, .Bf = 0.4, .Name = "CS"}}
        P3.Struts3D.Add(New MOD_Struts3D.Strut3DD With {.Tag = "S1", .N1 = 0, .N2 = 1, .SP_Index = 0, .IsActive = {True},
            .StrutSectionType = Enums.DEEPEX_TYPESSECTIONS_Strut.ConcreteStrut})
        For Each start In {100, 1000}
            Dim text = MOD_BIM_JSON_Export.ExportDeepEX3DtoJSONBIM.ExportStruts3D(P3, start, 16, 30, New List(Of Integer))
            Dim solid = Regex.Match(text, "IFCEXTRUDEDAREASOLID\(#(\d+),")
            Assert.True(solid.Success)
            Assert.StartsWith("IFCRECTANGLEPROFILEDEF(", Entity(text, solid.Groups(1).Value))
        Next
    End Sub

    <Fact>
    Public Sub EachExportWritesTheConcreteWalerProfile()
        ' one concrete waler and no strut, exported twice: each output holds its concrete profile
        ' (the second took the first output's id and wrote none)
        If MOD_Concrete.Rebars Is Nothing Then ReDim MOD_Concrete.Rebars(0)
        Dim P3 As New MOD_3D_Project.Project3D_Deep
        P3.GeneralInfo.ConvDX = 1.0
        Dim W As New MOD_Wales.WaleSection
        W.SL.H = 0.6 : W.SL.Bf = 0.45 : W.SL.Name = "CW"
        P3.WaleSections.Add(W)
        P3.WaleSegments.Add(New WaleSegment(False, P3) With {.Tag = "W1", .WL_Index = 0, .WalerSectionType = 3})
        For Each start In {100, 1000}
            Dim text = MOD_BIM_JSON_Export.ExportDeepEX3DtoJSONBIM.ExportWaleSegments3D(P3, start, 16, 30, New List(Of Integer))
            Assert.Contains("IFCRECTANGLEPROFILEDEF(.AREA.,'CW',", text)
        Next
    End Sub

End Class
