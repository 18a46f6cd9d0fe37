' Draws an inclinometer's reading profile at its position on a graph, and loads a site's
' inclinometers and cross sections from its working directory. Each InclinoViewer entry is saved
' to and read from its own XML element, and can be copied field by field. When it is drawn, the
' entry finds its inclinometer in the site's Inclinometers array by comparing INCL_ID, as a
' number, with each MyID. Saite.GetFromXML fills that array from the sorted subfolders of the
' Inclinometers directory and sets each MyID to the folder's position in that order. A site must
' be loaded this way before Draw can match an entry to an inclinometer.
Imports System.Drawing.Drawing2D
Imports System.Xml
Imports MathNet
Imports DeepEx2.DeepEx2Core
Imports DeepEx2.Monitoring

Namespace DEEPEX2014
Partial Module MOD_InclinoViewer ' ****************************************************************************************************************************************************************
    Partial Public Class InclinoViewer ' ******************************************************************************************


        ''' <summary>
        ''' L is emptied first, so afterwards it holds only entries from wl. Nodes with any other
        ''' local name are skipped. Each InclinoViewer node's children are parsed by ReadXML into a
        ''' new object, added in document order.
        ''' </summary>
        Public Shared Sub ReadXMLList(ByRef wl As XmlNodeList, ByRef L As List(Of InclinoViewer))
            L.Clear()

            For Each wN As XmlNode In wl
                Select Case wN.LocalName

                    Case "InclinoViewer"
                        Dim MyI As New InclinoViewer
                        MyI.ReadXML(wN.ChildNodes)
                        L.Add(MyI)
                End Select
            Next

        End Sub

        ''' <summary>
        ''' Writes one InclinoViewer element with MyID as its id attribute and one child element per
        ''' setting. The child element names match the cases in ReadXML, so the settings can be read
        ''' back, but ReadXML does not read the id attribute.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef MyID As String)
            w.WriteStartElement("InclinoViewer")
            w.WriteAttributeString("id", MyID)
            w.WriteElementString("INCL_ID", INCL_ID)
            w.WriteElementString("SITE_ID", SITE_ID)
            w.WriteElementString("FOLDER_LOCATION", FOLDER_LOCATION)
            w.WriteElementString("ReportOnRotatedAxis", ReportOnRotatedAxis)
            w.WriteElementString("RotatedAxis", RotatedAxis)
            w.WriteElementString("DY", DY)
            w.WriteElementString("X", X)
            w.WriteElementString("OptionReverseScale", OptionReverseScale)

            w.WriteEndElement()


        End Sub

        ''' <summary>
        ''' Assigns the text of each recognised child element to the field of the same name. Unknown
        ''' elements are ignored, and a missing element leaves that field unchanged. Assignment
        ''' converts the text to the field's type.
        ''' </summary>
        Public Sub ReadXML(ByRef wl As XmlNodeList)
            For Each wN As XmlNode In wl
                Select Case wN.LocalName

                    Case "INCL_ID"
                        INCL_ID = wN.InnerText

                    Case "SITE_ID"
                        SITE_ID = wN.InnerText

                    Case "FOLDER_LOCATION"
                        FOLDER_LOCATION = wN.InnerText

                    Case "ReportOnRotatedAxis"
                        ReportOnRotatedAxis = wN.InnerText

                    Case "RotatedAxis"
                        RotatedAxis = wN.InnerText

                    Case "DY"
                        DY = wN.InnerText

                    Case "X"
                        X = wN.InnerText

                    Case "OptionReverseScale"
                        OptionReverseScale = wN.InnerText


                End Select
            Next

        End Sub

        ''' <summary>
        ''' Draws with the first inclinometer whose MyID equals INCL_ID converted by CDbl, then
        ''' stops. Nothing is drawn if the site has no inclinometers or none matches. CDbl raises an
        ''' error when INCL_ID is not numeric.
        ''' </summary>
        Public Sub Draw(ByRef g As Drawing.Graphics, ByRef DrawDate As DateTime, ByRef Xo As Integer, ByRef Yo As Integer, ByRef Width As Double, ByRef ShowReadDX As Boolean, ByRef TYP_GR As Integer, ByRef MyG1 As GraphSetting, ByRef MyS As Saite)
            If MyS.Inclinometers Is Nothing Then Exit Sub
            For Each INC As Inclino In MyS.Inclinometers

                If INC.MyID = CDbl(INCL_ID) Then
                    Me.Draw(g, DrawDate, Xo, Yo, Width, ShowReadDX, TYP_GR, MyG1, INC)

                    Exit Sub
                End If

            Next

        End Sub
        ''' <summary>
        ''' Works out the horizontal pixel position xr and the top and bottom rows y1 and y2 of the
        ''' borehole. Only when ShowReadDX is set does it draw the chosen reading as a profile next
        ''' to xr.
        ''' </summary>
        Public Sub Draw(ByRef g As Drawing.Graphics, ByRef DrawDate As DateTime, ByRef Xo As Integer, ByRef Yo As Integer, ByRef Width As Double, ByRef ShowReadDX As Boolean, ByRef TYP_GR As Integer, ByRef MyG1 As GraphSetting, ByRef iN1 As Inclino)
            ' With On Error Resume Next, any statement that fails, such as indexing an empty
            ' Readings or MyZones array, is skipped and the method goes on with the values already
            ' set.
            On Error Resume Next

            Dim Depth1 As Double = DrawDate.ToOADate
            Dim y1 As Integer
            Dim y2 As Integer

            Dim i1 As Integer
            Dim myPen As New Pen(Color.Black, 2)
            ' The graph X is mapped to pixels and shifted by half the Width. Example: Xo 10, X 5,
            ' Xmin 0, ScaleX 2, Width 100 give 10 + (10 + 50) = 70.
            Dim xr As Integer = Xo + ((Me.X - MyG1.Xmin) * MyG1.ScaleX + (Width / 2))
            If iN1.Readings IsNot Nothing Then

                ' Rows are measured down from Yo, where Ymax sits. Example: Yo 20, Ymax 100, EL(0)
                ' 95, DY 0, ScaleY 3 give y1 = 20 + 5 * 3 = 35.
                y1 = Yo + ((MyG1.Ymax - (iN1.Readings(0).EL(0) + DY)) * MyG1.ScaleY)
                y2 = Yo + ((MyG1.Ymax - iN1.Readings(0).EL(iN1.Readings(0).EL.GetUpperBound(0)) - DY) * MyG1.ScaleY)

            Else
                ' With no readings, the span is taken from Z_Point at the top to Z_Point +
                ' DepthMax at the bottom, both offset by DY.
                y1 = Yo + ((MyG1.Ymax - (iN1.Z_Point + DY)) * MyG1.ScaleY)
                y2 = Yo + ((MyG1.Ymax - (iN1.Z_Point + iN1.DepthMax + DY)) * MyG1.ScaleY)

            End If

            myPen.Color = color.Black
            myPen.Dispose()



            ' The profile is drawn only when ShowReadDX is set and readings exist. Otherwise the
            ' method ends here without drawing anything.
            If ShowReadDX Then
                If iN1.Readings IsNot Nothing Then
                    ' The reading to draw is the index ReturnLastValidReadingIndex gives for
                    ' DrawDate. A negative index ends the method.
                    i1 = iN1.ReturnLastValidReadingIndex(DrawDate)
                    If i1 < 0 Then Exit Sub

                    ' y1 and y2 are recomputed from this reading's own first and last elevations,
                    ' with DY added at both ends.
                    y1 = Yo + ((MyG1.Ymax - (iN1.Readings(i1).EL(0) + DY)) * MyG1.ScaleY)
                    y2 = Yo + ((MyG1.Ymax - (iN1.Readings(i1).EL(iN1.Readings(i1).EL.GetUpperBound(0)) + DY)) * MyG1.ScaleY)

                    Dim ScaleX As Double = Width / 4
                    Dim Header As String = ""
                    ' By default the horizontal range is the first zone's cumulative A span. Types
                    ' 5, 1, 6 and 7 use their own range instead. Any TYP_GR value not listed keeps
                    ' the default and leaves Header empty.
                    ScaleX = iN1.MyZones(0).CumA_Max - iN1.MyZones(0).CumA_Min
                    Select Case TYP_GR
                        Case 0
                            Header = iN1.Name & " Cum. A"

                        Case 5
                            ' The range always includes zero. Example: Va from -3 to 8 gives 8 -
                            ' (-3) = 11, and Va from 2 to 8 gives 8 - 0 = 8.
                            ScaleX = Math.Max(iN1.Readings(i1).Va.Max(), 0) - Math.Min(iN1.Readings(i1).Va.Min(), 0)
                            Header = iN1.Name & " CHK. A"


                        Case 3
                            Header = iN1.Name & " DIF. A"


                        Case 2
                            Header = iN1.Name & " Inc. Dev. A"


                        Case 8
                            Header = iN1.Name & " Inc. A"

                        Case 1
                            ScaleX = iN1.MyZones(0).RotA_Max - iN1.MyZones(0).RotA_Min
                            Header = iN1.Name & " Rot. A"


                        Case 6
                            Header = iN1.Name & " Vert. A"

                            ScaleX = iN1.MyZones(0).Da_Max - iN1.MyZones(0).Da_Min

                        Case 7
                            ScaleX = iN1.MyZones(0).RotA_Max - iN1.MyZones(0).RotA_Min
                            Header = iN1.Name & " Vector"


                    End Select

                    ' A range below 1 is raised to 1, which also rules out division by zero. The
                    ' range then fits into a quarter of Width. Example: Width 200 and range 25
                    ' give 50 / 25 = 2 pixels per unit.
                    ScaleX = Math.Max(ScaleX, 1)
                    ScaleX = (Width / 4) / ScaleX

                    ' The caller's GraphSetting is changed in place (scale, zero location at xr,
                    ' reversed Y, Y limits), so it keeps these values after the call.
                    With MyG1
                        .ScaleX = ScaleX
                        ' Negating both the graph scale and the local scale mirrors the profile
                        ' about xr.
                        If OptionReverseScale Then
                            .ScaleX *= -1
                            ScaleX *= -1
                        End If

                        .CustomLocateZeroX = True
                        .CustomLocation.X = xr
                        .ReverseY = True

                        ' The Y limits become this reading's elevation span, top elevation as
                        ' Ymax.
                        .Ymax = iN1.Readings(i1).EL(0)
                        .Ymin = iN1.Readings(i1).EL(iN1.Readings(i1).EL.GetUpperBound(0))
                        ' The reading draws itself, using the computed scale, the inclinometer's
                        ' X_Point and the top row y1.
                        iN1.Readings(i1).DrawResultToGraphics(g, TYP_GR, iN1, ScaleX, iN1.X_Point, Xo, y1, MyG1, MyG1, MyDataSeriesSet, True)

                        ' The header is roughly centred on xr by shifting it left 2.5 pixels per
                        ' character, and it is placed Type_Rate_RotA pixels above y1.
                        g.DrawString(Header, MyFontMedium, Brushes.Black, xr - Header.Length * 2.5, y1 - Type_Rate_RotA)
                    End With

                End If
            End If

        End Sub


        ''' <summary>
        ''' If L1 is Nothing, L2 is left unchanged. Otherwise L2 is replaced by a new list of
        ''' clones, so its items are separate objects from those in L1.
        ''' </summary>
        Public Shared Sub CopyList(ByRef L1 As List(Of InclinoViewer), ByRef L2 As List(Of InclinoViewer))
            If L1 Is Nothing Then Exit Sub

            L2 = New List(Of InclinoViewer)
            For Each It As InclinoViewer In L1
                L2.Add(It.Clone)
            Next

        End Sub

        ''' <summary>
        ''' Copies the same eight settings that WriteToXML saves into a new object.
        ''' </summary>
        Public Function Clone() As InclinoViewer
            Dim MyNew As New InclinoViewer
            MyNew.X = X
            MyNew.INCL_ID = INCL_ID
            MyNew.SITE_ID = SITE_ID
            MyNew.FOLDER_LOCATION = FOLDER_LOCATION
            MyNew.ReportOnRotatedAxis = ReportOnRotatedAxis
            MyNew.RotatedAxis = RotatedAxis
            MyNew.DY = DY
            MyNew.OptionReverseScale = OptionReverseScale

            Return MyNew
        End Function

    End Class ' CLASS ***************************************************************************************************************
    Partial Public Class Saite
        ''' <summary>
        ''' Backing field for getInstance. It holds the shared Saite once one has been created.
        ''' </summary>
        Private Shared instance As Saite
        Public Id As String = "0000"
        Public Name As String = " "
        Public Desc As String = " "
        Public State As String = "Initiated"
        Public Client As String = " "

        ''' <summary>
        ''' One entry per subfolder of Inclinometers, in sorted path order. After GetFromXML, each
        ''' entry's MyID equals its index. It stays Nothing when there are no folders.
        ''' </summary>
        Public Inclinometers() As Inclino
        Public ShowWarningLevels As Boolean
        Public WarningLevels() As WarningLevel
        Public MySitePlan As SiteImage
        Public MyKeyPlan As SiteImage

        ''' <summary>
        ''' With UnitsDepth 1, GetFromXML resets project info with 1. Any other value uses 3.
        ''' </summary>
        Public UnitsDepth As Integer = 0
        Public UnitsDx As Integer = 2
        Public MyFileDir As String = " "
        Public MySections() As CrossSection
        Public MySpirals() As SpiralCorrection
        Public MyTranspose() As TransposeCorrection
        Public MyDepthCorrections As New List(Of DepthCorrection)
        Public drState As CalnotoCad.classDrawingUI


        ' HIGH RESOLUTION GRAPHS

        Public UseHiResGraphs As Boolean = True

        ' Font for Site Plan
        Public FontSize As Integer = -1
        Public FontSizeLegend As Integer = -1

        ' Marker Size For Site Plan
        Public MarkerSize As Integer = (-1)

        Public MapRef As New MapReference

        ' Preferences Pointer
        Public myPrefs As Prefs = Prefs.getInstance


        Public Sensors As New List(Of SensorCollection)
        Public GeneralInfo As ProjectInformation



        Public TopoMonitoringGroups As New List(Of TopoMonitoring)
        Public TopoReportTemplates As New List(Of TopoPointReportTemplate)
        Public TopoReportInstances As New List(Of TopoPointReportInstance)
        Public TopoAlertLimitSets As New List(Of BuildingDamageActionLevelLimitSet)
        Public TopoAlertHistoryData As New List(Of AlertHistory)

        Public TopoDetection As New List(Of TopoMeasurementSetDetectionPath)


        ''' <summary>
        ''' Creates the shared instance on the first call and returns that same object on every
        ''' later call.
        ''' </summary>
        Public Shared Function getInstance() As Saite
            If IsNothing(instance) Then instance = New Saite()
            Return instance
        End Function

        ''' <summary>
        ''' Loads the site from WorkingDir in this order: site settings from conf.xml, setting
        ''' files, the inclinometers with their readings, then the cross sections.
        ''' </summary>
        Public Sub GetFromXML(ByRef WorkingDir As String, ByRef OptProcessDates As Boolean)

            ' These arrays are cleared first, so nothing from a site loaded earlier stays behind.
            Inclinometers = Nothing
            MySections = Nothing
            MySpirals = Nothing

            Dim wl As Xml.XmlNodeList

            Dim SiteConfFile As String = WorkingDir + "\conf.xml"
            wl = ReturnXmlNodeList(SiteConfFile, "/site")
            ReadFromXML(wl)
            ' After the site file is read, WarningLevels is passed to SetDefault and warning
            ' levels are hidden.
            Dim wn As New WarningLevel
            wn.SetDefault(WarningLevels)
            ShowWarningLevels = False

            Call CreateSiteBasicDirectories(WorkingDir)



            Dim WorkingDirArr() As String
            Dim Indx, IndxMarker, CheckAvailableIndx As Integer
            Dim SiteConfFileExists() As Boolean

            Dim SensorFullPath As String
            Dim SiteConfFileFound As Boolean
            Dim OptFirstImport As Boolean

            ReadSettingXmls(WorkingDir)


            WorkingDirArr = System.IO.Directory.GetDirectories(WorkingDir + "\Inclinometers")
            ' Sorting fixes the folder order, and so the index and MyID each inclinometer gets.
            ' The same folders give the same IDs on every load.
            Array.Sort(WorkingDirArr)
            Dim Item1 As String
            Dim SensorColArray() As String
            Dim SensorName As String
            Dim FileXtensions As String()
            Dim conf As System.IO.DirectoryInfo
            Dim colFiles() As System.IO.FileInfo

            If Me.UnitsDepth = 1 Then
                ResetProjectInfo(GeneralInfo, 1)

            Else
                ResetProjectInfo(GeneralInfo, 3)

            End If

            CheckAvailableIndx = -1
            Inclinometers = Nothing
            ' The first pass creates an Inclino for every folder, even one without conf.xml, so
            ' that array indexes line up with the second pass over the same sorted list.
            For Each Item1 In WorkingDirArr

                SiteConfFileFound = System.IO.File.Exists(Item1 + "\conf.xml")
                SensorColArray = Item1.Split("\"c)
                SensorName = SensorColArray(SensorColArray.Length - 1)
                CheckAvailableIndx += 1
                ReDim Preserve Inclinometers(CheckAvailableIndx)
                ReDim Preserve SiteConfFileExists(CheckAvailableIndx)
                Inclinometers(CheckAvailableIndx) = New Inclino
                Inclinometers(CheckAvailableIndx).Name = SensorName
                Inclinometers(CheckAvailableIndx).MyDIR = Item1
                ' Markers cycle from 0 to 9. Example: the eleventh folder gets marker 0 again.
                Inclinometers(CheckAvailableIndx).MyMarker = IndxMarker
                IndxMarker += 1
                If IndxMarker > 9 Then IndxMarker = 0
                Inclinometers(CheckAvailableIndx).MyColor = generateCurveColor()

                If SiteConfFileFound Then
                    Inclinometers(CheckAvailableIndx).ReadConfigXML(Me)
                    ' MyDIR is set again after ReadConfigXML, so the folder found on disk is kept
                    ' even if the config changed it.
                    Inclinometers(CheckAvailableIndx).MyDIR = Item1
                End If
                SiteConfFileExists(CheckAvailableIndx) = SiteConfFileFound


            Next Item1


            OptFirstImport = True


            ' READ INCLINOVIEWER FILES
            Dim ArrReadingFiles() As String
            CheckAvailableIndx = -1
            ' Reading files are collected by these extensions from each folder, leaving out
            ' conf.xml.
            FileXtensions = {"*.TXT", "*.rpp", "*.csv", "*.gkn", "*.dat", "*.dux", "*.xml"}
            For Each Item1 In WorkingDirArr

                CheckAvailableIndx = CheckAvailableIndx + 1

                conf = My.Computer.FileSystem.GetDirectoryInfo(Item1)

                colFiles = MOD_InclinoViewer.GetFilesExluded(conf, "conf.xml", FileXtensions)
                PassFilesInfoToStrings(colFiles, ArrReadingFiles, True)
                ' MyID is set for every folder before the conf.xml check, so Draw can match an
                ' inclinometer even when its readings were not loaded.
                Inclinometers(CheckAvailableIndx).MyID = CheckAvailableIndx
                If SiteConfFileExists(CheckAvailableIndx) = False Then Continue For
                Call Inclinometers(CheckAvailableIndx).ReadDataFromFile(Inclinometers(CheckAvailableIndx).Readings, ArrReadingFiles, SensorFullPath, OptFirstImport, Inclinometers(CheckAvailableIndx), OptProcessDates, myPrefs, Me)

                ' Processing runs only when the upper bound is above 0, that is, with at least two
                ' readings. Otherwise the custom base reading is switched off and the base index
                ' is reset to 0.
                If Inclinometers(CheckAvailableIndx).Readings.GetUpperBound(0) > 0 Then


                    Indx = 0


                    ' USE  CUSTOM BASE READING ?
                    If Inclinometers(CheckAvailableIndx).UseCustomBaseReading = True Then

                        ' The stored base index is clamped to the range from 0 to the last index,
                        ' and the result is written back. Example: 7 with readings 0 to 4 becomes
                        ' 4, and -2 becomes 0.
                        Indx = Inclinometers(CheckAvailableIndx).BaseReadingIndex

                        Indx = Math.Min(Indx, Inclinometers(CheckAvailableIndx).Readings.GetUpperBound(0))

                        Inclinometers(CheckAvailableIndx).BaseReadingIndex = Math.Max(Indx, 0)
                        Indx = Math.Max(Indx, 0)

                    End If

                    ' The zone, time-graph, displacement, depth and report-point steps run in this
                    ' order, only if the chosen base reading is not Nothing.
                    If Not Inclinometers(CheckAvailableIndx).Readings(Indx) Is Nothing Then


                        Inclinometers(CheckAvailableIndx).ProcessZoneSettings()
                        Inclinometers(CheckAvailableIndx).GenerateTimeGraphs()
                        Inclinometers(CheckAvailableIndx).DetermineIncrementalDisplacements()
                        Inclinometers(CheckAvailableIndx).DetermineDepthFromBaseReading()
                        Inclinometers(CheckAvailableIndx).GenerateCustomReportPoints()

                    End If

                Else

                    Inclinometers(CheckAvailableIndx).UseCustomBaseReading = False
                    Inclinometers(CheckAvailableIndx).BaseReadingIndex = (0)

                End If

            Next


            ' Each file in _SECTIONS becomes one CrossSection, read from its /CrossSection node,
            ' with MyFileDir holding the file path. With no files, MySections stays Nothing.
            Dim cFiles() As String
            MySections = Nothing
            cFiles = System.IO.Directory.GetFiles(WorkingDir + "\_SECTIONS")

            If cFiles Is Nothing Then
            Else
                Indx = cFiles.GetUpperBound(0)
                If Indx >= 0 Then
                    ReDim Preserve MySections(Indx)

                    For I1 As Integer = 0 To Indx
                        wl = ReturnXmlNodeList(cFiles(I1), "/CrossSection")
                        MySections(I1) = New CrossSection
                        MySections(I1).ReadFromXmlNode(wl)
                        MySections(I1).MyFileDir = cFiles(I1)

                    Next I1
                End If
            End If

            ' Called only after both the inclinometers and the sections have been loaded.
            PassCrossSectionIndexes()


        End Sub
    End Class

End Module
End Namespace
