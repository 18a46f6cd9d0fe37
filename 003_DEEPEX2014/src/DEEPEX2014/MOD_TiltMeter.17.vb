' Saves a sensor channel's settings to XML and reads them back, sets up presets for several
' load-sensing sensor types, and turns raw readings into engineering values. It also maps each
' numeric type code to a short label, suggested units and a suggested division size, which depend
' on the project's unit system. WriteToXML and ReadXML use the same element names. ReadXML matches
' children by name, so their order in the file does not matter. Each preset sets TYPE,
' ConversionFactor, UseConversionFactor and the unit fields, and most presets also set
' ConversionTypeEquation and the coefficients that the two conversion functions branch on. A
' reading-row class sizes a list with one data point per sensor, fills it from split text fields
' and writes it to XML with its timestamp.
Imports System.Xml
Imports DEEPEX2014.MOD_XML

Namespace DEEPEX2014
Partial Module MOD_TiltMeter

    Partial Public Class SensorChannel
        'Coordinates
        'Depths
        'Graph Settings

        'AlertTags

        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String)
            ' Non-string values here are turned into text implicitly, and ReadXML parses them back
            ' with CBool, CDbl and CInt, so each stored form must stay parseable by those
            ' conversions.
            w.WriteStartElement("SensorChannel")
            w.WriteAttributeString("ID", ID)
            ' Name, Description and ChannelNumber, like UNITS_RAW and UNITS below, are written
            ' only when they are not Nothing. When such an element is absent, ReadXML leaves the
            ' field at the value it already had.
            If Me.Name IsNot Nothing Then w.WriteElementString("Name", Me.Name)
            If Me.Description IsNot Nothing Then w.WriteElementString("Description", Me.Description)
            If Me.ChannelNumber IsNot Nothing Then w.WriteElementString("ChannelNumber", Me.ChannelNumber)
            w.WriteElementString("Type", Me.TYPE)
            w.WriteElementString("DBID", Me.DBID)
            w.WriteElementString("HEADER_COLUMN_READ", Me.HEADER_COLUMN_READ)
            w.WriteElementString("HEADER_TYPE_VALUE_READ", Me.HEADER_TYPE_VALUE_READ)
            w.WriteElementString("UseConversionFactor", Me.UseConversionFactor)
            w.WriteElementString("ConversionFactor", Me.ConversionFactor)
            w.WriteElementString("DIRECTION", Me.DIRECTION)
            w.WriteElementString("HEADER_COLUMN_INDEX", Me.HEADER_COLUMN_INDEX)
            If Me.UNITS_RAW IsNot Nothing Then w.WriteElementString("UNITS_RAW", Me.UNITS_RAW)
            If Me.UNITS IsNot Nothing Then w.WriteElementString("UNITS", Me.UNITS)
            w.WriteElementString("IsActive", Me.IsActive)
            'Coordinates
            w.WriteElementString("HasCoordinates", Me.HasCoordinates)
            w.WriteElementString("LAT", Me.LAT)
            w.WriteElementString("LNG", Me.LNG)
            w.WriteElementString("x", Me.x)
            w.WriteElementString("y", Me.y)
            w.WriteElementString("z", Me.z)
            'Depths
            w.WriteElementString("HasDepth", Me.HasDepth)
            w.WriteElementString("Depth", Me.Depth)
            'Graph Settings
            w.WriteElementString("HasGraphSettings", Me.HasGraphSettings)
            w.WriteElementString("MyMarker", Me.MyMarker)
            w.WriteElementString("MyMarkerSize", Me.MyMarkerSize)
            ' The colour is stored as its ARGB integer. ReadXML rebuilds it with Color.FromArgb
            ' and treats 0 as unset.
            w.WriteElementString("MyColor", Me.MyColor.ToArgb)
            w.WriteElementString("IsActive", Me.IsActive)
            w.WriteElementString("LineWidth", Me.LineWidth)
            w.WriteElementString("UseCustomInitialValue", UseCustomInitialValue)
            w.WriteElementString("CustomInitialValue", CustomInitialValue)
            'Parent Channel Info
            w.WriteElementString("ParentChannelName", ParentChannelName)
            w.WriteElementString("HasParentChannel", HasParentChannel)
            w.WriteElementString("ConversionTypeEquation", ConversionTypeEquation)


            ''K-Factor and Offset
            w.WriteElementString("K", K)
            w.WriteElementString("Offset", Offset)
            w.WriteElementString("a1", a1)
            w.WriteElementString("b1", b1)
            w.WriteElementString("c1", c1)

            'AlertTags
            WriteStringListToXML(w, "AlertTags", Me.AlertTags, "List")

            ' Closes the SensorChannel element opened at the top, after the AlertTags list has
            ' been nested inside it.
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Expects the child nodes of one SensorChannel element. Unknown names are ignored and
        ''' missing ones keep their current values. Text that CBool, CDbl or CInt cannot parse,
        ''' including empty text, throws out of this method and leaves the fields read so far
        ''' already assigned.
        ''' </summary>
        Public Sub ReadXML(ByRef wl As XmlNodeList)

            For Each wx As XmlNode In wl
                ' LocalName ignores any namespace prefix, so only the bare element name decides
                ' which field is set.
                Select Case wx.LocalName
                    Case "Name"
                        Me.Name = wx.InnerText
                    Case "Description"
                        Me.Description = wx.InnerText
                    Case "ChannelNumber"
                        Me.ChannelNumber = wx.InnerText
                    Case "Type"
                        Me.TYPE = wx.InnerText
                    Case "DBID"
                        Me.DBID = wx.InnerText
                    Case "HEADER_COLUMN_READ"
                        Me.HEADER_COLUMN_READ = wx.InnerText
                    Case "HEADER_TYPE_VALUE_READ"
                        Me.HEADER_TYPE_VALUE_READ = wx.InnerText
                    Case "UseConversionFactor"
                        Me.UseConversionFactor = CBool(wx.InnerText)
                    Case "ConversionFactor"
                        Me.ConversionFactor = CDbl(wx.InnerText)
                    Case "DIRECTION"
                        Me.DIRECTION = CDbl(wx.InnerText)
                    Case "HEADER_COLUMN_INDEX"
                        Me.HEADER_COLUMN_INDEX = CInt(wx.InnerText)
                    Case "UNITS_RAW"
                        Me.UNITS_RAW = wx.InnerText
                    Case "UNITS"
                        Me.UNITS = wx.InnerText
                    Case "HasCoordinates"
                        Me.HasCoordinates = CBool(wx.InnerText)
                    Case "IsActive"
                        Me.IsActive = CBool(wx.InnerText)
                    Case "LAT"
                        Me.LAT = CDbl(wx.InnerText)
                    Case "LNG"
                        Me.LNG = CDbl(wx.InnerText)
                    Case "x"
                        Me.x = CDbl(wx.InnerText)
                    Case "y"
                        Me.y = CDbl(wx.InnerText)
                    Case "z"
                        Me.z = CDbl(wx.InnerText)
                    Case "HasDepth"
                        Me.HasDepth = CBool(wx.InnerText)
                    Case "Depth"
                        Me.Depth = CDbl(wx.InnerText)
                    Case "HasGraphSettings"
                        Me.HasGraphSettings = CBool(wx.InnerText)
                    Case "MyMarker"
                        Me.MyMarker = CInt(wx.InnerText)
                    Case "MyMarkerSize"
                        Me.MyMarkerSize = CInt(wx.InnerText)
                    Case "MyColor"
                        ' An ARGB of 0 is fully transparent black. It is treated as having no
                        ' saved colour, and generateCurveColor supplies one instead.
                        Dim MyZColor As Integer = CInt(wx.InnerText)
                        Me.MyColor = Color.FromArgb(MyZColor)
                        If MyZColor = 0 Then Me.MyColor = generateCurveColor()
                    Case "LineWidth"
                        Me.LineWidth = CInt(wx.InnerText)
                    Case "UseCustomInitialValue"
                        Me.UseCustomInitialValue = CBool(wx.InnerText)
                    Case "CustomInitialValue"
                        Me.CustomInitialValue = CDbl(wx.InnerText)
                    Case "ParentChannelName"
                        Me.ParentChannelName = wx.InnerText
                    Case "HasParentChannel"
                        Me.HasParentChannel = CBool(wx.InnerText)
                    Case "ConversionTypeEquation"
                        Me.ConversionTypeEquation = CInt(wx.InnerText)

                    Case "K"
                        K = CDbl(wx.InnerText)
                    Case "Offset"
                        Offset = CDbl(wx.InnerText)
                    Case "a1"
                        a1 = CDbl(wx.InnerText)
                    Case "b1"
                        b1 = CDbl(wx.InnerText)
                    Case "c1"
                        c1 = CDbl(wx.InnerText)
                    Case "AlertTags"
                        ' The AlertTags node itself is passed on, so its nested list items are
                        ' read by ReadStringListFromXML and not by this loop.
                        ReadStringListFromXML(wx, AlertTags)
                End Select
            Next
            ' Runs after every child has been applied and caps the marker index at 9. For example,
            ' a stored 12 becomes 9, while values of 9 or less, including negatives, pass through
            ' unchanged.
            Me.MyMarker = Math.Min(Me.MyMarker, 9)


        End Sub

        ''' <summary>
        ''' Only equation type 2 gives a result; any other type assigns nothing and returns the
        ''' Double default of 0. With the thermistor preset and Rohms = 10000, lnR is 9.2103, the
        ''' denominator is 0.0014051 + 0.0021819 + 0.0000796 = 0.0036666, its inverse is 272.73, and
        ''' adding Offset -273.2 gives about -0.47.
        ''' </summary>
        Public Function ProcessThermistorOhmResistance(ByRef Rohms As Double, ByRef MyEQTYPE As Integer) As Double
            Dim Tot As Double
            Select Case MyEQTYPE
                Case 2 '3rd Order Steinhart

                    ' Steinhart-Hart in ln(R): 1 / (a1 + b1*lnR + c1*(lnR)^3), then Offset is
                    ' added. Rohms must be positive, or Math.Log gives NaN or -Infinity.
                    Tot = 1 / (a1 + (b1 * Math.Log(Rohms)) + (c1 * Math.Pow(Math.Log(Rohms), 3))) + Me.Offset
                    ' The preset Offset of -273.2 moves the formula's kelvin-scale result into the
                    ' "c" units that SetLoadSensingThermistor assigns.
                    Return Tot

                Case Else
                    'Return bad result if ohm conversion done
            End Select

        End Function

        ''' <summary>
        ''' Walks L in order and returns the zero-based index of the first channel whose
        ''' HasParentChannel is True and whose ParentChannelName equals NameToMatch. It compares the
        ''' parent name stored on each child, not the child's own Name. An empty list or no match
        ''' returns -1.
        ''' </summary>
        Public Shared Function ReturnMatchedParentSensorIndex(ByRef NameToMatch As String, ByRef L As List(Of SensorChannel)) As Integer
            Dim cT As Integer = -1
            Dim cI As Integer = -1
            For Each S As MOD_TiltMeter.SensorChannel In L
                ' The counter is raised before the test, so the first element is index 0.
                cI = cI + 1
                If S.HasParentChannel Then
                    If S.ParentChannelName = NameToMatch Then Return cI
                End If
            Next
            Return cT
        End Function

        ''' <summary>
        ''' Thermistor preset: TYPE 6 with the Steinhart equation. When OptReadProcessedData is
        ''' True, readings are taken as already in degrees, so conversion is switched off and the
        ''' raw units are "c" as well; otherwise the raw values are ohms.
        ''' </summary>
        Public Sub SetLoadSensingThermistor(ByVal OptReadProcessedData As Boolean)
            Me.TYPE = 6
            ConversionTypeEquation = 2
            ' The ^ operator yields Doubles, so a1 = 0.0014051, b1 = 0.0002369 and c1 = 1.019E-7.
            a1 = 1.4051 * 10 ^ -3
            b1 = 2.369 * 10 ^ -4
            c1 = 1.019 / 10 ^ 7
            Offset = -273.2
            UNITS = "c"
            ConversionFactor = 1
            If OptReadProcessedData Then
                UseConversionFactor = False
                UNITS_RAW = "c"
            Else
                UseConversionFactor = True
                UNITS_RAW = "Ohms"
                UNITS = "c"
            End If
        End Sub

        ''' <summary>
        ''' Crack-meter preset: TYPE 5. ConversionTypeEquation is not set here, so it keeps its
        ''' existing value. With equation 0, a raw 1000 digits becomes 1000 * 0.03072 = 30.72 mm.
        ''' </summary>
        Public Sub SetLoadSensingCrackMeter(ByVal OptReadProcessedData As Boolean)
            Me.TYPE = 5
            ConversionFactor = 0.03072
            If OptReadProcessedData = False Then
                UseConversionFactor = True
                UNITS_RAW = "digits"
                UNITS = "mm"
            Else
                ' Processed data is already in mm, so the factor is reset to 1 and conversion is
                ' switched off.
                ConversionFactor = 1
                UseConversionFactor = False
                UNITS_RAW = "mm"
                UNITS = "mm"

            End If
        End Sub

        ''' <summary>
        ''' Pressure-cell preset: TYPE 7 with the linear-plus-temperature equation. Example: raw 105
        ''' with Ro 100, Ti 20 and T0 19 gives 21.8 * 5 + 43.6 * 1 + 0 = 152.6 kPa.
        ''' </summary>
        Public Sub SetLoadSensingPressureCell(ByVal OptReadProcessedData As Boolean)
            Me.TYPE = 7
            ConversionTypeEquation = 1
            UNITS = "kPa"
            ConversionFactor = 21.8
            K = 43.6
            Offset = 0

            If OptReadProcessedData = False Then
                UseConversionFactor = True
                UNITS_RAW = "Ohms"
            Else
                UseConversionFactor = False
                UNITS_RAW = "kPa"
            End If
        End Sub

        ''' <summary>
        ''' Extensometer preset: TYPE 8 with equation 1. K is 0, so the temperature term drops out.
        ''' Example: raw 1200 with Ro 1000 gives 0.03159 * 200 = 6.318 mm.
        ''' </summary>
        Public Sub SetLoadSensingExtensometer(ByVal OptReadProcessedData As Boolean)
            Me.TYPE = 8
            ConversionTypeEquation = 1
            UNITS = "mm"
            ConversionFactor = 0.03159
            K = 0
            Offset = 0

            If OptReadProcessedData = False Then
                UseConversionFactor = True
                UNITS_RAW = "digits"
            Else
                UseConversionFactor = False
                UNITS_RAW = "mm"
            End If
        End Sub

        ''' <summary>
        ''' When conversion is off, the raw text is parsed and returned unchanged. Equation 0 scales
        ''' it by ConversionFactor. Equation 1 measures it from the reference Ro, adds K times the
        ''' temperature change Ti - T0, then adds Offset. Any other equation type, including the
        ''' thermistor's type 2, returns 0 without parsing rawval. Text that is not numeric throws
        ''' on conversion.
        ''' </summary>
        Public Function ProcessRawDataBaseOnEquation(ByRef rawval As String, ByRef Ro As Double, ByRef Ti As Double, ByRef T0 As Double) As Double
            Dim Tot As Double
            Dim Rinst As Double



            ' Ro, Ti and T0 are only read and never written, despite being passed ByRef.
            If Me.UseConversionFactor Then
                'USE CONVERSION FACTORS IF AVAILABLE
                Select Case Me.ConversionTypeEquation

                    Case 0
                        Tot = CType(rawval, Double)
                        Tot = Tot * Me.ConversionFactor
                    Case 1

                        Dim XDigit As Double = CType(rawval, Double)
                        Tot = ConversionFactor * (XDigit - Ro) + K * (Ti - T0) + Offset

                End Select
            Else
                Tot = CType(rawval, Double)
            End If

            Return Tot

        End Function

        ''' <summary>
        ''' Maps TYPE codes 0 to 20 to short labels, some built from the GREEK_ constants. Codes 5
        ''' and 14 share the same label. Any other code returns a single space, not an empty string.
        ''' </summary>
        Public Shared Function GetDescription(ByRef MyType As Integer) As String

            Select Case MyType

                Case 0
                    GetDescription = "Temp."
                Case 1
                    GetDescription = "Tilt.A"
                Case 2
                    GetDescription = "Tilt.B"
                Case 3
                    GetDescription = "Force"
                Case 4
                    GetDescription = "ATM"
                Case 5
                    GetDescription = GREEK_DELTA & ".x"
                Case 6
                    GetDescription = "Temp.R"
                Case 7
                    GetDescription = "Pressure"
                Case 8
                    GetDescription = GREEK_DELTA & ".x.EXT"
                Case 9
                    GetDescription = GREEK_Sigma & ".1"
                Case 10
                    GetDescription = GREEK_Sigma & ".2"
                Case 11
                    GetDescription = GREEK_Sigma & ".3"
                Case 12
                    GetDescription = GREEK_Epsilon & ".strain"
                Case 13

                    GetDescription = "Water"
                Case 14
                    GetDescription = GREEK_DELTA & ".x"
                Case 15
                    GetDescription = GREEK_Epsilon & "-" & GREEK_DELTA & ".x"
                Case 16
                    GetDescription = "Tilt.Z"
                Case 17
                    GetDescription = "Mode"
                Case 18
                    GetDescription = "Freq."
                Case 19
                    GetDescription = "Tilt.Nz"
                Case 20
                    GetDescription = "ON/OFF"
                Case Else

                    GetDescription = " "
            End Select


        End Function

        ''' <summary>
        ''' A UnitSystem of 1 selects the table whose comments name inches and degrees; any other
        ''' value selects the metric table. Example: type 5 gives 0.1 under UnitSystem 1 and 2.5
        ''' otherwise. Unknown types give 1 in both tables.
        ''' </summary>
        Public Overloads Shared Function ReturnSuggestedUnitDivisions(ByRef MyType As Integer, ByRef MyI As ProjectInformation) As Double
            ReturnSuggestedUnitDivisions = 1
            If MyI.UnitSystem = 1 Then
                Select Case MyType
                    Case 0
                        Return 1 'C
                    Case 1
                        Return 0.05 'deg
                    Case 2
                        Return 0.05 'deg
                    Case 3
                        Return 10 'kN
                    Case 4
                        Return 1 'mBar
                    Case 5
                        Return 0.1 'inch
                    Case 6
                        Return 1 'C
                    Case 7
                        Return 1 'kPa unitS
                    Case 8
                        Return 0.1 'inch
                    Case 9
                        Return 10  'unitS
                    Case 10
                        Return 10 'units
                    Case 11
                        Return 10 'units
                    Case 12
                        Return 0.0005
                    Case 13
                        Return 0.5
                    Case 14
                        Return 0.1
                    Case 15
                        Return 0.1
                    Case 16
                        Return 0.05
                    Case 17
                        Return 1
                    Case 18
                        Return 1000
                    Case 19
                        Return 1
                    Case 20
                        Return 1 'force
                    Case Else
                        Return 1.0#
                End Select
            Else
                ' Metric values differ from the first table for types 0, 3, 5, 8, 9 to 11, 14 and
                ' 15. The rest are the same.
                Select Case MyType
                    Case 0
                        Return 0.5 'C
                    Case 1
                        Return 0.05 'deg
                    Case 2
                        Return 0.05 'deg
                    Case 3
                        Return 25 'N
                    Case 4
                        Return 1 'mBar
                    Case 5
                        Return 2.5 'mm
                    Case 6
                        Return 1 'C
                    Case 7
                        Return 1 'kPa units
                    Case 8
                        Return 2.5 'mm
                    Case 9
                        Return 100  'units
                    Case 10
                        Return 100 'units
                    Case 11
                        Return 100 'units
                    Case 12
                        Return 0.0005
                    Case 13
                        Return 0.5
                    Case 14
                        Return 2.5
                    Case 15
                        Return 2.5
                    Case 16
                        Return 0.05
                    Case 17
                        Return 1
                    Case 18
                        Return 1000
                    Case 19
                        Return 1
                    Case 20
                        Return 1 'force
                    Case Else
                        Return 1.0#
                End Select

            End If

        End Function

        ''' <summary>
        ''' Follows the same UnitSystem split as ReturnSuggestedUnitDivisions. Types 3, 7 and 9 to
        ''' 11 take their unit text from MyI.UnitF or MyI.UnitS rather than a fixed string.
        ''' </summary>
        Public Overloads Shared Function ReturnSuggestedUnits(ByRef MyType As Integer, ByRef MyI As ProjectInformation) As String
            ReturnSuggestedUnits = 1
            If MyI.UnitSystem = 1 Then
                Select Case MyType
                    Case 0
                        Return "F" 'C
                    Case 1
                        Return "deg" 'deg
                    Case 2
                        Return "deg" 'deg
                    Case 3
                        Return MyI.UnitF 'lb
                    Case 4
                        Return "mBar" 'mBar
                    Case 5
                        Return "inch" 'inch
                    Case 6
                        Return "F" 'C
                    Case 7
                        Return MyI.UnitS 'kPa unitS
                    Case 8
                        Return "inch" 'inch
                    Case 9
                        Return MyI.UnitS  'unitS
                    Case 10
                        Return MyI.UnitS 'units
                    Case 11
                        Return MyI.UnitS 'units
                    Case 12
                        Return ""
                    Case 13
                        Return "ft"
                    Case 14
                        Return "inch"
                    Case 15
                        Return "inch"
                    Case 16
                        Return "deg"
                    Case 17
                        Return " "
                    Case 18
                        Return "Hz"
                    Case 19
                        Return "" 'tilt 2nd axis
                    Case 20
                        Return "" 'force ON/OFF
                    Case Else
                        ' The numeric 1.0 is converted implicitly to the string "1", which matches
                        ' the fallback in the metric branch.
                        Return 1.0#
                End Select
            Else
                Select Case MyType
                    Case 0
                        Return "C" 'C
                    Case 1
                        Return "deg" 'deg
                    Case 2
                        Return "deg" 'deg
                    Case 3
                        Return MyI.UnitF 'N
                    Case 4
                        Return "mBar" 'mBar
                    Case 5
                        Return "mm" 'mm
                    Case 6
                        Return "C" 'C
                    Case 7
                        Return MyI.UnitS 'kPa units
                    Case 8
                        Return "mm" 'mm
                    Case 9
                        Return MyI.UnitS  'units
                    Case 10
                        Return MyI.UnitS 'units
                    Case 11
                        Return MyI.UnitS 'units
                    Case 12
                        Return " "
                    Case 13
                        Return "m"
                    Case 14
                        Return "mm" 'mm
                    Case 15
                        Return "mm" 'mm
                    Case 16
                        Return "deg"
                    Case 17
                        Return " "
                    Case 18
                        Return "Hz"
                    Case 19
                        Return "" 'tilt 2nd axis
                    Case 20
                        Return "" 'force ON/OFF
                    Case Else
                        Return CType(1, String)
                End Select

            End If
        End Function


    End Class

    Partial Public Class SensorCompleteReading
        ''' <summary>
        ''' Timestamp for the whole row. It is written as an OLE Automation date, so it is stored as
        ''' a Double day count.
        ''' </summary>
        Public MyDate As DateTime
        ''' <summary>
        ''' Holds one point per sensor slot. ImportFromText indexes it directly, so SetReadingList
        ''' must size it first.
        ''' </summary>
        Public READ As New List(Of SensorDataPoint)

        ''' <summary>
        ''' Appends nS + 1 new points, because the loop runs 0 To nS inclusive. For example, nS = 3
        ''' adds 4 points. It adds to any existing entries rather than replacing them, and a
        ''' negative nS adds nothing.
        ''' </summary>
        Public Sub SetReadingList(ByRef nS As Integer)

            If nS >= 0 Then
                For cX As Integer = 0 To nS
                    Me.READ.Add(New SensorDataPoint())
                Next
            End If


        End Sub

        ''' <summary>
        ''' Position cX in iSENS says which READ slot gets field cX of sVal. A negative entry skips
        ''' that field. Example: sVal {"a","b","c"} with iSENS {-1,0,2} sets READ(0).RAW to "b" and
        ''' READ(2).RAW to "c". An index past the end of READ throws.
        ''' </summary>
        Public Sub ImportFromText(ByRef sVal() As String, ByRef iSENS As List(Of Integer))
            If iSENS.Count = 0 Then Return
            Dim LastIndex As Integer = sVal.Length - 1
            For cX As Integer = 0 To iSENS.Count - 1
                ' Stops early when the line has fewer fields than the map has entries, so missing
                ' trailing fields leave their slots untouched.
                If cX > LastIndex Then Exit For
                Dim iIndex As Integer = iSENS(cX)
                If iIndex >= 0 Then Me.READ(iIndex).RAW = sVal(cX)
            Next
        End Sub

        ''' <summary>
        ''' The element is named SensorDataPoint although it wraps the whole row, so any reader must
        ''' look for that name. The date is written first and the READ list is nested inside it.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String)
            'Write Overall Settings

            w.WriteStartElement("SensorDataPoint")
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("MyDate", MyDate.ToOADate)
            'Write Each Sensor Record - JUST
            SensorDataPoint.WriteListToXML(w, "READ", "List", READ)
            ' Closes the element only after the nested READ list has been written, keeping the
            ' list inside the row.
            w.WriteEndElement()

        End Sub

    End Class


End Module
End Namespace
