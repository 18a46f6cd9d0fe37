' Holds the editable definition of an embankment or breakwater cross-section and the armor layers
' placed on it, saves and loads both as XML, and derives crest positions and elevations from the
' stored fields. Each template owns its list of armor layers and its own filter layer, and Clone
' copies those layer objects one by one. WriteToXML and ReadXML match values by element name, so a
' field keeps its constructor default when its element is absent. The geometry getters branch
' first on UseRTwall and then on the mode constants. SetDefaultArmorLayers and
' SetDefaultSingleBreakWater rewrite fields to a ready-made breakwater layout, scaled down when
' the project's UnitSystem is above 1.
Imports System.Xml
Namespace DEEPEX2014
Public Module MOD_EmbankmentTemplate
    ''' <summary>
    ''' Public fields keep the template's state, and the paired integer field and Const values act
    ''' as enumerations. Every field the getters read must be set before they are called, because
    ''' nothing is recomputed or cached.
    ''' </summary>
    Public Class EmbankmentTemplate
        Public NAME As String
        Public TAG As String
        Public TOP_WIDTH As Double = 10
        ''' <summary>
        ''' Compared against the TYPE_ constants below. The default of 0 means TYPE_TWO_SLOPES.
        ''' </summary>
        Public TYPE As Integer
        Public Const TYPE_TWO_SLOPES = 0
        Public Const TYPE_BREAKWATER_SINGLE = 1
        Public Const TYPE_BREAKWATER_TWO_SLOPES = 2
        Public Const TYPE_BREAKWATER_TWO_SLOPES_FLAT_SEGMENT = 3 'as in 3-segment, Flat in the middle, complex embankments
        Public IsRevetment As Boolean = False
        ''' <summary>
        ''' Each slope is stored as a vertical and horizontal pair rather than as an angle, so the
        ''' default 1 to 2.5 describes 2.5 horizontal units for each vertical unit.
        ''' </summary>
        Public SLOPE_LEFT_V As Double = 1
        Public SLOPE_LEFT_H As Double = 2.5

        Public SLOPE_RIGHT_V As Double = 1
        Public SLOPE_RIGHT_H As Double = 2.5

        Public SOIL_INDEX As Integer = 1
        Public SOIL_TAG As String
        Public SPECIFY_TOP_EL As Boolean
        ''' <summary>
        ''' Base crest elevation. It is returned directly by both elevation getters when UseRTwall
        ''' is False, and it is the starting point for WallTopEL in SetDefaultSingleBreakWater.
        ''' </summary>
        Public TOP_EL As Double = 20
        Public UseWall As Boolean = False
        Public WallEmbedBelowBase As Double = 10
        Public WallSectionTag As String
        Public WallSectionIndex As Integer
        Public UseStickUpElevation As Boolean
        ''' <summary>
        ''' Elevation of the wall top. GetSeasideTopElevation and the DepthBelowWall harbor mode
        ''' subtract from this value, so it must be consistent with Wall_Height and Wall_BaseThick.
        ''' </summary>
        Public WallTopEL As Double
        '
        Public UseStoneColumns As Boolean
        Public STONEC_SPACING As Double
        Public STC As New StoneColumn
        Public UseGeotextiles As Boolean
        Public SoilReinf As New SoilReinforcement
        Public SoilReinfSpacingV As Double
        Public IncludeAllSoilRstages As Boolean
        Public SurchargeType As Integer
        Public qSur As Double
        Public NoTracks As Integer = 1
        '
        Public UseRTwall As Boolean = False
        ''' <summary>
        ''' A value of -1 means no wall has been chosen from a list; it is stored and copied only,
        ''' and never used to look anything up here.
        ''' </summary>
        Public RT_WallIndex As Integer = -1
        Public WALL_Thick As Double = 5
        Public WALL_BaseLength As Double = 10
        Public Wall_BaseThick As Double = 3
        Public Wall_Height As Double = 12
        '
        Public SPECIFY_TOE_ON_LEFT As Boolean = True
        Public TOE_BERM_WIDTH As Double = 9
        Public TOE_BERM_HEIGHT As Double = 6
        Public TOE_BERM_SLOPE As Double = 1.5
        Public TOE_BERM_START_OFFSET_HEIGHT As Double = 0.0R
        Public TOE_CORE_EXTENSION As Double = 6
        Public TOE_CORE_HEIGHT As Double = 6
        Public SPECIFY_TOE_ON_RIGHT As Boolean = False
        Public SPECIFY_CORE_EXTENSION_RIGHT As Boolean = False
        Public TOE_CORE_EXTENSION_RIGHT As Double = 6
        Public TOE_CORE_HEIGHT_RIGHT As Double = 6
        '
        Public ArmorLayers As New List(Of ArmorLayer)

        ''' <summary>
        ''' Only a flag. The FilterLayer object always exists, so turning the flag off keeps its
        ''' settings for later use.
        ''' </summary>
        Public UseFilterLayer As Boolean = False
        Public FilterLayer As New ArmorLayer
        'toe berm properties
        Public SOIL_TAG_TOE_BERM As String = ""
        Public SOIL_TAG_CORE As String = ""
        'front surface slope
        Public BermLengthFlat As Double = 15
        Public BermFlat_Elevation As Double = -15
        Public FrontSlope_H_V As Double = 1.5
        'seaside crest elevation
        Public TOP_ROCK_ARMOR_ELEVATION_TYPE As Integer = 0
        ''' <summary>
        ''' Possible values of TOP_ROCK_ARMOR_ELEVATION_TYPE, whose default of 0 selects the
        ''' wall-top-minus-offset rule.
        ''' </summary>
        Public Const TOPROCK_WALL_MINUS_DEPTH = 0
        Public Const TOPROCK_ELEVATION = 1
        Public TOP_ROCK_ELEVATION_OFFSET As Double = -3
        Public TOP_ROCK_UserElevation As Double = 15
        Public TOP_ROCK_ARMOR_Boffset As Double = 10
        'harbor side surface elevation
        Public HarborSide_SurfaceMode As Integer = 0
        ''' <summary>
        ''' Possible values of HarborSide_SurfaceMode, which GetHarborSideTopElevation uses to pick
        ''' its formula.
        ''' </summary>
        Public Const HarborSide_Mode_SameAsTopEL = 0
        Public Const HarborSide_Mode_DepthBelowWall = 1
        Public Const HarborSide_Mode_SpecificElevation = 2
        Public HarborSide_DepthBelowRoadway As Double = 0.0R
        Public HarborSide_SurfaceEL As Double = 0.0R
        'Subgrade elevations
        Public SubGradeElevationMode As Integer = 0
        ''' <summary>
        ''' Possible values of SubGradeElevationMode. The default of 0 selects
        ''' Subgrade_UseInitialStage, and SubgradeElevation is then only a stored value.
        ''' </summary>
        Public Const Subgrade_UseInitialStage = 0
        Public Const Subgrade_UserElevation = 1

        Public SubgradeElevation As Double = 0.0R

        ''' <summary>
        ''' SoilReinf is created by its field initializer before this body runs, so it can be
        ''' prepared here.
        ''' </summary>
        Public Sub New()
            SoilReinf.RedimInputParameters(0)
        End Sub
        ''' <summary>
        ''' Builds a fresh template and copies each field across. Armor layers and the filter layer
        ''' are cloned, so editing the copy's layers leaves this template's layers unchanged.
        ''' </summary>
        Public Function Clone() As EmbankmentTemplate
            Dim T1 As New EmbankmentTemplate
            T1.NAME = Me.NAME
            T1.TAG = Me.TAG
            T1.TYPE = Me.TYPE
            T1.TOP_WIDTH = Me.TOP_WIDTH
            T1.TOP_EL = Me.TOP_EL
            T1.SLOPE_LEFT_H = Me.SLOPE_LEFT_H
            T1.SLOPE_LEFT_V = Me.SLOPE_LEFT_V
            T1.SLOPE_RIGHT_H = Me.SLOPE_RIGHT_H
            T1.SLOPE_RIGHT_V = Me.SLOPE_RIGHT_V
            T1.SOIL_INDEX = Me.SOIL_INDEX
            T1.SOIL_TAG = Me.SOIL_TAG
            T1.SPECIFY_TOP_EL = Me.SPECIFY_TOP_EL
            '
            T1.UseWall = Me.UseWall
            T1.WallEmbedBelowBase = Me.WallEmbedBelowBase
            T1.WallSectionIndex = Me.WallSectionIndex
            T1.WallSectionTag = Me.WallSectionTag
            T1.UseStickUpElevation = Me.UseStickUpElevation
            T1.WallTopEL = Me.WallTopEL
            '
            T1.STC = Me.STC.clone
            ' STC is cloned on the line above, while SoilReinf below is assigned directly with no
            ' Clone call.
            T1.UseStoneColumns = Me.UseStoneColumns
            T1.STONEC_SPACING = Me.STONEC_SPACING
            T1.UseGeotextiles = Me.UseGeotextiles
            T1.SoilReinfSpacingV = Me.SoilReinfSpacingV
            T1.SoilReinf = Me.SoilReinf
            T1.IncludeAllSoilRstages = Me.IncludeAllSoilRstages
            T1.SurchargeType = Me.SurchargeType
            T1.qSur = Me.qSur
            T1.NoTracks = Me.NoTracks
            '
            T1.UseRTwall = Me.UseRTwall
            T1.RT_WallIndex = Me.RT_WallIndex
            T1.WALL_Thick = Me.WALL_Thick
            T1.WALL_BaseLength = Me.WALL_BaseLength
            T1.Wall_BaseThick = Me.Wall_BaseThick
            T1.Wall_Height = Me.Wall_Height
            '
            T1.TOE_BERM_WIDTH = Me.TOE_BERM_WIDTH
            T1.TOE_BERM_HEIGHT = Me.TOE_BERM_HEIGHT
            T1.TOE_BERM_SLOPE = Me.TOE_BERM_SLOPE
            T1.TOE_BERM_START_OFFSET_HEIGHT = Me.TOE_BERM_START_OFFSET_HEIGHT
            T1.TOE_CORE_EXTENSION = Me.TOE_CORE_EXTENSION
            T1.TOE_CORE_HEIGHT = Me.TOE_CORE_HEIGHT
            '
            T1.ArmorLayers = New List(Of ArmorLayer)
            ' A new list is filled with a clone of each layer, in the same order, so layer order
            ' survives the copy.
            For Each ar In Me.ArmorLayers
                T1.ArmorLayers.Add(ar.Clone)
            Next
            T1.UseFilterLayer = UseFilterLayer
            ' If FilterLayer were Nothing, the copy would keep the new instance made by its own
            ' constructor instead of Nothing.
            If FilterLayer IsNot Nothing Then
                T1.FilterLayer = FilterLayer.Clone
            End If
            'toe berm properties
            T1.SOIL_TAG_TOE_BERM = SOIL_TAG_TOE_BERM
            T1.SOIL_TAG_CORE = SOIL_TAG_CORE
            'front surface slope
            T1.BermLengthFlat = BermLengthFlat
            T1.BermFlat_Elevation = BermFlat_Elevation
            T1.FrontSlope_H_V = FrontSlope_H_V
            'seaside crest elevation
            T1.TOP_ROCK_ARMOR_ELEVATION_TYPE = TOP_ROCK_ARMOR_ELEVATION_TYPE
            T1.TOP_ROCK_ELEVATION_OFFSET = TOP_ROCK_ELEVATION_OFFSET
            T1.TOP_ROCK_UserElevation = TOP_ROCK_UserElevation
            T1.TOP_ROCK_ARMOR_Boffset = TOP_ROCK_ARMOR_Boffset
            'harbor side surface elevation
            T1.HarborSide_SurfaceMode = HarborSide_SurfaceMode
            T1.HarborSide_DepthBelowRoadway = HarborSide_DepthBelowRoadway
            T1.HarborSide_SurfaceEL = HarborSide_SurfaceEL
            'Subgrade elevations
            T1.SubGradeElevationMode = SubGradeElevationMode
            T1.SubgradeElevation = SubgradeElevation
            T1.IsRevetment = IsRevetment
            '
            T1.SPECIFY_TOE_ON_LEFT = SPECIFY_TOE_ON_LEFT
            T1.SPECIFY_TOE_ON_RIGHT = SPECIFY_TOE_ON_RIGHT
            T1.SPECIFY_CORE_EXTENSION_RIGHT = SPECIFY_CORE_EXTENSION_RIGHT
            T1.TOE_CORE_EXTENSION_RIGHT = TOE_CORE_EXTENSION_RIGHT
            T1.TOE_CORE_HEIGHT_RIGHT = TOE_CORE_HEIGHT_RIGHT
            Return T1
        End Function
#Region "XML"
        ''' <summary>
        ''' Writes one EmbankmentTemplate element tagged with the given ID. Numbers and Booleans are
        ''' turned into text by Visual Basic's implicit conversion, and ReadXML reads that text back
        ''' the same way.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String)
            w.WriteStartElement("EmbankmentTemplate")
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("NAME", Me.NAME)
            w.WriteElementString("TAG", Me.TAG)
            ' The Integer is passed where a string is expected, so the conversion writes text such
            ' as "1" that ReadXML can turn back into an Integer.
            w.WriteElementString("TYPE", Me.TYPE)
            w.WriteElementString("TOP_WIDTH", Me.TOP_WIDTH)
            w.WriteElementString("TOP_EL", Me.TOP_EL)
            w.WriteElementString("SLOPE_LEFT_H", Me.SLOPE_LEFT_H)
            w.WriteElementString("SLOPE_LEFT_V", Me.SLOPE_LEFT_V)
            w.WriteElementString("SLOPE_RIGHT_H", Me.SLOPE_RIGHT_H)
            w.WriteElementString("SLOPE_RIGHT_V", Me.SLOPE_RIGHT_V)
            w.WriteElementString("SOIL_INDEX", Me.SOIL_INDEX)
            w.WriteElementString("SOIL_TAG", Me.SOIL_TAG)
            w.WriteElementString("SPECIFY_TOP_EL", Me.SPECIFY_TOP_EL)
            '
            w.WriteElementString("UseWall", Me.UseWall)
            w.WriteElementString("WallEmbedBelowBase", Me.WallEmbedBelowBase)
            w.WriteElementString("WallSectionIndex", Me.WallSectionIndex)
            w.WriteElementString("WallSectionTag", Me.WallSectionTag)
            w.WriteElementString("UseStickUpElevation", Me.UseStickUpElevation)
            w.WriteElementString("WallTopEL", Me.WallTopEL)
            '
            w.WriteElementString("UseStoneColumns", Me.UseStoneColumns)
            w.WriteElementString("STONEC_SPACING", Me.STONEC_SPACING)
            w.WriteElementString("UseGeotextiles", Me.UseGeotextiles)
            ' The stone column block is delegated to STC and written only when the object exists.
            If Me.STC IsNot Nothing Then
                Me.STC.WriteToXML(w, "STC")
            End If
            w.WriteElementString("SurchargeType", Me.SurchargeType)
            w.WriteElementString("qSur", Me.qSur)
            w.WriteElementString("NoTracks", Me.NoTracks)
            '
            w.WriteElementString("UseRTwall", Me.UseRTwall)
            w.WriteElementString("RT_WallIndex", Me.RT_WallIndex)
            w.WriteElementString("WALL_Thick", Me.WALL_Thick)
            w.WriteElementString("WALL_BaseLength", Me.WALL_BaseLength)
            w.WriteElementString("Wall_BaseThick", Me.Wall_BaseThick)
            w.WriteElementString("Wall_Height", Me.Wall_Height)
            '
            w.WriteElementString("TOE_BERM_WIDTH", Me.TOE_BERM_WIDTH)
            w.WriteElementString("TOE_BERM_HEIGHT", Me.TOE_BERM_HEIGHT)
            w.WriteElementString("TOE_BERM_SLOPE", Me.TOE_BERM_SLOPE)
            w.WriteElementString("TOE_BERM_START_OFFSET_HEIGHT", Me.TOE_BERM_START_OFFSET_HEIGHT)
            w.WriteElementString("TOE_CORE_EXTENSION", Me.TOE_CORE_EXTENSION)
            w.WriteElementString("TOE_CORE_HEIGHT", Me.TOE_CORE_HEIGHT)
            '
            For Each ar In Me.ArmorLayers
                ' One ArmorLayer element is written per layer, in list order. Each element gets
                ' the same ID text, so on reading, the layers are told apart only by their order.
                ar.WriteToXML(w, "ArmorLayer")
            Next
            w.WriteElementString("UseFilterLayer", Me.UseFilterLayer)
            ' FilterLayer is written through ArmorLayer.WriteToXML. ReadXML tells it apart from
            ' real armor layers by its element name, FilterLayer.
            If Me.FilterLayer IsNot Nothing Then
                Me.FilterLayer.WriteToXML(w, "FilterLayer")
            End If
            'toe berm properties
            w.WriteElementString("SOIL_TAG_TOE_BERM", SOIL_TAG_TOE_BERM)
            w.WriteElementString("SOIL_TAG_CORE", SOIL_TAG_CORE)
            'front surface slope
            w.WriteElementString("BermLengthFlat", BermLengthFlat)
            w.WriteElementString("BermFlat_Elevation", BermFlat_Elevation)
            w.WriteElementString("FrontSlope_H_V", FrontSlope_H_V)
            'seaside crest elevation
            w.WriteElementString("TOP_ROCK_ARMOR_ELEVATION_TYPE", TOP_ROCK_ARMOR_ELEVATION_TYPE)
            w.WriteElementString("TOP_ROCK_ELEVATION_OFFSET", TOP_ROCK_ELEVATION_OFFSET)
            w.WriteElementString("TOP_ROCK_UserElevation", TOP_ROCK_UserElevation)
            w.WriteElementString("TOP_ROCK_ARMOR_Boffset", TOP_ROCK_ARMOR_Boffset)
            'harbor side surface elevation
            w.WriteElementString("HarborSide_SurfaceMode", HarborSide_SurfaceMode)
            w.WriteElementString("HarborSide_DepthBelowRoadway", HarborSide_DepthBelowRoadway)
            w.WriteElementString("HarborSide_SurfaceEL", HarborSide_SurfaceEL)
            'Subgrade elevations
            w.WriteElementString("SubGradeElevationMode", SubGradeElevationMode)
            w.WriteElementString("SubgradeElevation", SubgradeElevation)
            w.WriteElementString("IsRevetment", IsRevetment)
            w.WriteElementString("SPECIFY_TOE_ON_LEFT", SPECIFY_TOE_ON_LEFT)
            w.WriteElementString("SPECIFY_TOE_ON_RIGHT", SPECIFY_TOE_ON_RIGHT)
            w.WriteElementString("SPECIFY_CORE_EXTENSION_RIGHT", SPECIFY_CORE_EXTENSION_RIGHT)
            w.WriteElementString("TOE_CORE_EXTENSION_RIGHT", TOE_CORE_EXTENSION_RIGHT)
            w.WriteElementString("TOE_CORE_HEIGHT_RIGHT", TOE_CORE_HEIGHT_RIGHT)
            w.WriteElementString("SoilReinfSpacingV", SoilReinfSpacingV)
            '
            w.WriteEndElement()
        End Sub
        'read from xml
        Public Sub ReadXML(ByRef wl As XmlNodeList)
            ' Each child is matched by local name, and unknown names are ignored. Because nothing
            ' is cleared first, fields with no element keep their current values. The text is
            ' converted implicitly to each field's type, so text that does not parse as a number
            ' or Boolean raises a conversion exception and stops the read.
            For Each w0 As XmlNode In wl
                Select Case w0.LocalName
                    Case "NAME" : Me.NAME = (w0.InnerText)
                    Case "TAG" : Me.TAG = (w0.InnerText)
                    Case "TYPE" : Me.TYPE = (w0.InnerText)
                    Case "TOP_WIDTH" : Me.TOP_WIDTH = (w0.InnerText)
                    Case "TOP_EL" : Me.TOP_EL = (w0.InnerText)
                    Case "SLOPE_LEFT_H" : Me.SLOPE_LEFT_H = (w0.InnerText)
                    Case "SLOPE_LEFT_V" : Me.SLOPE_LEFT_V = (w0.InnerText)
                    Case "SLOPE_RIGHT_H" : Me.SLOPE_RIGHT_H = (w0.InnerText)
                    Case "SLOPE_RIGHT_V" : Me.SLOPE_RIGHT_V = (w0.InnerText)
                    Case "SOIL_INDEX" : Me.SOIL_INDEX = (w0.InnerText)
                    Case "SOIL_TAG" : Me.SOIL_TAG = (w0.InnerText)
                    Case "SPECIFY_TOP_EL" : Me.SPECIFY_TOP_EL = (w0.InnerText)
                    Case "UseWall" : Me.UseWall = (w0.InnerText)
                    Case "WallEmbedBelowBase" : Me.WallEmbedBelowBase = (w0.InnerText)
                    Case "WallSectionIndex" : Me.WallSectionIndex = (w0.InnerText)
                    Case "WallSectionTag" : Me.WallSectionTag = (w0.InnerText)
                    Case "UseStickUpElevation" : Me.UseStickUpElevation = (w0.InnerText)
                    Case "WallTopEL" : Me.WallTopEL = (w0.InnerText)
                        '
                    Case "UseStoneColumns" : Me.UseStoneColumns = (w0.InnerText)
                    Case "STONEC_SPACING" : Me.STONEC_SPACING = (w0.InnerText)
                    Case "UseGeotextiles" : Me.UseGeotextiles = (w0.InnerText)
                    Case "StoneColumn"
                        Me.STC.ReadXML(w0.ChildNodes)
                    Case "SurchargeType" : Me.SurchargeType = (w0.InnerText)
                    Case "qSur" : Me.qSur = (w0.InnerText)
                    Case "NoTracks" : Me.NoTracks = (w0.InnerText)
                        '
                    Case "UseRTwall" : Me.UseRTwall = (w0.InnerText)
                    Case "RT_WallIndex" : Me.RT_WallIndex = (w0.InnerText)
                    Case "WALL_Thick" : Me.WALL_Thick = (w0.InnerText)
                    Case "WALL_BaseLength" : Me.WALL_BaseLength = (w0.InnerText)
                    Case "Wall_BaseThick" : Me.Wall_BaseThick = (w0.InnerText)
                    Case "Wall_Height" : Me.Wall_Height = (w0.InnerText)
                        '
                    Case "TOE_BERM_WIDTH" : Me.TOE_BERM_WIDTH = (w0.InnerText)
                    Case "TOE_BERM_HEIGHT" : Me.TOE_BERM_HEIGHT = (w0.InnerText)
                    Case "TOE_BERM_SLOPE" : Me.TOE_BERM_SLOPE = (w0.InnerText)
                    Case "TOE_BERM_START_OFFSET_HEIGHT" : Me.TOE_BERM_START_OFFSET_HEIGHT = (w0.InnerText)
                    Case "TOE_CORE_EXTENSION" : Me.TOE_CORE_EXTENSION = (w0.InnerText)
                    Case "TOE_CORE_HEIGHT" : Me.TOE_CORE_HEIGHT = (w0.InnerText)
                        '
                    Case "ArmorLayer"
                        ' Each ArmorLayer element is appended, so a template made by New, which
                        ' starts with an empty list, ends up with the layers in file order.
                        ' Calling ReadXML again on the same object would add them a second time.
                        Dim ARL As New ArmorLayer
                        ARL.ReadXML(w0.ChildNodes)
                        Me.ArmorLayers.Add(ARL)

                    ' CBool accepts "True" or "False", as written by WriteElementString, and also
                    ' numeric text, where 0 means False.
                    Case "UseFilterLayer" : Me.UseFilterLayer = CBool(w0.InnerText)
                    Case "FilterLayer"
                        ' Fills in the existing FilterLayer object, so its defaults remain for any
                        ' child element the file lacks.
                        Me.FilterLayer.ReadXML(w0.ChildNodes)

                        'toe berm properties
                    Case "SOIL_TAG_TOE_BERM" : Me.SOIL_TAG_TOE_BERM = (w0.InnerText)
                    Case "SOIL_TAG_CORE" : Me.SOIL_TAG_CORE = (w0.InnerText)
                        'front surface slope
                    Case "BermLengthFlat" : Me.BermLengthFlat = (w0.InnerText)
                    Case "BermFlat_Elevation" : Me.BermFlat_Elevation = (w0.InnerText)
                    Case "FrontSlope_H_V" : Me.FrontSlope_H_V = (w0.InnerText)
                        'seaside crest elevation
                    Case "TOP_ROCK_ARMOR_ELEVATION_TYPE" : Me.TOP_ROCK_ARMOR_ELEVATION_TYPE = (w0.InnerText)
                    Case "TOP_ROCK_ELEVATION_OFFSET" : Me.TOP_ROCK_ELEVATION_OFFSET = (w0.InnerText)
                    Case "TOP_ROCK_UserElevation" : Me.TOP_ROCK_UserElevation = (w0.InnerText)
                    Case "TOP_ROCK_ARMOR_Boffset" : Me.TOP_ROCK_ARMOR_Boffset = (w0.InnerText)
                        'harbor side surface elevation
                    Case "HarborSide_SurfaceMode" : Me.HarborSide_SurfaceMode = (w0.InnerText)
                    Case "HarborSide_DepthBelowRoadway" : Me.HarborSide_DepthBelowRoadway = (w0.InnerText)
                    Case "HarborSide_SurfaceEL" : Me.HarborSide_SurfaceEL = (w0.InnerText)
                        'Subgrade elevations
                    Case "SubGradeElevationMode" : Me.SubGradeElevationMode = (w0.InnerText)
                    Case "SubgradeElevation" : Me.SubgradeElevation = (w0.InnerText)
                    Case "IsRevetment" : Me.IsRevetment = (w0.InnerText)
                    Case "SPECIFY_TOE_ON_LEFT" : Me.SPECIFY_TOE_ON_LEFT = (w0.InnerText)
                    Case "SPECIFY_TOE_ON_RIGHT" : Me.SPECIFY_TOE_ON_RIGHT = (w0.InnerText)
                    Case "SPECIFY_CORE_EXTENSION_RIGHT" : Me.SPECIFY_CORE_EXTENSION_RIGHT = (w0.InnerText)
                    Case "TOE_CORE_EXTENSION_RIGHT" : Me.TOE_CORE_EXTENSION_RIGHT = (w0.InnerText)
                    Case "TOE_CORE_HEIGHT_RIGHT" : Me.TOE_CORE_HEIGHT_RIGHT = (w0.InnerText)
                    Case "SoilReinfSpacingV" : Me.SoilReinfSpacingV = (w0.InnerText)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Wraps every template in one list element whose ID is "List". Each child gets its
        ''' zero-based position as its ID: the counter starts at -1 and is increased before each
        ''' write, so the first template gets "0".
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As XmlWriter, ByRef L As List(Of EmbankmentTemplate), Optional ByRef GENNAME As String = "EmbankmentTemplateList")
            w.WriteStartElement(GENNAME)
            w.WriteAttributeString("ID", "List")
            Dim c1 As Integer = -1
            For Each T In L
                c1 += 1
                ' c1 is converted to a string to fill the ByRef String parameter; the ID is only
                ' written and never read back.
                T.WriteToXML(w, c1)
            Next
            w.WriteEndElement()
        End Sub
        'read template list
        Public Shared Sub ReadXMLlist(ByRef wl As XmlNodeList, ByRef L As List(Of EmbankmentTemplate))
            ' ByRef lets this replace the caller's list with a new one rather than add to it.
            ' Children that are not EmbankmentTemplate elements, such as surrounding whitespace
            ' nodes, are skipped.
            L = New List(Of EmbankmentTemplate)
            For Each w1 As XmlNode In wl
                Select Case w1.LocalName
                    Case "EmbankmentTemplate"
                        Dim MyT As New EmbankmentTemplate
                        MyT.ReadXML(w1.ChildNodes)
                        L.Add(MyT)
                End Select
            Next
        End Sub
#End Region
        ''' <summary>
        ''' Returns the first template whose TAG equals mytag, or Nothing. With Visual Basic string
        ''' equality, a template whose TAG is Nothing matches an empty mytag. Unlike
        ''' ReturnIndexBasedOnTag, the list itself must not be Nothing.
        ''' </summary>
        Public Shared Function ReturnBasedOnTag(ByRef mytag As String, ByRef L As List(Of EmbankmentTemplate)) As EmbankmentTemplate
            For Each ET In L
                If ET.TAG = mytag Then Return ET
            Next
            Return Nothing
        End Function
        ''' <summary>
        ''' Returns the zero-based index of the first matching TAG, so with duplicate tags the
        ''' earliest one wins. It returns -1 when the list is Nothing, empty, or has no match.
        ''' </summary>
        Public Shared Function ReturnIndexBasedOnTag(ByRef mytag As String, ByRef L As List(Of EmbankmentTemplate)) As Integer
            If L Is Nothing Then Return -1
            If L.Count = 0 Then Return -1
            For I = 0 To L.Count - 1
                If L(I).TAG = mytag Then Return I
            Next
            Return -1
        End Function
        Public Function GetHarborSideTopElevation() As Double
            Dim resultElevation As Double = Me.TOP_EL
            ' Without a retaining wall, the harbor side surface is the crest, whatever the surface
            ' mode says.
            If Me.UseRTwall = False Then
                Return resultElevation
            End If
            ' A mode value outside the three constants matches no case and falls through to
            ' TOP_EL.
            Select Case Me.HarborSide_SurfaceMode
                Case Me.HarborSide_Mode_SameAsTopEL
                    Return resultElevation
                Case Me.HarborSide_Mode_SpecificElevation
                    Return Me.HarborSide_SurfaceEL
                Case Me.HarborSide_Mode_DepthBelowWall
                    ' This runs from the wall top down by the wall height to its underside, back
                    ' up by the base thickness, then down by the chosen depth. With WallTopEL 27,
                    ' Wall_Height 15, Wall_BaseThick 3 and depth 0, it gives 27 - 15 + 3 - 0 = 15,
                    ' which is the TOP_EL that SetDefaultSingleBreakWater uses to derive those
                    ' numbers.
                    resultElevation = Me.WallTopEL - Me.Wall_Height + Me.Wall_BaseThick - Me.HarborSide_DepthBelowRoadway
            End Select
            Return resultElevation
        End Function

        ''' <summary>
        ''' Seaside crest elevation. Without a retaining wall it equals the harbor side crest,
        ''' TOP_EL. A type value that matches no case leaves the result at the Double default of 0.
        ''' </summary>
        Public Function GetSeasideTopElevation() As Double
            Dim resultElevation As Double

            If Me.UseRTwall = False Then
                resultElevation = Me.TOP_EL 'seasdie top elevation = harbor side top elevation
            Else
                Select Case Me.TOP_ROCK_ARMOR_ELEVATION_TYPE
                    Case Me.TOPROCK_WALL_MINUS_DEPTH
                        If Me.UseRTwall Or Me.UseWall Then
                            ' The offset is subtracted, so a positive offset puts the rock armor
                            ' below the wall top. With the defaults, WallTopEL 27 and offset 7
                            ' give 20; with UnitSystem above 1, 12 - 2 gives 10.
                            resultElevation = Me.WallTopEL - Me.TOP_ROCK_ELEVATION_OFFSET
                        Else
                            resultElevation = Me.TOP_EL
                            For Each AR In ArmorLayers
                                resultElevation += AR.Thickness
                            Next
                        End If
                    Case Me.TOP_ROCK_ARMOR_ELEVATION_TYPE
                        resultElevation = Me.TOP_ROCK_UserElevation
                    Case Else

                End Select
            End If

            Return resultElevation
        End Function

        ''' <summary>
        ''' Without a wall the crest is centred on xREF: xREF 100 and TOP_WIDTH 10 give 95 here and
        ''' 105 on the harbor side. With a wall the seaside crest sits TOP_ROCK_ARMOR_Boffset before
        ''' xREF, so an offset of 10 gives 90.
        ''' </summary>
        Public Function GetSeaSideCrestX(ByRef xREF As Double) As Double
            If UseRTwall = False Then
                Return xREF - Me.TOP_WIDTH / 2
            Else
                Return xREF - Me.TOP_ROCK_ARMOR_Boffset
            End If
        End Function

        Public Function GetHarborSideCrestX(ByRef xREF As Double) As Double
            If Me.UseRTwall = False Then
                Return xREF + Me.TOP_WIDTH / 2
            Else
                ' With a wall, the crest width is measured from the seaside crest rather than
                ' split around xREF. xREF 100, offset 10 and TOP_WIDTH 30 give 90 + 30 = 120.
                Dim resultX As Double = GetSeaSideCrestX(xREF)
                resultX += Me.TOP_WIDTH
                Return resultX
            End If
        End Function

        ''' <summary>
        ''' WallWidth is used only when there is no retaining wall. With a wall the offset added
        ''' back cancels the one GetSeaSideCrestX removed, so the result is xREF + WALL_BaseLength,
        ''' for example 100 + 15 = 115.
        ''' </summary>
        Public Function GetHarborSideSurfaceX0(ByRef xREF As Double, ByRef WallWidth As Double) As Double
            If Me.UseRTwall = False Then
                Return xREF + WallWidth
            Else
                Dim resultX As Double = GetSeaSideCrestX(xREF)
                resultX += +Me.TOP_ROCK_ARMOR_Boffset + Me.WALL_BaseLength
                Return resultX
            End If
        End Function

        ''' <summary>
        ''' Replaces any existing layers with two defaults, so repeated calls never pile up layers.
        ''' Neither default layer has Side 2, so ExtendFull returns False for both.
        ''' </summary>
        Public Sub SetDefaultArmorLayers(ByRef MyI As ProjectInformation)
            ArmorLayers.Clear()

            Dim thick1 As Double = 7.0R   'for mode breakwater
            Dim thick2 As Double = 5.0R   'for mode breakwater
            ' A UnitSystem above 1 switches every default in this file to smaller magnitudes; the
            ' same test is repeated in SetDefaultSingleBreakWater.
            If MyI.UnitSystem > 1 Then
                thick1 = 2
                thick2 = 1.5
            End If

            ' The first layer is tied to Side -1 and ArmorType 1, and the second, added next, to
            ' Side 0 and ArmorType 4. These codes are only stored here.
            Dim AR As New ArmorLayer With {.Thickness = thick1, .ArmorType = 1, .Side = -1}

            ArmorLayers.Add(AR)
            AR = New ArmorLayer With {.Thickness = thick2, .ArmorType = 4, .Side = 0}
            ArmorLayers.Add(AR)

        End Sub
        ''' <summary>
        ''' Overwrites most geometry, wall, toe, soil and reinforcement fields with a
        ''' single-breakwater layout that has a crown wall, then rebuilds the armor and filter
        ''' layers. The order matters: the unit-system overrides must come before WallTopEL is
        ''' derived, and SetDefaultArmorLayers runs after UseRTwall is set.
        ''' </summary>
        Public Sub SetDefaultSingleBreakWater(ByRef MyI As ProjectInformation)
            ' The reinforcement defaults are set through SoilReinf's own methods and fields, using
            ' the same UnitSystem value that picks the geometry numbers below.
            Me.STONEC_SPACING = 8
            Me.SoilReinf.SetDefaultRFs(MyI.UnitSystem)
            Me.SoilReinf.Type = 1
            Me.SoilReinfSpacingV = 1.0
            Me.SoilReinf.S = 1.0R
            Me.SoilReinf.IsContinuous = True
            Me.NAME = "Typical breakwater with crown wall"
            Me.TOP_WIDTH = 30
            Me.UseRTwall = True
            Me.Wall_Height = 15
            Me.WALL_Thick = 5.0R
            Me.Wall_BaseThick = 3.0R
            Me.WALL_BaseLength = 15.0R
            Me.TOP_ROCK_ELEVATION_OFFSET = 7
            Me.TOP_EL = 15
            Me.FilterLayer.Thickness = 3.0R

            Me.SLOPE_LEFT_H = 2.0R
            Me.SLOPE_RIGHT_H = 1.5R
            Me.SLOPE_LEFT_V = 1
            Me.SLOPE_RIGHT_V = 1
            Me.TOE_BERM_HEIGHT = 6
            Me.TOE_BERM_WIDTH = 10
            Me.TOE_CORE_EXTENSION = 6
            Me.TOE_CORE_HEIGHT = 6
            Me.TOE_BERM_SLOPE = 1.5R
            Me.SubgradeElevation = -30
            Me.SOIL_INDEX = -1
            Me.SOIL_TAG = ""
            Me.SOIL_TAG_CORE = ""

            ' These overrides replace values already assigned above, so every number in this block
            ' wins over its counterpart earlier in the method.
            If MyI.UnitSystem > 1 Then
                Me.Wall_Height = 5
                Me.WALL_Thick = 1.5
                Me.Wall_BaseThick = 1
                Me.WALL_BaseLength = 5
                Me.TOP_ROCK_ELEVATION_OFFSET = 2
                Me.TOP_EL = 8
                Me.FilterLayer.Thickness = 1
                Me.SubgradeElevation = -10
                Me.SLOPE_LEFT_H = 2.0R
                Me.SLOPE_RIGHT_H = 1
                Me.SLOPE_LEFT_V = 1
                Me.SLOPE_RIGHT_V = 1
                Me.TOE_BERM_HEIGHT = 2
                Me.TOE_BERM_WIDTH = 4
                Me.TOE_CORE_EXTENSION = 2
                Me.TOE_CORE_HEIGHT = 2
                Me.TOP_WIDTH = 17.5
            End If
            ' Both assignments here are placeholders only: the surface mode is set again to
            ' SameAsTopEL near the end, and that later value is the one that holds.
            Me.HarborSide_SurfaceMode = Me.HarborSide_Mode_DepthBelowWall
            Me.TOP_ROCK_ARMOR_ELEVATION_TYPE = Me.TOPROCK_WALL_MINUS_DEPTH

            Dim depthBelowTopStructure As Double = 0

            Me.TYPE = EmbankmentTemplate.TYPE_BREAKWATER_SINGLE
            Me.UseRTwall = True

            ' Places the wall so that its base top matches the crest. TOP_EL 15 + Wall_Height 15 -
            ' Wall_BaseThick 3 gives 27, or 8 + 5 - 1 = 12 with UnitSystem above 1, and these
            ' values feed the elevation getters.
            Me.WallTopEL = TOP_EL + Wall_Height - Wall_BaseThick
            SetDefaultArmorLayers(MyI)

            Me.UseFilterLayer = True
            ' Side is assigned twice, and the later value of 2 holds, so ExtendFull returns True
            ' for the filter layer.
            Me.FilterLayer.Side = 0
            Me.FilterLayer.SOIL_TAG = ""
            Me.FilterLayer.ArmorType = 3
            Me.FilterLayer.Side = 2

            ' The user subgrade mode uses SubgradeElevation, set above to -30, or -10 with
            ' UnitSystem above 1.
            Me.SubGradeElevationMode = Me.Subgrade_UserElevation
            ' Final harbor side settings: the surface follows TOP_EL with zero depth, which
            ' overrides the DepthBelowWall mode chosen earlier in this method.
            Me.HarborSide_SurfaceMode = Me.HarborSide_Mode_SameAsTopEL
            Me.HarborSide_DepthBelowRoadway = 0.0R
        End Sub

    End Class
    ''' <summary>
    ''' One layer of armor or filter material. It carries a thickness, a soil reference by tag and
    ''' index, a type code, a side code that ExtendFull tests, and an optional right-hand elevation
    ''' limit.
    ''' </summary>
    Public Class ArmorLayer
        Public Thickness As Double = 7
        Public SOIL_TAG As String = ""
        Public SOIL_Index As Integer = -1
        Public ArmorType As Integer = 1
        Public Side As Integer = -1
        Public LimitElevationOnRight As Boolean = False
        Public LimitELright As Double = -10
        ''' <summary>
        ''' Copies each field into a new instance, so the clone shares no state with the original.
        ''' </summary>
        Public Function Clone() As ArmorLayer
            Dim AR As New ArmorLayer
            AR.ArmorType = Me.ArmorType
            AR.SOIL_TAG = Me.SOIL_TAG
            AR.SOIL_Index = Me.SOIL_Index
            AR.Side = Me.Side
            AR.LimitElevationOnRight = Me.LimitElevationOnRight
            AR.LimitELright = Me.LimitELright
            AR.Thickness = Me.Thickness
            Return AR
        End Function
#Region "xml"
        ''' <summary>
        ''' The element name is always ArmorLayer, whatever ID is passed. Callers use the ID
        ''' argument to label the role, such as "ArmorLayer" or "FilterLayer".
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String)
            w.WriteStartElement("ArmorLayer")
            w.WriteAttributeString("ID", ID)

            w.WriteElementString("Thickness", Me.Thickness)
            w.WriteElementString("SOIL_TAG", Me.SOIL_TAG)
            w.WriteElementString("SOIL_Index", Me.SOIL_Index)
            w.WriteElementString("ArmorType", Me.ArmorType)
            w.WriteElementString("Side", Me.Side)
            w.WriteElementString("LimitElevationOnRight", Me.LimitElevationOnRight)
            w.WriteElementString("LimitELright", Me.LimitELright)

            w.WriteEndElement()
        End Sub
        'read from xml
        Public Sub ReadXML(ByRef wl As XmlNodeList)
            ' Matches children by name and ignores unknown ones, keeping the defaults for any
            ' field that is missing. The text is converted implicitly, so a non-numeric Thickness
            ' or Side raises a conversion exception.
            For Each w0 As XmlNode In wl
                Select Case w0.LocalName
                    Case "Thickness" : Me.Thickness = (w0.InnerText)
                    Case "SOIL_TAG" : Me.SOIL_TAG = (w0.InnerText)
                    Case "SOIL_Index" : Me.SOIL_Index = (w0.InnerText)
                    Case "ArmorType" : Me.ArmorType = (w0.InnerText)
                    Case "Side" : Me.Side = (w0.InnerText)
                    Case "LimitElevationOnRight" : Me.LimitElevationOnRight = (w0.InnerText)
                    Case "LimitELright" : Me.LimitELright = (w0.InnerText)
                End Select
            Next
        End Sub
#End Region
        ''' <summary>
        ''' True only when Side equals 2. Every other side code, including the default of -1, gives
        ''' False.
        ''' </summary>
        Public Function ExtendFull() As Boolean
            If Me.Side = 2 Then Return True
            Return False
        End Function
    End Class

End Module
End Namespace
