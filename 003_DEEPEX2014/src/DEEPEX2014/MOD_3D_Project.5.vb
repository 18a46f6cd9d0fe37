' Writes the project's state as one XML element through a caller-supplied XmlWriter. The element
' holds counters, display and analysis settings, and nested sections for collections and option
' objects. Each nested part is written by its own type's WriteToXML, WriteXMLlist or
' WriteListToXML helper, all sharing the same writer. Everything is written in one fixed sequence
' between a single start and end element, so a loader sees the elements in this order.
Imports System.Xml
Imports DeepEx2.TimeEvents
Imports Networker

Namespace DEEPEX2014
Partial Module MOD_3D_Project
    Partial Public Class Project3D_Deep
        'Section variables


        'Tunnel data





        'Micropile HDD




        Public Sub WriteToXML(ByRef wn As XmlWriter, ByRef GENNAME As String, ByRef ID As String)

            ' Opens the wrapper element named by GENNAME and tags it with the ID attribute; every
            ' element below nests inside it until WriteEndElement at the end, so the caller only
            ' needs the writer positioned where a child element is allowed. GENNAME and ID are
            ' passed ByRef but are only read here.
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)

            ' Each counter is written as a flat child element holding its CStr text, so element
            ' names must stay in step with whatever code reads them back.
            wn.WriteElementString("CounterNextWallPerimeter", CStr(CounterNextWallPerimeter))
            wn.WriteElementString("CounterNextBracingLine", CStr(CounterNextBracingLine))
            wn.WriteElementString("CounterNextStrut3D", CStr(CounterNextStrut3D))
            wn.WriteElementString("CounterNextAnchor3D", CStr(CounterNextAnchor3D))
            wn.WriteElementString("CounterNextWaleSegment", CStr(CounterNextWaleSegment))
            wn.WriteElementString("CounterNextWallSection", CStr(CounterNextWallSection))
            wn.WriteElementString("CounterNextStrutLengthPoint", CStr(CounterNextStrutLengthPoint))

            wn.WriteElementString("CounterNextFooting", CStr(CounterNextFooting))
            wn.WriteElementString("CounterNextSlab3D", CStr(CounterNextSlab3D))
            wn.WriteElementString("CounterNextWallItem", CStr(CounterNextWallItem))
            wn.WriteElementString("CounterNextBearingPlate", CStr(CounterNextBearingPlate))
            wn.WriteElementString("CounterNextBuildingDamageCostProfile", CStr(CounterNextBuildingDamageCostProfile))
            wn.WriteElementString("CounterNextGeoSection", CStr(CounterNextGeoSection))
            wn.WriteElementString("CounterBoringDBID", CStr(CounterBoringDBID))

            ' The element name "CounterNextEmbankment" differs from the field
            ' CounterNextEmbankmentTemplate, so a reader has to look for the element name, not the
            ' field name.
            wn.WriteElementString("CounterNextEmbankment", CStr(CounterNextEmbankmentTemplate))
            wn.WriteElementString("CounterNextSubwayLine", CStr(CounterNextSubwayLine))
            wn.WriteElementString("CounterNextUtilityQuick", CStr(CounterNextUtilityQuick))


            wn.WriteElementString("CounterNextBasementWall", CStr(CounterNextBasementWall))
            wn.WriteElementString("CounterNextSupportElement3D", CStr(CounterNextSupportElement3D))
            wn.WriteElementString("CounterNextTunnelBolt", CStr(CounterNextTunnelBolt))


            ' Snap, walk-speed and source-point distance settings follow the same pattern of one
            ' CStr text element per value.
            wn.WriteElementString("SnapOn", CStr(SnapOn))
            wn.WriteElementString("Snap", CStr(Snap))
            wn.WriteElementString("AssumedPopulationDensity", CStr(AssumedPopulationDensity))
            wn.WriteElementString("LimitDistanceForSourcePoints", CStr(LimitDistanceForSourcePoints))
            wn.WriteElementString("LimitDistanceSourcePoints", CStr(LimitDistanceSourcePoints))
            wn.WriteElementString("WalkSpeed", CStr(WalkSpeed))

            wn.WriteElementString("Show_3D_StructuralSections", CStr(Show_3D_StructuralSections))
            wn.WriteElementString("Show_Anchors3D_TimeLine", CStr(Show_Anchors3D_TimeLine))
            wn.WriteElementString("Show_Struts3D_TimeLine", CStr(Show_Struts3D_TimeLine))
            wn.WriteElementString("Show_Walls3D_TimeLine", CStr(Show_Walls3D_TimeLine))
            wn.WriteElementString("SurfaceContourView", CStr(SurfaceContourView))
            wn.WriteElementString("SurfaceViewPoints", CStr(SurfaceViewPoints))

            wn.WriteElementString("TunnelOffsetDL", CStr(TunnelOffsetDL))
            wn.WriteElementString("TunnelOffsetDX", CStr(TunnelOffsetDX))
            wn.WriteElementString("FEM3D_AdjustWalerMomentsForShearDifferences", CStr(FEM3D_AdjustWalerMomentsForShearDifferences))



            Dim v As String

            ' ConstructionEvents is first turned into a single XML string, then written as the
            ' text content of one element, so the writer escapes its markup. The element is left
            ' out when the list is Nothing or the export returns an empty string, so a reader must
            ' handle its absence.
            If Not ConstructionEvents Is Nothing Then
                v = DeepExLink.Utilities.XML.ExportToXMLstring(Me.ConstructionEvents, True)
                If v <> "" Then
                    wn.WriteElementString("ConstructionEvents", v)
                End If
            End If

            ' Optional parts like this one are guarded by a Nothing check, so each such element
            ' may or may not appear in the output.
            If Not TopoOptions Is Nothing Then
                TopoOptions.WriteToXML(wn, "Opts", "TopoOptions")
            End If

            If Not TopoPointConnectionConnectors Is Nothing Then
                TopoPointConnectorContainer.WriteXMLlist(wn, TopoPointConnectionConnectors, "TopoPointConnectionConnectors")
            End If
            ' Written with no Nothing check, using "List" as the tag passed for the list's items.
            WriteIntegerListToXML(wn, "TopoPointConnectorDS.ShowResult", TopoPointConnectorDS.ShowResult, "List")

            ' Unlike the guarded parts above, the building-damage objects, the tunnel settings and
            ' the lists that follow up to SubwayOperations and TunnelData are used without a
            ' Nothing check, so they must be set before this method is called.
            Me.BuildingDamageCostAnalysis.WriteToXML(wn, "Options", "BuildingDamageCostAnalysis")
            BuildingDamageCostProfile.WriteXMLlist(wn, Me.BuildingDamageCostProfiles, "BuildingDamageCostProfiles")

            Me.BuildingDamageSummary.WriteToXML(wn, "Summary", "BuildingDamageSummary")

            MOD_BuildingDamage.Building_SettlementDamage.WriteXMLlist(wn, Me.BuildingDamageSummaryStage, "BuildingDamageSummaryStage")

            BuildingDamageMaxForView.WriteToXML(wn, "Options", "BuildingDamageMaxForView")

            TunnelCostOptions.WriteToXML(wn, "TunnelCostOptions", "Data")

            BasementWall.WriteXMLlist(wn, BasementWalls, "BasementWalls")

            ' The list helpers differ in their signatures: some take an item tag and a list tag,
            ' others only a list tag, and SoilZone3D, WallAreaLoad3D, LinearLoad and LoadGroup
            ' take the element name before the list.
            TunnelTimeEvent.WriteXMLlist(wn, TunnelTimeEvents, "List", "TunnelTimeEvents")

            SuProfile.WriteXMLlist(wn, SuProfiles, "SuProfiles")

            UtilityDamageClassification.WriteXMLlist(wn, UtilityDamageProfiles, "List", "UtilityDamageProfiles")


            SubwayOperations.WriteToXML(wn, "Settings", "SubwayOperations")

            TunnelData.WriteToXML(wn, "Settings", "TunnelData")

            If Not Bolts Is Nothing Then
                MOD_Bolts.Bolt.WriteXMLlist(wn, Bolts, "Bolts", "Bolts")
            End If

            If Not SupportElementGroups Is Nothing Then
                SupportElementGroup.WriteXMLlist(wn, SupportElementGroups, "SUP", "SupportElementGroups")
            End If

            If Not SoilZones3D Is Nothing Then
                SoilZone3D.WriteXMLlist(wn, "SoilZones3D", SoilZones3D)
            End If

            If Not TunnelInstallTemplates Is Nothing Then
                TunnelInstallTemplate.WriteListToXML(wn, TunnelInstallTemplates, "TunnelInstallTemplates")
            End If

            If Not WallAreaLoads3D Is Nothing Then
                WallAreaLoad3D.WriteXMLlist(wn, "WallAreaLoads3D", WallAreaLoads3D)
            End If

            If Not ExtrudedVolumes Is Nothing Then
                ' ExtrudedVolumes is written with the SoilZone3D list writer, so its items go
                ' through the same format as SoilZones3D, just under a different element name.
                SoilZone3D.WriteXMLlist(wn, "ExtrudedVolumes", ExtrudedVolumes)
            End If

            If Not HDD_Settings Is Nothing Then
                HDD_Settings.WriteToXML(wn, "3D", "HDD_Settings")
            End If

            UtilitySection.WriteXMLlist(wn, UtilitySections, "UtilitySections")
            ' FEM3D_SAVED holds what HasFEM3DInput returns at the time of saving, not a stored
            ' field.
            wn.WriteElementString("FEM3D_SAVED", CStr(HasFEM3DInput()))

            If Not LinearLoads3D Is Nothing Then
                LinearLoad.WriteXMLlist(wn, "LinearLoads3D", LinearLoads3D)
            End If

            If Not PointLoadGroups Is Nothing Then
                LoadGroup.WriteXMLlist(wn, "PointLoadGroups", PointLoadGroups)
            End If

            wn.WriteElementString("UsePlasticSectionModulusForSheetPiles", CStr(UsePlasticSectionModulusForSheetPiles))
            ' Closes the wrapper element opened at the start of this method.
            wn.WriteEndElement()

        End Sub

    End Class

End Module
End Namespace
