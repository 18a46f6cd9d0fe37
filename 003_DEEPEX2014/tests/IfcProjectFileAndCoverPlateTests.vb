Imports System.Reflection
Imports System.Text.RegularExpressions
Imports DEEPEX2014

''' <summary>
''' The IFC export (BIM > Export IFC file): the file of a new project, a strut connection's cover
''' plate, and the property set that an SPTC wall's steel type names.
''' </summary>
Public Class IfcProjectFileAndCoverPlateTests

    <Fact>
    Public Sub IfcFilesOwnerHistorySiteMassUnitAndGlobalIdsFollowTheSchema()
        Dim setUp As New FormHandlersTests()
        Dim P = MOD_3D_Project.Project3D
        MOD_Draw2DPlan.SetDefault3D(P.DesignSections(0), P)
        Dim file = IO.Path.Combine(IO.Path.GetTempPath(), "IFC" & Guid.NewGuid.ToString("N") & ".ifc")
        Try
            MOD_BIM_JSON_Export.ExportDeepEX3DtoJSONBIM.GenerateIFCFile(P, file)
            Dim text = IO.File.ReadAllText(file)
            ' IfcOwnerHistory has eight attributes, IfcSite fourteen (no latitude list)
            Dim owner = Regex.Match(text, "#4= IFCOWNERHISTORY\((.*)\);")
            Assert.Equal(8, owner.Groups(1).Value.Split(","c).Length)
            Dim site = Regex.Match(text, "= IFCSITE\((.*)\);")
            Assert.DoesNotContain("(", site.Groups(1).Value)
            Assert.Equal(14, site.Groups(1).Value.Split(","c).Length)
            ' kilogram is gram with the kilo prefix
            Assert.Contains("IFCSIUNIT(*,.MASSUNIT.,.KILO.,.GRAM.);", text)
            ' a GlobalId is 22 characters of the IFC alphabet, the first one holding two bits
            Dim ids = Regex.Matches(text, "= IFC\w+\('([^']*)',#4,")
            Assert.True(ids.Count > 5)
            For Each m As Match In ids
                Assert.Matches("^[0-3][0-9A-Za-z_$]{21}$", m.Groups(1).Value)
            Next
        Finally
            IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub CoverPlateTagsWithAnApostropheAreWrittenDoubled()
        Dim P3 As New MOD_3D_Project.Project3D_Deep
        P3.BearingPlates.Add(New MOD_SlopeStabl.BearingPlate(False) With {.TAG = "CP'1", .B = 0.3, .t1 = 0.02})
        Dim vc As New SteelConnectionInstance With {.TAG = "C'1", .CoverPlateTag = "CP'1"}
        Dim export = GetType(MOD_BIM_JSON_Export.ExportDeepEX3DtoJSONBIM).GetMethod("ExportCoverPlate_DK", BindingFlags.NonPublic Or BindingFlags.Static)
        Dim args As Object() = {vc, New MOD_NodeClass.NODE(False), 100, 16, 30, 0, P3, 1.0, 1.0, New MOD_NodeClass.NODE(False) With {.X = 1.0}}
        Dim text = CStr(export.Invoke(Nothing, args))
        Assert.Contains("IFCRECTANGLEPROFILEDEF(.AREA.,'CoverPlate_CP''1',", text)
        Assert.Contains(",#4,'CoverPlate_C''1_CP''1','DeepEX Cover Plate',", text)
    End Sub

    <Fact>
    Public Sub SptcSteelTypeNamesItsPropertySetInHasPropertySets()
        Dim component = GetType(MOD_BIM_JSON_Export.ExportDeepEX3DtoJSONBIM).GetMethod("CreateSPTCSteelComponent", BindingFlags.NonPublic Or BindingFlags.Static)
        Dim beam As New MOD_SteelBeams.SteelBeam With {.Type = MOD_SteelBeams.SteelBeam_Type_Pipe, .DES = "PIPE 400", .D = 0.4, .tP = 0.01}
        Dim content As New Text.StringBuilder()
        Dim args As Object() = {New MOD_Walls.Wall, beam, 200, content, 1.0}
        Dim typeId = CInt(component.Invoke(Nothing, args))
        Dim text = content.ToString()
        ' IfcBeamType: GlobalId, OwnerHistory, Name, Description, ApplicableOccurrence, HasPropertySets, ...
        Dim psetId = Regex.Match(text, "#(\d+)= IFCPROPERTYSET\('[^']*',#4,'Pset_SPTCSteelType',").Groups(1).Value
        Assert.Matches("IFCBEAMTYPE\('[^']*',#4,'[^']*','[^']*',\$,\(#" & psetId & "\),", IfcStiffenerAndStrutProfileTests.Entity(text, typeId.ToString()))
        Assert.DoesNotContain("IFCRELDEFINESBYTYPE", text)
    End Sub
End Class
