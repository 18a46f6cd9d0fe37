' Saves and loads a whole excavation project as one XML document plus side files, and also reads
' route files, 3D result files and external boring exports. SaveXMLFileProject opens the writer
' and hands it to WriteToXML, which emits a fixed sequence of child elements under a DeepEX root
' by delegating each block to that data type's own writer; the roads, map image and
' extruded-structure files are written afterwards. GetFromXMLfile reverses this: ReadXML resets
' the project, dispatches each child element by name to the matching reader, then fills defaults
' and rebuilds derived 3D state, after which the side files are read back. State lives both in the
' Project3D_Deep passed ByRef and in shared module-level variables, so every element name written
' here must match a Case label in the readers exactly.
Option Strict Off
Option Explicit On
Imports System.Text

Imports System.Xml
Imports System.Collections.Generic
Imports System.IO
Imports System.Xml.Serialization
Imports YieldPointLink

Namespace DEEPEX2014
Module MOD_XML_Save

    ''' <summary>
    ''' Every member is Shared, so the class acts only as a container for save and load routines and
    ''' holds no per-instance state.
    ''' </summary>
    Public Class XML_DeepEX_Save
        Public Const SaveMode_XML = 0
        Public Const SaveMode_TXT = 1
        ''' <summary>
        ''' Shared, so the selected mode is common to every caller; it starts as the XML mode.
        ''' </summary>
        Public Shared SaveMode As Integer = SaveMode_XML


        ''' <summary>
        ''' Writes the main project file and then its side files. The main XML is fully written and
        ''' closed before the roads, the map image and the structure folder are handled, so a
        ''' failure in one of those later steps still leaves a complete project document on disk.
        ''' </summary>
        Public Shared Sub SaveXMLFileProject(ByVal myFile1 As String, ByRef ResultsFileString As String, ByRef TimeSavedS As String, ByRef MapImageFileName As String, ByRef P3 As Project3D_Deep)
            Dim w As XmlTextWriter
            Try
                ' Any existing file is removed first; the exception raised when there is no file
                ' yet is swallowed, so a first save follows the same path as a resave.
                My.Computer.FileSystem.DeleteFile(myFile1)
            Catch ex As Exception

            End Try
            ' UTF-8 text writer; the WriteStartDocument(True) call below adds an XML declaration
            ' marked standalone.
            w = New XmlTextWriter(myFile1, System.Text.Encoding.UTF8)
            Dim HasFEM3Dresults As Boolean
            w.WriteStartDocument(True)
            Try
                ' Any exception from this check is treated as having no FEM results, so computing
                ' the flag can never abort the save.
                HasFEM3Dresults = P3.HasFEM3Dresults()
            Catch ex As Exception
                HasFEM3Dresults = False
            End Try

            ' The root element is named DeepEX with ID attribute Data; GetFromXMLfile selects
            ' exactly /DeepEX, so changing the name here would make saved files unreadable by the
            ' loader.
            WriteToXML(w, "Data", "DeepEX", ResultsFileString, TimeSavedS, P3, HasFEM3Dresults)
            w.WriteEndDocument()
            w.Close()

            ' Road data goes to its own storage and is given the full project path here, whereas
            ' GetFromXMLfile hands StartReadXML the path with its extension removed.
            P3.CadMapperRoads.StartSaveToXML(myFile1, False)

            '19.24 now saves the map image file directly to the named file that store it
            WriteMapImageFile(MapImageFileName, P3.MapRef)

            'Save 3D extrudeded structures
            If P3.ExtrudedStructures.Count > 99 Then
                ' Drops the last five characters, so a name such as Site.deep becomes Site; that
                ' extensionless path is the structure folder, and GetFromXMLfile derives the same
                ' folder name when loading.
                Dim NewMyFile1 As String = myFile1.Substring(0, myFile1.Length - 5)
                ' With 100 or more structures the list goes to that folder through
                ' SaveXMLFileBroken with the DEEPEXSTR extension, while WriteToXML skips the
                ' inline ExtrudedStructures element for the same counts, so the list is stored in
                ' exactly one of the two places.
                ExtrudedStructure.SaveXMLFileBroken(NewMyFile1, "Structures", "DEEPEXSTR", Now.ToString, "", P3.ExtrudedStructures)


            Else
                ' Only the structure files of an earlier save are removed; the folder and any
                ' other files in it stay.
                Try
                    Dim OldStructuresFolder As String = myFile1.Substring(0, myFile1.Length - 5)
                    If My.Computer.FileSystem.DirectoryExists(OldStructuresFolder) = True Then
                        ' The cleanup matters because GetFromXMLfile reads DEEPEXSTR files from
                        ' this folder into P3.ExtrudedStructures after the inline list has been
                        ' loaded, so stale files from an earlier save with 100 or more structures
                        ' would be read together with the list now stored inline. Errors here are
                        ' swallowed.
                        For Each oFileInfo As IO.FileInfo In New IO.DirectoryInfo(OldStructuresFolder).GetFiles("*.DEEPEXSTR")
                            oFileInfo.Delete()
                        Next
                    End If
                Catch ex As Exception

                End Try
            End If

        End Sub
        ''' <summary>
        ''' Emits the project as one element named GENNAME with an ID attribute, its children in a
        ''' fixed order. ReadXML depends on that order: Version comes first because later read cases
        ''' compare MyVER, and GeneralInfo precedes blocks whose readers receive P3.GeneralInfo,
        ''' such as helical anchors, pile profiles and extruded structures. Only the root element is
        ''' opened and closed here; the caller owns the document start and end.
        ''' </summary>
        Public Shared Sub WriteToXML(ByRef w As System.Xml.XmlWriter, ByRef ID As String, ByRef GENNAME As String, ByRef ResultsFileString As String, ByRef TimeSavedS As String, ByRef P3 As Project3D_Deep, ByVal HasFEM3Dresults As Boolean)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            ' The saving program's MyInputVersion is recorded, and ReadXML refuses any file whose
            ' version is greater than its own.
            w.WriteElementString("Version", MyInputVersion)
            w.WriteElementString("Time", TimeSavedS)
            w.WriteElementString("ResultsExist", ResultsFile.ResultsExist(P3.DesignSections))
            w.WriteElementString("ResultsFileString", ResultsFileString)
            ' HasFEM3Dresults is Boolean; with Option Strict Off it is written as its text form,
            ' True or False, and ReadXML turns that text back into a Boolean by plain assignment.
            w.WriteElementString("HasFEM3Dresults", HasFEM3Dresults)

            'Save General Project Information
            ProjectInfoToXML(w, P3.GeneralInfo, "GeneralInfo", "GeneralInfo")


            ' Soils are written before borings because the borings reader calls
            ' CheckBoringsZeroKoClays with P3.Soils, which must already hold the loaded soils.
            Soil.WriteXMLarray(w, "Soils", P3.Soils)
            'Save global analysis options
            WriteGlobalAnalysisParameters(w, "GlobalAnalysisOptions")
            ' All structural materials sit in one StructuralMaterials container ahead of the
            ' section lists; ReadMaterialsXML also supplies default GFRP and HDPE materials when
            ' the file has none.
            WriteMaterialsToString(w, "StructuralMaterials", P3)
            '2015,03,19 added borings data only test
            MOD_BoringClass.Boring.WriteBoringsToXML(w, P3.Borings, "list")
            WriteTiebackArrayToXML(w, P3.Tiebacks, "TiebackSections")
            ConcreteSection.WriteArrayToXML(w, P3.Slabs, "Slabs")
            WriteStrutArrayToXML(w, P3.Struts, "Struts")
            ' UserSoilCodes, MyReports, Expenses, TEAM and several lists further down are
            ' referenced without P3, so they are shared variables that are saved with the project
            ' but live outside the Project3D_Deep object.
            WriteGeneralSoilCodeArrayToXML(w, UserSoilCodes, "UserSoilCodes")
            WritePrintReportsToXML(w, MyReports, "MyReports")
            WriteDeepCostOpts(w, "DEEP_COST", P3.DEEP_COST)
            GeneralExpense.WriteXMLlist(w, "GeneralExpenses", Expenses)
            WriteConstructionTeamToXML(w, TEAM, "TEAM", "all")

            MOD_Walls.Wall.WriteArrayToXML(w, P3.WallSections, "WallSections", "all")
            RT_Wall.WriteXMLlist(w, "RT_WallSections", P3.RT_WallSections)
            '18.26 write liners
            LiningSection.WriteListToXML(w, P3.Linings)

            TunnelSection.WriteListToXML(w, P3.TunnelSections)
            ' On reading, files saved at version 23.21 or earlier also have their FE displacements
            ' reset after the design sections are loaded.
            DesignSection.WriteArrayXML(w, P3.DesignSections, "DesignSections")
            DynamicExcitation.WriteTimeHistoriesToXML(w, "TimeHistories")
            WriteWaleSectionsToXML(w, P3.WaleSections, "WaleSections")
            PileSetting.WriteXMLarray(w, "PileSettings", PileSettings)
            Building.WriteXMLlist(w, "Buildings", P3.Buildings)
            UniformAreaSurcharge.WriteXMLarray(w, P3.UniformAreaSurcharges, "UniformAreaSurcharges", "array")
            SurchargeGrid.WriteXMLarray(w, P3.SurchargeGrids, "SurchargeGrids", "array")
            PointLoad.WriteToXML(w, P3.PointLoads, "PointLoads", "array")
            Vehicle.WriteXMLarray(w, P3.Vehicles, "Vehicles", "array")
            ' Timber and concrete lagging are nested together in a single LaggingSections element,
            ' unpacked again by ReadLaggingSections.
            WriteLaggingSections(w, "LaggingSections", P3)

            WriteHelicalAnchors(w, "HelicalAnchors", P3.HelicalAnchors, P3.GeneralInfo)
            LoadCombination.WriteXMLarray(w, "LoadCombinations", LoadCombinations)
            WriteCPTlogs(w, "CPTlogs", P3.CPTlogs)
            SlurryCombination.WriteXMLarray(w, "SLcomb", SLcomb)

            '17.03 slopestab
            BearingPlate.WriteXMLlist(w, "BearingPlates", P3.BearingPlates)
            '17.9
            CustomGraph.WriteXMLarray(w, "CustomUserGraphs", CustomUserGraphs)
            '18.03
            WaleSupport.WriteXMLlist(w, "WaleSupports", WaleSupports)
            '18.14
            HydraulicStrut.WriteXMLlist(w, "HydraulicStruts", P3.HydraulicStruts)

            '18.27
            HydraulicWale.WriteXMLlist(w, "HydraulicWalers", P3.HydraulicWalers)
            '18,36
            SPT_Record.WriteXMLarray(w, "SPT_Records", P3.SPT_Records)
            '18,41
            BuildingDamageCalc.WriteToXML(w, "BuildingDamageCalc", "base")
            '18,47
            ModelOptimizeOptions.WriteToXML(w, "ModelOptimizeOptions", "opts")
            '18,52
            Calculator3D.WriteToXML(w, "Calculator3D", "Settings")
            '19.14
            CriticalCrackingStrainProfile.WriteXMLlist(w, "CriticalCrackingStrainProfiles", CriticalCrackingStrainProfiles)

            '18,63 settings for counters P3.counter stuff
            P3.WriteToXML(w, "Project3D", "counters")
            ' Non-helical sections are written from P3 and read back by
            ' ReadNonHelicalSectionsFromXML under the same element name.
            WriteNonHelicalsectionsToXML(w, P3.NonHelicalSections, "NonHelicalSections")

            '19.05 NEW TIMBER SECTIONS
            TimberSection.WriteXMLlist(w, "TimberStrutSections", "sections", P3.TimberStrutSections)
            ' Strut and waler timber sections share one writer and differ only in element name,
            ' which is what lets ReadXML route them to the right list.
            TimberSection.WriteXMLlist(w, "TimberWalerSections", "sections", P3.TimberWalerSections)
            '21.52 Map image reference
            P3.MapRef.WriteToXML(w, "MapRef")
            'Plan images
            ProjectPlanImage.WriteXMLlist(w, "PlanImages", PlanImages)

            '25.09
            GeoTechData.WriteToXML(w, "GeoTechData")
            SoilEstimationSet.WriteToXML(SoilEstimationSets, w, "SoilEstimationSets")
            ' ReadXML replaces P3.ProjectRegion with a new ProjectArea before reading this
            ' element, so nothing from the previous region survives.
            P3.ProjectRegion.WriteToXML(w, "ProjectRegion", "ProjectRegion")

            ' UtilityNetworkReadSaveUtil writes two different lists, utility networks here and
            ' embankment lines further down, told apart only by the element name passed last;
            ' ReadXML matches UtilityFullData and EmbankmentLines accordingly.
            UtilityNetworkReadSaveUtil.WriteToXML(w, "all", P3.UtilityNetworks, "UtilityFullData")
            'updated 24.45
            Write3Dstructures(w, "Structures3D", P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.Struts3D, P3.Anchors3D, P3.Slabs3D, P3.WaleSegments, P3.Surfaces3D, P3.Perimeters3D, P3)

            ' Steel connections are read back through SteelConnectionInstance.ReadList under the
            ' same SteelConnections name.
            SteelConnectionInstance.WriteList(P3.SteelConnections, w, "SteelConnections")

            PileAnalysisProfile.WriteXMLlist(w, "PileAnalysisProfiles", PileAnalysisProfiles)

            ' The report template block is written only when a default template exists; its
            ' element name comes from the template's own writer, and ReadXML handles it under
            ' ReportTemplate.
            If Not FRM_Reports.defaultTemplate Is Nothing Then
                FRM_Reports.defaultTemplate.WriteToXML(w)
            End If


            ' Mirror of the threshold in SaveXMLFileProject: a count of 99 is written inline here,
            ' while 100 or more goes to the side folder instead.
            If P3.ExtrudedStructures.Count < 100 Then
                ExtrudedStructure.SaveXMLlist(w, P3.ExtrudedStructures, "ExtrudedStructures", -1, 100)
            End If

            Footing.WriteListToXML(w, "Footings", "LIST", P3.Footings)

            ' On reading, train sections from files older than 23.24 are replaced by the defaults
            ' after being read.
            TrainSection.WriteListToXML(w, P3.TrainSections, "TrainSections", "List")


            DrawSiteMasterPlan.WriteToXML(w, "DrawSiteMasterPlan", "Options")

            CrossSectionPlan.WriteListToXML(w, P3.GeoSections, "GeoSections", "List")

            EmbankmentTemplate.WriteXMLlist(w, P3.EmbankmentTemplates, "EmbankmentTemplateList")

            UtilityNetworkReadSaveUtil.WriteToXML(w, "all", P3.EmbankmentLines, "EmbankmentLines")

            ' Subway lines and utility lines use the same SubwayAlignment writer; only the element
            ' name keeps them apart, and ReadXML gives each an empty TAG a fresh tag from its own
            ' counter.
            SubwayAlignment.WriteXMLlist(w, P3.SubwayLines, "SubwayLines")
            SubwayAlignment.WriteXMLlist(w, P3.UtilityLines, "UtilityLines")
            ' Cost3D is written only when it exists; ReadXML creates a new COST3D_MODEL whenever
            ' the element is present.
            If Not Cost3D Is Nothing Then
                Cost3D.WriteToXML(w, "COST3D", "Opts")
            End If
            UtilityDamageCost.WriteXMLlist(w, P3.UtilityCostProfiles, "List", "UtilityCostProfiles")
            PointOfInterest.WriteXMLlist(w, P3.TransportStationPoints, "List", "TransportationStationPoints")
            TransportAccessServiceLevel.WriteXMLlist(w, P3.TransportServiceLevels, "List", "TransportationServiceLevels")
            TransportAvailabilityService.WriteXMLlist(w, P3.TransportSourcePoints, "List", "TransportSourcePoints")
            ' Geogrids, geotextiles and steel strips are grouped in one GeoReinforcementsDB
            ' element, unpacked by ReadGeogridsEtc.
            WriteGeogridsEtc(w, P3, "GeoReinforcementsDB", "Lists")

            P3.SubwayOptimizer.WriteToXML(w, "SUB", True, "SubwayOptimizer")

            P3.FEM3D_modelproperties.WriteToXML(w, "FEM3DmodelProperties", 0)
            '23.76
            Project3D_Deep.WriteXMLlistFEMstageProperties(w, "FEM3DstageProperties", P3.FEM3d_stageproperties)

            P3.SoilStratigraphy3DFEM.WriteToXML(w, "SoilStratigraphy3DFEM", 0)
            DrawDeepEX2D.WriteToXML(w, "DrawDX2D", "DrawDeepEX2D")

            '23.98 writes bim export settings
            ExportDeepEX3DtoJSONBIM.WriteToXML(w, "BIM", "BIMEXPORTSETTINGS")
            ' Closes the root element opened at the top; the caller then ends the document.
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Loads a project file: clears IsCalculated and the undo backup, parses the whole
        ''' document, passes the DeepEX root's children to ReadXML, then reads the side files stored
        ''' next to the project. Each side-file step is wrapped so that a missing or unreadable side
        ''' file leaves that part empty instead of aborting the load. Returns ReadXML's result, or
        ''' False when the root is not DeepEX, because the loop then finds no node and value keeps
        ''' its default.
        ''' </summary>
        Public Shared Function GetFromXMLfile(ByRef FileToOpen As String, ByRef ResultsExist As Boolean, ByRef ResultsFileString As String _
                       , ByRef TimeSavedS As String, ByRef MyVER As Double _
                      , ByRef P3 As Project3D_Deep, ByRef HasFEM3Dresults As Boolean)
            Dim value As Boolean
            IsCalculated = False
            Dim wl As XmlNodeList
            ' Same five-character strip as in SaveXMLFileProject, giving the extensionless base
            ' path used for the optimizer file, the roads and the structure folder.
            Dim NewFileToOpen = FileToOpen.Substring(0, FileToOpen.Length - 5)

            wl = ReturnXmlNodeList(FileToOpen, "/DeepEX")
            ' Undo history of the previously open project is discarded by setting the level to -1
            ' and emptying the stored list.
            MyBackUp.CurrentLevel = -1
            MyBackUp.P.Clear()


            For Each xn As XmlNode In wl
                Select Case xn.LocalName
                    Case "DeepEX"
                        value = ReadXML(xn.ChildNodes, ResultsExist, ResultsFileString, TimeSavedS, MyVER, P3, HasFEM3Dresults)
                End Select
            Next xn

            'next get submodule data
            Try
                ' The subway optimizer first gets whatever ReadXML loaded, then this call may add
                ' data from a base file next to the project; failures are ignored.
                P3.SubwayOptimizer.GetFromXMLBaseFileIfitExists(NewFileToOpen)
            Catch ex As Exception

            End Try

            Try
                ' A fresh object is assigned first, so if StartReadXML throws, an empty instance
                ' remains instead of the previous project's roads.
                P3.CadMapperRoads = New MOD_CadMapperRoads.CadMapperRoads
                P3.CadMapperRoads = P3.CadMapperRoads.StartReadXML(NewFileToOpen, False)
            Catch ex As Exception

            End Try

            'Load structures from directory if exists
            Try
                If My.Computer.FileSystem.DirectoryExists(NewFileToOpen) = True Then
                    ' Runs after ReadXML has cleared and filled P3.ExtrudedStructures from the
                    ' inline list; only projects saved with 100 or more structures have the files
                    ' this reads.
                    ExtrudedStructure.GetAllFilesFromDirectory(NewFileToOpen, "DEEPEXSTR", P3.ExtrudedStructures, P3.GeneralInfo)

                End If
            Catch ex As Exception
            End Try

            Return value
        End Function

        ''' <summary>
        ''' Rebuilds the project from the children of the root element in three passes: reset state,
        ''' normalize decimal commas, then dispatch each element by LocalName. Unknown names are
        ''' ignored and missing ones keep their reset or default value, which lets older files load.
        ''' Returns False only when the file's version is newer than MyInputVersion; otherwise,
        ''' after the loop, it fills defaults and regenerates derived 3D data and returns True.
        ''' </summary>
        Public Shared Function ReadXML(ByRef wl As XmlNodeList, ByRef ResultsExist As Boolean, ByRef ResultsFileString As String _
                     , ByRef TimeSavedS As String _
                        , ByRef MyVER As Double _
                        , ByRef P3 As Project3D_Deep, ByRef HasFEM3Dresults As Boolean) As Boolean
            Dim DecimalShiftTest As Boolean
            DecimalShiftTest = False
            ' Lists and counters are cleared first so data from the previously open project cannot
            ' mix with the file being loaded.
            P3.ExtrudedStructures.Clear()
            P3.Footings.Clear()
            P3.Buildings.Clear()
            P3.GeoSections.Clear()
            P3.LineDisplacementResults.Clear()
            P3.UtilityLines.Clear()
            P3.UtilityNetworks.Clear()
            P3.EmbankmentLines.Clear()
            P3.BasementWalls.Clear()
            P3.SuProfiles.Clear()
            P3.CounterNextSubwayLine = 0
            P3.CounterNextUtilityQuick = 0
            P3.SubwayLines.Clear()
            ' A fresh optimizer is created so the GeneralInfo case can call SetDefault on it; a
            ' SubwayOptimizer element, if present, then overrides those defaults.
            P3.SubwayOptimizer = New MOD_SubwayAlignmentOptimization.SubwayPositionOptimization
            P3.Water3D.Clear()
            P3.SupportElementGroups.Clear()

            UserSoilCodes.Clear()

            ' Tag counters start at -1; the Structures3D element restores the saved values of the
            ' node and wall element counters.
            NODE.CounterNextTag = -1
            WallElement3D.NextItemTagCounter = -1
            HasFEM3Dresults = False
            ' These three are arrays passed ByRef to their readers; a file without the matching
            ' element leaves them Nothing.
            P3.Vehicles = Nothing
            P3.PointLoads = Nothing
            P3.Slabs = Nothing
            P3.Linings.Clear()

            Perimeter3D.CounterNextItem = -1
            ' First pass only inspects Version to learn whether the file was saved with a comma as
            ' decimal separator.
            For Each xn As XmlNode In wl
                Select Case xn.LocalName
                    Case "Version"
                        ' The version is rewritten in place, so the second pass below already sees
                        ' a dot; for example 23,5 becomes 23.5.
                        If (xn.InnerText.Contains(",")) Then
                            xn.InnerText = xn.InnerText.Replace(",", ".")
                            DecimalShiftTest = True
                        End If
                        ' Stops after the Version element; the rest of the children are not
                        ' inspected in this pass.
                        Exit For
                End Select
            Next

            Dim value As Double

            If (DecimalShiftTest = True) Then
                ' 25.03 is only a probe: converting it with CStr shows the current culture's
                ' decimal separator. All numeric texts are rewritten only when the file used a
                ' comma and this machine prints a dot; under a culture that prints a comma, the
                ' values are left as saved.
                value = 25.03
                Dim testValueString As String = CStr(value)
                If (testValueString.Contains(".")) Then
                    FixDecimalsRecursively(wl)
                End If
            End If

            ' Second pass dispatches each child element by name; an element's position matters
            ' only where a case reads state set by an earlier one, such as MyVER or
            ' P3.GeneralInfo.
            For Each xn As XmlNode In wl
                Select Case xn.LocalName
                    Case "Version"
                        ' Option Strict Off converts the text to Double using the current culture,
                        ' which is why the comma normalization runs first. Returning False here
                        ' stops reading before any section is loaded, after the resets above have
                        ' already been applied.
                        MyVER = xn.InnerText
                        If MyVER > MyInputVersion Then Return False
                    Case "Time"
                        TimeSavedS = xn.InnerText
                    Case "ResultsExist"
                        ' ResultsExist and HasFEM3Dresults are Booleans filled by implicit
                        ' conversion of the text True or False written by WriteToXML.
                        ResultsExist = xn.InnerText
                    Case "ResultsFileString"
                        ResultsFileString = xn.InnerText
                    Case "HasFEM3Dresults"
                        HasFEM3Dresults = xn.InnerText

                    Case "GeneralInfo"
                        ' Defaults for train sections and the subway optimizer depend on the unit
                        ' system, so they are applied as soon as GeneralInfo is known; later
                        ' TrainSections and SubwayOptimizer elements may override them.
                        ProjectInfoFromXML(xn, P3.GeneralInfo)
                        TrainSection.SetDefaultTrainSections(P3.TrainSections, P3.GeneralInfo)
                        TrainSection.TrainSectionTagCounter = 2
                        P3.SubwayOptimizer.SetDefault(P3.GeneralInfo.UnitSystem)
                    Case "GlobalAnalysisOptions"
                        ReadGlobalAnalysisParameters(xn.ChildNodes)
                    Case "Soils"
                        Soil.ReadXMLarray(xn.ChildNodes, P3.Soils, False)
                    Case "BoringData", "Borings"
                        ' Both element names are accepted for boring data.
                        MOD_BoringClass.Boring.ReadBoringsFromXML(xn, P3.Borings)
                        ' Uses P3.Soils, which the writer places before the borings, so the soil
                        ' list is already loaded at this point.
                        MOD_BoringClass.CheckBoringsZeroKoClays(P3.Borings, P3.Soils)

                    Case "TiebackSections"
                        ReadTiebackArrayToXML(xn.ChildNodes, P3.Tiebacks)
                    Case "Slabs"
                        ConcreteSection.ReadArrayXML(xn.ChildNodes, P3.Slabs)
                    Case "Struts"
                        ReadStrutArrayXML(xn.ChildNodes, P3.Struts)
                    Case "UserSoilCodes"

                        ReadGeneralSoilCodeArrayToXML(xn, UserSoilCodes)
                    Case "MyReports"
                        ReadPrintReportsXML(xn, MyReports)
                    Case "DEEP_COST"
                        ReadeepCostOpts(xn, P3.DEEP_COST)
                    Case "GeneralExpenses"
                        GeneralExpense.ReadXMLlist(xn, Expenses)
                    Case "TEAM"
                        ReadConstructionTeamToXML(xn, TEAM)
                    Case "WallSections"
                        MOD_Walls.Wall.ReadArrayFromXML(xn, P3.WallSections)

                    Case "RT_WallSections"
                        RT_Wall.ReadXMLlist(xn.ChildNodes, P3.RT_WallSections)
                        '18.26 load liner data
                    Case "LiningSections"
                        LiningSection.ReadXMLlist(xn.ChildNodes, P3.Linings)

                    Case "TunnelSections"
                        TunnelSection.ReadXMLlist(xn.ChildNodes, P3.TunnelSections)
                    Case "DesignSections"
                        ' For files saved at version 23.21 or earlier the FE displacements are
                        ' reset after reading; for example MyVER 23.21 resets them and 23.22 does
                        ' not.
                        DesignSection.ReadArrayXML(xn.ChildNodes, P3.DesignSections)
                        'redo fem displacements
                        If MyVER <= 23.21 Then DesignSection.ResetFEdisplacements(P3.DesignSections)

                    Case "WaleSections"
                        ReadWaleSectionsToXML(xn.ChildNodes, P3.WaleSections)
                    Case "TimeHistories"
                        DynamicExcitation.ReadTimeHistoriesFromXML(xn)
                    Case "PileSettings"
                        PileSetting.ReadXMLarray(xn.ChildNodes, PileSettings)
                    Case "Buildings"
                        Building.ReadXMLlist(xn.ChildNodes, P3.Buildings)
                    Case "UniformAreaSurcharges"

                        UniformAreaSurcharge.ReadXMLarray(xn.ChildNodes, P3.UniformAreaSurcharges)
                    Case "SurchargeGrids"
                        SurchargeGrid.ReadXMLarray(xn.ChildNodes, P3.SurchargeGrids)
                    Case "PointLoads"
                        PointLoad.ReadXMLArray(xn.ChildNodes, P3.PointLoads)
                    Case "Vehicles"
                        Vehicle.ReadXMLarray(xn.ChildNodes, P3.Vehicles)
                    Case "StructuralMaterials"
                        ReadMaterialsXML(xn.ChildNodes, P3)
                    Case "LaggingSections"
                        ReadLaggingSections(xn.ChildNodes, P3)

                    Case "HelicalAnchors"
                        ReadHelicalAnchors(xn.ChildNodes, P3.HelicalAnchors, P3.GeneralInfo)
                    Case "LoadCombinations"
                        LoadCombination.ReadXMLarray(xn.ChildNodes, LoadCombinations)
                    Case "CPTlogs"
                        ReadCPTlogs(xn.ChildNodes, P3.CPTlogs)
                    Case "SLcomb"
                        SlurryCombination.ReadXMLarray(xn.ChildNodes, SLcomb)
                    Case "BearingPlates"
                        BearingPlate.ReadXMLlist(xn.ChildNodes, P3.BearingPlates)
                    Case "CustomUserGraphs"
                        CustomGraph.ReadXMLarray(xn.ChildNodes, CustomUserGraphs)
                    Case "WaleSupports"
                        WaleSupport.ReadXMLlist(xn.ChildNodes, WaleSupports)
                    Case "HydraulicStruts"
                        HydraulicStrut.ReadXMLlist(xn.ChildNodes, P3.HydraulicStruts)
                    Case "HydraulicWalers"
                        HydraulicWale.ReadXMLlist(xn.ChildNodes, P3.HydraulicWalers)
                    Case "SPT_Records"
                        SPT_Record.ReadXMLarray(xn.ChildNodes, P3.SPT_Records)
                    Case "BuildingDamageCalc"
                        ' The shared calculator is replaced with a new instance before reading, so
                        ' settings from the previous project cannot carry over into fields the
                        ' file omits; ModelOptimizeOptions, MapRef, GeoTechData, ProjectRegion and
                        ' Cost3D are handled the same way.
                        BuildingDamageCalc = New BuildingDamageCalculator
                        BuildingDamageCalc.ReadXML(xn.ChildNodes)
                    Case "ModelOptimizeOptions"

                        ModelOptimizeOptions = New ModelOptimizer
                        ModelOptimizeOptions.ReadXML(xn.ChildNodes, P3.GeneralInfo)

                    Case "Calculator3D"
                        Calculator3D.ReadXML(xn.ChildNodes)

                    Case "CriticalCrackingStrainProfiles"
                        CriticalCrackingStrainProfile.ReadXMLlist(xn.ChildNodes, CriticalCrackingStrainProfiles)


                    Case "Project3D"
                        P3.ReadXML(xn.ChildNodes)
                        ' Slab installation depth factors are reset to the defaults of the loaded
                        ' unit system whenever the Project3D element is read.
                        Cost3D.SlabDepthFactors.SetDefaultForSlabInstallation(P3.GeneralInfo.UnitSystem)
                    Case "NonHelicalSections"
                        ReadNonHelicalSectionsFromXML(xn, P3.NonHelicalSections)
                    Case "TimberStrutSections"
                        TimberSection.ReadXMLlist(xn.ChildNodes, P3.TimberStrutSections)
                    Case "TimberWalerSections"
                        TimberSection.ReadXMLlist(xn.ChildNodes, P3.TimberWalerSections)
                    Case "MapRef"
                        P3.MapRef = New MapReference
                        P3.MapRef.ReadXML(xn)
                    Case "PlanImages"
                        ProjectPlanImage.ReadXMLlist(xn.ChildNodes, PlanImages)
                    Case "GeoTechData"
                        GeoTechData = New GeoBaseProject
                        GeoTechData.ReadFromXML(xn.ChildNodes)
                    Case "SoilEstimationSets"
                        SoilEstimationSet.ReadFromXML(SoilEstimationSets, xn.ChildNodes)
                    Case "ProjectRegion"
                        P3.ProjectRegion = New ProjectArea
                        P3.ProjectRegion.ReadXML(xn.ChildNodes)
                    Case "UtilityFullData"
                        UtilityNetworkReadSaveUtil.ReadXML(xn.ChildNodes, P3.UtilityNetworks)
                    Case "Structures3D"

                        Read3Dstructures(xn.ChildNodes, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.Struts3D, P3.Anchors3D, P3.Slabs3D, P3.WaleSegments, P3.Surfaces3D, P3.Perimeters3D, P3)
                    Case "SteelConnections"
                        SteelConnectionInstance.ReadList(P3.SteelConnections, xn.ChildNodes)
                    Case "ReportTemplate"
                        FRM_Reports.defaultTemplate.ReadXML(xn.ChildNodes)
                    Case "PileAnalysisProfiles"
                        PileAnalysisProfile.ReadXMLList(xn.ChildNodes, PileAnalysisProfiles, P3.GeneralInfo)
                        ' The plate disturbance factors are reset whenever pile profiles are
                        ' loaded, and again after the loop when no profiles were found.
                        MOD_Helical.PlateInstallationDisturb = New PlateDisturbanceFactors


                    Case "ExtrudedStructures"
                        ' Inline list of fewer than 100 structures; larger sets come from the side
                        ' folder in GetFromXMLfile.
                        ExtrudedStructure.ReadXMLlist(xn.ChildNodes, P3.ExtrudedStructures, P3.GeneralInfo, True)
                    Case "Footings"
                        Footing.ReadListFromXML(xn.ChildNodes, P3.Footings)
                    Case "TrainSections"
                        TrainSection.ReadListFromXML(xn.ChildNodes, P3.TrainSections)
                        ' Files older than 23.24 get the default train sections after reading; for
                        ' example 23.23 is reset, 23.24 keeps what it read.
                        If MyVER < 23.24 Then
                            TrainSection.SetDefaultTrainSections(P3.TrainSections, P3.GeneralInfo)
                            TrainSection.TrainSectionTagCounter = 2
                        End If

                    Case "DrawSiteMasterPlan"
                        DrawSiteMasterPlan.ReadXML(xn)
                    Case "GeoSections"
                        CrossSectionPlan.ReadListFromXML(xn.ChildNodes, P3.GeoSections)
                    Case "EmbankmentTemplateList"
                        EmbankmentTemplate.ReadXMLlist(xn.ChildNodes, P3.EmbankmentTemplates)
                    Case "EmbankmentLines"
                        UtilityNetworkReadSaveUtil.ReadXML(xn.ChildNodes, P3.EmbankmentLines)

                    Case "SubwayLines"

                        SubwayAlignment.ReadXMLlist(xn.ChildNodes, P3.SubwayLines)
                        For Each r In P3.SubwayLines
                            ' Lines saved without a tag get one from the project counter, which
                            ' was reset to 0 at the start of ReadXML.
                            If r.TAG = "" Then r.TAG = P3.GetNextSubwayLineTemplateTag
                        Next
                    Case "UtilityLines"

                        SubwayAlignment.ReadXMLlist(xn.ChildNodes, P3.UtilityLines)
                        For Each r In P3.UtilityLines
                            ' Same rule for utility lines, using their own counter.
                            If r.TAG = "" Then r.TAG = P3.GetNextUtilityQuickTemplateTag
                        Next

                    Case "COST3D"
                        Cost3D = New COST3D_MODEL
                        Cost3D.ReadXML(xn.ChildNodes)
                    Case "UtilityCostProfiles"
                        UtilityDamageCost.ReadXMLlist(xn.ChildNodes, P3.UtilityCostProfiles)
                    Case "TransportationStationPoints"
                        PointOfInterest.ReadXMLlist(xn.ChildNodes, P3.TransportStationPoints)
                    Case "TransportationServiceLevels"
                        TransportAccessServiceLevel.ReadXMLlist(xn.ChildNodes, P3.TransportServiceLevels)
                    Case "TransportSourcePoints"
                        TransportAvailabilityService.ReadXMLlist(xn.ChildNodes, P3.TransportSourcePoints)
                    Case "GeoReinforcementsDB"
                        ReadGeogridsEtc(xn.ChildNodes, P3)
                    Case "SubwayOptimizer"
                        P3.SubwayOptimizer.ReadXML(xn.ChildNodes)
                    Case "FEM3DmodelProperties"
                        P3.FEM3D_modelproperties.ReadXML(xn.ChildNodes)
                    Case "SoilStratigraphy3DFEM"
                        P3.SoilStratigraphy3DFEM.ReadXML(xn.ChildNodes)
                        '23.76
                    Case "FEM3DstageProperties"
                        Project3D_Deep.ReadXMLlistFEMstageProperties(xn.ChildNodes, P3.FEM3d_stageproperties)
                    Case "DrawDeepEX2D"
                        DrawDeepEX2D.ReadXML(xn.ChildNodes)
                    Case "BIMEXPORTSETTINGS"
                        ExportDeepEX3DtoJSONBIM.ReadXML(xn.ChildNodes) 'passes child nodes
                End Select
            Next 'xn
            'at end of new load add <= 22.2 version legacy settings and set if NOT IN VERSION INDIVIDUAL DEEPEX
            If (PileAnalysisProfiles.Count = 0) Then
                ' Default pile profiles are built only when the list is still empty after the
                ' loop, e.g. for files without a PileAnalysisProfiles element.
                Dim PAP As New PileAnalysisProfile(P3.GeneralInfo)
                PAP.SetDefaultProfiles(PileAnalysisProfiles, P3.GeneralInfo)
                MOD_Helical.PlateInstallationDisturb = New PlateDisturbanceFactors
            End If
            If P3.GeoSections.Count > 0 Then
                For Each r In P3.GeoSections
                    ' Cross sections saved without a tag get one from the project, as done for
                    ' subway and utility lines.
                    If r.Tag = "" Then r.Tag = P3.GetNextGeoSectionTag
                Next

            End If

            ' Each overload forwards to the CreateDefault of its element type, choosing by the
            ' list type passed.
            InitializeMissingItems(P3.Linings)
            InitializeMissingItems(P3.TimeHistoryMultipliers)

            ' The site object is cleared on every load and recreated only when the Structures3D
            ' element set LoadSiteMasterProject to True.
            MySite = Nothing


            If P3.LoadSiteMasterProject = True Then
                LoadSiteMasterProject(MySite, P3)
            End If

            ' These rebuild state derived from the loaded data rather than read from the file, so
            ' they must run after the element loop.
            P3.GenerateInitialSurfaceDTM()
            P3.SetBoringCounters()
            P3.ExamineSPTCPTrecordIndexes()

            ' Wall sections are forced to rectangular only when the program runs as the
            ' MSE-wall-only version.
            If VersionIsMSEWALLOnly Then MOD_Walls.Wall.SetRectangularForList(P3.WallSections)
            Try
                If P3.UtilityCostProfiles.Count = 0 Then
                    ' Default utility cost profiles are generated only when the file supplied
                    ' none; any failure while doing so is ignored and the list stays as read.
                    P3.UtilityCostProfiles = UtilityDamageCost.GenerateDefaultList(P3.GeneralInfo)
                End If
            Catch ex As Exception

            End Try

            ' Runs after everything is loaded because deciding which anchors are attached needs
            ' the whole project in P3.
            Anchor3D.RemoveAnchorsThatAreNotAttached(P3.Anchors3D, P3)
            P3.RegenLowestStageLevels()
            ' For unit systems above 1 the viewing height is set on every load, replacing whatever
            ' value it had.
            If P3.GeneralInfo.UnitSystem > 1 Then
                P3.ViewingHeight = 1.5
            End If
            P3.SetMissingTunnelBoltTags()
            P3.SoilStratigraphy3DFEM.load() ' keys to tag and cerating from all wellbores/cpt logs/ fem cells
            ' The 3D FEM model is rebuilt only when the program allows FEM3D and the project asks
            ' for it; otherwise any model from the previous project is dropped.
            If Enable_FEM3D = True And P3.FEM3D_modelproperties.UseFEM3D = True Then
                P3.UpdateAllInModel(True)
                P3.systematic3d = New systematicFEMmodel3D(P3, False, False)
            Else
                P3.systematic3d = Nothing
            End If

            '23.04 sets important changes to upgrade
            SetMissingStructuralMaterials(P3)
            ' Material upgrades and strut tag checks run last, once all sections and materials are
            ' in place.
            P3.CheckStrutsTagsForDifferentWalerIndex()
            Return True
        End Function


        ''' <summary>
        ''' Rewrites decimal commas as dots in every text value of the tree. An element such as
        ''' Depth with text 2,5 has one text child, so it takes the recursive branch; that text node
        ''' has no children and nonempty InnerText, so it becomes 2.5. Attributes are not visited.
        ''' </summary>
        Public Shared Sub FixDecimalsRecursively(nodes As XmlNodeList)
            For Each node As XmlNode In nodes

                If node.ChildNodes.Count = 0 AndAlso Not String.IsNullOrEmpty(node.InnerText) Then
                    ' Has no child nodes, process inner text.
                    If (node.InnerText.Contains(",")) Then
                        ' The replacement is kept only when the result is numeric: 12,5 becomes
                        ' 12.5, while A,B or 1,234,5 stay unchanged because A.B and 1.234.5 are
                        ' not numbers.
                        If (IsNumeric(node.InnerText.Replace(",", "."))) Then
                            node.InnerText = node.InnerText.Replace(",", ".")
                        End If
                    End If
                Else
                    ' Has child nodes, iterate over them
                    If node.HasChildNodes Then FixDecimalsRecursively(node.ChildNodes)
                End If

            Next
        End Sub

        ''' <summary>
        ''' Overloads chosen by the list's element type; both hand the list to that type's
        ''' CreateDefault.
        ''' </summary>
        Public Shared Sub InitializeMissingItems(ByRef timehistories As List(Of timeHistoryMultiplier))
            DynamicExcitation.CreateDefault(timehistories)
        End Sub
        Public Shared Sub InitializeMissingItems(ByRef Linings As List(Of LiningSection))
            LiningSection.CreateDefault(Linings)
        End Sub

        ''' <summary>
        ''' Loads the whole file into memory and selects by XPath; an absolute path such as /DeepEX
        ''' matches only the root, so a file with another root yields an empty list.
        ''' </summary>
        Public Shared Function ReturnXmlNodeList(ByVal Xdoc As String, ByVal Path As String) As XmlNodeList
            'Could be adapted to an output dataset if required in the future
            Dim mydoc As XmlDocument = New XmlDocument
            mydoc.Load(Xdoc)
            Dim NodeList As XmlNodeList = mydoc.SelectNodes(Path)
            Return NodeList
        End Function

        ''' <summary>
        ''' Same as ReturnXmlNodeList but parses XML held in a string instead of a file.
        ''' </summary>
        Public Shared Function ReturnXMLnodeListFromText(ByRef MyText As String, ByVal Path As String) As XmlNodeList
            'Could be adapted to an output dataset if required in the future
            Dim mydoc As XmlDocument = New XmlDocument
            mydoc.LoadXml(MyText)
            Dim NodeList As XmlNodeList = mydoc.SelectNodes(Path)
            Return NodeList
        End Function


        ''' <summary>
        ''' Writes the map image only when the reference says a map exists and an image is loaded;
        ''' the old file is deleted first, and failures in either step are ignored, so a project
        ''' save never fails because of the image.
        ''' </summary>
        Public Shared Sub WriteMapImageFile(ByRef MapImageFileName As String, ByRef MapRef As MapReference)
            'first try deleting the last file and if not exists nothing happens

            If MapRef.MapExists And Not MapRef.Img Is Nothing Then
                Try
                    If My.Computer.FileSystem.FileExists(MapImageFileName) = True Then
                        My.Computer.FileSystem.DeleteFile(MapImageFileName)
                    End If
                Catch ex As Exception

                End Try
                Try

                    MapRef.Img.Save(MapImageFileName)
                Catch ex As Exception

                End Try

            End If
        End Sub
        ''' <summary>
        ''' Saves shared analysis options under fixed element names that
        ''' ReadGlobalAnalysisParameters matches one for one; with Option Strict Off each value is
        ''' written as its text form.
        ''' </summary>
        Public Shared Sub WriteGlobalAnalysisParameters(ByRef w As XmlWriter, ByRef GENNAME As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "options")
            w.WriteElementString("EnableThreading", EnableThreading)
            w.WriteElementString("Auto_SoilKP", Auto_SoilKP)
            w.WriteElementString("Auto_SoilKP_Caquot", Auto_SoilKP_Caquot)
            w.WriteElementString("Show_SoilTestData", Show_SoilTestData)
            w.WriteElementString("ThrustUserMode", ThrustUserMode)
            w.WriteElementString("ThrustModeAuto", ThrustModeAuto)
            w.WriteElementString("Use_GlobalKaKpMethod", Use_GlobalKaKpMethod)
            w.WriteElementString("Global_KaMethod", Global_KaMethod)
            w.WriteElementString("Global_KpMethod", Global_KpMethod)
            w.WriteElementString("EnableSlopeAngleAdjust", EnableSlopeAngleAdjust)
            w.WriteElementString("EnableEqKpChanges", EnableEqKpChanges)
            w.WriteElementString("EnableWallFrictionAdjust", EnableWallFrictionAdjust)
            w.WriteElementString("UseCodeMode", UseCodeMode)
            w.WriteElementString("CodeModeIndex", CodeModeIndex)
            w.WriteElementString("OptionSetActualScale", OptionSetActualScale)
            w.WriteElementString("ActualUserScale", ActualUserScale)
            w.WriteElementString("OptionDrawPaperStyle", OptionDrawPaperStyle)
            w.WriteElementString("OptionSetCustomResultScale", OptionSetCustomResultScale)
            w.WriteElementString("CustomResultUserScale", CustomResultUserScale)
            w.WriteElementString("OptionUseCustomResultPositions", OptionUseCustomResultPositions)
            w.WriteElementString("PositionLeftWallResultsX", PositionLeftWallResultsX)
            w.WriteElementString("PositionRightWallResultsX", PositionRightWallResultsX)
            w.WriteEndElement()

        End Sub

        ''' <summary>
        ''' Elements missing from the file leave the shared option unchanged, so an older file keeps
        ''' the values of whatever project was open before. Each text is converted back by implicit
        ''' assignment.
        ''' </summary>
        Public Shared Sub ReadGlobalAnalysisParameters(ByRef wn As XmlNodeList)
            For Each xn As XmlNode In wn
                Select Case xn.LocalName
                    Case "EnableThreading"
                        EnableThreading = xn.InnerText
                    Case "Auto_SoilKP"
                        Auto_SoilKP = xn.InnerText
                    Case "Auto_SoilKP_Caquot"
                        Auto_SoilKP_Caquot = xn.InnerText
                    Case "Show_SoilTestData"
                        Show_SoilTestData = xn.InnerText
                    Case "ThrustUserMode"
                        ThrustUserMode = xn.InnerText
                    Case "ThrustModeAuto"
                        ThrustModeAuto = xn.InnerText
                    Case "Use_GlobalKaKpMethod"
                        Use_GlobalKaKpMethod = xn.InnerText
                    Case "Global_KaMethod"
                        Global_KaMethod = xn.InnerText
                    Case "Global_KpMethod"
                        Global_KpMethod = xn.InnerText
                    Case "EnableSlopeAngleAdjust"
                        EnableSlopeAngleAdjust = xn.InnerText
                    Case "EnableEqKpChanges"
                        EnableEqKpChanges = xn.InnerText
                    Case "EnableWallFrictionAdjust"
                        EnableWallFrictionAdjust = xn.InnerText
                    Case "UseCodeMode"
                        UseCodeMode = xn.InnerText
                    Case "CodeModeIndex"
                        CodeModeIndex = xn.InnerText
                    Case "OptionSetActualScale"
                        OptionSetActualScale = xn.InnerText
                    Case "ActualUserScale"
                        ActualUserScale = xn.InnerText
                    Case "OptionDrawPaperStyle"
                        OptionDrawPaperStyle = xn.InnerText
                    Case "OptionSetCustomResultScale"
                        OptionSetCustomResultScale = xn.InnerText
                    Case "CustomResultUserScale"
                        CustomResultUserScale = xn.InnerText
                    Case "OptionUseCustomResultPositions"
                        OptionUseCustomResultPositions = xn.InnerText
                    Case "PositionLeftWallResultsX"
                        PositionLeftWallResultsX = xn.InnerText
                    Case "PositionRightWallResultsX"
                        PositionRightWallResultsX = xn.InnerText
                End Select
            Next

        End Sub
        ''' <summary>
        ''' Writes the upper bound, not the count, followed by one COSTS element per entry. Example:
        ''' three entries give Number 2 and COSTS 0 to 2; a Nothing array gives Number -1 and no
        ''' COSTS.
        ''' </summary>
        Public Shared Sub WriteDeepCostOpts(ByRef w As XmlWriter, ByRef GENNAME As String, ByRef C() As COST)
            'if DEEP_COST is not nothing

            Dim upper As Integer = -1

            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "options")
            If Not C Is Nothing Then
                upper = C.GetUpperBound(0)

            End If
            w.WriteElementString("Number", upper)

            If upper >= 0 Then

                For i = 0 To upper
                    WriteCostToXML(w, C(i), "COSTS", i)
                Next i

            End If
            w.WriteEndElement()

        End Sub
        ''' <summary>
        ''' Relies on Number coming before the COSTS elements, as WriteDeepCostOpts writes it,
        ''' because the array is allocated from it.
        ''' </summary>
        Public Shared Sub ReadeepCostOpts(ByRef wn As XmlNode, ByRef C() As COST)

            Dim upper As Integer = -1
            Dim counter As Integer = -1
            ' The array starts as Nothing, so a Number of -1 leaves it Nothing.
            C = Nothing
            For Each xn As XmlNode In wn.ChildNodes
                Select Case xn.LocalName
                    Case "Number"
                        upper = xn.InnerText
                        If upper >= 0 Then
                            ' Number 2 allocates indexes 0 to 2.
                            ReDim C(upper)
                        End If
                    Case "COSTS"
                        counter += 1
                        ' The counter is incremented before use, so the first COSTS element fills
                        ' index 0.
                        ReadCostFromXML(xn, C(counter))
                End Select
            Next xn

        End Sub

        ''' <summary>
        ''' Groups the five structural material arrays with the GFRP and HDPE lists in one
        ''' StructuralMaterials element.
        ''' </summary>
        Public Shared Sub WriteMaterialsToString(ByRef w As XmlWriter, ByRef GENNAME As String, ByRef P3 As Project3D_Deep)

            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "options")
            WriteStructuralMaterialArray(w, "Concrete_Materials", P3.Concrete, "array")
            WriteStructuralMaterialArray(w, "Steel_Materials", P3.Steel, "array")
            WriteStructuralMaterialArray(w, "Rebar_Materials", P3.RebarSteel, "array")
            WriteStructuralMaterialArray(w, "Timber_Materials", P3.Timber, "array")
            WriteStructuralMaterialArray(w, "User_Materials", P3.UserMat, "array")
            'write new gfrp_material.GFRP_Materials
            GFRP_Material.WriteMaterialsToXML(w, GFRP_Materials)
            'write HDPE material
            HDPE_Material.WriteXMLlist(w, "List", P3.HPDE_Materials, "HDPE_Materials")

            w.WriteEndElement()

        End Sub


        ''' <summary>
        ''' Reads the materials container, then fills gaps left by older files: rebar rupture
        ''' values, standard GFRP materials and default HDPE materials.
        ''' </summary>
        Public Shared Sub ReadMaterialsXML(ByRef wn As XmlNodeList, ByRef P3 As Project3D_Deep)
            Dim i As Integer
            ' The HDPE list is replaced first, so it ends up empty unless the file has an
            ' HDPE_Materials element.
            P3.HPDE_Materials = New List(Of HDPE_Material)
            For Each xn As XmlNode In wn
                Select Case xn.LocalName
                    Case "Concrete_Materials"
                        ReadStructuralMaterialsXML(xn, P3.Concrete)
                    Case "Steel_Materials"
                        ReadStructuralMaterialsXML(xn, P3.Steel)
                    Case "Rebar_Materials"
                        ReadStructuralMaterialsXML(xn, P3.RebarSteel)
                    Case "Timber_Materials"
                        ReadStructuralMaterialsXML(xn, P3.Timber)
                    Case "User_Materials"
                        ReadStructuralMaterialsXML(xn, P3.UserMat)
                    Case "GFRP_Materials"
                        GFRP_Material.ReadMaterialsFromXML(xn.ChildNodes, GFRP_Materials)
                    Case "HDPE_Materials"
                        'HAVE TO LOAD MATERIALS FIRST! AND DO SO BEFORE HDPE PIPE MATERIALS
                        'SO THAT LAST LOAD IT DOES THE MATERIAL CONNECTION BETWEEN STRUCTURAL MATERIAL AND HDPE MATERIAL
                        HDPE_Material.ReadXMLlist(xn.ChildNodes, P3.HPDE_Materials)
                End Select
            Next xn
            For i = 0 To P3.RebarSteel.GetUpperBound(0)
                ' A value of exactly 0 is taken as never set and replaced; any nonzero value read
                ' from the file is kept.
                If P3.RebarSteel(i).eru = 0 Then P3.RebarSteel(i).eru = 0.0675 'pre 18.53
            Next i
            If GFRP_Materials Is Nothing Then
                ' Standard GFRP materials are created for the project's unit system when the
                ' shared list is Nothing or empty.
                GFRP_Material.SetStandardMaterials(GFRP_Materials, P3.GeneralInfo.UnitSystem)
            Else
                If GFRP_Materials.Count = 0 Then
                    GFRP_Material.SetStandardMaterials(GFRP_Materials, P3.GeneralInfo.UnitSystem)

                End If
            End If
            'add HDPE materials if they didn't exist

            If P3.HPDE_Materials.Count = 0 Then
                ' Defaults depend on P3.GeneralInfo, which ReadXML has already filled from the
                ' earlier GeneralInfo element.
                P3.HPDE_Materials = HDPE_Material.SetDefaultMaterials(P3.GeneralInfo)
            End If


        End Sub

        ''' <summary>
        ''' Wraps both lagging arrays in one element with ID all; ReadLaggingSections unpacks them
        ''' by their inner names.
        ''' </summary>
        Public Shared Sub WriteLaggingSections(ByRef w As XmlWriter, ByRef GENNAME As String, ByRef P3 As Project3D_Deep)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "all")
            TimberLagging.WriteXMLarray(w, P3.TimberLaggingSections, "TimberLaggingSections")
            ConcreteLagging.WriteXMLarray(w, P3.ConcreteLaggingSections, "ConcreteLaggingSections")

            w.WriteEndElement()

        End Sub

        ''' <summary>
        ''' Each array is read only when its element is present; otherwise the existing array is
        ''' left as it was.
        ''' </summary>
        Public Shared Sub ReadLaggingSections(ByRef wn As XmlNodeList, ByRef P3 As Project3D_Deep)

            For Each xn As XmlNode In wn
                Select Case xn.LocalName

                    Case "TimberLaggingSections"
                        TimberLagging.ReadXMLarray(xn.ChildNodes, P3.TimberLaggingSections)
                    Case "ConcreteLaggingSections"
                        ConcreteLagging.ReadXMLarray(xn.ChildNodes, P3.ConcreteLaggingSections)

                End Select
            Next xn


        End Sub

        ''' <summary>
        ''' Writes the upper bound as number, then delegates each anchor to its own writer with its
        ''' index. The array must be allocated, since GetUpperBound is called on it directly.
        ''' </summary>
        Public Shared Sub WriteHelicalAnchors(ByRef w As XmlWriter, ByRef GENNAME As String, ByRef HelicalAnchors() As Helical_Anchor, ByRef MyI As ProjectInformation)
            Dim i As Integer
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "all")
            i = HelicalAnchors.GetUpperBound(0)
            w.WriteElementString("number", i)
            For j = 0 To i
                HelicalAnchors(j).WriteToXML(w, j, MyI)
            Next j

            w.WriteEndElement()

        End Sub

        ''' <summary>
        ''' The array is cleared first and allocated from the number element, so that element must
        ''' come before the anchors.
        ''' </summary>
        Public Shared Sub ReadHelicalAnchors(ByRef wn As XmlNodeList, ByRef HelicalAnchors() As Helical_Anchor, ByRef MyI As ProjectInformation)
            Dim i As Integer = -1
            Dim NA As Integer
            HelicalAnchors = Nothing
            For Each xn As XmlNode In wn
                Select Case xn.LocalName
                    Case "number"
                        ' NA is the upper bound, not the count: number 2 means three anchors at
                        ' indexes 0 to 2.
                        NA = xn.InnerText
                        If NA >= 0 Then
                            ReDim HelicalAnchors(NA)
                        End If

                    Case "HelicalSection"
                        i += 1
                        ' Each anchor element must be named HelicalSection to be picked up; it
                        ' fills the next index.
                        HelicalAnchors(i) = New Helical_Anchor
                        HelicalAnchors(i).ReadFromXML(xn, Nothing, MyI)

                End Select
            Next xn


        End Sub


        ''' <summary>
        ''' Each log is written with its running index 0, 1, 2 and so on, in list order.
        ''' </summary>
        Public Shared Sub WriteCPTlogs(ByRef w As XmlWriter, ByRef GENNAME As String, ByRef V As List(Of CPTlog))
            Dim i As Integer
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "all")
            i = -1
            For Each r In V
                i += 1

                r.WriteToXML(w, i)

            Next r
            'we long form this array to use index 0,1,2...

            w.WriteEndElement()

        End Sub

        ''' <summary>
        ''' The list is cleared and each CPTlog element is appended in file order; the written index
        ''' is not used to place it.
        ''' </summary>
        Public Shared Sub ReadCPTlogs(ByRef wn As XmlNodeList, ByRef V As List(Of CPTlog))

            Dim i As Integer = -1
            V.Clear()
            For Each xn As XmlNode In wn
                Select Case xn.LocalName
                    Case "CPTlog"
                        ' A fresh log is built for each element, so no state leaks between
                        ' entries.
                        Dim V1 As New CPTlog(0)
                        V1.ReadFromXML(xn)

                        V.Add(V1)


                End Select
            Next xn


        End Sub

        ''' <summary>
        ''' Saves the 3D model under one element: tag counters first, then nodes, variable nodes,
        ''' perimeters, surfaces, water, wall perimeters, struts, anchors, slabs and wale segments,
        ''' followed by SiteMaster and sensor settings. Read3Dstructures reverses it and relinks
        ''' tags afterwards.
        ''' </summary>
        Public Shared Sub Write3Dstructures(ByRef wn As XmlWriter, ByRef GENNAME As String, ByRef N3D As List(Of NODE), ByRef N3D_Var As List(Of NODE_VAR), ByRef WP3D As List(Of WallPerimeter), ByRef STR3D As List(Of Strut3DD), ByRef ANCH3D As List(Of Anchor3D), ByRef SLB3D As List(Of Slab3D), ByRef WALE3D As List(Of WaleSegment), ByRef SUR3D As List(Of Surface3D), ByRef PER3D As List(Of Perimeter3D), ByRef P3 As Project3D_Deep)

            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", "3D")

            ' Saving the next-tag counters lets newly created nodes and wall elements continue
            ' after the highest saved tag instead of reusing one.
            wn.WriteElementString("CounterNodeNextTag", NODE.CounterNextTag)
            wn.WriteElementString("CounterNodeNextTagNV", NODE_VAR.CounterNextTag)
            wn.WriteElementString("WallElement3Dcounter", WallElement3D.NextItemTagCounter)

            WriteNodeListToXML(wn, N3D, "N3D", "List")
            WriteVariableNodearrayToXML(wn, N3D_Var, "N3D_Var", "array")

            'I back this up but imigine we will only remake it with project load

            Perimeter3D.WritePerimeters3Dtoxml(wn, "Perimeters3D", "array", PER3D)

            Surface3D.WriteXMLlist(wn, "Surfaces3D", SUR3D)
            ' Water surfaces use the same writer as normal surfaces and are distinguished only by
            ' the element name.
            Surface3D.WriteXMLlist(wn, "Water3D", P3.Water3D)

            WallPerimeter.WriteXMLlist(wn, "WallPerimeters", "list", WP3D, P3)
            Strut3DD.WriteXMLlist(wn, "Struts3D", "list", STR3D)
            Anchor3D.WriteXMLlist(wn, "Anchors3D", "list", ANCH3D)
            Slab3D.WriteXMLlist(wn, "Slab3D", SLB3D)
            WaleSegment.WriteXMLlist(wn, "WaleSegments", "list", WALE3D)
            ' This flag decides after the load whether ReadXML opens the SiteMaster folder stored
            ' just below.
            wn.WriteElementString("LoadSiteMasterProject", P3.LoadSiteMasterProject)
            wn.WriteElementString("SiteMasterFolderLocation", P3.SiteMasterFolderLocation)
            ' The optional lists are written only when they exist; their readers are called only
            ' when the matching element is present.
            If Not P3.SensorSupportConnectors Is Nothing Then SensorToSupportConnector.WriteListToXML(wn, P3.SensorSupportConnectors, "SensorSupportConnectors", "List")
            If Not P3.SensorBuildingConnectors Is Nothing Then SensorToSupportConnector.WriteListToXML(wn, P3.SensorBuildingConnectors, "SensorBuildingConnectors", "List")
            WriteSensorCalcDrawOpts(wn, "SensorCalcOptions", "Opts")
            GlobalSettlementMaxMin.WriteToXML(wn)

            If Not P3.BuildingDamageClassProfiles Is Nothing Then
                BuildingDamageClassProfile.WriteXMLlist(wn, P3.BuildingDamageClassProfiles, "BuildingDamageClassProfiles", "list")
            End If
            If Not P3.BuildingScoreDisplacementLimitProfiles Is Nothing Then
                BuildingScoreDisplacementLimitProfile.WriteXMLlist(wn, P3.BuildingScoreDisplacementLimitProfiles, "BuildingScoreDisplacementLimitProfiles", "List")
            End If
            If Not P3.StrainRecommendationMonitoringCategoryLists Is Nothing Then
                StrainRecommendationMonitoringCategoryList.WriteXMLlist(wn, P3.StrainRecommendationMonitoringCategoryLists, "StrainRecommendationMonitoringCategoryLists", "List")
            End If

            wn.WriteEndElement()

        End Sub
        ''' <summary>
        ''' Restores the 3D model; counters are read before the lists so loaded items keep their
        ''' saved tags. After each perimeter, wall perimeter and wale list the project refreshes its
        ''' point info tags, and after the loop struts, anchors, wale segments and wall perimeters
        ''' are relinked from the saved indexes and missing surface tags are filled.
        ''' </summary>
        Public Shared Sub Read3Dstructures(ByRef wn As XmlNodeList, ByRef N3D As List(Of NODE), ByRef N3D_Var As List(Of NODE_VAR), ByRef WP3D As List(Of WallPerimeter), ByRef STR3D As List(Of Strut3DD), ByRef ANCH3D As List(Of Anchor3D), ByRef SLB3D As List(Of Slab3D), ByRef WALE3D As List(Of WaleSegment), ByRef SUR3D As List(Of Surface3D), ByRef PER3D As List(Of Perimeter3D), ByRef P3 As Project3D_Deep)
            For Each xn As XmlNode In wn
                Select Case xn.LocalName

                    Case "CounterNodeNextTag"
                        NODE.CounterNextTag = xn.InnerText
                    Case "CounterNodeNextTagNV"
                        NODE_VAR.CounterNextTag = xn.InnerText
                    Case "WallElement3Dcounter"
                        WallElement3D.NextItemTagCounter = xn.InnerText
                    Case "N3D"
                        ReadNodeListXML(xn.ChildNodes, N3D, True)
                    Case "N3D_Var"
                        ReadVariableNodearrayXML(xn.ChildNodes, N3D_Var)
                        '18.44 add perimeter3D
                    Case "Perimeters3D"
                        Perimeter3D.ReadPerimeters3Dxml(xn.ChildNodes, PER3D)

                        ' Perimeter info tags are set right after the perimeters are read, before
                        ' later elements that may refer to them.
                        P3.SetPerimeter3DInfoTags(True)
                    Case "Surfaces3D"
                        Surface3D.ReadXMLlist(xn.ChildNodes, SUR3D)
                    Case "Water3D"
                        Surface3D.ReadXMLlist(xn.ChildNodes, P3.Water3D)
                    Case "WallPerimeters"

                        WallPerimeter.ReadXMLlist(xn.ChildNodes, WP3D, P3)
                        P3.SetWallPerimeter3DInfoTags(True)

                    Case "Struts3D"
                        Strut3DD.ReadXMLlist(xn.ChildNodes, STR3D)
                    Case "Anchors3D"
                        Anchor3D.ReadXMLlist(xn.ChildNodes, ANCH3D)
                        ' Anchors that are not connected are dropped straight after reading.
                        Anchor3D.RemoveDisconnectedAnchors(ANCH3D)
                    Case "Slab3D"
                        Slab3D.ReadXMLlist(xn.ChildNodes, SLB3D)
                    Case "WaleSegments"
                        WaleSegment.ReadXMLlist(xn.ChildNodes, WALE3D, P3)
                        P3.SetWaleSegments3DPointInfoTags(True)
                    Case "LoadSiteMasterProject" 'bool
                        P3.LoadSiteMasterProject = xn.InnerText
                    Case "SiteMasterFolderLocation"
                        P3.SiteMasterFolderLocation = xn.InnerText
                    Case "SensorSupportConnectors"
                        SensorToSupportConnector.ReadXMLlist(xn.ChildNodes, P3.SensorSupportConnectors)
                    Case "SensorBuildingConnectors"
                        SensorToSupportConnector.ReadXMLlist(xn.ChildNodes, P3.SensorBuildingConnectors)
                    Case "SensorCalcOptions"
                        ReadSensorCalcDrawOpts(xn.ChildNodes)
                    Case "BuildingDamageClassProfiles"
                        BuildingDamageClassProfile.ReadXMLlist(xn.ChildNodes, P3.BuildingDamageClassProfiles)
                    Case "BuildingScoreDisplacementLimitProfiles"
                        BuildingScoreDisplacementLimitProfile.ReadXMLlist(xn.ChildNodes, P3.BuildingScoreDisplacementLimitProfiles)
                    Case "StrainRecommendationMonitoringCategoryLists"
                        StrainRecommendationMonitoringCategoryList.ReadXMLlist(xn.ChildNodes, P3.StrainRecommendationMonitoringCategoryLists)

                    Case "GlobalSettlementMaxMin"
                        GlobalSettlementMaxMin.ReadFromXML(xn.ChildNodes)
                End Select
            Next 'xn
            ' These links work on the lists held by P3 rather than the parameters; WriteToXML and
            ' ReadXML pass those same P3 lists in.
            P3.SetStrut3DWaleTagsFromIndexes(P3.Struts3D, True)
            P3.SetAnchor3DtagsFromIndexes(P3.Anchors3D, True)

            P3.SetWaleSegmentConnectedTagsFromIndexes(P3.WaleSegments, True)
            ' Both water and normal surfaces get missing tags and indexes filled, so older files
            ' without them still link correctly.
            P3.SetMissingSurfaceTagsAndIndexes(P3.Water3D)
            P3.SetMissingSurfaceTagsAndIndexes(P3.Surfaces3D)
            P3.SetWallPerimeterTagFromIndex()
        End Sub

        ''' <summary>
        ''' Saves shared display and sensor-calculation switches held on viewer, calculator and form
        ''' classes; ReadSensorCalcDrawOpts restores them by the same names.
        ''' </summary>
        Public Shared Sub WriteSensorCalcDrawOpts(ByRef wn As XmlWriter, ByRef GENNAME As String, ByRef ID As String)
            wn.WriteStartElement(GENNAME)
            wn.WriteAttributeString("ID", ID)
            wn.WriteElementString("ShowDisplacements", InclinoViewer.ShowDX)
            wn.WriteElementString("GraphType", InclinoViewer.TYPE_GRAPH)
            wn.WriteElementString("CalculateOnUpdatedDate", SensorSupportCalculator.CalculateOnUpdatedDate)

            wn.WriteElementString("ShowStressCheckMax", SensorSupportResultsDraw.ShowStressCheckMax)
            wn.WriteElementString("ShowStressCheckSTR", SensorSupportResultsDraw.ShowStressCheckSTR)
            wn.WriteElementString("ShowStressCheckGEO", SensorSupportResultsDraw.ShowStressCheckGEO)

            wn.WriteElementString("UseTimeView", FormMainNew.UseTimeView)
            wn.WriteElementString("ShowTimeLine", DrawSiteMasterPlan.ShowTimeLine)
            wn.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Options absent from the file keep their current shared values.
        ''' </summary>
        Public Shared Sub ReadSensorCalcDrawOpts(ByRef wn As XmlNodeList)
            For Each xn As XmlNode In wn
                Select Case xn.LocalName
                    Case "ShowDisplacements"
                        InclinoViewer.ShowDX = xn.InnerText
                    Case "GraphType"
                        InclinoViewer.TYPE_GRAPH = xn.InnerText
                    Case "CalculateOnUpdatedDate"
                        SensorSupportCalculator.CalculateOnUpdatedDate = xn.InnerText

                    Case "ShowStressCheckMax"
                        SensorSupportResultsDraw.ShowStressCheckMax = xn.InnerText
                    Case "ShowStressCheckSTR"
                        SensorSupportResultsDraw.ShowStressCheckSTR = xn.InnerText
                    Case "ShowStressCheckGEO"
                        SensorSupportResultsDraw.ShowStressCheckGEO = xn.InnerText

                    Case "UseTimeView"
                        FormMainNew.UseTimeView = xn.InnerText
                    Case "ShowTimeLine"
                        DrawSiteMasterPlan.ShowTimeLine = xn.InnerText
                End Select
            Next xn

        End Sub
        ''' <summary>
        ''' Creates a new site object and loads it from the stored folder. When the folder is
        ''' missing the user is asked; No sets s to Nothing and returns without loading. Yes with an
        ''' empty data path opens a folder dialog and, if a folder is chosen, updates the project
        ''' and site paths. Yes with a data path already set shows no dialog and continues with the
        ''' stored path.
        ''' </summary>
        Public Shared Sub LoadSiteMasterProject(ByRef s As Saite, ByRef P3 As Project3D_Deep)
            Dim D As String = P3.SiteMasterFolderLocation
            s = New Saite

            If My.Computer.FileSystem.DirectoryExists(D) = False Then
                'prompt locating directory
                Dim msg As String = ".deep file is associated with a SiteMaster monitoring folder " + D + " that is missing from this computer. Inclinometer and sensor readings not loaded." + vbCrLf
                msg = msg + "Would you like to manually locate the SiteMaster project?"
                If (MsgBox(msg, MsgBoxStyle.YesNo, "DeepEX: Missing SiteMaster project") = MsgBoxResult.Yes) Then
                    If MySite.myPrefs.DataPath = "" Then
                        Dim fbd As New FolderBrowserDialog
                        fbd.Description = "Select SiteMaster Project directory"
                        fbd.ShowDialog()
                        If Not fbd.SelectedPath = "" Then
                            MySite.myPrefs.DataPath = fbd.SelectedPath
                            P3.SiteMasterFolderLocation = fbd.SelectedPath
                            MySite.MyFileDir = fbd.SelectedPath
                            D = fbd.SelectedPath

                        End If
                    End If

                Else
                    s = Nothing
                    Exit Sub
                End If


            End If
            ' The site is read from D, which is either the stored folder or the one picked in the
            ' dialog.
            s.GetFromXML(D, False)


            ' Map longitude and latitude are passed on to the topo monitoring groups once they
            ' have been read.
            TopoMonitoringDrawing.PassLongLatToTopo(s.TopoMonitoringGroups, P3.MapRef, P3.GeneralInfo)


            ' The site's paths are set to the folder actually used for loading.
            s.myPrefs.DataPath = D
            s.MyFileDir = D


        End Sub

        ''' <summary>
        ''' Saves 3D results as a separate document whose content comes entirely from
        ''' P3.WriteXMLresults3D; an existing file is deleted first, ignoring errors.
        ''' </summary>
        Public Shared Sub SaveXML_Results3D(ByVal myFile1 As String, ByRef TimeSavedS As String, ByRef P3 As Project3D_Deep)
            Dim w As XmlTextWriter
            Try
                My.Computer.FileSystem.DeleteFile(myFile1)
            Catch ex As Exception

            End Try
            w = New XmlTextWriter(myFile1, System.Text.Encoding.UTF8)
            w.WriteStartDocument(True)
            P3.WriteXMLresults3D(w, "Results", "Results3D")
            w.WriteEndDocument()
            w.Close()
        End Sub

        ''' <summary>
        ''' Reads a results file with root Results3D; any exception while reading is swallowed,
        ''' leaving whatever results P3 held.
        ''' </summary>
        Public Shared Sub GetFromXMLfileResults(ByRef FileToOpen As String, ByRef P3 As Project3D_Deep)
            Dim wl As XmlNodeList
            wl = ReturnXmlNodeList(FileToOpen, "/Results3D")
            For Each xn As XmlNode In wl
                Select Case xn.LocalName
                    Case "Results3D"
                        Try
                            P3.ReadXMLresults3D(xn.ChildNodes)
                        Catch ex As Exception

                        End Try
                End Select
            Next xn
        End Sub

        ''' <summary>
        ''' Saves transport routes as a separate document with a MyRoutes root holding the save time
        ''' and a nested element written by WriteRoutesXML.
        ''' </summary>
        Public Shared Sub SaveXMLFileRoutes(ByVal myFile1 As String, ByRef TimeSavedS As String, ByRef P3 As Project3D_Deep)
            Dim w As XmlTextWriter
            Try
                My.Computer.FileSystem.DeleteFile(myFile1)
            Catch ex As Exception

            End Try
            w = New XmlTextWriter(myFile1, System.Text.Encoding.UTF8)
            w.WriteStartDocument(True)
            w.WriteStartElement("MyRoutes")
            w.WriteElementString("Time", TimeSavedS)
            TransportAvailabilityService.WriteRoutesXML(w, P3.TransportSourcePoints, 0, "MyRoutes")

            ' WriteEndDocument closes any element still open, which here is the MyRoutes root
            ' started above.
            w.WriteEndDocument()
            w.Close()


        End Sub

        ''' <summary>
        ''' Reads a routes file and sets IsCalculated to False; the routes sit in a MyRoutes element
        ''' inside the MyRoutes root, matching how SaveXMLFileRoutes nests them.
        ''' </summary>
        Public Shared Function GetFromXMLROUTEfile(ByRef FileToOpen As String, ByRef P3 As Project3D_Deep)
            Dim value As Boolean
            IsCalculated = False
            Dim wl As XmlNodeList

            wl = ReturnXmlNodeList(FileToOpen, "/MyRoutes")

            For Each xn As XmlNode In wl
                Select Case xn.LocalName
                    Case "MyRoutes"
                        ' Inner loop over the root's children looks for the nested MyRoutes
                        ' element written by WriteRoutesXML.
                        For Each xn1 As XmlNode In xn
                            Select Case xn1.LocalName
                                Case "MyRoutes"
                                    TransportAvailabilityService.ReadRoutesXML(xn1.ChildNodes, P3.TransportSourcePoints, P3)
                            End Select
                        Next
                End Select
            Next xn

            Return value
        End Function


        ''' <summary>
        ''' Imports borings, soils, SPT records and CPT logs from a GeoBaseProject document into the
        ''' given lists, then converts boring dimensions when the file's unit system differs from
        ''' the current project's. Any exception outside the borings step shows a message box and
        ''' leaves whatever was already read.
        ''' </summary>
        Public Shared Sub ReadBoringsFromGeobaseXML(ByRef strFileName As String, ByRef Newset As Boolean _
                                               , ByRef b As List(Of Boring), ByRef s As List(Of Soil), _
                                                ByRef cptlog1 As List(Of CPTlog), ByRef spt_Record1 As List(Of SPT_Record))
            Dim UnitSystem As Integer
            ' A new set replaces existing borings; otherwise the file's borings are added to those
            ' already present.
            If Newset Then
                b.Clear()
            End If

            Try
                Dim wl As XmlNodeList
                wl = ReturnXmlNodeList(strFileName, "/Borings")
                Dim doc As New XmlDocument()
                doc.Load(strFileName)
                Dim List As XmlNodeList = doc.SelectNodes("/GeoBaseProject")

                Dim cpt1 As New ImportCPT()
                Dim cptRead As Boolean = False ' do not set cptlogs until find all CPTlogs
                Dim cptlog As New List(Of CPTlog)
                For Each xn1 As XmlNode In List
                    For Each xn As XmlNode In xn1.ChildNodes

                        Select Case xn.LocalName
                            Case "GeneralInfo"
                                ' The unit system must be known before CPT records are imported,
                                ' as it is passed to ImportCptFromGeo, so GeneralInfo has to
                                ' precede CPTrecords in the file.
                                UnitSystem = ReadGeoGeneralInfo(xn.ChildNodes)

                            Case "Borings"
                                ' Errors in the boring block are swallowed so soils and records
                                ' can still be read.
                                Try
                                    Boring.ReadBoringsFromXMLGeo(xn.ChildNodes, b)
                                Catch ex As Exception

                                End Try
                            Case "Soils", "SoilProperties"
                                ' The third argument is True here, whereas ReadXML passes False
                                ' when loading soils from a project file.
                                Soil.ReadXMLarray(xn.ChildNodes, s, True)
                            Case "SPTrecords"
                                SPT_Record.ReadXMLarrayFromGeo(xn, spt_Record1)
                            Case "CPTrecords"
                                ImportCPT.ImportCptFromGeo(xn, cptlog1, UnitSystem)

                        End Select
                    Next xn
                Next xn1
                ' Conversion from file system 1 to project system 2: depths and hole size times
                ' 2.54, total depth and SPT limit distance times 0.3048. For example a StartDepth
                ' of 10 becomes 25.4 and a TotalDepth of 100 becomes 30.48. Negative values are
                ' left unchanged. Only borings are converted.
                If UnitSystem = 1 And Project3D.GeneralInfo.UnitSystem = 2 Then

                    For Each r In b
                        For Each r1 In r.GeoUnits
                            If r1.StartDepth >= 0 Then r1.StartDepth *= 2.54
                            If r1.EndDepth >= 0 Then r1.EndDepth *= 2.54
                            For Each r2 In r1.GeoNotes
                                If r2.Depth >= 0 Then r2.Depth *= 2.54
                            Next r2
                        Next r1
                        For Each r1 In r.Samples
                            If r1.StartDepth >= 0 Then r1.StartDepth *= 2.54
                            If r1.EndDepth >= 0 Then r1.EndDepth *= 2.54
                            If r1.LimitDistanceSPT >= 0 Then r1.LimitDistanceSPT *= 0.3048
                        Next r1
                        If r.HoleSize >= 0 Then r.HoleSize *= 2.54
                        If r.TotalDepth >= 0 Then r.TotalDepth *= 0.3048
                    Next r

                ElseIf UnitSystem = 2 And Project3D.GeneralInfo.UnitSystem = 1 Then

                    ' Reverse direction uses the reciprocals: 0.393700787 is 1/2.54 and 3.2808399
                    ' is 1/0.3048, so 25.4 goes back to 10. Any other pair of unit systems,
                    ' including a file without a unit system, is left unconverted.
                    For Each r In b
                        For Each r1 In r.GeoUnits
                            If r1.StartDepth >= 0 Then r1.StartDepth = r1.StartDepth * 0.393700787
                            If r1.EndDepth >= 0 Then r1.EndDepth *= 0.393700787
                            For Each r2 In r1.GeoNotes
                                If r2.Depth >= 0 Then r2.Depth = r2.Depth * 0.393700787
                            Next r2
                        Next r1
                        For Each r1 In r.Samples
                            If r1.StartDepth >= 0 Then r1.StartDepth = r1.StartDepth * 0.393700787
                            If r1.EndDepth >= 0 Then r1.EndDepth *= 0.393700787
                            If r1.LimitDistanceSPT >= 0 Then r1.LimitDistanceSPT *= 3.2808399
                        Next r1
                        If r.HoleSize >= 0 Then r.HoleSize = 0.393700787 * r.HoleSize
                        If r.TotalDepth >= 0 Then r.TotalDepth = 3.2808399 * r.TotalDepth
                    Next r

                End If


            Catch ex As Exception
                ' Any failure outside the borings block is reported to the user as a corrupted
                ' file.
                MsgBox("Error : Corrupted File")
            End Try

        End Sub
        ''' <summary>
        ''' Returns the UnitSystem found under ProjectInfo, or 0 when the file has none.
        ''' </summary>
        Public Shared Function ReadGeoGeneralInfo(ByRef w As XmlNodeList)
            Dim i As Integer
            For Each xn As XmlNode In w
                Select Case xn.LocalName
                    Case "ProjectInfo"
                        For Each xm As XmlNode In xn.ChildNodes
                            Select Case xm.LocalName
                                Case "UnitSystem"

                                    i = xm.InnerText

                            End Select
                        Next xm
                End Select
            Next xn
            Return i
        End Function

        ''' <summary>
        ''' Groups the three reinforcement lists under one element; ReadGeogridsEtc matches their
        ''' inner names.
        ''' </summary>
        Public Shared Sub WriteGeogridsEtc(ByRef w As XmlWriter, ByRef P3 As Project3D_Deep, ByRef GENNAME As String, ByRef ID As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            GeoGrid.WriteXMLlist(w, P3.GeoGrids, "List", "GeoGrids")
            Geotextile.WriteXMLlist(w, P3.Geotextiles, "List", "GeoTextiles")
            SteelStrip.WriteXMLlist(w, P3.SteelStrips, "List", "SteelStrips")
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Reads each reinforcement list by its element name, then makes sure at least one
        ''' geotextile exists.
        ''' </summary>
        Public Shared Sub ReadGeogridsEtc(ByRef wn As XmlNodeList, ByRef P3 As Project3D_Deep)
            For Each xn As XmlNode In wn
                Select Case xn.LocalName
                    Case "GeoGrids"
                        GeoGrid.ReadXMLlist(xn.ChildNodes, P3.GeoGrids)
                    Case "GeoTextiles"
                        Geotextile.ReadXMLlist(xn.ChildNodes, P3.Geotextiles)
                    Case "SteelStrips"
                        SteelStrip.ReadXMLlist(xn.ChildNodes, P3.SteelStrips)
                End Select
            Next xn
            ' A sample geotextile with strain and strengths of 1 is added when the list is empty,
            ' so the project always has one geotextile to pick.
            If P3.Geotextiles.Count = 0 Then
                Dim gt As New Geotextile
                gt.Name = "Sample"
                gt.Strain = 1
                gt.TTS = 1
                gt.LTS = 1
                P3.Geotextiles.Add(gt)
            End If
        End Sub

    End Class

End Module
End Namespace
