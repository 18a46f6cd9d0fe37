' Saves the inclinometer's full configuration to conf.xml in its own folder (MyDIR) as a single
' "inst" element tagged with MyID. The element holds one flat child element per setting, followed
' by nested blocks that the graph scale, each reading, each zone, the report points and the
' warning levels write themselves. Each of these objects receives the same open writer, so they
' must run between the start and end of the root element, in the order shown. Reading and zone
' lists are preceded by a count element holding the array's upper bound rather than its length.
Imports DeepEx
Imports System.Math
Imports DeepExLinkCsharp
Imports DEEPEX2014.MOD_Graph

Namespace DEEPEX2014
Partial Module MOD_InclinoViewer

    '#############################################################################################################################################################
    '   START INCLINO
    '#############################################################################################################################################################

    Partial Class Inclino


        '===============================
        Public Sub WriteConfigFile()
            Dim XMLfile As String

            ' The path is built by plain concatenation with a backslash, and the writer creates
            ' the file or overwrites an existing conf.xml.
            XMLfile = MyDIR & "\conf.xml"
            Dim settings As New Xml.XmlTextWriter(XMLfile, Text.Encoding.UTF8)
            ' Writes the XML declaration, which must come before the root element opened next.
            settings.WriteStartDocument()

            settings.WriteStartElement("inst")
            ' Non-string values here and below are converted to text implicitly, so numbers,
            ' booleans and dates take the formatting of the current culture.
            settings.WriteAttributeString("id", MyID)
            settings.WriteElementString("name", Name)
            settings.WriteElementString("idate", iDate)
            ' The three angles are stored as returned by toNorth, not as the in-memory alpha,
            ' delta and omega values.
            settings.WriteElementString("alpha", toNorth(alpha))
            settings.WriteElementString("delta", toNorth(delta))
            settings.WriteElementString("omega", toNorth(omega))
            settings.WriteElementString("d_min", DepthMin)
            settings.WriteElementString("d_max", DepthMax)
            settings.WriteElementString("d_stp", DepthStp)
            settings.WriteElementString("x_pos", x_pos)
            settings.WriteElementString("y_pos", y_pos)
            settings.WriteElementString("z_pos", z_pos)

            settings.WriteElementString("i_lat", LAT)
            settings.WriteElementString("i_lon", LON)
            settings.WriteElementString("ktype", kType)
            settings.WriteElementString("state", State)
            settings.WriteElementString("blend", Brand)

            settings.WriteElementString("X_point", X_Point)
            settings.WriteElementString("Y_point", Y_Point)
            settings.WriteElementString("Z_point", Z_Point)

            settings.WriteElementString("MyMarker", MyMarker)
            settings.WriteElementString("MarkerSize", MarkerSize)

            ' The colour is stored as its signed ARGB integer; opaque red, for example, becomes
            ' -65536.
            settings.WriteElementString("Color", MyColor.ToArgb)

            settings.WriteElementString("MyDIR", MyDIR)
            settings.WriteElementString("FontSize", FontSize)
            settings.WriteElementString("FontSizeLegend", FontSizeLegend)

            settings.WriteElementString("IncludeInReport", IncludeInReport)

            settings.WriteElementString("UseProbeConfigFile", UseProbeConfigFile)
            settings.WriteElementString("ProbeConfigIndex", ProbeConfigIndex)
            settings.WriteElementString("ProbeConfigFile", ProbeConfigFile)
            settings.WriteElementString("XpixelKey", XpixelKey)
            settings.WriteElementString("YpixelKey", YpixelKey)

            settings.WriteElementString("HasSection", HasSection)
            settings.WriteElementString("Xrelative", Xrelative)
            settings.WriteElementString("SectionName", SectionName)

            settings.WriteElementString("ProbeConstant", ProbeConstant)

            settings.WriteElementString("UseSpiralCorrection", UseSpiralCorrection)
            settings.WriteElementString("SpiralIndex", SpiralIndex)

            settings.WriteElementString("UseCustomRotated", UseCustomRotated)
            settings.WriteElementString("RotatedAlpha", RotatedAlpha)

            settings.WriteElementString("TransposeBase", TransposeBase)
            settings.WriteElementString("Transpose_A", Transpose_A)
            settings.WriteElementString("Transpose_B", Transpose_B)
            settings.WriteElementString("UseTransposeCorrection", UseTransposeCorrection)
            settings.WriteElementString("TransposeIndex", TransposeIndex)
            settings.WriteElementString("SumFromTop", SumFromTop)
            settings.WriteElementString("UseCustomBaseReading", UseCustomBaseReading)
            settings.WriteElementString("BaseReadingIndex", BaseReadingIndex)

            settings.WriteElementString("DepthType_Difference", DepthType_Difference)
            settings.WriteElementString("UseDifferentElevations", UseDifferentElevations)

            settings.WriteElementString("ReportDepths", ReportDepths)

            settings.WriteElementString("PlotExcavationDepth", PlotExcavationDepth)
            settings.WriteElementString("PlotWaterLevels", PlotWaterLevels)

            settings.WriteElementString("SISGEO_ReadingSequence", SISGEO_ReadingSequence)
            settings.WriteElementString("SISGEO_DIR_A", SISGEO_DIR_A)
            settings.WriteElementString("SISGEO_DIR_B", SISGEO_DIR_B)

            settings.WriteElementString("X_PixelPlan", X_PixelPlan)
            settings.WriteElementString("Y_PixelPlan", Y_PixelPlan)

            settings.WriteElementString("IncludeBottomABSpoint", IncludeBottomABSpoint)

            settings.WriteElementString("ShowDescription", ShowDescription)
            settings.WriteElementString("QuickDescribe", QuickDescribe)

            settings.WriteElementString("GeokonDateFormat", GeokonDateFormat)

            settings.WriteElementString("IsHorizontalInclinometer", IsHorizontalInclinometer)

            settings.WriteElementString("UseCustomElevations", UseCustomElevations)
            settings.WriteElementString("TopCustomEL", TopCustomEL)
            settings.WriteElementString("BotCustomEL", BotCustomEL)

            settings.WriteElementString("ConnectToDatabase", ConnectToDatabase)
            settings.WriteElementString("DatabaseFile", DatabaseFile)
            settings.WriteElementString("DatabaseFileIsABSOLUTE", DatabaseFileIsABSOLUTE)
            settings.WriteElementString("DatabasePointer", DatabasePointer)

            settings.WriteElementString("CheckSumsInDXunits", CheckSumsInDXunits)

            settings.WriteElementString("UseCustomWarningLevels", UseCustomWarningLevels)

            settings.WriteElementString("DUX_FORMAT", DUX_FORMAT)

            ' The graph scale block is written only when the object exists, with the index passed
            ' as the string "0".
            If GraphScaleCumulative Is Nothing = False Then GraphScaleCumulative.WriteToXML(settings, 0.ToString)

            ' i_r counts the items as they are written, and i_r_max holds the array's upper bound
            ' written as the count.
            Dim i_r, i_r_max As Integer

            i_r = -1
            i_r_max = -1

            ' With five readings GetUpperBound(0) returns 4, so ReadingNumber is 4; a Nothing
            ' array leaves it at -1, and so does an empty array.
            If Readings Is Nothing = False Then i_r_max = Readings.GetUpperBound(0)

            settings.WriteElementString("ReadingNumber", i_r_max)

            If i_r_max >= 0 Then

                ' Incrementing before each write numbers the readings 0 to i_r_max, matching the
                ' stored upper bound.
                For Each myReading In Readings
                    i_r += 1
                    myReading.WriteSettingsToXML(settings, i_r)
                Next

            End If

            '==============================================
            i_r_max = -1
            ' The counters are reset because they are reused for the zones, which are numbered
            ' from 0 independently of the readings.
            i_r = -1

            If MyZones Is Nothing = False Then i_r_max = MyZones.GetUpperBound(0)

            ' Zones use the same upper-bound convention, so -1 means there are no zones.
            settings.WriteElementString("MyZonesNumber", i_r_max)
            If MyZones Is Nothing = False Then
                For Each Z In MyZones
                    i_r += 1
                    Z.WriteToXML(settings, i_r, False)
                Next
            End If
            '==============================================

            settings.WriteElementString("DefineReportPoints", DefineReportPoints)

            ' When there are no report points, only the counters are reset and nothing is written;
            ' otherwise the report point object writes all of its data under the "ALL" key.
            If MyReportPoints Is Nothing Then
                i_r_max = -1
                i_r = -1
            Else
                MyReportPoints.WriteToXML(settings, "ALL")
            End If

            ' The warning level array is written through a shared WarningLevel method under the
            ' "MyWarningLevels" name, after all other content.
            WarningLevel.WriteArrayToXML(settings, "MyWarningLevels", WarningLevels)

            ' Closes the root "inst" element; every nested writer must already have closed its own
            ' elements for the document to be well formed.
            settings.WriteEndElement()
            settings.WriteEndDocument()
            ' Closing the writer flushes its buffered output to conf.xml and releases the file.
            settings.Close()

        End Sub

    End Class

End Module
End Namespace
