' Saves and restores a site-plan image's placement settings and a site's display options as XML,
' and works out the date range a site's timeline should cover. SiteImage.WriteToXml writes one
' child element per field, and ReadFromXML matches those same element names. The two
' SetDetectedInclinometers overloads update each inclinometer's selection flag from a pointer
' position, and ReturnDrawScaleKeyImage fits the key-plan image into a given area.
' MySiteOption.GetFromSite builds TimeLineStart/TimeLineEnd from inclinometer readings, sensor
' readings and topographic measurement timelines. Its ReadFromXML restores a saved range and swaps
' the ends if they are reversed.
Option Strict Off
Option Explicit On
Imports DeepEx2
Imports DeepEx2.TimeEvents
Imports DeepEx2.Monitoring
Imports System.Xml
Imports GeometryLibNet
Imports Networker.DBTopography
Imports Networker.DBTopography.Models
Imports Networker.DBTopography.Models.TopoMeasurements
Imports Networker.DBTopography.Models.Topographics
Imports Networker.MML.SDKPROF
Imports Networker.Sensors.Models
Imports Newtonsoft.Json
Imports Newtonsoft.Json.Linq

Namespace DEEPEX2014
Partial Module MOD_InclinoViewer

    Partial Public Class SiteImage

        ''' <summary>
        ''' Fields whose elements are missing keep the defaults set below or their earlier values.
        ''' Element order in the list does not matter, because each node is matched by its local
        ''' name.
        ''' </summary>
        Public Sub ReadFromXML(ByRef x1 As XmlNodeList, ByRef MyPrefs As MOD_Pref.Prefs)
            ' A conversion that fails, such as CInt on non-numeric text, skips only that
            ' assignment and the loop goes on, so one bad element leaves that field unchanged.
            On Error Resume Next
            MarkerSize = Type_RotB_Min
            ScaleResultRatio = 1
            ShowPolar = True
            ImageIsDXF = False
            Dim tmprelpath As String = MySite.MySitePlan.ImageRelPath
            For Each x2 As XmlNode In x1
                Select Case x2.LocalName
                    Case "UseImage"
                        UseImage = CBool(x2.InnerText)
                    Case "ImageRelPath"
                        ImageRelPath = CStr(x2.InnerText)
                        ' The image is looked up as DataPath & site Id & "\_IMAGES\" & the
                        ' relative path. If no file is there, ImageTemp is left as it was while
                        ' ImageRelPath still takes the stored value.
                        If My.Computer.FileSystem.FileExists(MyPrefs.DataPath & MySite.Id & "\_IMAGES\" & ImageRelPath) Then
                            ImageTemp = Image.FromFile(MyPrefs.DataPath & MySite.Id & "\_IMAGES\" & ImageRelPath)
                        End If
                    Case "Type" : Type = CInt(x2.InnerText)
                    ' Xp, Yp, Xp2 and Yp2 are read with CInt, so fractional text is rounded with
                    ' banker's rounding ("12.5" becomes 12). The reference and angle fields are
                    ' read with CDbl and keep their fractions.
                    Case "Xp" : Xp = CInt(x2.InnerText)
                    Case "Yp" : Yp = CInt(x2.InnerText)
                    Case "Xref" : Xref = CDbl(x2.InnerText)
                    Case "Yref" : Yref = CDbl(x2.InnerText)
                    Case "Xp2" : Xp2 = CInt(x2.InnerText)
                    Case "Yp2" : Yp2 = CInt(x2.InnerText)
                    Case "Xref2" : Xref2 = CDbl(x2.InnerText)
                    Case "Yref2" : Yref2 = CDbl(x2.InnerText)
                    Case "XaxisAngle" : XaxisAngle = CDbl(x2.InnerText)
                    Case "Scale" : Scale = CDbl(x2.InnerText)
                    Case "ScaleResultRatio" : ScaleResultRatio = CDbl(x2.InnerText)
                    Case "MarkerSize" : MarkerSize = CInt(x2.InnerText)
                    Case "ShowPolar" : ShowPolar = CBool(x2.InnerText)
                    Case "ImageIsDXF" : ImageIsDXF = CBool(x2.InnerText)
                    Case "UsePixelScale" : UsePixelScale = CBool(x2.InnerText)
                    Case "RefLat" : RefLat = CDbl(x2.InnerText)
                    Case "RefLng" : RefLng = CDbl(x2.InnerText)
                    Case "Azimuth" : Azimuth = CDbl(x2.InnerText)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Writes one element whose children are the fields ReadFromXML reads back; the image itself
        ''' stays in the site's _IMAGES folder and only its relative path is written.
        ''' </summary>
        Public Sub WriteToXml(ByRef w As XmlWriter, ByVal iD As String)
            w.WriteStartElement("SiteImage")
            w.WriteAttributeString("id", iD)
            ' CStr on Booleans writes "True"/"False", which CBool reads back. CStr on Doubles uses
            ' the current culture's decimal separator, as does CDbl in ReadFromXML, so a file read
            ' under a different culture setting can lose those values.
            w.WriteElementString("UseImage", CStr(UseImage))
            w.WriteElementString("ImageRelPath", ImageRelPath)
            w.WriteElementString("Type", CStr(Type))
            w.WriteElementString("Xp", CStr(Xp))
            w.WriteElementString("Yp", CStr(Yp))
            w.WriteElementString("Xref", CStr(Xref))
            w.WriteElementString("Yref", CStr(Yref))
            w.WriteElementString("Xp2", CStr(Xp2))
            w.WriteElementString("Yp2", CStr(Yp2))
            w.WriteElementString("Xref2", CStr(Xref2))
            w.WriteElementString("Yref2", CStr(Yref2))
            w.WriteElementString("XaxisAngle", CStr(XaxisAngle))
            w.WriteElementString("Scale", CStr(Scale))
            w.WriteElementString("ScaleResultRatio", CStr(ScaleResultRatio))
            w.WriteElementString("MarkerSize", CStr(MarkerSize))
            w.WriteElementString("ShowPolar", CStr(ShowPolar))
            w.WriteElementString("ImageIsDXF", CStr(ImageIsDXF))
            w.WriteElementString("UsePixelScale", CStr(UsePixelScale))
            w.WriteElementString("RefLat", CStr(RefLat))
            w.WriteElementString("RefLng", CStr(RefLng))
            w.WriteElementString("Azimuth", CStr(Azimuth))
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Sets every inclinometer's IsSelected to the result of its detection path's IsDetected
        ''' for the point (x, y). An inclinometer without a path gets a new one first and is tested
        ''' on it in the same pass.
        ''' </summary>
        Public Shared Sub SetDetectedInclinometers(ByRef x As Integer, ByRef y As Integer, ByRef S As Saite)
            On Error Resume Next
            For Each T As Inclino In S.Inclinometers
                If T.DetectPath Is Nothing Then T.DetectPath = New MOD_NewDrawingFunctions.DetectionPath
                T.DetectPath.IsSelected = T.DetectPath.IsDetected(x, y)
            Next
        End Sub

        ''' <summary>
        ''' Does the same as the overload above, but also reports through ChangeOccured whether any
        ''' inclinometer's selection flag actually flipped, so a caller can tell whether anything
        ''' changed. ChangeOccured is cleared first, so it is False when the site has no
        ''' inclinometers.
        ''' </summary>
        Public Shared Sub SetDetectedInclinometers(ByRef x As Integer, ByRef y As Integer, ByRef S As Saite, ByRef ChangeOccured As Boolean)
            On Error Resume Next
            ChangeOccured = False
            Dim tmpresult As Boolean
            For Each T As Inclino In S.Inclinometers
                If T.DetectPath Is Nothing Then T.DetectPath = New MOD_NewDrawingFunctions.DetectionPath
                tmpresult = T.DetectPath.IsDetected(x, y)
                If tmpresult <> T.DetectPath.IsSelected Then ChangeOccured = True
                T.DetectPath.IsSelected = tmpresult
            Next
        End Sub

        ''' <summary>
        ''' Returns the smaller of the height ratio and the width ratio, so the whole key-plan image
        ''' fits the area with its aspect kept. Example: a 600-high by 800-wide area and a 1200-high
        ''' by 1000-wide image give 0.5 and 0.8, so the result is 0.5.
        ''' </summary>
        Public Function ReturnDrawScaleKeyImage(ByRef MyHeight As Integer, ByRef MyWidth As Integer) As Double
            On Error GoTo Error1
            ' Stays at 1 if looking up the key plan or its image raises an error, because control
            ' then jumps straight to Error1.
            ReturnDrawScaleKeyImage = 1
            ReturnDrawScaleKeyImage = MyHeight / MySite.MyKeyPlan.ImageTemp.Height
            ReturnDrawScaleKeyImage = Math.Min(ReturnDrawScaleKeyImage, MyWidth / MySite.MyKeyPlan.ImageTemp.Width)
Error1:
        End Function
    End Class

    ''' <summary>
    ''' Holds the site view's timeline and display settings. GetFromSite fills the timeline range,
    ''' and WriteToXML/ReadFromXML persist these settings as OLE Automation date numbers and plain
    ''' values.
    ''' </summary>
    Public Class MySiteOption
        Public Show_TimeLineOnSite As Boolean
        Public DisplayDate As DateTime
        Public TimeLineStart As DateTime
        Public TimeLineEnd As DateTime
        Public TimeLineInterval As Integer
        Public ShowSectionNextToPlan As Boolean
        Public SectionIndex As Integer
        Public ShowDisplacements As Boolean
        Public DisplacementType As Integer
        Public Show_SelectedPolar As Boolean

        ''' <summary>
        ''' Returns True and sets TimeLineStart/TimeLineEnd only when some inclinometer or sensor
        ''' reading was found. Topographic timelines can widen that range but cannot make the result
        ''' True on their own. When nothing is found, both timeline fields are left untouched.
        ''' </summary>
        Public Function GetFromSite(ByRef s As Saite) As Boolean
            Dim result As Boolean
            Dim found As Boolean
            Dim startDate As DateTime
            Dim endDate As DateTime
            If s.Inclinometers IsNot Nothing Then
                ' Seeds the range from the first inclinometer that has readings, so the Min/Max
                ' pass below compares against real dates rather than the default DateTime.
                ' Readings(0) is taken as the earliest and the last element as the latest, so
                ' readings must be kept in date order.
                Dim firstIndex As Integer = -1
                For i As Integer = 0 To s.Inclinometers.GetUpperBound(0)
                    If s.Inclinometers(i).Readings IsNot Nothing Then
                        If Not s.Inclinometers(i).Readings.GetUpperBound(0) < 0 Then
                            startDate = s.Inclinometers(i).Readings(0).MyDate
                            endDate = s.Inclinometers(i).Readings(s.Inclinometers(i).Readings.GetUpperBound(0)).MyDate
                            firstIndex = i
                            Exit For
                        End If
                    End If
                Next
                If firstIndex > -1 Then
                    ' Widens the seeded range over every inclinometer, including the seeding one
                    ' again, by comparing OADate doubles. Example: 45000 against a first reading
                    ' of 44990 gives a start of 44990.
                    For m As Integer = 0 To s.Inclinometers.GetUpperBound(0)
                        If s.Inclinometers(m).Readings IsNot Nothing Then
                            If Not s.Inclinometers(m).Readings.GetUpperBound(0) < 0 Then
                                Try
                                    startDate = DateTime.FromOADate(Math.Min(startDate.ToOADate(), s.Inclinometers(m).Readings(0).MyDate.ToOADate()))
                                    endDate = DateTime.FromOADate(Math.Max(endDate.ToOADate(), s.Inclinometers(m).Readings(s.Inclinometers(m).Readings.GetUpperBound(0)).MyDate.ToOADate()))
                                    found = True
                                Catch ex As Exception
                                End Try
                            End If
                        End If
                    Next
                End If
            End If

            If s.Sensors.Count > 0 Then
                ' If no inclinometer had readings, the range is seeded from the first sensor that
                ' has readings instead, for the same reason as above.
                If Not found Then
                    For u As Integer = 0 To s.Sensors.Count - 1
                        If s.Sensors(u).Readings.Count > 0 Then
                            startDate = s.Sensors(u).Readings(0).MyDate
                            endDate = s.Sensors(u).Readings(s.Sensors(u).Readings.Count - 1).MyDate
                            Exit For
                        End If
                    Next
                End If
                ' Each sensor's first and last readings widen the range, and a sensor with any
                ' readings sets found even if no inclinometer did.
                For x As Integer = 0 To s.Sensors.Count - 1
                    If s.Sensors(x).Readings.Count <> 0 Then
                        Try
                            startDate = DateTime.FromOADate(Math.Min(startDate.ToOADate(), s.Sensors(x).Readings(0).MyDate.ToOADate()))
                            endDate = DateTime.FromOADate(Math.Max(endDate.ToOADate(), s.Sensors(x).Readings(s.Sensors(x).Readings.Count - 1).MyDate.ToOADate()))
                            found = True
                        Catch ex As Exception
                        End Try
                    End If
                Next
            End If

            ' Each measurement set's first and last timeline events can only extend the range
            ' outward. A missing timeline or event is skipped.
            If s.TopoMonitoringGroups IsNot Nothing Then
                For Each group As TopoMonitoring In s.TopoMonitoringGroups
                    For Each measurementSet As TopoMeasurementSet In group.Measurements
                        Dim tl As TimeLine = measurementSet.GetTimeline()
                        If tl IsNot Nothing Then
                            Dim firstEvent As ConstructionTimeEvent = tl.GetFirstEvent()
                            Dim lastEvent As ConstructionTimeEvent = tl.GetLastEvent()
                            If firstEvent IsNot Nothing Then startDate = DateTime.FromOADate(Math.Min(startDate.ToOADate(), firstEvent.TimeStamp.ToOADate()))
                            If lastEvent IsNot Nothing Then endDate = DateTime.FromOADate(Math.Max(endDate.ToOADate(), lastEvent.TimeStamp.ToOADate()))
                        End If
                    Next
                Next
            End If

            If found Then
                ' A zero-length range, such as a single reading at day D, is widened to run from D
                ' to D + 7 days, so the timeline always spans some time.
                If startDate = endDate Then endDate = startDate.AddDays(7)
                TimeLineStart = startDate
                TimeLineEnd = endDate
                result = True
            End If
            Return result
        End Function

        ''' <summary>
        ''' Dates are written as OLE Automation doubles (whole days plus a fraction of a day), which
        ''' ReadFromXML turns back with FromOADate.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef iD As String)
            w.WriteStartElement("SiteOption")
            w.WriteAttributeString("id", iD)
            w.WriteElementString("Show_TimeLineOnSite", CStr(Show_TimeLineOnSite))
            w.WriteElementString("DisplayDate", CStr(DisplayDate.ToOADate()))
            w.WriteElementString("TimeLineStart", CStr(TimeLineStart.ToOADate()))
            w.WriteElementString("TimeLineEnd", CStr(TimeLineEnd.ToOADate()))
            w.WriteElementString("TimeLineInterval", CStr(TimeLineInterval))
            w.WriteElementString("ShowSectionNextToPlan", CStr(ShowSectionNextToPlan))
            w.WriteElementString("SectionIndex", CStr(SectionIndex))
            w.WriteElementString("ShowDisplacements", CStr(ShowDisplacements))
            w.WriteElementString("DisplacementType", CStr(DisplacementType))
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' A date element is accepted only if its text is numeric; otherwise the field keeps its
        ''' previous value. Other fields follow the same skip-on-error rule as
        ''' SiteImage.ReadFromXML.
        ''' </summary>
        Public Sub ReadFromXML(ByRef xL As XmlNodeList)
            Dim endFound As Boolean
            Dim startFound As Boolean
            On Error Resume Next
            Dim node As XmlNode
            Dim value As Double
            For Each node In xL
                Select Case node.LocalName
                    Case "Show_TimeLineOnSite"
                        Show_TimeLineOnSite = CBool(node.InnerText)
                    Case "DisplayDate"
                        If IsNumeric(node.InnerText) Then
                            value = CDbl(node.InnerText)
                            DisplayDate = DateTime.FromOADate(value)
                        End If
                    Case "TimeLineStart"
                        If IsNumeric(node.InnerText) Then
                            value = CDbl(node.InnerText)
                            TimeLineStart = DateTime.FromOADate(value)
                            startFound = True
                        End If
                    Case "TimeLineEnd"
                        If IsNumeric(node.InnerText) Then
                            value = CDbl(node.InnerText)
                            TimeLineEnd = DateTime.FromOADate(value)
                            endFound = True
                        End If
                    Case "TimeLineInterval"
                        TimeLineInterval = CInt(node.InnerText)
                    Case "ShowSectionNextToPlan"
                        ShowSectionNextToPlan = CBool(node.InnerText)
                    Case "SectionIndex"
                        SectionIndex = CInt(node.InnerText)
                    Case "ShowDisplacements"
                        ShowDisplacements = CBool(node.InnerText)
                    Case "DisplacementType"
                        DisplacementType = CInt(node.InnerText)
                End Select
            Next
            ' The swap happens only when both ends were read from this node list, so a start read
            ' against an older end is never reordered. Example: a start of 45000 and an end of
            ' 44990 become 44990 to 45000.
            If endFound And startFound Then
                If TimeLineEnd.ToOADate() < TimeLineStart.ToOADate() Then
                    Dim startValue As Double = TimeLineStart.ToOADate()
                    Dim endValue As Double = TimeLineEnd.ToOADate()
                    Mod_Math.SwapValues(startValue, endValue)
                    TimeLineStart = DateTime.FromOADate(startValue)
                    TimeLineEnd = DateTime.FromOADate(endValue)
                End If
            End If
        End Sub
    End Class

End Module
End Namespace
