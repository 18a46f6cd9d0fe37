' Holds the shared display and drawing options for the 2D views as public module-level fields, so
' any code in the program can read or toggle them without passing them around. The nested
' DrawDeepEX2D class adds shared settings for GIF image export, FEM drawing and clicked points.
' Four of the GIF settings can be saved to and restored from XML through a matching pair of
' methods. The remaining fields keep their declared defaults until other code changes them.
Imports DEEPEX
Imports DEEPEX.INI_FILENAMES
Namespace DEEPEX2014
Partial Module MOD_DrawDeepEX2D
    Public Show_SoilSpringParameters As Boolean
    Public Show_IntermediateSliceResults As Boolean
    Public Show_EuropeanBeamDimensions As Boolean
    Class GraphSettingArrays
        ''' <summary>
        ''' Each instance carries its own array of graph settings, and the array is Nothing until it
        ''' is assigned.
        ''' </summary>
        Public MyGR() As MODgraphs.GraphSetting
    End Class
    Public DrawResultsSettings() As MODgraphs.DataSeriesSettings
    Public SnapOn As Boolean = False
    Public ShowAxes As Boolean = True
    Public ShowGrid As Boolean = False
    Public GridOn As Boolean = False
    Public Snap As Double = 0.5
    ''' <summary>
    ''' The bound 58 gives 59 flags, indexed 0 through 58, so any index above 58 throws at run time.
    ''' </summary>
    Public DrawMyResults(58) As Boolean
    Public Show_Soil_CF As Boolean = True
    Public Show_XY As Boolean = False
    Public Show_MinMax As Boolean = True
    Public Show_Envelopes As Boolean = False
    Public Show_AnalysisSummary As Boolean = True
    Public Show_AllBuildings As Boolean = False
    Public Show_Dimensions As Boolean = True
    Public Show_ToeFS As Boolean = False
    Public TOE_FS_TABLE_POS As Integer = 0
    Public Show_Assumptions As Boolean = True
    Public Show_WallInfo As Boolean = False
    Public Show_WallSpacings As Boolean = False
    Public Show_Reinforcement As Boolean = True
    Public Show_SliceResults As Boolean = False
    Public Show_KpKaValues As Boolean = True
    Public Show_WaterElevations As Boolean = True
    Public Auto_SoilKP As Boolean = True
    Public Auto_SoilKP_Caquot As Boolean = False
    Public nWINDEX As Integer = 0
    Public Show_SpringNONLEVEL As Boolean = True
    Public Show_SpringFiles As Boolean = False
    Public Show_InfoOnSide As Boolean = True
    Public Show_InfoOnSideInPrint As Boolean = False
    Public Show_WallRatiosAsDiagrams As Boolean = True
    Public ShowBoringLocation As Integer
    Public PushExcavate As Boolean
    Public PushBackFill As Boolean
    Public OptionSetActualScale As Boolean
    Public OptionDrawPaperStyle As Boolean
    Public OptionSetCustomResultScale As Boolean
    Public OptionUseCustomResultPositions As Boolean
    Public PositionLeftWallResultsX As Double
    Public PositionRightWallResultsX As Double

    Partial Class DrawDeepEX2D
        Public Shared GIFimageDirectory As String
        ''' <summary>
        ''' These four GIF values are the only ones WriteToXML and ReadXML persist; the directory
        ''' and the FEM options are not saved by them.
        ''' </summary>
        Public Shared GIF_Image_Width As Integer = 1200
        Public Shared GIF_Image_Height As Integer = 900
        Public Shared GIF_Image_Delay As Integer = 80
        Public Shared GIF_Image_FontFactor As Double = 2.0
        Public Shared ScaleFEMdraw As Double = 1.0
        Public Shared HideTunnelsFEM As Boolean = False
        Public Shared SmoothArcTunnelFEMresults As Boolean = True

        ''' <summary>
        ''' Declared without a size, so both arrays are Nothing until code allocates them, and they
        ''' must be checked or sized before indexing.
        ''' </summary>
        Public Shared ClickedX() As Double
        Public Shared ClickedY() As Double
        Public Shared UseClickedXY As Boolean
        Public Shared ClickXY As Integer
        Public Shared ClickedXY As Boolean
        Public Shared ShowSupportElementResults As Boolean = True
        Public Shared ResetClicks As Boolean
        Public Shared DrawStreamLines As Boolean = False
        ''' <summary>
        ''' Writes one element named by GENNAME, which defaults to "DrawDeepEX2D", with an ID
        ''' attribute and four child elements. Each number is turned into text by implicit
        ''' conversion, so 1200 is written as "1200".
        ''' </summary>
        Public Overloads Shared Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "DrawDeepEX2D")
            w.WriteStartElement(GENNAME) : w.WriteAttributeString("ID", ID)
            w.WriteElementString("GIF_Image_Width", GIF_Image_Width)
            w.WriteElementString("GIF_Image_Height", GIF_Image_Height)
            w.WriteElementString("GIF_Image_Delay", GIF_Image_Delay)
            w.WriteElementString("GIF_Image_FontFactor", GIF_Image_FontFactor)
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Expects the child nodes of the element that WriteToXML wrote, matching each one by
        ''' LocalName and ignoring unknown names and the ID attribute. InnerText is converted back
        ''' by implicit conversion, and text that cannot be converted throws. A field whose node is
        ''' missing keeps its current value.
        ''' </summary>
        Public Shared Sub ReadXML(ByRef wn As Xml.XmlNodeList)
            For Each wNd As Xml.XmlNode In wn
                Select Case wNd.LocalName
                    Case "GIF_Image_Width" : GIF_Image_Width = wNd.InnerText
                    Case "GIF_Image_Height" : GIF_Image_Height = wNd.InnerText
                    Case "GIF_Image_Delay" : GIF_Image_Delay = wNd.InnerText
                    Case "GIF_Image_FontFactor" : GIF_Image_FontFactor = wNd.InnerText
                End Select
            Next
        End Sub
    End Class
    Public ShowBoringOnSide As Integer = 1
    Public Show_LinkedWarning As Boolean = True
    Public Show_Ratio_Combined As Boolean = False
    Public Show_Ratio_Moment As Boolean = False
    Public Show_Ratio_Shear As Boolean = False
    Public Show_GlobalEnvelopes As Boolean = False
    Public ShowTransparentModel As Boolean = True
    ''' <summary>
    ''' These evaluate to 50, 50 and 30, so the levels are stored on a 0 to 100 scale and not as
    ''' fractions.
    ''' </summary>
    Public ShowTransparentLevel As Double = 0.5 * 100
    Public ShowTransparentMinWalls As Double = 0.5 * 100
    Public ShowTransparentMinSupports As Double = 0.3 * 100
    Public ShowResultLegend As Boolean = True
    Public ShowInfoOnSideInReports As Boolean = False
    Public ShowAssumptionsOnBottomReports As Boolean = True
    ''' <summary>
    ''' The fonts are created once, when the module is first used, and are shared by every caller,
    ''' so disposing one would break every later drawing that uses it.
    ''' </summary>
    Public MyFontSmall As New Font("Calibri", 7)
    Public MyFontMedium As New Font("Calibri", 8)
    Public MyFontLarge As New Font("Calibri", 10, FontStyle.Bold)
    Public ShowDebugMsg As Boolean = False
    Public Show_SlopeSelectedSlice As Boolean = False
    Public Show_SlopeArrows As Boolean = True
    Public Show_SlopeNormal As Boolean = True
    Public Show_SlopeWater As Boolean = True
    Public Show_SlopeShear As Boolean = True
    Public Show_SlopeInterslice As Boolean = False
    Public Show_SlopeSideWater As Boolean = False
    Public Show_SlopeVALS As Boolean = False
    Public Show_SlopeCoordinates As Boolean = True
    Public Show_SlopeCriticalAssume As Boolean = True
    Public Show_BatchOptions As Boolean = False
    Public Show_SoilTestData As Boolean = False

    Public Show_CapacityM As Boolean = True
    Public Show_CapacityV As Boolean = False
    ''' <summary>
    ''' Created when the module starts, so the field is not Nothing unless code replaces it.
    ''' </summary>
    Public HYDfractureResultViewOptions As New MOD_MicroTunnelHYDcalculator.HYDfractureViewResults

    Public XoGen As Integer = 60
    Public ZoGen As Integer = 120
    ''' <summary>
    ''' The default is 500.0 and is kept apart from CustomResultUserScale, which defaults to 2.0.
    ''' </summary>
    Public ActualUserScale As Double = 500.0
    Public CustomResultUserScale As Double = 2.0
End Module
End Namespace
