' Keeps the program's user preferences in an XML file and moves them between that file, the
' application's global settings and the open project. The module's local_ fields are a staging
' copy. ReadSettingsFromFile resets them with SetDefaultValues, overwrites those present in the
' file, then calls AssignValuesToEnvironment to push them to the globals, the drawing settings and
' every design section. WriteSettingsToFile runs the other way: ReadValuesFromEnvironment fills
' the staging fields from the globals and the current design section, then the document is built
' and saved. Several results-view choices are stored as small index codes and translated to and
' from drawing flags on each side.
Imports System.Globalization
Imports System.Xml
Namespace DEEPEX2014
Module MOD_Settings

    ''' <summary>
    ''' Starting fonts are generic sans serif at 7, 8 and 10 points in regular style.
    ''' SetDefaultValues rebuilds the same three. ReadSettingsFromFile uses whichever font is
    ''' current as the fallback for any attribute that a font element leaves out.
    ''' </summary>
    Private local_MyFontSmall As New Drawing.Font(System.Drawing.FontFamily.GenericSansSerif, 7.0!, FontStyle.Regular)
    Private local_MyFontMedium As New Drawing.Font(System.Drawing.FontFamily.GenericSansSerif, 8.0!, FontStyle.Regular)
    Private local_MyFontLarge As New Drawing.Font(System.Drawing.FontFamily.GenericSansSerif, 10.0!, FontStyle.Regular)

    Public defaultDeepPath As String

    ''' <summary>
    ''' Set by the module's field initializer, so it is computed once, when the module is first
    ''' used. A later change to ParentDirectory does not move the file that is read and written
    ''' here.
    ''' </summary>
    Public settingsPath As String = ParentDirectory + "TXTdata\Default.xml"

    ''' <summary>
    ''' Each local_ field below holds one setting while it travels between the XML file and the
    ''' environment. Being Private, they are reached only through this module's methods. Their
    ''' values are meaningful only right after a file read or right after ReadValuesFromEnvironment.
    ''' </summary>
    Private local_DefaultLogoFile As String
    Private local_DefaultCompany As String
    Private local_DefaultEngineer As String
    Private local_LangNumber As Integer 'language
    Private local_UnitSystem As Integer 'units

    Private local_Autosave As Boolean
    Private local_AutoSaveTime As Integer

    Private local_Auto_SoikKo_Paratie As Boolean
    Private local_UseCodeMode As Boolean
    Private local_CodeModeIndex As Integer
    ''' <summary>
    ''' The file has no element for the left and right stack types. After a read they keep their
    ''' default of 0, and AssignValuesToEnvironment then replaces them from local_graphsIndex
    ''' whenever that index is above 0.
    ''' </summary>
    Private local_StackDiagramsTypeL As Integer
    Private local_StackDiagramsTypeR As Integer
    Private local_SizeStandard As Integer

    Private local_Show_AnalysisSummary As Boolean
    Private local_ShowAxes As Boolean
    Private local_Show_KpKaValues As Boolean
    Private local_Show_Soil_CF As Boolean

    ''' <summary>
    ''' Stored as an integer even though the file keeps it in a "checked" attribute like the Boolean
    ''' view flags around it.
    ''' </summary>
    Private local_ShowBoringOnSide As Integer
    Private local_Show_Assumptions As Boolean
    Private local_EnableWallFrictionAdjust As Boolean
    Private local_EnableSlopeAngleAdjust As Boolean
    Private local_EnableEqKpChanges As Boolean
    Private local_ReadMetricSteelMemberDatabase As Boolean
    Private local_UseWorkDirectory As Boolean
    Private local_WorkDirectory As String

    ''' <summary>
    ''' These three are not written to the file. After a read they hold the SetDefaultValues values
    ''' of 1, True and True. AssignValuesToEnvironment copies them into the drawing settings first,
    ''' and the moment and pressure mappings then overwrite the same targets.
    ''' </summary>
    Private local_CustomType As Integer
    Private local_FillSeries As Boolean
    Private local_ShowArrows As Boolean

    ''' <summary>
    ''' Compact codes for the results-view choices. Moments use 0..2, pressures 0..3 and graphs
    ''' 0..4. ReadValuesFromEnvironment derives them from drawing flags, and
    ''' AssignValuesToEnvironment turns them back into flags.
    ''' </summary>
    Private local_momentDiagramsIndex As Integer
    Private local_pressureDiagramsIndex As Integer
    Private local_graphsIndex As Integer

    Private local_StructuralCodeIndex As Integer
    Private local_SteelDesignCodeIndex As Integer
    Private local_ConcreteDesignCodeIndex As Integer

    ''' <summary>
    ''' Support design code indices. AssignValuesToEnvironment copies the same value into every
    ''' design section, while ReadValuesFromEnvironment takes them only from the current section.
    ''' </summary>
    Private local_ConcCodeALL As Integer
    Private local_ConcCodeULT As Integer
    Private local_SteelCodeALL As Integer
    Private local_SteelCodeULT As Integer

    Private local_ParatieFolder As String

    ''' <summary>
    ''' Loads preferences into the running program. Defaults are set first, each element found in
    ''' the file overrides its field, and the result is always pushed to the environment and to P3,
    ''' even when the file is missing or unreadable. UpdateUnitsB decides whether the stored unit
    ''' system is applied to the project.
    ''' </summary>
    Public Sub ReadSettingsFromFile(ByVal UpdateUnitsB As Boolean, ByRef P3 As Project3D_Deep)
        ' Resetting first means any element missing from the file, or the whole file, leaves that
        ' setting at its default rather than at whatever an earlier call left behind.
        SetDefaultValues()
        If IO.File.Exists(settingsPath) Then
            Dim xdoc As New XmlDocument
            ' A load error is shown to the user but not rethrown, so execution continues to the
            ' content check below.
            Try
                xdoc.Load(settingsPath)
            Catch ex As Exception
                MessageBox.Show("Error retrieving settings. Using default", "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try

            ' If loading left the document empty, all parsing is skipped and only the defaults are
            ' assigned to the environment.
            If Not xdoc.InnerXml = "" Then

                Dim currentXMLnode As XmlElement

                ' GetElementsByTagName searches the whole document, not only the parent group, and
                ' only the first match is used. Element names must therefore stay unique across
                ' the file, or one group's value would be read for another's.
                If xdoc.GetElementsByTagName("defaultLogo").Count > 0 Then
                    currentXMLnode = DirectCast(xdoc.GetElementsByTagName("defaultLogo")(0), XmlElement)
                    local_DefaultLogoFile = currentXMLnode.InnerText
                End If
                If xdoc.GetElementsByTagName("company").Count > 0 Then
                    currentXMLnode = DirectCast(xdoc.GetElementsByTagName("company")(0), XmlElement)
                    local_DefaultCompany = currentXMLnode.InnerText
                End If

                If xdoc.GetElementsByTagName("engineer").Count > 0 Then
                    currentXMLnode = DirectCast(xdoc.GetElementsByTagName("engineer")(0), XmlElement)
                    local_DefaultEngineer = currentXMLnode.InnerText
                End If
                If xdoc.GetElementsByTagName("language").Count > 0 Then
                    currentXMLnode = DirectCast(xdoc.GetElementsByTagName("language")(0), XmlElement)
                    ' Text that is not an integer falls back to language 0, the same value
                    ' SetDefaultValues uses.
                    Try
                        local_LangNumber = Convert.ToInt32(currentXMLnode.InnerXml)
                    Catch ex As FormatException
                        local_LangNumber = 0
                    End Try
                End If
                If xdoc.GetElementsByTagName("units").Count > 0 Then
                    currentXMLnode = DirectCast(xdoc.GetElementsByTagName("units")(0), XmlElement)
                    ' A FormatException falls back to unit system 1, matching the default.
                    Try
                        local_UnitSystem = Convert.ToInt32(currentXMLnode.InnerXml)
                    Catch ex As FormatException
                        local_UnitSystem = 1
                    End Try
                End If

                ' The two attributes are optional and independent. A missing "enable" or
                ' "location" keeps that field's default while the other is still read.
                If xdoc.GetElementsByTagName("work_folder").Count > 0 Then
                    currentXMLnode = DirectCast(xdoc.GetElementsByTagName("work_folder")(0), XmlElement)
                    If Not currentXMLnode.Attributes("enable") Is Nothing Then
                        local_UseWorkDirectory = Convert.ToBoolean(currentXMLnode.Attributes("enable").Value)
                    End If
                    If Not currentXMLnode.Attributes("location") Is Nothing Then
                        local_WorkDirectory = currentXMLnode.Attributes("location").Value
                    End If
                End If
                If xdoc.GetElementsByTagName("autosave").Count > 0 Then
                    currentXMLnode = DirectCast(xdoc.GetElementsByTagName("autosave")(0), XmlElement)
                    If Not currentXMLnode.Attributes("enable") Is Nothing Then
                        local_Autosave = Convert.ToBoolean(currentXMLnode.Attributes("enable").Value)
                    End If
                    ' This conversion has no handler around it, so a "minutes" value that is not
                    ' an integer raises an exception to the caller.
                    If Not currentXMLnode.Attributes("minutes") Is Nothing Then
                        local_AutoSaveTime = Convert.ToInt32(currentXMLnode.Attributes("minutes").Value)
                    End If
                End If

                ' Each font element may carry family, size and bold attributes. Every attribute
                ' left out keeps the matching property of the current font, which SetDefaultValues
                ' has just reset.
                If xdoc.GetElementsByTagName("small_font").Count > 0 Then
                    currentXMLnode = DirectCast(xdoc.GetElementsByTagName("small_font")(0), XmlElement)

                    Dim myFamily$ = local_MyFontSmall.FontFamily.ToString
                    Dim mySize! = local_MyFontSmall.Size
                    Dim myBold As Boolean = local_MyFontSmall.Bold

                    If Not currentXMLnode.Attributes("family") Is Nothing Then
                        myFamily = currentXMLnode.Attributes("family").Value.ToString
                    End If
                    If Not currentXMLnode.Attributes("size") Is Nothing Then
                        ' Sizes are stored with "." as the decimal point. Before CSng parses the
                        ' text in the current culture, the point is swapped for that culture's
                        ' separator. For example, under a comma culture "7.5" becomes "7,5" and
                        ' parses as 7.5.
                        mySize = CSng(currentXMLnode.Attributes("size").Value.Replace(".", Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator))
                    End If
                    If Not currentXMLnode.Attributes("bold") Is Nothing Then
                        myBold = Convert.ToBoolean(currentXMLnode.Attributes("bold").Value)
                    End If
                    ' Only bold or regular style is rebuilt. Any other style of the current font
                    ' is not carried into the new one.
                    If myBold = True Then
                        local_MyFontSmall = New Drawing.Font(myFamily, mySize, FontStyle.Bold)
                    Else
                        local_MyFontSmall = New Drawing.Font(myFamily, mySize, FontStyle.Regular)
                    End If
                End If

                ' Follows the same attribute and fallback rules as the small font.
                If xdoc.GetElementsByTagName("medium_font").Count > 0 Then
                    currentXMLnode = DirectCast(xdoc.GetElementsByTagName("medium_font")(0), XmlElement)

                    Dim myFamily$ = local_MyFontMedium.FontFamily.ToString
                    Dim mySize! = local_MyFontMedium.Size
                    Dim myBold As Boolean = local_MyFontMedium.Bold


                    If Not currentXMLnode.Attributes("family") Is Nothing Then
                        myFamily = currentXMLnode.Attributes("family").Value.ToString
                    End If
                    If Not currentXMLnode.Attributes("size") Is Nothing Then
                        mySize = CSng(currentXMLnode.Attributes("size").Value.Replace(".", Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator))
                    End If
                    If Not currentXMLnode.Attributes("bold") Is Nothing Then
                        myBold = Convert.ToBoolean(currentXMLnode.Attributes("bold").Value)
                    End If
                    If myBold = True Then
                        local_MyFontMedium = New Drawing.Font(myFamily, mySize, FontStyle.Bold)
                    Else
                        local_MyFontMedium = New Drawing.Font(myFamily, mySize, FontStyle.Regular)
                    End If

                End If

                ' Follows the same attribute and fallback rules as the small font.
                If xdoc.GetElementsByTagName("large_font").Count > 0 Then
                    currentXMLnode = DirectCast(xdoc.GetElementsByTagName("large_font")(0), XmlElement)
                    Dim myFamily$ = local_MyFontLarge.FontFamily.ToString
                    Dim mySize! = local_MyFontLarge.Size
                    Dim myBold As Boolean = local_MyFontLarge.Bold

                    If Not currentXMLnode.Attributes("family") Is Nothing Then
                        myFamily = currentXMLnode.Attributes("family").Value.ToString
                    End If
                    If Not currentXMLnode.Attributes("size") Is Nothing Then
                        mySize = CSng(currentXMLnode.Attributes("size").Value.Replace(".", Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator))
                    End If
                    If Not currentXMLnode.Attributes("bold") Is Nothing Then
                        myBold = Convert.ToBoolean(currentXMLnode.Attributes("bold").Value)
                    End If
                    If myBold = True Then
                        local_MyFontLarge = New Drawing.Font(myFamily, mySize, FontStyle.Bold)
                    Else
                        local_MyFontLarge = New Drawing.Font(myFamily, mySize, FontStyle.Regular)
                    End If
                End If

                ' View flags are read from a "checked" attribute holding "True" or "False", as
                ' written by Boolean.ToString. Convert.ToBoolean accepts either case.
                If xdoc.GetElementsByTagName("axis").Count > 0 Then
                    currentXMLnode = DirectCast(xdoc.GetElementsByTagName("axis")(0), XmlElement)
                    If Not currentXMLnode.Attributes("checked") Is Nothing Then
                        local_ShowAxes = Convert.ToBoolean(currentXMLnode.Attributes("checked").Value)
                    End If
                End If
                If xdoc.GetElementsByTagName("soil_info").Count > 0 Then
                    currentXMLnode = DirectCast(xdoc.GetElementsByTagName("soil_info")(0), XmlElement)
                    If Not currentXMLnode.Attributes("checked") Is Nothing Then
                        local_Show_Soil_CF = Convert.ToBoolean(currentXMLnode.Attributes("checked").Value)
                    End If
                End If
                ' The boring option is an integer kept in a "checked" attribute, not a Boolean.
                If xdoc.GetElementsByTagName("borings").Count > 0 Then
                    currentXMLnode = DirectCast(xdoc.GetElementsByTagName("borings")(0), XmlElement)
                    If Not currentXMLnode.Attributes("checked") Is Nothing Then
                        Try
                            ' Any conversion error, not only a format error, falls back to 1.
                            local_ShowBoringOnSide = Convert.ToInt32(currentXMLnode.Attributes("checked").Value)
                        Catch ex As Exception
                            local_ShowBoringOnSide = 1
                        End Try
                    End If
                End If
                If xdoc.GetElementsByTagName("ka_kp").Count > 0 Then
                    currentXMLnode = DirectCast(xdoc.GetElementsByTagName("ka_kp")(0), XmlElement)
                    If Not currentXMLnode.Attributes("checked") Is Nothing Then
                        local_Show_KpKaValues = Convert.ToBoolean(currentXMLnode.Attributes("checked").Value)
                    End If
                End If
                If xdoc.GetElementsByTagName("assumptions").Count > 0 Then
                    currentXMLnode = DirectCast(xdoc.GetElementsByTagName("assumptions")(0), XmlElement)
                    If Not currentXMLnode.Attributes("checked") Is Nothing Then
                        local_Show_Assumptions = Convert.ToBoolean(currentXMLnode.Attributes("checked").Value)
                    End If
                End If
                If xdoc.GetElementsByTagName("summary").Count > 0 Then
                    currentXMLnode = DirectCast(xdoc.GetElementsByTagName("summary")(0), XmlElement)
                    If Not currentXMLnode.Attributes("checked") Is Nothing Then
                        local_Show_AnalysisSummary = Convert.ToBoolean(currentXMLnode.Attributes("checked").Value)
                    End If
                End If
                ' The results-view codes are the element's text. No handler surrounds these
                ' integer conversions, so malformed text raises an exception to the caller.
                If xdoc.GetElementsByTagName("moments").Count > 0 Then
                    currentXMLnode = DirectCast(xdoc.GetElementsByTagName("moments")(0), XmlElement)
                    local_momentDiagramsIndex = Convert.ToInt32(currentXMLnode.InnerXml)
                End If
                If xdoc.GetElementsByTagName("pressures").Count > 0 Then
                    currentXMLnode = DirectCast(xdoc.GetElementsByTagName("pressures")(0), XmlElement)
                    local_pressureDiagramsIndex = Convert.ToInt32(currentXMLnode.InnerXml)
                End If
                If xdoc.GetElementsByTagName("graphs").Count > 0 Then
                    currentXMLnode = DirectCast(xdoc.GetElementsByTagName("graphs")(0), XmlElement)
                    local_graphsIndex = Convert.ToInt32(currentXMLnode.InnerXml)
                End If
                ' The soil-property flags follow the same "checked" attribute pattern as the view
                ' options. A missing attribute keeps the default of True.
                If xdoc.GetElementsByTagName("paratie_wall_friction").Count > 0 Then
                    currentXMLnode = DirectCast(xdoc.GetElementsByTagName("paratie_wall_friction")(0), XmlElement)
                    If Not currentXMLnode.Attributes("checked") Is Nothing Then
                        local_EnableWallFrictionAdjust = Convert.ToBoolean(currentXMLnode.Attributes("checked").Value)
                    End If
                End If
                If xdoc.GetElementsByTagName("paratie_slope_angles").Count > 0 Then
                    currentXMLnode = DirectCast(xdoc.GetElementsByTagName("paratie_slope_angles")(0), XmlElement)
                    If Not currentXMLnode.Attributes("checked") Is Nothing Then
                        local_EnableSlopeAngleAdjust = Convert.ToBoolean(currentXMLnode.Attributes("checked").Value)
                    End If
                End If
                If xdoc.GetElementsByTagName("eq_kp").Count > 0 Then
                    currentXMLnode = DirectCast(xdoc.GetElementsByTagName("eq_kp")(0), XmlElement)
                    If Not currentXMLnode.Attributes("checked") Is Nothing Then
                        local_EnableEqKpChanges = Convert.ToBoolean(currentXMLnode.Attributes("checked").Value)
                    End If
                End If
                If xdoc.GetElementsByTagName("auto_ko").Count > 0 Then
                    currentXMLnode = DirectCast(xdoc.GetElementsByTagName("auto_ko")(0), XmlElement)
                    If Not currentXMLnode.Attributes("checked") Is Nothing Then
                        local_Auto_SoikKo_Paratie = Convert.ToBoolean(currentXMLnode.Attributes("checked").Value)
                    End If
                End If
                ' Read from element text, unlike its Boolean neighbours in the same group, which
                ' use attributes.
                If xdoc.GetElementsByTagName("size_standard").Count > 0 Then
                    currentXMLnode = DirectCast(xdoc.GetElementsByTagName("size_standard")(0), XmlElement)
                    local_SizeStandard = Convert.ToInt32(currentXMLnode.InnerXml)
                End If
                If xdoc.GetElementsByTagName("metric_steel_database").Count > 0 Then
                    currentXMLnode = DirectCast(xdoc.GetElementsByTagName("metric_steel_database")(0), XmlElement)
                    If Not currentXMLnode.Attributes("checked") Is Nothing Then
                        local_ReadMetricSteelMemberDatabase = Convert.ToBoolean(currentXMLnode.Attributes("checked").Value)
                    End If
                End If
                ' The "enable" and "index" attributes are read independently, so either one may be
                ' missing without affecting the other.
                If xdoc.GetElementsByTagName("code").Count > 0 Then
                    currentXMLnode = DirectCast(xdoc.GetElementsByTagName("code")(0), XmlElement)
                    If Not currentXMLnode.Attributes("enable") Is Nothing Then
                        local_UseCodeMode = Convert.ToBoolean(currentXMLnode.Attributes("enable").Value)
                    End If
                    If Not currentXMLnode.Attributes("index") Is Nothing Then
                        local_CodeModeIndex = Convert.ToInt32(currentXMLnode.Attributes("index").Value)
                    End If
                End If
                ' These design code indices are plain integer text under the "design" group.
                If xdoc.GetElementsByTagName("structural").Count > 0 Then
                    currentXMLnode = DirectCast(xdoc.GetElementsByTagName("structural")(0), XmlElement)
                    local_StructuralCodeIndex = Convert.ToInt32(currentXMLnode.InnerXml)
                End If
                If xdoc.GetElementsByTagName("steel").Count > 0 Then
                    currentXMLnode = DirectCast(xdoc.GetElementsByTagName("steel")(0), XmlElement)
                    local_SteelDesignCodeIndex = Convert.ToInt32(currentXMLnode.InnerXml)
                End If
                If xdoc.GetElementsByTagName("concrete").Count > 0 Then
                    currentXMLnode = DirectCast(xdoc.GetElementsByTagName("concrete")(0), XmlElement)
                    local_ConcreteDesignCodeIndex = Convert.ToInt32(currentXMLnode.InnerXml)
                End If
                ' The ALL and ULT support code indices are read one element each. Like the other
                ' text-based integers, they have no handler around the conversion.
                If xdoc.GetElementsByTagName("steelCodeALL").Count > 0 Then
                    currentXMLnode = DirectCast(xdoc.GetElementsByTagName("steelCodeALL")(0), XmlElement)
                    local_SteelCodeALL = Convert.ToInt32(currentXMLnode.InnerXml)
                End If
                If xdoc.GetElementsByTagName("steelCodeULT").Count > 0 Then
                    currentXMLnode = DirectCast(xdoc.GetElementsByTagName("steelCodeULT")(0), XmlElement)
                    local_SteelCodeULT = Convert.ToInt32(currentXMLnode.InnerXml)
                End If
                If xdoc.GetElementsByTagName("concCodeALL").Count > 0 Then
                    currentXMLnode = DirectCast(xdoc.GetElementsByTagName("concCodeALL")(0), XmlElement)
                    local_ConcCodeALL = Convert.ToInt32(currentXMLnode.InnerXml)
                End If
                If xdoc.GetElementsByTagName("concCodeULT").Count > 0 Then
                    currentXMLnode = DirectCast(xdoc.GetElementsByTagName("concCodeULT")(0), XmlElement)
                    local_ConcCodeULT = Convert.ToInt32(currentXMLnode.InnerXml)
                End If

                ' This matches only the "location" element under "paratie". The work folder's
                ' "location" is an attribute, and GetElementsByTagName does not return attributes.
                If xdoc.GetElementsByTagName("location").Count > 0 Then
                    currentXMLnode = DirectCast(xdoc.GetElementsByTagName("location")(0), XmlElement)
                    local_ParatieFolder = currentXMLnode.InnerText
                End If

            End If

        End If
        ' Runs whether or not the file existed or loaded, so the environment always ends up with
        ' either file values or defaults.
        AssignValuesToEnvironment(UpdateUnitsB, P3)
    End Sub

    ''' <summary>
    ''' Saves the current preferences. It first snapshots the globals and the current design section
    ''' into the staging fields, then rebuilds the whole XML document from scratch and overwrites
    ''' the settings file. The read side looks elements up by tag name only, so the grouping built
    ''' here has no effect on reading.
    ''' </summary>
    Public Sub WriteSettingsToFile(ByRef P3 As Project3D_Deep)

        ' Must run before any node is built, since every value written below comes from the
        ' staging fields it fills.
        ReadValuesFromEnvironment(P3)
        Dim xdoc As New XmlDocument()
        Dim xmldecl As XmlNode
        ' Declares the document as XML 1.0 in UTF-8, with no standalone attribute.
        xmldecl = xdoc.CreateXmlDeclaration("1.0", "utf-8", Nothing)
        xdoc.AppendChild(xmldecl)
        ' The root "settings" element holds the groups general, fonts, view_options, view_results,
        ' soil_properties, design and paratie, in that order.
        Dim SettingsNode = xdoc.CreateElement("settings")
        xdoc.AppendChild(SettingsNode)
        Dim GeneralNode = xdoc.CreateElement("general")
        SettingsNode.AppendChild(GeneralNode)
        Dim LogoNode = xdoc.CreateElement("defaultLogo")
        ' Free text such as the logo path, company and engineer is set through InnerText, so
        ' characters like "&" or "<" are escaped on save.
        LogoNode.InnerText = local_DefaultLogoFile
        GeneralNode.AppendChild(LogoNode)
        Dim CompanyNode = xdoc.CreateElement("company")
        CompanyNode.InnerText = local_DefaultCompany
        GeneralNode.AppendChild(CompanyNode)
        Dim EngineerNode = xdoc.CreateElement("engineer")
        EngineerNode.InnerText = local_DefaultEngineer
        GeneralNode.AppendChild(EngineerNode)
        Dim languageNode = xdoc.CreateElement("language")
        ' Numeric values go through InnerXml. This works because a number's text holds no markup
        ' characters. Free text assigned this way would be parsed as XML instead.
        languageNode.InnerXml = local_LangNumber.ToString
        GeneralNode.AppendChild(languageNode)
        Dim unitsnode = xdoc.CreateElement("units")
        unitsnode.InnerXml = local_UnitSystem.ToString
        GeneralNode.AppendChild(unitsnode)
        ' The work folder is written as two attributes, the enable flag as "True" or "False" and
        ' the location as a path string.
        Dim workfolderNode = xdoc.CreateElement("work_folder")
        Dim attWorkFolderEnable As XmlAttribute = xdoc.CreateAttribute("enable")
        attWorkFolderEnable.Value = local_UseWorkDirectory.ToString
        Dim attWorkFolderLoc As XmlAttribute = xdoc.CreateAttribute("location")
        attWorkFolderLoc.Value = local_WorkDirectory
        workfolderNode.Attributes.Append(attWorkFolderEnable)
        workfolderNode.Attributes.Append(attWorkFolderLoc)
        GeneralNode.AppendChild(workfolderNode)

        ' Autosave stores its enable flag and interval in minutes as attributes, matching the
        ' attributes the reader checks.
        Dim autsaveNode = xdoc.CreateElement("autosave")
        Dim attAutoSaveEnable As XmlAttribute = xdoc.CreateAttribute("enable")
        attAutoSaveEnable.Value = local_Autosave.ToString
        Dim attAutoSaveMinutes As XmlAttribute = xdoc.CreateAttribute("minutes")
        attAutoSaveMinutes.Value = local_AutoSaveTime.ToString
        autsaveNode.Attributes.Append(attAutoSaveEnable)
        autsaveNode.Attributes.Append(attAutoSaveMinutes)
        GeneralNode.AppendChild(autsaveNode)

        Dim FontsNode = xdoc.CreateElement("fonts")
        SettingsNode.AppendChild(FontsNode)

        Dim smallFontNode = xdoc.CreateElement("small_font")
        Dim attSmallFamily As XmlAttribute = xdoc.CreateAttribute("family")
        ' Only the family name is saved. The reader passes it back to the Font constructor that
        ' takes a family name string.
        attSmallFamily.Value = local_MyFontSmall.FontFamily.Name.ToString
        smallFontNode.Attributes.Append(attSmallFamily)
        Dim attSmallSize As XmlAttribute = xdoc.CreateAttribute("size")
        ' The culture's decimal separator is replaced with "." so the file reads the same under
        ' any culture. For example, 7.5 formatted as "7,5" is stored as "7.5".
        attSmallSize.Value = local_MyFontSmall.Size.ToString.Replace(Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator, ".")
        smallFontNode.Attributes.Append(attSmallSize)
        ' The bold attribute is written only for bold fonts. When it is absent, the reader keeps
        ' the current font's boldness, which is regular after SetDefaultValues, so regular fonts
        ' still round-trip.
        If local_MyFontSmall.Bold = True Then
            Dim attFontSize As XmlAttribute = xdoc.CreateAttribute("bold")
            attFontSize.Value = CStr(True)
            smallFontNode.Attributes.Append(attFontSize)
        End If
        FontsNode.AppendChild(smallFontNode)

        Dim mediumFontNode = xdoc.CreateElement("medium_font")
        ' The attribute variables are reused, but each CreateAttribute call returns a new
        ' attribute, so the small, medium and large elements share no attribute objects.
        attSmallFamily = xdoc.CreateAttribute("family")
        attSmallFamily.Value = local_MyFontMedium.FontFamily.Name.ToString
        mediumFontNode.Attributes.Append(attSmallFamily)
        attSmallSize = xdoc.CreateAttribute("size")
        attSmallSize.Value = local_MyFontMedium.Size.ToString.Replace(Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator, ".")
        mediumFontNode.Attributes.Append(attSmallSize)
        If local_MyFontMedium.Bold = True Then
            Dim attFontSize As XmlAttribute = xdoc.CreateAttribute("bold")
            attFontSize.Value = CStr(True)
            mediumFontNode.Attributes.Append(attFontSize)
        End If
        FontsNode.AppendChild(mediumFontNode)

        Dim LargeFontNode = xdoc.CreateElement("large_font")
        attSmallFamily = xdoc.CreateAttribute("family")
        attSmallFamily.Value = local_MyFontLarge.FontFamily.Name.ToString
        LargeFontNode.Attributes.Append(attSmallFamily)
        attSmallSize = xdoc.CreateAttribute("size")
        attSmallSize.Value = local_MyFontLarge.Size.ToString.Replace(Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator, ".")
        LargeFontNode.Attributes.Append(attSmallSize)
        If local_MyFontLarge.Bold = True Then
            Dim attFontSize As XmlAttribute = xdoc.CreateAttribute("bold")
            attFontSize.Value = CStr(True)
            LargeFontNode.Attributes.Append(attFontSize)
        End If

        FontsNode.AppendChild(LargeFontNode)

        ' Each view option becomes an empty element with one "checked" attribute, which is the
        ' shape the reader expects.
        Dim ViewOptoinsNode = xdoc.CreateElement("view_options")
        SettingsNode.AppendChild(ViewOptoinsNode)
        Dim axisNode = xdoc.CreateElement("axis")
        Dim attAxis As XmlAttribute = xdoc.CreateAttribute("checked")
        attAxis.Value = local_ShowAxes.ToString
        axisNode.Attributes.Append(attAxis)
        ViewOptoinsNode.AppendChild(axisNode)
        Dim soilInfoNode = xdoc.CreateElement("soil_info")
        Dim attsInfo As XmlAttribute = xdoc.CreateAttribute("checked")
        attsInfo.Value = local_Show_Soil_CF.ToString
        soilInfoNode.Attributes.Append(attsInfo)
        ViewOptoinsNode.AppendChild(soilInfoNode)
        Dim boringNode = xdoc.CreateElement("borings")
        Dim attBoring As XmlAttribute = xdoc.CreateAttribute("checked")
        ' Written as the integer's text, matching the integer conversion on the read side.
        attBoring.Value = local_ShowBoringOnSide.ToString
        boringNode.Attributes.Append(attBoring)
        ViewOptoinsNode.AppendChild(boringNode)
        Dim KaKpValuesNode = xdoc.CreateElement("ka_kp")
        Dim attkakpValues As XmlAttribute = xdoc.CreateAttribute("checked")
        attkakpValues.Value = local_Show_KpKaValues.ToString
        KaKpValuesNode.Attributes.Append(attkakpValues)
        ViewOptoinsNode.AppendChild(KaKpValuesNode)
        Dim AssumptionsNode = xdoc.CreateElement("assumptions")
        Dim attAssumptions As XmlAttribute = xdoc.CreateAttribute("checked")
        attAssumptions.Value = local_Show_Assumptions.ToString
        AssumptionsNode.Attributes.Append(attAssumptions)
        ViewOptoinsNode.AppendChild(AssumptionsNode)
        Dim summaryNode = xdoc.CreateElement("summary")
        Dim attAnalysisSummary As XmlAttribute = xdoc.CreateAttribute("checked")
        attAnalysisSummary.Value = local_Show_AnalysisSummary.ToString
        summaryNode.Attributes.Append(attAnalysisSummary)
        ViewOptoinsNode.AppendChild(summaryNode)

        ' Holds the three results-view codes that ReadValuesFromEnvironment derived from the
        ' drawing settings and stack types.
        Dim ViewResultsNode = xdoc.CreateElement("view_results")
        SettingsNode.AppendChild(ViewResultsNode)

        Dim momentsNode = xdoc.CreateElement("moments")
        momentsNode.InnerXml = local_momentDiagramsIndex.ToString
        ViewResultsNode.AppendChild(momentsNode)
        Dim pressuresnode = xdoc.CreateElement("pressures")
        pressuresnode.InnerXml = local_pressureDiagramsIndex.ToString
        ViewResultsNode.AppendChild(pressuresnode)
        Dim graphsNode = xdoc.CreateElement("graphs")
        graphsNode.InnerXml = local_graphsIndex.ToString
        ViewResultsNode.AppendChild(graphsNode)

        ' This group also carries the size standard and the metric steel database flag alongside
        ' the wall friction, slope angle, Kp and Ko options.
        Dim soilpropertiesNode = xdoc.CreateElement("soil_properties")
        SettingsNode.AppendChild(soilpropertiesNode)

        Dim paratieWallFrictionnode = xdoc.CreateElement("paratie_wall_friction")
        Dim attParatieWallFriction As XmlAttribute = xdoc.CreateAttribute("checked")
        attParatieWallFriction.Value = local_EnableWallFrictionAdjust.ToString
        paratieWallFrictionnode.Attributes.Append(attParatieWallFriction)
        soilpropertiesNode.AppendChild(paratieWallFrictionnode)
        Dim paratieSlopeAnglenode = xdoc.CreateElement("paratie_slope_angles")
        Dim attParatieSlopeAngle As XmlAttribute = xdoc.CreateAttribute("checked")
        attParatieSlopeAngle.Value = local_EnableSlopeAngleAdjust.ToString
        paratieSlopeAnglenode.Attributes.Append(attParatieSlopeAngle)
        soilpropertiesNode.AppendChild(paratieSlopeAnglenode)
        Dim eqKPNode = xdoc.CreateElement("eq_kp")
        Dim attqEqKP As XmlAttribute = xdoc.CreateAttribute("checked")
        attqEqKP.Value = local_EnableEqKpChanges.ToString
        eqKPNode.Attributes.Append(attqEqKP)
        soilpropertiesNode.AppendChild(eqKPNode)
        Dim autoKoNode = xdoc.CreateElement("auto_ko")
        Dim attAUtoko As XmlAttribute = xdoc.CreateAttribute("checked")
        attAUtoko.Value = local_Auto_SoikKo_Paratie.ToString
        autoKoNode.Attributes.Append(attAUtoko)
        soilpropertiesNode.AppendChild(autoKoNode)
        Dim sizeStandardnode = xdoc.CreateElement("size_standard")
        sizeStandardnode.InnerXml = local_SizeStandard.ToString
        soilpropertiesNode.AppendChild(sizeStandardnode)
        Dim metricSteelDatabase = xdoc.CreateElement("metric_steel_database")
        Dim attReadMetric As XmlAttribute = xdoc.CreateAttribute("checked")
        attReadMetric.Value = local_ReadMetricSteelMemberDatabase.ToString
        metricSteelDatabase.Attributes.Append(attReadMetric)
        soilpropertiesNode.AppendChild(metricSteelDatabase)

        ' The code element keeps its enable flag and index as attributes. The remaining design
        ' indices are element text.
        Dim DesignNode = xdoc.CreateElement("design")
        SettingsNode.AppendChild(DesignNode)
        Dim codeNode = xdoc.CreateElement("code")
        Dim attUseCode As XmlAttribute = xdoc.CreateAttribute("enable")
        attUseCode.Value = local_UseCodeMode.ToString
        codeNode.Attributes.Append(attUseCode)
        Dim attCodeIndex As XmlAttribute = xdoc.CreateAttribute("index")
        attCodeIndex.Value = local_CodeModeIndex.ToString
        codeNode.Attributes.Append(attCodeIndex)
        DesignNode.AppendChild(codeNode)
        Dim structuralNode = xdoc.CreateElement("structural")
        structuralNode.InnerXml = local_StructuralCodeIndex.ToString
        DesignNode.AppendChild(structuralNode)
        Dim steelNode = xdoc.CreateElement("steel")
        steelNode.InnerXml = local_SteelDesignCodeIndex.ToString
        DesignNode.AppendChild(steelNode)
        Dim concreteNode = xdoc.CreateElement("concrete")
        concreteNode.InnerXml = local_ConcreteDesignCodeIndex.ToString
        DesignNode.AppendChild(concreteNode)
        Dim steelALLNode = xdoc.CreateElement("steelCodeALL")
        steelALLNode.InnerXml = local_SteelCodeALL.ToString
        DesignNode.AppendChild(steelALLNode)
        Dim SteelULTNode = xdoc.CreateElement("steelCodeULT")
        SteelULTNode.InnerXml = local_SteelCodeULT.ToString
        DesignNode.AppendChild(SteelULTNode)
        Dim ConcALLNode = xdoc.CreateElement("concCodeALL")
        ConcALLNode.InnerXml = local_ConcCodeALL.ToString
        DesignNode.AppendChild(ConcALLNode)
        Dim ConcULTNode = xdoc.CreateElement("concCodeULT")
        ConcULTNode.InnerXml = local_ConcCodeULT.ToString
        DesignNode.AppendChild(ConcULTNode)

        Dim ParatieNode = xdoc.CreateElement("paratie")
        SettingsNode.AppendChild(ParatieNode)
        Dim ParatieLocationNode = xdoc.CreateElement("location")
        ' Always holds PARATIE_FOLDER_LEG, because ReadValuesFromEnvironment sets that constant
        ' just before saving.
        ParatieLocationNode.InnerText = local_ParatieFolder
        ParatieNode.AppendChild(ParatieLocationNode)
        ' Save errors are caught and reported to the user with a message.
        Try
            ' Save replaces the whole file, so any element not built above is dropped from it.
            xdoc.Save(settingsPath)
        Catch ex As Exception
            MessageBox.Show("Error saving settings: " & ex.Message, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    ''' <summary>
    ''' Gives every staging field its starting value, including the three fonts.
    ''' ReadSettingsFromFile calls it first so that anything the file lacks falls back to these
    ''' values.
    ''' </summary>
    Private Sub SetDefaultValues()
        local_DefaultLogoFile = "logoDefault.jpg"
        ' Company and engineer default to a single space rather than an empty string.
        local_DefaultCompany = " "
        local_DefaultEngineer = " "
        local_LangNumber = 0
        local_UnitSystem = 1

        local_Autosave = False
        ' The autosave interval is in minutes, matching the "minutes" attribute.
        local_AutoSaveTime = 5

        local_Auto_SoikKo_Paratie = True
        local_UseCodeMode = False
        local_CodeModeIndex = 2
        local_StackDiagramsTypeL = 0
        local_StackDiagramsTypeR = 0
        local_SizeStandard = 1

        local_Show_AnalysisSummary = True
        local_ShowAxes = True
        local_Show_KpKaValues = True
        local_Show_Soil_CF = True
        ' Uses the BoringShow_OnSide constant, while a failed parse in ReadSettingsFromFile falls
        ' back to the literal 1.
        local_ShowBoringOnSide = BoringShow_OnSide
        local_Show_Assumptions = True

        ' New Font objects are created on every call rather than reusing the instances made by the
        ' field initializers.
        local_MyFontSmall = New Drawing.Font(System.Drawing.FontFamily.GenericSansSerif, 7.0!, FontStyle.Regular)
        local_MyFontMedium = New Drawing.Font(System.Drawing.FontFamily.GenericSansSerif, 8.0!, FontStyle.Regular)
        local_MyFontLarge = New Drawing.Font(System.Drawing.FontFamily.GenericSansSerif, 10.0!, FontStyle.Regular)

        local_EnableWallFrictionAdjust = True
        local_EnableSlopeAngleAdjust = True
        local_EnableEqKpChanges = True
        local_ReadMetricSteelMemberDatabase = True
        ' The work directory is enabled by default, with an empty location until the file or the
        ' user supplies one.
        local_UseWorkDirectory = True
        local_WorkDirectory = ""

        local_CustomType = 1
        local_FillSeries = True
        local_ShowArrows = True

        ' Under the mappings in AssignValuesToEnvironment, index 1 means filled moment series with
        ' custom type 2, pressure series with arrows and no fill, and graphs with a left stack of
        ' -1 and a right stack of +1.
        local_momentDiagramsIndex = 1
        local_pressureDiagramsIndex = 1
        local_graphsIndex = 1

        local_StructuralCodeIndex = 1
        local_SteelDesignCodeIndex = 0
        local_ConcreteDesignCodeIndex = 0

        local_SteelCodeALL = 0
        local_SteelCodeULT = 2
        local_ConcCodeALL = 0
        local_ConcCodeULT = 0

        local_ParatieFolder = PARATIE_FOLDER_LEG

    End Sub

    ''' <summary>
    ''' Copies live state into the staging fields before saving. Section-specific values come only
    ''' from P3.DesignSections(nDesignSection), although AssignValuesToEnvironment later writes them
    ''' to every section. Drawing flags and stack types are condensed into the three results-view
    ''' codes.
    ''' </summary>
    Private Sub ReadValuesFromEnvironment(ByRef P3 As Project3D_Deep)
        local_DefaultLogoFile = FRM_Reports.defaultLogoFile
        local_DefaultCompany = DefaultCompany
        local_DefaultEngineer = DefaultEngineer
        local_LangNumber = CurrentLanguage.id
        local_UnitSystem = P3.GeneralInfo.UnitSystem

        local_Autosave = AutoSave
        local_AutoSaveTime = AutoSaveTime

        ' These section reads have no handler around them, so they need DesignSections to exist
        ' and nDesignSection to be a valid index.
        local_Auto_SoikKo_Paratie = P3.DesignSections(nDesignSection).Auto_SoikKo_Paratie
        local_UseCodeMode = UseCodeMode
        local_CodeModeIndex = CodeModeIndex
        local_StackDiagramsTypeL = P3.DesignSections(nDesignSection).StackDiagramsTypeL
        local_StackDiagramsTypeR = P3.DesignSections(nDesignSection).StackDiagramsTypeR
        local_SizeStandard = P3.DesignSections(nDesignSection).SizeStandard

        local_SteelCodeALL = P3.DesignSections(nDesignSection).MySupportSteelCodeALL
        local_SteelCodeULT = P3.DesignSections(nDesignSection).MySupportSteelCodeULT
        local_ConcCodeALL = P3.DesignSections(nDesignSection).MySupportConcCodeALL
        local_ConcCodeULT = P3.DesignSections(nDesignSection).MySupportConcCodeULT

        local_ConcreteDesignCodeIndex = P3.DesignSections(nDesignSection).ConcCodeIndex
        local_SteelDesignCodeIndex = P3.DesignSections(nDesignSection).SteelCodeIndex

        local_Show_AnalysisSummary = Show_AnalysisSummary
        local_ShowAxes = ShowAxes
        local_Show_KpKaValues = Show_KpKaValues
        local_Show_Soil_CF = Show_Soil_CF
        local_ShowBoringOnSide = ShowBoringOnSide
        local_Show_Assumptions = Show_Assumptions

        ' Font is a reference type, so the staging fields point at the same Font objects the
        ' globals use.
        local_MyFontSmall = MyFontSmall
        local_MyFontMedium = MyFontMedium
        local_MyFontLarge = MyFontLarge

        local_EnableWallFrictionAdjust = EnableWallFrictionAdjust
        local_EnableSlopeAngleAdjust = EnableSlopeAngleAdjust
        local_EnableEqKpChanges = EnableEqKpChanges

        local_ReadMetricSteelMemberDatabase = ReadMetricSteelMemberDatabase
        local_UseWorkDirectory = UseWorkDirectory
        local_WorkDirectory = WorkDirectory

        Dim myIndex As Integer
        Dim myFill As Boolean
        Dim myArrows As Boolean

        ' Converts the custom type of drawing series 8 to the moments code: 0 gives 0, 2 gives 1
        ' and 3 gives 2. Any other type leaves the code at 0. If series 8 cannot be read, the
        ' exception is swallowed and local_momentDiagramsIndex keeps its earlier value.
        Try
            myIndex = 0
            local_CustomType = DrawResultsSettings(8).CustomType
            Select Case DrawResultsSettings(8).CustomType
                Case 0
                    myIndex = 0
                Case 2
                    myIndex = 1
                Case 3
                    myIndex = 2
            End Select
            local_momentDiagramsIndex = myIndex
        Catch ex As Exception

        End Try
        ' Series 0 stands for all pressure series, since AssignValuesToEnvironment gives them
        ' identical fill and arrow flags.
        Dim nIndex As Integer = 0
        local_FillSeries = DrawResultsSettings(nIndex).FillSeries
        local_ShowArrows = DrawResultsSettings(nIndex).ShowArrows

        Try
            nIndex = 0
            myFill = DrawResultsSettings(nIndex).FillSeries
            myArrows = DrawResultsSettings(nIndex).ShowArrows
        Catch ex As Exception

        End Try

        ' Combines the fill and arrow flags into the pressures code. Fill and arrows give 2, fill
        ' alone gives 3, arrows alone gives 1 and neither gives 0. If the read above failed, both
        ' flags stay False and the code is 0.
        myIndex = 0
        If myFill = True And myArrows = True Then
            myIndex = 2
        ElseIf myFill = True And myArrows = False Then
            myIndex = 3
        ElseIf myFill = False And myArrows = False Then
            myIndex = 0
        ElseIf myFill = False And myArrows = True Then
            myIndex = 1
        End If
        local_pressureDiagramsIndex = myIndex

        ' Turns the current section's stack pair into the graphs code. For example, left -1 with
        ' right 1 gives 1, and both 0 gives 4. A pair outside the four known combinations gives 0,
        ' which AssignValuesToEnvironment treats as leaving the sections' stack types alone.
        myIndex = 0
        Dim stackL As Integer
        Dim stackR As Integer
        Try
            stackL = P3.DesignSections(nDesignSection).StackDiagramsTypeL
            stackR = P3.DesignSections(nDesignSection).StackDiagramsTypeR
        Catch ex As Exception

        End Try
        If stackL = -1 And stackR = 1 Then
            myIndex = 1
        ElseIf stackL = -1 And stackR = -1 Then
            myIndex = 2
        ElseIf stackL = 1 And stackR = 1 Then
            myIndex = 3
        ElseIf stackL = 0 And stackR = 0 Then
            myIndex = 4
        End If
        local_graphsIndex = myIndex

        ' The Paratie folder is not taken from the environment. The constant is always written.
        local_ParatieFolder = PARATIE_FOLDER_LEG

    End Sub
    ''' <summary>
    ''' Pushes the staging fields into the globals, the drawing settings and P3. Company, engineer
    ''' and design codes are applied to every design section. Unit changes happen only when
    ''' UpdateUnitsB is True. The three results-view codes are expanded back into fill, arrow,
    ''' custom-type and stack settings.
    ''' </summary>
    Private Sub AssignValuesToEnvironment(ByVal UpdateUnitsB As Boolean, ByRef P3 As Project3D_Deep)
        FRM_Reports.defaultLogoFile = local_DefaultLogoFile
        DefaultCompany = local_DefaultCompany
        DefaultEngineer = local_DefaultEngineer
        LangNumber = local_LangNumber

        Dim myIndex As Integer
        ' The language object is looked up from the stored id, and both LangNumber and
        ' CurrentLanguage are updated.
        Dim NewLanguage As MOD_Localization.Lang.Language = MOD_Localization.Lang.GetLanguageById(local_LangNumber)
        CurrentLanguage = NewLanguage
        ' When UpdateUnitsB is False, the project and section unit systems are left as they are,
        ' and only company and engineer are copied.
        If UpdateUnitsB Then
            P3.GeneralInfo.UnitSystem = local_UnitSystem
        End If
        P3.GeneralInfo.Company = DefaultCompany
        P3.GeneralInfo.Engineer = DefaultEngineer
        If UpdateUnitsB Then
            ResetProjectInfo(P3.GeneralInfo, local_UnitSystem)
        End If
        AutoSave = local_Autosave
        AutoSaveTime = local_AutoSaveTime
        UseCodeMode = local_UseCodeMode
        CodeModeIndex = local_CodeModeIndex
        ' Sections are skipped when DesignSections is Nothing. Otherwise every section from 0 to
        ' the upper bound gets the same company, engineer and design code values.
        If Not P3.DesignSections Is Nothing Then
            For i = 0 To P3.DesignSections.GetUpperBound(0)
                P3.DesignSections(i).ProjectInfo.Company = DefaultCompany
                P3.DesignSections(i).ProjectInfo.Engineer = DefaultEngineer
                P3.DesignSections(i).MyInfo.Company = DefaultCompany
                P3.DesignSections(i).MyInfo.Engineer = DefaultEngineer
                If UpdateUnitsB Then
                    P3.DesignSections(i).ProjectInfo.UnitSystem = local_UnitSystem
                    P3.DesignSections(i).MyInfo.UnitSystem = local_UnitSystem
                    ResetProjectInfo(P3.DesignSections(i).ProjectInfo, local_UnitSystem)
                    ResetProjectInfo(P3.DesignSections(i).MyInfo, local_UnitSystem)
                End If
                ' The stack types set here are replaced again near the end of this method whenever
                ' local_graphsIndex is above 0.
                P3.DesignSections(i).Auto_SoikKo_Paratie = local_Auto_SoikKo_Paratie
                P3.DesignSections(i).StackDiagramsTypeL = local_StackDiagramsTypeL
                P3.DesignSections(i).StackDiagramsTypeR = local_StackDiagramsTypeR
                P3.DesignSections(i).MySupportConcCodeALL = local_ConcCodeALL
                P3.DesignSections(i).MySupportConcCodeULT = local_ConcCodeULT
                P3.DesignSections(i).MySupportSteelCodeALL = local_SteelCodeALL
                P3.DesignSections(i).MySupportSteelCodeULT = local_SteelCodeULT
                P3.DesignSections(i).ConcCodeIndex = local_ConcreteDesignCodeIndex
                P3.DesignSections(i).SteelCodeIndex = local_SteelDesignCodeIndex
            Next
        End If

        Show_AnalysisSummary = local_Show_AnalysisSummary
        ShowAxes = local_ShowAxes
        Show_KpKaValues = local_Show_KpKaValues
        Show_Soil_CF = local_Show_Soil_CF
        ShowBoringOnSide = local_ShowBoringOnSide
        Show_Assumptions = local_Show_Assumptions
        ' The globals receive the same Font objects held by the staging fields.
        MyFontSmall = local_MyFontSmall
        MyFontMedium = local_MyFontMedium
        MyFontLarge = local_MyFontLarge
        EnableWallFrictionAdjust = local_EnableWallFrictionAdjust
        EnableSlopeAngleAdjust = local_EnableSlopeAngleAdjust
        EnableEqKpChanges = local_EnableEqKpChanges
        ReadMetricSteelMemberDatabase = local_ReadMetricSteelMemberDatabase
        UseWorkDirectory = local_UseWorkDirectory
        WorkDirectory = local_WorkDirectory

        Dim customTypeMoments As Integer
        Dim FillB As Boolean
        Dim ShowArrowsB As Boolean
        Dim customTypeSetting As Integer


        ' Series 8 first gets the staged custom type. The moments mapping below overwrites it if
        ' it completes.
        customTypeSetting = local_CustomType
        DrawResultsSettings(8).CustomType = customTypeSetting

        Dim nIndex As Integer
        nIndex = 0
        ' These series 0 flags are overwritten shortly after by the pressures mapping.
        DrawResultsSettings(nIndex).FillSeries = local_FillSeries
        DrawResultsSettings(nIndex).ShowArrows = local_ShowArrows

        myIndex = local_momentDiagramsIndex
        Try
            'custpmtype
            Select Case myIndex
                Case 0
                    customTypeMoments = 0
                    FillB = False
                Case 1
                    customTypeMoments = 2
                    FillB = True
                Case 2
                    customTypeMoments = 3
                    FillB = True
            End Select
            nIndex = 8

            ' Moment series never show arrows, and each gets its own base colour, light green for
            ' 8 and dark cyan for 9.
            DrawResultsSettings(nIndex).FillSeries = FillB
            DrawResultsSettings(nIndex).ShowArrows = False
            DrawResultsSettings(nIndex).ArrowsPointOut = False
            DrawResultsSettings(nIndex).CustomType = customTypeMoments
            DrawResultsSettings(nIndex).MyFillBrush = New Drawing.SolidBrush(Drawing.Color.LightGreen)
            ' Keeps the colour's RGB but replaces its alpha with ShowTransparentLevel. For
            ' example, a level of 128 on light green gives ARGB 128, 144, 238, 144. FromArgb
            ' rejects an alpha outside 0..255.
            DrawResultsSettings(nIndex).MyFillBrush.Color = Drawing.Color.FromArgb(CInt(ShowTransparentLevel), DrawResultsSettings(nIndex).MyFillBrush.Color.R, DrawResultsSettings(nIndex).MyFillBrush.Color.G, DrawResultsSettings(nIndex).MyFillBrush.Color.B)
            DrawResultsSettings(nIndex).CustomType = customTypeMoments

            nIndex = 9
            DrawResultsSettings(nIndex).FillSeries = FillB
            DrawResultsSettings(nIndex).ShowArrows = False
            DrawResultsSettings(nIndex).ArrowsPointOut = False
            DrawResultsSettings(nIndex).CustomType = customTypeMoments
            DrawResultsSettings(nIndex).MyFillBrush = New Drawing.SolidBrush(Drawing.Color.DarkCyan)
            DrawResultsSettings(nIndex).MyFillBrush.Color = Drawing.Color.FromArgb(CInt(ShowTransparentLevel), DrawResultsSettings(nIndex).MyFillBrush.Color.R, DrawResultsSettings(nIndex).MyFillBrush.Color.G, DrawResultsSettings(nIndex).MyFillBrush.Color.B)
            DrawResultsSettings(nIndex).CustomType = customTypeMoments
            'custpmtype
        Catch ex As Exception

        End Try

        myIndex = local_pressureDiagramsIndex
        ' Expands the pressures code. 0 means no fill and no arrows, 1 arrows only, 2 both, and 3
        ' fill only. For an unknown code, ShowArrowsB stays False and FillB keeps the value the
        ' moments block gave it.
        Select Case myIndex
            Case 0
                FillB = False
                ShowArrowsB = False
            Case 1
                FillB = False
                ShowArrowsB = True
            Case 2
                FillB = True
                ShowArrowsB = True
            Case 3
                FillB = True
                ShowArrowsB = False
        End Select
        ' All pressure series use custom type 2, whatever the moments choice was.
        customTypeMoments = 2
        nIndex = 0
        ' Series 0, 1, 2, 6, 7 and 23 get the same fill and arrow flags and differ only in base
        ' colour. Each colour is given the same transparency as the moment series.
        DrawResultsSettings(nIndex).FillSeries = FillB
        DrawResultsSettings(nIndex).ShowArrows = ShowArrowsB
        DrawResultsSettings(nIndex).MyFillBrush = New Drawing.SolidBrush(Drawing.Color.Yellow)
        DrawResultsSettings(nIndex).MyFillBrush.Color = Drawing.Color.FromArgb(CInt(ShowTransparentLevel), DrawResultsSettings(nIndex).MyFillBrush.Color.R, DrawResultsSettings(nIndex).MyFillBrush.Color.G, DrawResultsSettings(nIndex).MyFillBrush.Color.B)
        DrawResultsSettings(nIndex).CustomType = customTypeMoments

        nIndex = 1

        DrawResultsSettings(nIndex).FillSeries = FillB
        DrawResultsSettings(nIndex).ShowArrows = ShowArrowsB
        DrawResultsSettings(nIndex).MyFillBrush = New Drawing.SolidBrush(Drawing.Color.Brown)
        DrawResultsSettings(nIndex).MyFillBrush.Color = Drawing.Color.FromArgb(CInt(ShowTransparentLevel), DrawResultsSettings(nIndex).MyFillBrush.Color.R, DrawResultsSettings(nIndex).MyFillBrush.Color.G, DrawResultsSettings(nIndex).MyFillBrush.Color.B)
        DrawResultsSettings(nIndex).CustomType = customTypeMoments

        nIndex = 2

        DrawResultsSettings(nIndex).FillSeries = FillB
        DrawResultsSettings(nIndex).ShowArrows = ShowArrowsB
        DrawResultsSettings(nIndex).MyFillBrush = New Drawing.SolidBrush(Drawing.Color.Olive)
        DrawResultsSettings(nIndex).MyFillBrush.Color = Drawing.Color.FromArgb(CInt(ShowTransparentLevel), DrawResultsSettings(nIndex).MyFillBrush.Color.R, DrawResultsSettings(nIndex).MyFillBrush.Color.G, DrawResultsSettings(nIndex).MyFillBrush.Color.B)
        DrawResultsSettings(nIndex).CustomType = customTypeMoments

        nIndex = 6

        DrawResultsSettings(nIndex).FillSeries = FillB
        DrawResultsSettings(nIndex).ShowArrows = ShowArrowsB
        DrawResultsSettings(nIndex).MyFillBrush = New Drawing.SolidBrush(Drawing.Color.LightBlue)
        DrawResultsSettings(nIndex).MyFillBrush.Color = Drawing.Color.FromArgb(CInt(ShowTransparentLevel), DrawResultsSettings(nIndex).MyFillBrush.Color.R, DrawResultsSettings(nIndex).MyFillBrush.Color.G, DrawResultsSettings(nIndex).MyFillBrush.Color.B)
        DrawResultsSettings(nIndex).CustomType = customTypeMoments

        nIndex = 7

        DrawResultsSettings(nIndex).FillSeries = FillB
        DrawResultsSettings(nIndex).ShowArrows = ShowArrowsB
        DrawResultsSettings(nIndex).MyFillBrush = New Drawing.SolidBrush(Drawing.Color.Orange)
        DrawResultsSettings(nIndex).MyFillBrush.Color = Drawing.Color.FromArgb(CInt(ShowTransparentLevel), DrawResultsSettings(nIndex).MyFillBrush.Color.R, DrawResultsSettings(nIndex).MyFillBrush.Color.G, DrawResultsSettings(nIndex).MyFillBrush.Color.B)
        DrawResultsSettings(nIndex).CustomType = customTypeMoments

        nIndex = 23

        DrawResultsSettings(nIndex).FillSeries = FillB
        DrawResultsSettings(nIndex).ShowArrows = ShowArrowsB
        DrawResultsSettings(nIndex).MyFillBrush = New Drawing.SolidBrush(Drawing.Color.Silver)
        DrawResultsSettings(nIndex).MyFillBrush.Color = Drawing.Color.FromArgb(CInt(ShowTransparentLevel), DrawResultsSettings(nIndex).MyFillBrush.Color.R, DrawResultsSettings(nIndex).MyFillBrush.Color.G, DrawResultsSettings(nIndex).MyFillBrush.Color.B)
        DrawResultsSettings(nIndex).CustomType = customTypeMoments

        ' Expands the graphs code into a stack pair. 1 gives -1/+1, 2 gives -1/-1, 3 gives +1/+1
        ' and 4 gives 0/0. Code 0 leaves every section's stack types as set earlier.
        Dim leftStackT As Integer
        Dim rightStackT As Integer
        myIndex = local_graphsIndex
        Select Case myIndex
            Case 1
                leftStackT = -1
                rightStackT = +1
            Case 2
                leftStackT = -1
                rightStackT = -1
            Case 3
                leftStackT = +1
                rightStackT = +1
            Case 4
                leftStackT = 0
                rightStackT = 0
        End Select

        Try
            ' Any code above 0 rewrites every section. A code above 4 matches no case, so it
            ' applies 0/0. The handler swallows the exception raised when DesignSections is
            ' Nothing.
            If myIndex > 0 Then
                For n = 0 To P3.DesignSections.GetUpperBound(0)
                    P3.DesignSections(n).StackDiagramsTypeL = leftStackT
                    P3.DesignSections(n).StackDiagramsTypeR = rightStackT
                Next
            End If
        Catch ex As Exception

        End Try

    End Sub

End Module
End Namespace
