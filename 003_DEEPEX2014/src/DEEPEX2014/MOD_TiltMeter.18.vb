' Holds sensor readings, derived result series, alert rules and view-filter settings, and moves
' readings and alerts to and from XML. A SensorCompleteReading owns a list of SensorDataPoint
' entries, which it loads from its "READ" element through SensorDataPoint.ReadListFromXML;
' WriteListToXML writes such a list with zero-based IDs. Alerts live in the shared SensorAlerts
' list, which WriteConfigFile and ReadConfigFile save and load through WriteXMLlist and
' ReadXMLlist; the shared NextTagCounter is saved with the list, so SetTag keeps counting from the
' stored value. IsApplicable tests one reading against one alert, and SensorProcessedResults maps
' its TYPE constants to labels, units and suggested divisions.
Option Strict Off
Option Explicit On

Namespace DEEPEX2014
Partial Module MOD_TiltMeter


    Partial Public Class SensorCompleteReading

        ''' <summary>
        ''' Rebuilds this reading from its child nodes, so READ is emptied first and a second load
        ''' does not append to earlier points; elements with other names are ignored.
        ''' </summary>
        Public Sub ReadXML(ByRef wl As Xml.XmlNodeList)
            READ.Clear()
            For Each w As Xml.XmlNode In wl
                Select Case w.LocalName
                    Case "MyDate"
                        ' The date is stored as an OLE Automation day number, and the InnerText
                        ' string becomes a Double through the implicit conversion that Option
                        ' Strict Off allows.
                        Dim oaDate As Double = w.InnerText
                        MyDate = DateTime.FromOADate(oaDate)
                    Case "READ"
                        SensorDataPoint.ReadListFromXML(w.ChildNodes, READ)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Moves one point from index i0 to index i2. The point is removed before it is inserted,
        ''' so i2 counts positions in the shortened list; for example, A,B,C,D with i0=0 and i2=2
        ''' becomes B,C,D and then B,C,A,D.
        ''' </summary>
        Public Sub MoveColumn(ByRef i0 As Integer, ByRef i2 As Integer)
            ' The clone keeps RAW, VALUE, DELTA and AlertLevel, so the point that is inserted
            ' carries the same data as the one removed.
            Dim X As SensorDataPoint = READ.Item(i0).Clone
            READ.RemoveAt(i0)
            READ.Insert(i2, X)
        End Sub


    End Class

    ''' <summary>
    ''' A single sensor point: the RAW text as read, the numeric VALUE, its DELTA and an AlertLevel.
    ''' </summary>
    Public Class SensorDataPoint
        Public RAW As String
        Public VALUE As Double
        Public DELTA As Double
        Public AlertLevel As Integer

        ''' <summary>
        ''' Wraps the list in a GENNAME element carrying the given ID, and writes each point inside
        ''' it with its position as ID.
        ''' </summary>
        Public Shared Sub WriteListToXML(ByRef w As Xml.XmlWriter, ByRef GENNAME As String, ByRef ID As String, ByRef L As List(Of SensorDataPoint))
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)
            ' Starts at -1 and is raised before each write, so the first point gets ID 0, the
            ' second ID 1, and so on.
            Dim c As Integer = -1
            For Each point As SensorDataPoint In L
                c += 1
                ' The Integer counter is passed where a String ID is expected and is converted
                ' implicitly.
                point.WriteToXML(w, c)
            Next
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Clears L first, then adds one new point for each "SensorDataPoint" child, in document
        ''' order; any other child is skipped.
        ''' </summary>
        Public Shared Sub ReadListFromXML(ByRef wl As Xml.XmlNodeList, ByRef L As List(Of SensorDataPoint))
            L.Clear()
            For Each w As Xml.XmlNode In wl
                Select Case w.LocalName
                    Case "SensorDataPoint"
                        Dim point As New SensorDataPoint
                        point.ReadXML(w.ChildNodes)
                        L.Add(point)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Writes one point as a "SensorDataPoint" element; the numeric fields become element text
        ''' through implicit conversion to String.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String)
            w.WriteStartElement("SensorDataPoint")
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("RAW", Me.RAW)
            w.WriteElementString("VALUE", Me.VALUE)
            w.WriteElementString("DELTA", Me.DELTA)
            w.WriteElementString("AlertLevel", Me.AlertLevel)
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Fills only the fields whose elements it meets, so any field without a matching element
        ''' keeps its default value.
        ''' </summary>
        Public Sub ReadXML(ByRef wl As Xml.XmlNodeList)
            For Each w As Xml.XmlNode In wl
                Select Case w.LocalName
                    Case "RAW"
                        Me.RAW = w.InnerText
                    Case "VALUE"
                        Me.VALUE = w.InnerText
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Field-by-field copy, so a change to the copy never reaches the original.
        ''' </summary>
        Public Function Clone() As SensorDataPoint
            Dim copy As New SensorDataPoint
            copy.RAW = Me.RAW
            copy.VALUE = Me.VALUE
            copy.DELTA = Me.DELTA
            copy.AlertLevel = Me.AlertLevel
            Return copy
        End Function

    End Class


    ''' <summary>
    ''' A derived result series for one result kind: val holds the values, TYPE selects one of the
    ''' TYPE_ constants, and the remaining fields hold display settings.
    ''' </summary>
    Public Class SensorProcessedResults
        Public val() As Double
        Public TYPE As Integer
        Public Const TYPE_COMBINED_DELTA_TILT As Integer = 0
        Public Const TYPE_DIRECTION_MAX_DELTA_TILT As Integer = 1
        Public Const TYPE_COMBINED_DISPLACEMENT As Integer = 2
        Public Const TYPE_EXTENSOMETER_DELTA As Integer = 3
        Public Const TYPE_FORCE As Integer = 4
        Public Const TYPE_MAX_DISPLACEMENT As Integer = 5
        Public Const TYPE_MIN_DISPLACEMENT As Integer = 6
        Public Const TYPE_ON_OFF As Integer = 7
        Public Const TYPE_COMBINED_DELTA_TILT_3D As Integer = 8
        Public Describe As String
        Public MyMarker As Integer = 1
        Public MarkerSize As Integer = 5
        Public MyColor As Drawing.Color
        Public MatchingChannel As Integer = -1
        ''' <summary>
        ''' Linear search that returns the first entry whose TYPE equals the requested one, or
        ''' Nothing when no entry matches, including when the list is empty.
        ''' </summary>
        Public Shared Function MatchBasedOnType(ByRef L As List(Of SensorProcessedResults), ByRef TYPE_TO_MATCH As Integer) As SensorProcessedResults
            For Each result As SensorProcessedResults In L
                If result.TYPE = TYPE_TO_MATCH Then Return result
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' Returns the last entry of val rounded to iR decimals, as text; for example, val =
        ''' {1.234, 5.6789} with iR = 2 gives "5.68".
        ''' </summary>
        Public Function GetLastValue(ByRef iR As Integer) As String
            If Me.val Is Nothing Then Return "N/A"
            ' GetUpperBound(0) is -1 for a zero-length array, which the next check turns into
            ' "N/A" as well.
            Dim iU As Integer = Me.val.GetUpperBound(0)
            If iU < 0 Then Return "N/A"
            Return Math.Round(Me.val(iU), iR)
        End Function
        ''' <summary>
        ''' Short label for a result type, built from GREEK_DELTA_CAP plus a suffix for most types;
        ''' an unknown type gives a single space rather than an empty string.
        ''' </summary>
        Public Shared Function GetDescription(ByRef MyTYPE As Integer) As String
            Select Case MyTYPE
                Case TYPE_COMBINED_DELTA_TILT
                    Return GREEK_DELTA_CAP & ".Tilt"
                Case TYPE_DIRECTION_MAX_DELTA_TILT
                    Return GREEK_DELTA_CAP & ".Tilt.DIR"
                Case TYPE_COMBINED_DISPLACEMENT
                    Return GREEK_DELTA_CAP & ".comb"
                Case TYPE_EXTENSOMETER_DELTA
                    Return GREEK_DELTA_CAP & ".x"
                Case TYPE_FORCE
                    Return "F"
                Case TYPE_MAX_DISPLACEMENT
                    Return GREEK_DELTA_CAP & ".max"
                Case TYPE_MIN_DISPLACEMENT
                    Return GREEK_DELTA_CAP & ".min"
                Case TYPE_ON_OFF
                    Return "ON/OFF"
                Case TYPE_COMBINED_DELTA_TILT_3D
                    Return GREEK_DELTA_CAP & ".Tilt3D"
                Case Else : Return " "
            End Select
        End Function
        ''' <summary>
        ''' The unit label depends on the site setting MySite.UnitsDepth: 1 selects inch, ft and
        ''' kips, and any other value selects mm, m and kN. The tilt types always report "deg"
        ''' regardless of that setting.
        ''' </summary>
        Public Shared Function GetUnits(ByRef MyTYPE As Integer) As String
            Dim MyUnitL, MyUnitD, MyUnitF As String
            If MySite.UnitsDepth = 1 Then
                MyUnitL = "inch"
                MyUnitD = "ft"
                MyUnitF = "kips"
            Else
                MyUnitL = "mm"
                MyUnitD = "m"
                MyUnitF = "kN"
            End If
            Select Case MyTYPE
                Case TYPE_COMBINED_DELTA_TILT
                    Return "deg"
                Case TYPE_DIRECTION_MAX_DELTA_TILT
                    Return "deg"
                Case TYPE_COMBINED_DISPLACEMENT
                    Return MyUnitL
                Case TYPE_EXTENSOMETER_DELTA
                    Return MyUnitL
                Case TYPE_FORCE
                    Return MyUnitF
                Case TYPE_MAX_DISPLACEMENT
                    Return MyUnitL
                Case TYPE_MIN_DISPLACEMENT
                    Return MyUnitL
                Case TYPE_ON_OFF
                    Return "ON/OFF"
                Case TYPE_COMBINED_DELTA_TILT_3D
                    Return "deg"
                Case Else : Return " "
            End Select
        End Function
        ''' <summary>
        ''' The suggested step depends on MyI.UnitSystem, not on the site setting used by GetUnits.
        ''' Tilt, direction, on/off and 3D tilt steps are the same in both branches, while
        ''' displacement goes from 0.1 to 2.5 and force from 10 to 50.
        ''' </summary>
        Public Shared Function ReturnSuggestedUnitDivisions(ByRef MyType As Integer, ByRef MyI As ProjectInformation) As Double
            If MyI.UnitSystem = 1 Then
                Select Case MyType
                    Case TYPE_COMBINED_DELTA_TILT : Return 0.01
                    Case TYPE_DIRECTION_MAX_DELTA_TILT : Return 5
                    Case TYPE_COMBINED_DISPLACEMENT : Return 0.1
                    Case TYPE_EXTENSOMETER_DELTA : Return 0.1
                    Case TYPE_FORCE : Return 10
                    Case TYPE_MAX_DISPLACEMENT : Return 0.1
                    Case TYPE_MIN_DISPLACEMENT : Return 0.1
                    Case TYPE_ON_OFF : Return 1
                    Case TYPE_COMBINED_DELTA_TILT_3D : Return 0.05
                End Select
                ' Reached only when no case matched, so any unknown type gets a step of 1.
                Return 1
            Else
                Select Case MyType
                    Case TYPE_COMBINED_DELTA_TILT : Return 0.01
                    Case TYPE_DIRECTION_MAX_DELTA_TILT : Return 5
                    Case TYPE_COMBINED_DISPLACEMENT : Return 2.5
                    Case TYPE_EXTENSOMETER_DELTA : Return 2.5
                    Case TYPE_FORCE : Return 50
                    Case TYPE_MAX_DISPLACEMENT : Return 2.5
                    Case TYPE_MIN_DISPLACEMENT : Return 2.5
                    Case TYPE_ON_OFF : Return 1
                    Case TYPE_COMBINED_DELTA_TILT_3D : Return 0.05
                End Select
                Return 1
            End If
        End Function
    End Class
    ''' <summary>
    ''' One alert rule: it applies to the channel types listed in CHANNELTYPES, tests the quantity
    ''' chosen by TYPE against VALUE using the VALUE_CHECK comparison, and is identified by TAG.
    ''' </summary>
    Public Class SensorChannelAlert
        Public TYPE As Integer
        Public Const TYPE_VALUE As Integer = 0
        Public Const TYPE_VALUE_CHANGE As Integer = 1
        Public Const TYPE_RATE_PER_DAY As Integer = 2
        Public VALUE_CHECK As Integer
        Public UNITS As String
        Public UNIT_TYPE As Integer
        Public USE_ABS_VALUES As Boolean
        Public IMPORTANCE_LEVEL As Integer

        Public Const UNIT_DISPLACEMENT As Integer = 0
        Public Const UNIT_TEMPERATURE As Integer = 1
        Public Const UNIT_FORCE As Integer = 2
        Public Const UNIT_LENGTH As Integer = 3
        Public Const UNIT_STRESS As Integer = 4
        Public Const UNIT_STRAIN As Integer = 5
        Public Const UNIT_HZ As Integer = 6
        Public Const UNIT_RAW As Integer = 7
        Public Const UNIT_ON_OFF As Integer = 8
        Public Const UNIT_ATM As Integer = 9
        Public Const UNIT_ANGLEDEG As Integer = 10
        Public Const VALUE_CHECK_GREATER_EQUAL As Integer = 0
        Public Const VALUE_CHECK_SMALLER_EQUAL As Integer = 1
        Public Const VALUE_CHECK_EQUAL As Integer = 2
        Public VALUE As Double
        Public NAME As String
        Public DESCRIPTION As String
        Public MyColor As Color = Color.Red
        Public TAG As String
        Public CHANNELTYPES As New List(Of Integer)
        ''' <summary>
        ''' Shared by every instance and saved with the alert list; it starts at -1, so the first
        ''' tag ever issued is "SCA_0".
        ''' </summary>
        Public Shared NextTagCounter As Integer = -1
        ''' <summary>
        ''' Pass False when the tag will come from elsewhere, as ReadXMLlist and Clone do, so that
        ''' no counter value is used up.
        ''' </summary>
        Public Sub New(ByVal OptSetTag As Boolean)
            If OptSetTag Then
                Me.SetTag()
            End If
        End Sub
        Public Sub SetTag()
            NextTagCounter += 1
            TAG = "SCA_" & NextTagCounter
        End Sub
        ''' <summary>
        ''' Returns the first alert whose TAG equals the given one, or Nothing when the list is
        ''' Nothing, empty or has no match. A clone shares its original's tag, so only the earlier
        ''' one of the two is found.
        ''' </summary>
        Public Shared Function ReturnFromTag(ByRef s As List(Of SensorChannelAlert), ByRef TAG_TO_MATCH As String) As SensorChannelAlert
            If s Is Nothing Then Return Nothing
            If s.Count = 0 Then Return Nothing
            For i As Integer = 0 To s.Count - 1
                If s(i).TAG = TAG_TO_MATCH Then
                    Return s(i)
                End If
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' Same search as ReturnFromTag, but it gives the position instead, with -1 meaning not
        ''' found.
        ''' </summary>
        Public Shared Function ReturnIndexFromTag(ByRef s As List(Of SensorChannelAlert), ByRef TAG_TO_MATCH As String) As Integer
            If s Is Nothing Then Return -1
            If s.Count = 0 Then Return -1
            For i As Integer = 0 To s.Count - 1
                If s(i).TAG = TAG_TO_MATCH Then
                    Return i
                End If
            Next
            Return -1
        End Function
        ''' <summary>
        ''' Returns the alerts that list the given channel type and have the given TYPE, and appends
        ''' each one's position in L to iAL. iAL is never cleared here, so it stays parallel to the
        ''' result only if the caller passes it empty.
        ''' </summary>
        Public Shared Function ReturnListOfAlertsBasedOnCriteria(ByRef L As List(Of SensorChannelAlert), ByRef CHANNEL_TYPE_TO_MATCH As Integer, ByRef TYPE_VALUE_TO_MATCH As Integer, ByRef iAL As List(Of Integer)) As List(Of SensorChannelAlert)
            Dim KK As New List(Of SensorChannelAlert)
            Dim i As Integer = -1
            For Each alert As SensorChannelAlert In L
                i += 1
                If alert.CHANNELTYPES.Contains(CHANNEL_TYPE_TO_MATCH) Then
                    If alert.TYPE = TYPE_VALUE_TO_MATCH Then
                        KK.Add(alert)
                        iAL.Add(i)
                    End If
                End If
            Next
            Return KK
        End Function

        ''' <summary>
        ''' Saves the shared SensorAlerts list as UTF-8 XML to conf.xml in the _ALERTS folder under
        ''' WorkDIR, with a SensorAlertsList root carrying ID1.
        ''' </summary>
        Public Shared Sub WriteConfigFile(ByRef WorkDIR As String, ByRef ID1 As String)
            Dim MyFile As String = WorkDIR & "\_ALERTS\conf.xml"
            Dim writer As New Xml.XmlTextWriter(MyFile, System.Text.Encoding.UTF8)
            writer.WriteStartDocument()
            WriteXMLlist(writer, "SensorAlertsList", SensorAlerts, ID1)
            writer.WriteEndDocument()
            writer.Close()
        End Sub
        ''' <summary>
        ''' SensorAlerts is cleared before loading, so the list ends up empty if the file yields no
        ''' SensorAlertsList node.
        ''' </summary>
        Public Shared Sub ReadConfigFile(ByRef MyFile As String)
            SensorAlerts.Clear()
            Dim zXML As System.Xml.XmlNodeList = ReturnXmlNodeList(MyFile, "/SensorAlertsList")
            For Each node As System.Xml.XmlNode In zXML
                Select Case node.LocalName
                    Case "SensorAlertsList"
                        ReadXMLlist(node.ChildNodes, SensorAlerts)
                End Select
            Next
        End Sub

        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByRef GENNAME As String, ByRef L As List(Of SensorChannelAlert), ByRef ID As String)
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", ID)

            ' The counter is written before the alerts so that loading restores it, and tags made
            ' after a reload continue past the saved value.
            w.WriteElementString("NextTagCounter", SensorChannelAlert.NextTagCounter)
            ' A Nothing list still produces the wrapper element and the counter, with no alert
            ' entries.
            If Not L Is Nothing Then
                Dim i As Integer = -1
                For Each s As SensorChannelAlert In L
                    i += 1
                    s.WriteToXML(w, i)
                Next
            End If
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Clears L, restores the shared tag counter, and adds one alert per "SensorChannelAlert"
        ''' child; each alert keeps the TAG stored in the file.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wl As Xml.XmlNodeList, ByRef L As List(Of SensorChannelAlert))
            L.Clear()
            For Each w As Xml.XmlNode In wl
                Select Case w.LocalName
                    Case "NextTagCounter"
                        SensorChannelAlert.NextTagCounter = w.InnerText
                    Case "SensorChannelAlert"
                        Dim s As New SensorChannelAlert(False)
                        s.ReadXML(w.ChildNodes)
                        L.Add(s)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Colour is stored as its signed ARGB integer; for example, Color.Red becomes -65536.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String)
            w.WriteStartElement("SensorChannelAlert")
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("NAME", Me.NAME)
            w.WriteElementString("TYPE", Me.TYPE)
            w.WriteElementString("UNITS", Me.UNITS)
            w.WriteElementString("UNIT_TYPE", Me.UNIT_TYPE)
            w.WriteElementString("VALUE", Me.VALUE)
            w.WriteElementString("VALUE_CHECK", Me.VALUE_CHECK)
            w.WriteElementString("USE_ABS_VALUES", Me.USE_ABS_VALUES)
            w.WriteElementString("IMPORTANCE_LEVEL", Me.IMPORTANCE_LEVEL)
            w.WriteElementString("DESCRIPTION", Me.DESCRIPTION)
            w.WriteElementString("MyColor", Me.MyColor.ToArgb)
            w.WriteElementString("TAG", Me.TAG)
            WriteIntegerListToXML(w, "CHANNELTYPES", CHANNELTYPES, "LIST")
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' CHANNELTYPES is appended to, not replaced, which suits the freshly constructed, empty
        ''' alerts that ReadXMLlist passes in.
        ''' </summary>
        Public Sub ReadXML(ByRef wl As Xml.XmlNodeList)
            For Each w As Xml.XmlNode In wl
                Select Case w.LocalName
                    Case "NAME"
                        Me.NAME = w.InnerText
                    Case "TYPE"
                        Me.TYPE = w.InnerText
                    Case "VALUE"
                        Me.VALUE = w.InnerText
                    Case "VALUE_CHECK"
                        Me.VALUE_CHECK = w.InnerText
                    Case "USE_ABS_VALUES"
                        Me.USE_ABS_VALUES = w.InnerText
                    Case "UNITS"
                        Me.UNITS = w.InnerText
                    Case "UNIT_TYPE"
                        Me.UNIT_TYPE = w.InnerText
                    Case "DESCRIPTION"
                        Me.DESCRIPTION = w.InnerText
                    Case "TAG"
                        Me.TAG = w.InnerText
                    Case "IMPORTANCE_LEVEL"
                        Me.IMPORTANCE_LEVEL = w.InnerText
                    Case "MyColor"

                        ' The ARGB text is parsed as a Double and converted back to Integer
                        ' implicitly by FromArgb, so a stored -65536 returns Color.Red.
                        Dim aNV As Double = w.InnerText
                        Me.MyColor = Color.FromArgb(aNV)
                    Case "CHANNELTYPES"
                        ReadIntegerListFromXML(w, Me.CHANNELTYPES)

                End Select
            Next
        End Sub
        ''' <summary>
        ''' Copies every field, including TAG, and makes a separate CHANNELTYPES list, so edits to
        ''' the copy's channel types leave the original's untouched.
        ''' </summary>
        Public Function Clone() As SensorChannelAlert
            Dim K As New SensorChannelAlert(False)
            K.TYPE = Me.TYPE
            K.TAG = Me.TAG
            K.VALUE = Me.VALUE
            K.DESCRIPTION = Me.DESCRIPTION
            K.NAME = Me.NAME
            K.UNITS = Me.UNITS
            K.UNIT_TYPE = Me.UNIT_TYPE
            K.VALUE_CHECK = Me.VALUE_CHECK
            K.USE_ABS_VALUES = Me.USE_ABS_VALUES
            K.IMPORTANCE_LEVEL = Me.IMPORTANCE_LEVEL
            K.MyColor = Me.MyColor
            K.CHANNELTYPES.AddRange(Me.CHANNELTYPES)
            Return K
        End Function
        ''' <summary>
        ''' Picks the quantity by TYPE, takes its absolute value if USE_ABS_VALUES is set, and
        ''' compares it with VALUE. For example, TYPE_VALUE_CHANGE with DELTA_VAL = -3.2, abs on,
        ''' VALUE = 3 and GREATER_EQUAL gives 3.2 &gt;= 3, so True.
        ''' </summary>
        Public Function IsApplicable(ByRef VAL_SENS As Double, ByRef DELTA_VAL As Double, Optional ByRef DELTA_TIME_24 As Double = 0) As Boolean
            Dim tVA As Double
            ' An unknown TYPE leaves tVA at 0. A rate-per-day alert tested without DELTA_TIME_24
            ' compares its default of 0.
            Select Case TYPE
                Case TYPE_VALUE : tVA = VAL_SENS
                Case TYPE_VALUE_CHANGE : tVA = DELTA_VAL
                Case TYPE_RATE_PER_DAY : tVA = DELTA_TIME_24
            End Select
            If USE_ABS_VALUES Then tVA = Math.Abs(tVA)
            ' An unknown VALUE_CHECK matches no case and falls through to False.
            Select Case VALUE_CHECK
                Case Is = VALUE_CHECK_EQUAL
                    If tVA = VALUE Then Return True
                Case Is = VALUE_CHECK_GREATER_EQUAL
                    If tVA >= VALUE Then Return True
                Case Is = VALUE_CHECK_SMALLER_EQUAL
                    If tVA <= VALUE Then Return True
            End Select
            Return False

        End Function

    End Class

    ''' <summary>
    ''' Display filter settings: VIEW_MODE picks all items, an elevation range or a depth range, and
    ''' the defaults give wide ranges of 0 to 10000 for depth and -10000 to 30000 for elevation.
    ''' </summary>
    Public Class SensorFilterOptions
        Public VIEW_MODE As Integer
        Public Const VIEW_MODE_ALL As Integer = 0
        Public Const VIEW_MODE_ELEVATION_RANGE As Integer = 1
        Public Const VIEW_MODE_DEPTH_RANGE As Integer = 2
        Public DepthMin As Double = 0
        Public DepthMax As Double = 10000
        Public ElevMax As Double = 30000
        Public ElevMin As Double = -10000

        Public OptTextViewMode As Integer

        Public Opts As New SiteMasterPlanViewOptions

    End Class
End Module
End Namespace
