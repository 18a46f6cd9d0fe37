' Loads the deep-excavation 3D project state from a list of XML nodes and writes a list of FEM
' stage properties as one XML element. ReadXML first puts unit-dependent defaults in place, clears
' the collections and tag counters it owns, and then goes through the nodes once, sending each
' known element name to a simple assignment or to the matching type's list or object reader.
' Element names it does not recognise are skipped. After the loop, it fills in standard utility
' damage profiles and default subway options when the XML did not supply them.
Imports System.Xml

Namespace DEEPEX2014
Partial Module MOD_3D_Project

    Partial Public Class Project3D_Deep

        ''' <summary>
        ''' Expects the child nodes of the project element. The order of the nodes does not matter,
        ''' because each name is handled on its own, but when a name appears more than once, the
        ''' later node's reader or value is applied last.
        ''' </summary>
        Public Sub ReadXML(ByRef wn As XmlNodeList)
            ' These tunnel offsets are set before the loop, so a TunnelOffsetDL or TunnelOffsetDX
            ' node in the file replaces them, and they apply only when no such node is present.
            If GeneralInfo.UnitSystem > UnitSystemType.SI Then
                Me.TunnelOffsetDL = 10
                Me.TunnelOffsetDX = 3
            End If

            ' The flag starts as False, so an older file without a FEM3D_SAVED element loads as
            ' not saved.
            FEM3D_SAVED = False
            ' Clearing these lists and resetting the tag counters first keeps a load from adding
            ' items to the previously open project or carrying its numbering over.
            SuProfile.CounterNextTag = 0
            TunnelData = New TunnelSegmentSectionHolder
            Bolts = New List(Of Bolt)
            SupportElementGroups = New List(Of SupportElementGroup)
            SupportElementGroup.NextItemTagCounter = -1
            SoilZones3D = New List(Of SoilZone3D)
            SoilZone3D.NextItemTagCounter = -1
            ExtrudedVolumes = New List(Of SoilZone3D)
            ' These two counters start at -1 but are replaced if the file has a
            ' CounterNextTunnelBolt or CounterNextSupportElement3D element.
            CounterNextTunnelBolt = -1
            CounterNextSupportElement3D = -1
            TunnelInstallTemplate.NextTagCounter = -1
            UtilitySections = New List(Of UtilitySection)
            MOD_UtilitySection.UtilitySection.NextTagCounter = -1
            LinearLoads3D = New List(Of LinearLoad)
            PointLoadGroups = New List(Of LoadGroup)

            Dim SwUtilityList As Boolean = False
            Dim SwSubwayList As Boolean = False
            ' Scalar cases assign InnerText straight to typed members and depend on VB's implicit
            ' conversion from String, so text that cannot be converted causes an exception.
            For Each nd As XmlNode In wn
                Select Case nd.LocalName
                    Case "CounterNextWallPerimeter" : CounterNextWallPerimeter = nd.InnerText
                    Case "CounterNextBracingLine" : CounterNextBracingLine = nd.InnerText
                    Case "CounterNextStrut3D" : CounterNextStrut3D = nd.InnerText
                    Case "CounterNextAnchor3D" : CounterNextAnchor3D = nd.InnerText
                    Case "CounterNextWaleSegment" : CounterNextWaleSegment = nd.InnerText
                    Case "CounterNextWallSection" : CounterNextWallSection = nd.InnerText
                    Case "CounterNextStrutLengthPoint" : CounterNextStrutLengthPoint = nd.InnerText
                    Case "CounterNextFooting" : CounterNextFooting = nd.InnerText
                    Case "CounterNextSlab3D" : CounterNextSlab3D = nd.InnerText
                    Case "CounterNextWallItem" : CounterNextWallItem = nd.InnerText
                    Case "CounterNextBearingPlate" : CounterNextBearingPlate = nd.InnerText
                    Case "CounterNextBuildingDamageCostProfile" : CounterNextBuildingDamageCostProfile = nd.InnerText
                    Case "CounterNextGeoSection" : CounterNextGeoSection = nd.InnerText
                    Case "CounterBoringDBID" : CounterBoringDBID = nd.InnerText
                    Case "CounterNextEmbankment" : CounterNextEmbankmentTemplate = nd.InnerText
                    Case "CounterNextUtilityQuick" : CounterNextUtilityQuick = nd.InnerText
                    Case "CounterNextSubwayLine" : CounterNextSubwayLine = nd.InnerText
                    Case "CounterNextBasementWall" : CounterNextBasementWall = nd.InnerText
                    Case "CounterNextSupportElement3D" : CounterNextSupportElement3D = nd.InnerText
                    Case "CounterNextTunnelBolt" : CounterNextTunnelBolt = nd.InnerText
                    Case "SnapOn" : Me.SnapOn = nd.InnerText
                    Case "Snap" : Me.Snap = nd.InnerText
                    Case "AssumedPopulationDensity" : Me.AssumedPopulationDensity = nd.InnerText
                    Case "LimitDistanceForSourcePoints" : Me.LimitDistanceForSourcePoints = nd.InnerText
                    Case "LimitDistanceSourcePoints" : Me.LimitDistanceSourcePoints = nd.InnerText
                    Case "WalkSpeed" : Me.WalkSpeed = nd.InnerText

                    Case "Show_3D_StructuralSections" : Show_3D_StructuralSections = nd.InnerText
                    Case "Show_Anchors3D_TimeLine" : Show_Anchors3D_TimeLine = nd.InnerText
                    Case "Show_Struts3D_TimeLine" : Show_Struts3D_TimeLine = nd.InnerText
                    Case "Show_Walls3D_TimeLine" : Show_Walls3D_TimeLine = nd.InnerText

                    Case "SurfaceContourView" : SurfaceContourView = nd.InnerText
                    Case "SurfaceViewPoints" : SurfaceViewPoints = nd.InnerText
                    Case "TunnelOffsetDL" : TunnelOffsetDL = nd.InnerText
                    Case "TunnelOffsetDX" : TunnelOffsetDX = nd.InnerText
                    Case "FEM3D_AdjustWalerMomentsForShearDifferences" : FEM3D_AdjustWalerMomentsForShearDifferences = nd.InnerText
                    ' The timeline is kept as serialized XML text inside this element, and it is
                    ' rebuilt here by deserialising that string.
                    Case "ConstructionEvents" : ConstructionEvents = DeepExLink.Utilities.XML.ImportFromXMLString(Of DeepEx2.TimeEvents.TimeLine)(nd.InnerText)
                    Case "TopoOptions" : TopoOptions.ReadXML(nd.ChildNodes)

                    Case "TopoPointConnectionConnectors" : TopoPointConnectorContainer.ReadXMLlist(nd.ChildNodes, TopoPointConnectionConnectors)
                    Case "TopoPointConnectorDS.ShowResult" : MOD_XML.ReadIntegerListFromXML(nd, MOD_TopoPointConnector.TopoPointConnectorDS.ShowResult)

                    Case "BuildingDamageCostAnalysis" : BuildingDamageCostAnalysis.ReadXML(nd.ChildNodes)
                    Case "BuildingDamageCostProfiles" : BuildingDamageCostProfile.ReadXMLList(nd.ChildNodes, BuildingDamageCostProfiles)

                    Case "BuildingDamageSummary" : BuildingDamageSummary.ReadXML(nd.ChildNodes)
                    Case "BuildingDamageSummaryStage" : Building_SettlementDamage.ReadXMLlist(nd.ChildNodes, BuildingDamageSummaryStage)
                    Case "BuildingDamageMaxForView" : BuildingDamageMaxForView.ReadXML(nd.ChildNodes)
                    Case "TunnelCostOptions" : TunnelCostOptions.ReadXML(nd.ChildNodes)

                    Case "BasementWalls" : BasementWall.ReadXMLList(nd.ChildNodes, BasementWalls)

                    Case "TunnelTimeEvents" : TunnelTimeEvent.ReadXMLList(nd.ChildNodes, TunnelTimeEvents)
                    Case "SuProfiles" : SuProfile.ReadXMLList(nd.ChildNodes, SuProfiles)


                    ' The flag records that the file supplied its own profiles, which stops the
                    ' standard list from being generated after the loop.
                    Case "UtilityDamageProfiles" : UtilityDamageClassification.ReadXMLlist(nd.ChildNodes, UtilityDamageProfiles) : SwUtilityList = True
                    Case "SubwayOperations" : SubwayOperations.ReadXML(nd.ChildNodes) : SwSubwayList = True

                    Case "TunnelData" : TunnelData.ReadXML(nd.ChildNodes)
                    ' Both element names load into the same Bolts list, so files that use either
                    ' name are accepted.
                    Case "Bolts", "SteelBoltList" : Bolt.ReadXMLlist(nd.ChildNodes, Bolts)

                    Case "SupportElementGroups" : SupportElementGroup.ReadXMLlist(nd.ChildNodes, SupportElementGroups)
                    Case "SoilZones3D" : SoilZone3D.ReadXMLlist(nd.ChildNodes, SoilZones3D)
                    Case "TunnelInstallTemplates" : TunnelInstallTemplate.ReadListFromXML(nd.ChildNodes, TunnelInstallTemplates)
                    Case "WallAreaLoads3D" : WallAreaLoad3D.ReadXMLlist(nd.ChildNodes, WallAreaLoads3D)
                    ' Extruded volumes are read with the same SoilZone3D list reader as
                    ' SoilZones3D but are stored in their own list.
                    Case "ExtrudedVolumes" : SoilZone3D.ReadXMLlist(nd.ChildNodes, ExtrudedVolumes)

                    Case "HDD_Settings" : HDD_Settings.ReadXML(nd.ChildNodes)
                    Case "UtilitySections" : UtilitySection.ReadXMLlist(nd.ChildNodes, UtilitySections)
                    Case "FEM3D_SAVED" : FEM3D_SAVED = nd.InnerText
                    Case "LinearLoads3D" : LinearLoad.ReadXMLlist(nd.ChildNodes, LinearLoads3D)
                    Case "PointLoadGroups" : LoadGroup.ReadXMLlist(nd.ChildNodes, PointLoadGroups)
                    Case "UsePlasticSectionModulusForSheetPiles" : UsePlasticSectionModulusForSheetPiles = nd.InnerText
                End Select
            Next

            ' The counter is reset to 0 before the standard list is generated, so the generated
            ' profiles are numbered from the start.
            If SwUtilityList = False Then
                UtilityDamageClassification.CounterNextItem = 0
                Me.UtilityDamageProfiles = UtilityDamageClassification.GenerateStandardList(Me.GeneralInfo)
            End If

            ' Defaults depend on the project's unit system and are applied only when no
            ' SubwayOperations element was read.
            If SwSubwayList = False Then
                Me.SubwayOperations.SetDefaultOptions(GeneralInfo.UnitSystem)
            End If
        End Sub


        ''' <summary>
        ''' Writes one element named GENNAME with the attribute ID="list" and a child per item, each
        ''' child named FEM3DstageProperties. An empty list still produces the empty wrapper
        ''' element.
        ''' </summary>
        Public Shared Sub WriteXMLlistFEMstageProperties(ByRef wn As XmlWriter, ByRef GENNAME As String, ByRef L As List(Of FEM3D_Stage_properties))
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", "list")
            ' The index starts at -1 and is increased before each write, so the items are numbered
            ' 0, 1, 2 in list order. For example, three stages are written with indices 0, 1 and
            ' 2.
            Dim i As Integer = -1
            For Each prof As FEM3D_Stage_properties In L
                i = i + 1
                ' Each item writes its own child element through the same open writer, so the
                ' wrapper must stay open until the loop is done.
                prof.WriteToXML(wn, "FEM3DstageProperties", i)
            Next
            wn.WriteEndElement()
        End Sub


    End Class

End Module
End Namespace
