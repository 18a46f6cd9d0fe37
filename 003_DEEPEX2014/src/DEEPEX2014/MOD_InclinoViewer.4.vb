' Loads, saves and lays out on disk the configuration of a monitoring site, and loads the
' inclinometer readings found under its folders. GenerateXMLconfigurationFile writes the site
' element that ReadFromXML parses, so the element names in the two methods must match. SaveSite
' first creates the folder tree with CreateSiteBasicDirectories, then writes conf.xml and one file
' or folder per data kind. ReadSettingXmls reads those same paths back. ProcessReadings pairs each
' sorted subfolder of Inclinometers with the Inclinometers entry at the same index.
Option Strict Off
Option Explicit On
Imports System.IO
Imports System.Xml
Namespace DEEPEX2014
Partial Module MOD_InclinoViewer



    Partial Public Class Saite


        'the cross sectoins are contained within the SITE but this is here to be safe....



        Public Sub ReadFromXML(ByRef x1 As XmlNodeList)
            ' Both plans are cleared here and are only rebuilt when a SitePlanExists or
            ' KeyPlanExists element reads True, so a file without those flags leaves the site with
            ' no plans.
            MySitePlan = Nothing
            MyKeyPlan = Nothing

            ' These defaults stay in force only when the file has no Units_Dx or Units_Depth
            ' element.
            UnitsDx = 2 'initialize the DX units....
            UnitsDepth = 0 '0 for metric, 1 for imperial (feet)....


            'initialize the reference....
            MapRef = New MapReference

            ' The default report template and date format are reset on every load; the
            ' ReportTemplate element further down is matched but ignored, so these reset values
            ' are the ones kept.
            FRM_Reports.defaultTemplate = New ReportTemplate
            myPrefs.ReportedDateFormat = ReportDateType.SystemDef


            ' Each node overwrites the same fields, so if the list holds several site nodes, the
            ' last one's values win.
            For Each xN As XmlNode In x1

                'get the id....
                Id = xN.Attributes.GetNamedItem("id").Value
                ' Children are handled in document order, and that order matters. SitePlan and
                ' KeyPlan call into objects that only exist once the matching Exists flag has been
                ' read, and the writer emits the flag before the plan.
                For Each z As XmlNode In xN.ChildNodes
                    Select Case z.LocalName
                        Case "name"
                            Name = z.InnerText
                        ' The code element is matched but skipped, so its content is never stored.
                        Case "code"
                            'do nothing for now....
                        Case "desc"
                            Desc = z.InnerText
                        Case "client"
                            Client = z.InnerText
                        Case "status"
                            State = z.InnerText
                        Case "Units_Depth"
                            UnitsDepth = CInt(z.InnerText)
                        Case "Units_Dx"
                            UnitsDx = CInt(z.InnerText)

                        Case "SitePlanExists"
                            ' With Option Strict Off the text is converted implicitly to Boolean;
                            ' the writer stores CStr(Boolean), i.e. "True" or "False", which
                            ' converts back.
                            Dim MyBool As Boolean = z.InnerText
                            If MyBool = True Then
                                MySitePlan = New SiteImage
                                MySitePlan.Type = 0
                            End If
                        Case "KeyPlanExists"
                            Dim MyBool As Boolean = z.InnerText
                            If MyBool = True Then
                                MyKeyPlan = New SiteImage
                                MyKeyPlan.Type = 1
                            End If
                        Case "SitePlan"
                            ' Each child of the SitePlan element hands its own children to the
                            ' plan, so several children would be read into the same plan one after
                            ' another.
                            For Each xP As XmlNode In z.ChildNodes
                                Dim x2 As XmlNodeList = xP.ChildNodes
                                ' The preferences passed here are those in effect at this point in
                                ' the file, before any later Preferences element has been read.
                                MySitePlan.ReadFromXML(x2, myPrefs)
                            Next
                        Case "KeyPlan"
                            For Each xP As XmlNode In z.ChildNodes
                                Dim x2 As XmlNodeList = xP.ChildNodes
                                MyKeyPlan.ReadFromXML(x2, myPrefs)
                            Next
                        Case "ReportTemplate"
                        Case "SiteOptions"
                            ' An existing options object is reused, so values not present in the
                            ' file keep whatever was set earlier.
                            If MyOptions Is Nothing Then MyOptions = New MySiteOption
                            Dim xnL = z.ChildNodes
                            ' Only the children of the first child of SiteOptions are read; the
                            ' writer puts a single wrapper element inside SiteOptions.
                            Dim x2 As XmlNodeList = z.ChildNodes(0).ChildNodes
                            MyOptions.ReadFromXML(x2)
                        Case "Preferences" 'read the preferences....
                            myPrefs.ReadFromXML(z)
                        Case "RainFallRecord"
                            ' A fresh record replaces any previous one, so rainfall data is never
                            ' merged across loads.
                            MyRainFallRecord = New RainFallRecord
                            MyRainFallRecord.ReadFromXML(z)
                        Case "UseHiResGraphs"
                            UseHiResGraphs = CBool(z.InnerText)
                        Case "FontSize"
                            FontSize = CInt(z.InnerText)
                        Case "FontSizeLegend"
                            FontSizeLegend = CInt(z.InnerText)
                        Case "MarkerSize"
                            MarkerSize = CInt(z.InnerText)
                        Case "MapReference"
                            ' MapRef was replaced with a new MapReference before the loop, so this
                            ' fills a blank reference.
                            MapRef.ReadXML(z)
                    End Select 'case....
                Next 'z node
            Next 'x node
        End Sub


        ''' <summary>
        ''' Writes the whole site to MyFileDir: conf.xml, warnings, inclinometer configs, sections,
        ''' corrections, sensors, blasts, topo data and alerts. ReadSettingXmls and ReadFromXML read
        ''' most of these back.
        ''' </summary>
        Public Sub SaveSite()
            Dim MyDir As String
            Dim MyXML As String

            ' The path is joined with a backslash, so MyFileDir must not end in a separator.
            MyXML = MyFileDir + "\conf.xml"
            MyDir = MyFileDir

            ' The folders are created first because every later writer targets a subfolder such as
            ' _SETTINGS, SPIRAL or DEPTH.
            CreateSiteBasicDirectories(MyDir)

            'generate the XML configuration file....
            GenerateXMLconfigurationFile(MyXML)

            'save the alert limits....
            Dim MyH As New WarningLevel
            Dim MyPath As String = MyDir + "\_SETTINGS\warnings.xml"
            ' The warning levels go into _SETTINGS\warnings.xml, the exact path ReadSettingXmls
            ' reads.
            MyH.GenerateXMLFile(MyPath, Me.WarningLevels)


            If Me.Inclinometers IsNot Nothing Then
                ' Each inclinometer writes its own configuration; nothing is written when the list
                ' is Nothing.
                For Each i As Inclino In Me.Inclinometers
                    i.WriteConfigFile()
                Next 'Inclinometer
            End If 'Not Me.Inclinometers Is Nothing

            If Me.MySections IsNot Nothing Then
                ' A throwaway CrossSection instance is used only to call WriteAllXmls on the whole
                ' section list.
                Dim myS As New CrossSection
                MyPath = MyDir + "\_SECTIONS\"
                myS.WriteAllXmls(Me.MySections, MyPath)
            End If

            'write all spiral files....
            Dim mySFiles As New SpiralCorrection
            MyPath = MyDir + "\SPIRAL\"
            ' Spiral, transpose and depth corrections each go into their own folder, which
            ' ReadSettingXmls reads back folder by folder.
            mySFiles.WriteAllXMLs(Me.MySpirals, MyPath)

            Dim myTposeFile As New TransposeCorrection
            MyPath = MyDir + "\TRANSPOSE\"
            myTposeFile.WriteAllXMLs(Me.MyTranspose, MyPath)

            Dim myDepthFiles As New DepthCorrection(False)
            MyPath = MyDir + "\DEPTH\"
            myDepthFiles.WriteAllXMLs(Me.MyDepthCorrections, MyPath)

            Dim NodeName As String

            NodeName = "List"
            ' Several writers take the root node name "List"; NodeName is reassigned before each
            ' call so every call gets the same value.
            RemoteSensorFileConnection.WriteConfigFile(MyDir, NodeName)

            SensorCollection.WriteSensorListConfigData(MyDir, Me.Sensors)


            ' The sensor list and its readings are written separately, so on load the list must be
            ' read before its readings.
            SensorCollection.WriteReadingsFile(MyDir, Me.Sensors)

            NodeName = "List"
            BlastEvent.WriteDataFile(MyDir, NodeName)


            NodeName = "List"
            SensorChannelAlert.WriteConfigFile(MyDir, NodeName)

            NodeName = "List"
            WriteTopoMonitoringDataFile(MyDir, NodeName)

            NodeName = "List"
            TopoPointReportTemplate.WriteConfigFile(MyDir, NodeName, Me.TopoReportTemplates)

            NodeName = "List"
            TopoPointReportInstance.WriteFile(MyDir, NodeName, Me.TopoReportInstances)

            ' TopoAlerts.xml is written only for a non-empty list; when the list is Nothing or
            ' empty any existing file is removed so it is not read back on the next load.
            Dim myTopoAlertsFile As String = MyDir + "\_TOPOALERTS\" + "TopoAlerts.xml"
            ' The path built above is the same as myFileA below; the delete branch and the write
            ' branch can never both run in one call.
            If (TopoAlertLimitSets Is Nothing OrElse TopoAlertLimitSets.Count = 0) AndAlso My.Computer.FileSystem.FileExists(myTopoAlertsFile) Then My.Computer.FileSystem.DeleteFile(myTopoAlertsFile)
            If TopoAlertLimitSets IsNot Nothing Then
                If TopoAlertLimitSets.Count > 0 Then
                    Dim myFileA = MyDir + "\_TOPOALERTS\" + "TopoAlerts.xml"
                    NodeName = "List"
                    Call MOD_BuildingClassification.BuildingDamageActionLevelLimitSet.WriteFile(myFileA, NodeName, TopoAlertLimitSets)
                End If
            End If

        End Sub


        ''' <summary>
        ''' Reads the per-site settings written by SaveSite from WorkingDir. Steps that need a file
        ''' check for it first. The sensor list is read before its readings, and alert histories are
        ''' generated last, after the topo data and alert limits are loaded.
        ''' </summary>
        Public Overloads Sub ReadSettingXmls(ByRef WorkingDir As String)

            ' Any failing statement is skipped and loading carries on, so a missing or broken file
            ' leaves that collection as it was without raising an error.
            On Error Resume Next
            Dim MyW As New WarningLevel
            MyW.ReadXMLfile(Me.WarningLevels, WorkingDir + "\_SETTINGS\" + "warnings.xml")

            Dim mySP As New SpiralCorrection
            mySP.ReadAllXmlFiles(WorkingDir + "\SPIRAL\", Me.MySpirals)

            Dim myTP As New TransposeCorrection
            myTP.ReadAllXmlFiles(WorkingDir + "\TRANSPOSE\", Me.MyTranspose)

            Dim myDC As New DepthCorrection(False)
            ' Depth corrections are only read when the DEPTH folder exists.
            If My.Computer.FileSystem.DirectoryExists(WorkingDir + "\DEPTH\") = True Then
                myDC.ReadAllXmlFiles(WorkingDir + "\DEPTH\", Me.MyDepthCorrections)
            End If


            Dim myF As String = WorkingDir + "\_CONNECTIONS\conf.xml"
            If My.Computer.FileSystem.FileExists(myF) = True Then
                Call RemoteSensorFileConnection.ReadConfigFile(myF)
            End If

            ' Sensors must be populated before ReadAllSensorReadingFiles runs, since the readings
            ' are loaded into this same collection.
            Call SensorCollection.ReadFromDirectory(Sensors, WorkingDir)

            myF = WorkingDir + "\_ALERTS\conf.xml"
            If My.Computer.FileSystem.FileExists(myF) = True Then
                Call SensorChannelAlert.ReadConfigFile(myF)
            End If

            SensorCollection.ReadAllSensorReadingFiles(WorkingDir, Sensors)

            Call BlastEvent.ReadDataFile(WorkingDir)

            myF = WorkingDir + "\_DEEPEX"
            ' The _DEEPEX folder is created on load when missing, so sites made before it existed
            ' still get it.
            If My.Computer.FileSystem.DirectoryExists(myF) = False Then My.Computer.FileSystem.CreateDirectory(myF)

            myF = WorkingDir + "\_MONITORING\TopoMonitoring.xml"
            If My.Computer.FileSystem.FileExists(myF) = True Then
                Call ReadTopoMonitoringDataFile(myF)
            End If

            myF = WorkingDir + "\_TOPOTEMPLATES\topotemplates.xml"
            If My.Computer.FileSystem.FileExists(myF) = True Then
                Call TopoPointReportTemplate.ReadDataFile(myF, TopoReportTemplates)
            End If


            myF = WorkingDir + "\_TOPOTEMPLATES\toporeportinstances.xml"
            If My.Computer.FileSystem.FileExists(myF) = True Then
                Call TopoPointReportInstance.ReadFile(myF, TopoReportInstances)
            End If

            myF = WorkingDir + "\_TOPOALERTS\TopoAlerts.xml"
            If My.Computer.FileSystem.FileExists(myF) = True Then
                Call MOD_BuildingClassification.BuildingDamageActionLevelLimitSet.ReadFile(myF, MySite.TopoAlertLimitSets)
            End If
            ' Alert histories are built from the topo monitoring data and the alert limit sets
            ' loaded just above, so this call must stay last.
            Call TopoAlertHistoryGenerator.GenerateAlertHistoriesForSite(Me)

        End Sub

        ''' <summary>
        ''' Rewrites conf.xml from scratch with one site element whose child names match the cases
        ''' in ReadFromXML.
        ''' </summary>
        Public Sub GenerateXMLconfigurationFile(myFile1 As String)


            Try
                ' A failed delete, for example when the file does not exist yet, is ignored; the
                ' writer below creates or overwrites the file anyway.
                My.Computer.FileSystem.DeleteFile(myFile1)
            Catch ex As Exception

            End Try


            ' The writer is UTF-8, and WriteStartDocument(True) marks the document standalone.
            Dim MyXML As New XmlTextWriter(myFile1, System.Text.Encoding.UTF8)

            MyXML.WriteStartDocument(True)

            'write the site section
            MyXML.WriteStartElement("site")
            ' The id goes into an attribute, which ReadFromXML reads with GetNamedItem("id").
            MyXML.WriteAttributeString("id", Me.Id)
            MyXML.WriteElementString("name", Me.Name)
            MyXML.WriteElementString("desc", Me.Desc)
            MyXML.WriteElementString("client", Me.Client)
            MyXML.WriteElementString("status", Me.State)
            MyXML.WriteElementString("Units_Depth", CStr(Me.UnitsDepth))
            MyXML.WriteElementString("Units_Dx", CStr(Me.UnitsDx))

            MyXML.WriteElementString("UseHiResGraphs", CStr(Me.UseHiResGraphs))
            MyXML.WriteElementString("FontSize", CStr(Me.FontSize))
            MyXML.WriteElementString("FontSizeLegend", CStr(Me.FontSizeLegend))
            MyXML.WriteElementString("MarkerSize", CStr(Me.MarkerSize))
            Me.MapRef.WriteToXML(MyXML, "MapReference")


            'check for sitePlan
            Dim bl As Boolean
            ' bl starts False, so SitePlanExists is written as "False" when there is no site plan
            ' and the SitePlan element is left out.
            If Me.MySitePlan IsNot Nothing Then bl = True
            ' The Exists flag is written before the plan element because the reader builds the
            ' plan object when it meets this flag.
            MyXML.WriteElementString("SitePlanExists", CStr(bl))
            If bl = True Then
                MyXML.WriteStartElement("SitePlan")
                MyXML.WriteAttributeString("id", "General")
                Me.MySitePlan.WriteToXml(MyXML, "GEN")
                MyXML.WriteEndElement()
            End If

            'check for KEY plan
            bl = False
            If Me.MyKeyPlan IsNot Nothing Then bl = True
            MyXML.WriteElementString("KeyPlanExists", CStr(bl))
            If bl = True Then
                MyXML.WriteStartElement("KeyPlan")
                MyXML.WriteAttributeString("id", "General")
                Me.MyKeyPlan.WriteToXml(MyXML, "Key")
                MyXML.WriteEndElement()
            End If

            'now write the default report template
            If FRM_Reports.defaultTemplate IsNot Nothing Then
                ' The template writes its own element, which ReadFromXML currently ignores.
                FRM_Reports.defaultTemplate.WriteToXML(MyXML)
            End If

            'MySiteOptions
            If MyOptions IsNot Nothing Then
                ' The options go in a wrapper; the reader takes the first child of SiteOptions as
                ' that wrapper.
                MyXML.WriteStartElement("SiteOptions")
                MyXML.WriteAttributeString("id", "ALL")
                MyOptions.WriteToXML(MyXML, "Base")
                MyXML.WriteEndElement() 'end options
            End If

            'Preferences....
            If myPrefs IsNot Nothing Then
                myPrefs.WriteToXML(MyXML, "Local")
            End If

            'rainfall record....
            If MyRainFallRecord IsNot Nothing Then
                MyRainFallRecord.WriteToXML(MyXML, "RainFallRecord")
            End If

            'end of file
            MyXML.WriteEndElement()
            ' Closing the writer flushes and releases the file; an exception before this point
            ' leaves it open.
            MyXML.WriteEndDocument()
            MyXML.Close()
        End Sub

        ''' <summary>
        ''' Builds the site folder as WorkingDir\Name. It returns True only when that folder did not
        ''' exist and was created with its subfolders. If the folder exists, it shows a message and
        ''' returns the default False.
        ''' </summary>
        Public Function GenerateNewSiteFiles(ByRef WorkingDir As String) As Boolean
            'returns TRUE if it was successful...
            Dim myDIR As String = WorkingDir + "\" + Name

            If My.Computer.FileSystem.DirectoryExists(myDIR) = True Then

                ' The message joins two localized strings around the clashing path.
                Dim Msg As String =
                    SiteMasterLangFile.lstr(400) + myDIR + vbCrLf
                Msg += Reports.lstr(401)
                MsgBox(Msg, , "Inclinometer")

            Else
                GenerateNewSiteFiles = True
                ' The folder is created before CreateSiteBasicDirectories adds its subfolders
                ' beneath it.
                My.Computer.FileSystem.CreateDirectory(myDIR)
                CreateSiteBasicDirectories(myDIR)
            End If 'my.computer.filesystem.directoryexists...
        End Function


        ''' <summary>
        ''' Creates each standard subfolder only when it is missing, so it can be called again on an
        ''' existing site without harm; SaveSite does this on every save.
        ''' </summary>
        Public Sub CreateSiteBasicDirectories(ByRef myDIR As String)
            'create a basic set of directories for a new site....
            If My.Computer.FileSystem.DirectoryExists(myDIR + "\_IMAGES") = False Then My.Computer.FileSystem.CreateDirectory(myDIR + "\_IMAGES")
            If My.Computer.FileSystem.DirectoryExists(myDIR + "\_SETTINGS") = False Then My.Computer.FileSystem.CreateDirectory(myDIR + "\_SETTINGS")
            If My.Computer.FileSystem.DirectoryExists(myDIR + "\Inclinometers") = False Then My.Computer.FileSystem.CreateDirectory(myDIR + "\Inclinometers")
            If My.Computer.FileSystem.DirectoryExists(myDIR + "\_SECTIONS") = False Then My.Computer.FileSystem.CreateDirectory(myDIR + "\_SECTIONS")
            If My.Computer.FileSystem.DirectoryExists(myDIR + "\SPIRAL") = False Then My.Computer.FileSystem.CreateDirectory(myDIR + "\SPIRAL")
            If My.Computer.FileSystem.DirectoryExists(myDIR + "\TRANSPOSE") = False Then My.Computer.FileSystem.CreateDirectory(myDIR + "\TRANSPOSE")
            If My.Computer.FileSystem.DirectoryExists(myDIR + "\DEPTH") = False Then My.Computer.FileSystem.CreateDirectory(myDIR + "\DEPTH")
            If My.Computer.FileSystem.DirectoryExists(myDIR + "\DATABASES") = False Then My.Computer.FileSystem.CreateDirectory(myDIR + "\DATABASES")
            If My.Computer.FileSystem.DirectoryExists(myDIR + "\_SENSORS") = False Then My.Computer.FileSystem.CreateDirectory(myDIR + "\_SENSORS")
            If My.Computer.FileSystem.DirectoryExists(myDIR + "\_CONNECTIONS") = False Then My.Computer.FileSystem.CreateDirectory(myDIR + "\_CONNECTIONS")
            If My.Computer.FileSystem.DirectoryExists(myDIR + "\_ALERTS") = False Then My.Computer.FileSystem.CreateDirectory(myDIR + "\_ALERTS")
            If My.Computer.FileSystem.DirectoryExists(myDIR + "\_DEEPEX") = False Then My.Computer.FileSystem.CreateDirectory(myDIR + "\_DEEPEX")
            If My.Computer.FileSystem.DirectoryExists(myDIR + "\_TOPO") = False Then My.Computer.FileSystem.CreateDirectory(myDIR + "\_TOPO")
            If My.Computer.FileSystem.DirectoryExists(myDIR + "\_TOPOTEMPLATES") = False Then My.Computer.FileSystem.CreateDirectory(myDIR + "\_TOPOTEMPLATES")

            If My.Computer.FileSystem.DirectoryExists(myDIR + "\_TOPOALERTS") = False Then My.Computer.FileSystem.CreateDirectory(myDIR + "\_TOPOALERTS")


        End Sub

        ''' <summary>
        ''' For each inclinometer folder it loads and sorts readings from the data files, excluding
        ''' conf.xml and the listed extensions, then runs the derived calculations in a fixed order.
        ''' Folders without conf.xml are skipped.
        ''' </summary>
        Sub ProcessReadings(ByRef OptProcessDates As Boolean)

            Dim DataPath As String = myPrefs.DataPath
            ' DataPath and Id are joined with no separator, so DataPath must end with one.
            Dim MyDir As String = DataPath + Id
            Dim dirarray() As String = Directory.GetDirectories(MyDir + "\Inclinometers")
            ' Sorting fixes the folder order, and index i then selects Inclinometers(i); that list
            ' has to be in the same order.
            Array.Sort(dirarray)
            Dim MyInclino As String
            Dim i As Integer = -1
            ' GetUpperBound gives -1 for an empty folder list, which makes FileExists an empty
            ' array, so neither loop runs.
            i = dirarray.GetUpperBound(0)
            Dim FileExists(i) As Boolean
            i = -1
            For Each MyInclino In dirarray
                i += 1
                FileExists(i) = File.Exists(MyInclino + "\conf.xml")
            Next 'MyInclino in dirarray...

            Dim MyList() As String
            Dim ErrMsg As String
            Dim FirstOne As Boolean = True
            ' These patterns, plus conf.xml, are passed to GetFilesExluded so that only raw
            ' reading files reach ReadDataFromFile.
            Dim ExcludeExt(6) As String
            ExcludeExt(0) = "*.TXT"
            ExcludeExt(1) = "*.rpp"
            ExcludeExt(2) = "*.csv"
            ExcludeExt(3) = "*.gkn"
            ExcludeExt(4) = "*.dat"
            ExcludeExt(5) = "*.dux"
            ExcludeExt(6) = "*.xml"
            i = -1
            Dim j As Integer
            Dim notDone As Boolean
            Dim WasSuccess As Boolean
            For Each MyInclino In dirarray
                i += 1

                j = 0
                ' notDone starts as the caller's flag. After the first successful pass it becomes
                ' True, and the loop stops after the second success. With OptProcessDates False
                ' the first pass runs with False, j becomes 1, then the second pass runs with True
                ' and j reaches 2.
                notDone = OptProcessDates
                Do

                    Dim myDirInfo As DirectoryInfo = My.Computer.FileSystem.GetDirectoryInfo(MyInclino)
                    ' The file list is rebuilt on each pass, so files changed by the first pass
                    ' are seen on the second.
                    Dim myFileInfo As IO.FileInfo() = GetFilesExluded(myDirInfo, "conf.xml", ExcludeExt)
                    Call PassFilesInfoToStrings(myFileInfo, MyList, True)
                    ' Each inclinometer's MyID is set to its position in the sorted folder list.
                    Inclinometers(i).MyID = i
                    If FileExists(i) = True Then

                        Call Inclinometers(i).ReadDataFromFile(Inclinometers(i).Readings, MyList, ErrMsg, FirstOne, Inclinometers(i), notDone, myPrefs, Me)
                        WasSuccess = Inclinometers(i).SortReadings(Inclinometers(i).Readings, True)
                        ' A failed sort ends the passes, but the post-processing below still runs
                        ' for this inclinometer.
                        If WasSuccess = False Then Exit Do
                        j += 1
                        If WasSuccess = True And j = 2 Then Exit Do
                        notDone = True
                    Else
                        ' Without conf.xml the folder is skipped entirely, including the
                        ' post-processing below.
                        Continue For
                    End If 'file exists...

                Loop

                ' These steps run in order and each uses the sorted readings; depth from the base
                ' reading follows the incremental displacements.
                Call Inclinometers(i).ProcessZoneSettings()
                Call Inclinometers(i).GenerateTimeGraphs()
                Call Inclinometers(i).DetermineIncrementalDisplacements()
                Call Inclinometers(i).DetermineDepthFromBaseReading()
                Call Inclinometers(i).GenerateCustomReportPoints()
            Next 'myIncli in dirarray.
        End Sub

    End Class 'End Saite Class Definition


End Module
End Namespace
