' Describes one configurable text item in a borehole log template row and turns it into a drawn
' string. ReturnText picks a value by TextType (and, for tests, samples and raw data, by
' TextSubType) from the boring, the project, the project information, the page counters or an
' optional geotechnical test or sample; Draw calls it and paints the result offset from the row
' corner. WriteToXML and ReadXML store the placement, type, text and font, and the shared
' description functions supply labels and subtype lists for the TYPE_ codes. Option Strict Off is
' relied on throughout, since Doubles are returned as Strings, XML text is assigned to Integer
' fields and Integer alignments are assigned to StringAlignment properties without explicit
' conversions.
Option Strict Off
Imports System.Xml

Namespace DEEPEX2014
Partial Module MOD_BoreholeLogTemplate
    Partial Public Class AdjustableText
        'for each row of the template class there are several lines of texts to be drawn. the user must select from pre-defined text to be shown (boring name, company name, user defined etc...)
        Public Text As String
        ''' <summary>
        ''' Holds one of the TYPE_ codes below; ReturnText chooses its data source by this value,
        ''' and an unknown code yields an empty string.
        ''' </summary>
        Public TextType As Integer 'see TYPE_USER etc... 
        ''' <summary>
        ''' Read according to TextType: a RAWDATA_ code for TYPE_GEOTECH_TEST_RAWDATA, a SAMPLE_
        ''' code for TYPE_SAMPLE, a soil stat point input index for TYPE_GEOTECH_TEST (which also
        ''' picks the rounding digits), and a column selector passed on for
        ''' TYPE_GEOTECH_TEST_BOREHOLE_DATA_AT_DEPTH.
        ''' </summary>
        Public TextSubType As Integer 'SEE TYPE OF STATISTiCS IE RAW DATA_SPT_N @ DEPTH SPECIFIED, SOIL TYPE AT DEPTH, ROCK TYPE AT DEPTH, SPT-N by percentile at depth...
        Public RawDataType As Integer 'SEE TYPES FOR RAW DATA (LIMIT STATE COHESION, LIMIT STATE FRICTION ANGLE ETC...)
        ''' <summary>
        ''' Passed to ReturnBoringDataAtDepth together with TextSubType for
        ''' TYPE_GEOTECH_TEST_BOREHOLE_DATA_AT_DEPTH.
        ''' </summary>
        Public ColumnSubItemType As Integer 'FOR SOIL TYPE AND ROCK TYPE (SERIES, LITHOLOGY, ETC...)
        ''' <summary>
        ''' Draw adds X and Y to the row corner it receives, so a corner of (100, 200) with X = 5
        ''' and Y = 10 places the text at (105, 210).
        ''' </summary>
        Public X As Integer 'UPPER LEFT CORNER RELATIVE TO THE ROW CORNER
        Public Y As Integer
        ''' <summary>
        ''' Draw uses the Width by Height box only when both are greater than zero; a zero or
        ''' negative value in either makes it draw from the top-left point with no wrapping or
        ''' clipping box.
        ''' </summary>
        Public Width As Integer = -1 'MAX WIDTH AND HEIGHT IN PIXEL. IF BELOW ZERO IT WILL BE DISREGARDED.
        Public Height As Integer = -1
        ''' <summary>
        ''' Each instance gets its own Arial 10 font unless the font constructor replaces it; Clone
        ''' gives the copy a cloned font, so a clone and its source do not share one Font object.
        ''' </summary>
        Public MyFont As New Font("Arial", 10) 'THE SELECTED FONT
        ''' <summary>
        ''' Assigned to StringFormat.Alignment in Draw, so 0, 1 and 2 map to StringAlignment Near,
        ''' Center and Far; VerticalAlignment feeds LineAlignment the same way.
        ''' </summary>
        Public HorizontalAligment As Integer = 0  'IF WIDTH AND HEIGHT ARE DIFFERENT FROM -1 THEN THE ALIGMENT CAN BE SET (RIGHT ALLIGNED ETC...)
        Public VerticalAlignment As Integer = 0


        'TEXT TYPE
        Public Const TYPE_USER As Integer = 0 'various type are defined
        ''' <summary>
        ''' TextType codes are stored as plain integers in the XML and matched by the Select Case
        ''' blocks in ReturnText, ReturnTypeDescription and ReturnSubTypeListDescriptionText, so
        ''' changing a value changes the meaning of templates already saved.
        ''' </summary>
        Public Const TYPE_BORING_NAME As Integer = 1
        Public Const TYPE_COMPANY_LOG As Integer = 2
        Public Const TYPE_LOGGED_BY As Integer = 3
        Public Const TYPE_CHECKED_BY As Integer = 4
        Public Const TYPE_DATE_DRILLED As Integer = 5
        Public Const TYPE_DATE_COMPLETED As Integer = 6
        Public Const TYPE_BORING_LENGTH As Integer = 7
        Public Const TYPE_BORING_FIGURE_NAME As Integer = 8 'Name of figure on the log (linked to boring name as spt stat-point)
        Public Const TYPE_BORING_LATITUDE As Integer = 9
        Public Const TYPE_BORING_LONGITUDE As Integer = 10
        Public Const TYPE_PROJECT_COORDINATES As Integer = 11
        Public Const TYPE_PROJECT_NAME As Integer = 12
        Public Const TYPE_PROJECT_NUMBER As Integer = 13
        Public Const TYPE_BORING_WATER_START As Integer = 14
        Public Const TYPE_BORING_WATER_FINAL As Integer = 15
        Public Const TYPE_PROJECT_LAT As Integer = 16
        Public Const TYPE_PROJECT_LONG As Integer = 17
        Public Const TYPE_PROJECT_STREET As Integer = 18
        Public Const TYPE_PROJECT_CITY As Integer = 19
        Public Const TYPE_PROJECT_CITY_STATE As Integer = 20
        Public Const TYPE_SPT_DESCRIBE As Integer = 21
        Public Const TYPE_SPT_DROP As Integer = 22
        Public Const TYPE_COMPANY_NAME As Integer = 23
        Public Const TYPE_BORING_DRILL_METHOD As Integer = 24
        Public Const TYPE_SPT_TYPE As Integer = 25
        Public Const TYPE_SAMPLER_TYPES As Integer = 26
        Public Const TYPE_PAGE_OUT_OF_PAGES As Integer = 27
        Public Const TYPE_FIGURE_NUMBER As Integer = 28
        Public Const TYPE_GEOTECH_TEST As Integer = 29
        Public Const TYPE_GEOTECH_TEST_RAWDATA As Integer = 30
        Public Const TYPE_SAMPLE As Integer = 31
        Public Const TYPE_UNIT_STRESS As Integer = 32
        Public Const TYPE_UNIT_DENSITY As Integer = 33
        Public Const TYPE_GEOTECH_TEST_BOREHOLE_DATA_AT_DEPTH As Integer = 34
        Public Const TYPE_GEOTECH_TEST_DEPTH As Integer = 35
        Public Const TYPE_UNIT_LENGTH As Integer = 36
        Public Const TYPE_UNIT_COHESION As Integer = 37
        ''' <summary>
        ''' Equals the highest code, TYPE_UNIT_COHESION, rather than the count: the codes run 0
        ''' through 37, so a loop from 0 To NUMBER_OF_TYPES visits all 38 of them.
        ''' </summary>
        Public Const NUMBER_OF_TYPES As Integer = 37


        'RAW DATA TYPE
        Public Const RAWDATA_CONSOLIDATION_SAMPLE_DIAM As Integer = 0
        ''' <summary>
        ''' Consolidation subtypes 0 to 16 are read from ConsolidationRawData items in gt.RawData;
        ''' the triaxial codes continue the same numbering, so no raw data subtype value means two
        ''' things.
        ''' </summary>
        Public Const RAWDATA_CONSOLIDATION_SAMPLE_HEIGHT As Integer = 1
        Public Const RAWDATA_CONSOLIDATION_SAMPLE_Wco As Integer = 2
        Public Const RAWDATA_CONSOLIDATION_SAMPLE_eo As Integer = 3
        Public Const RAWDATA_CONSOLIDATION_SAMPLE_GAMMA_WET_INIT As Integer = 4
        Public Const RAWDATA_CONSOLIDATION_SAMPLE_GAMMA_DRY_INIT As Integer = 5
        Public Const RAWDATA_CONSOLIDATION_SAMPLE_SATURATION_INIT As Integer = 6
        Public Const RAWDATA_CONSOLIDATION_SAMPLE_Wcf As Integer = 7
        Public Const RAWDATA_CONSOLIDATION_SAMPLE_ef As Integer = 8
        Public Const RAWDATA_CONSOLIDATION_SAMPLE_GAMMA_WET_FINAL As Integer = 9
        Public Const RAWDATA_CONSOLIDATION_SAMPLE_GAMMA_DRY_FINAL As Integer = 10
        Public Const RAWDATA_CONSOLIDATION_SAMPLE_SATURATION_FINAL As Integer = 11
        Public Const RAWDATA_CONSOLIDATION_SAMPLE_po As Integer = 12
        Public Const RAWDATA_CONSOLIDATION_SAMPLE_pmax As Integer = 13
        Public Const RAWDATA_CONSOLIDATION_SAMPLE_CompressionRatio As Integer = 14
        Public Const RAWDATA_CONSOLIDATION_SAMPLE_ReCompressionRatio As Integer = 15
        Public Const RAWDATA_CONSOLIDATION_SAMPLE_Gs As Integer = 16

        'RAW DATA TRIAXIAL
        Public Const RAWDATA_TRIAXIAL_SAMPLE_DIAM As Integer = 17
        ''' <summary>
        ''' Triaxial subtypes are read from TriaxialTest items in gt.RawData by the second loop of
        ''' ReturnText.
        ''' </summary>
        Public Const RAWDATA_TRIAXIAL_SAMPLE_HEIGHT As Integer = 18
        ''' <summary>
        ''' Like NUMBER_OF_TYPES this is the highest raw data code, not a count: 0 through 18 gives
        ''' 19 codes.
        ''' </summary>
        Public Const RAWDATA_MAX_NUMBER As Integer = 18

        'SAMPLE STUFF
        Public Const SAMPLE_SAMPLETYPE As Integer = 0
        ''' <summary>
        ''' SAMPLE_ codes are TextSubType values for TYPE_SAMPLE; they overlap numerically with the
        ''' RAWDATA_ codes, so TextSubType only has meaning together with TextType.
        ''' </summary>
        Public Const SAMPLE_SAMPLE_NAME As Integer = 1

        Public Sub New()
            'nothing yet
        End Sub

        ''' <summary>
        ''' Stores the caller's Font reference itself, so disposing that font elsewhere also affects
        ''' this item; Clone is the way to get an independent font.
        ''' </summary>
        Public Sub New(ByRef MyF As Font)
            MyFont = MyF
        End Sub

        ''' <summary>
        ''' Field-by-field copy for reuse in another row or template; the font is duplicated through
        ''' Font.Clone, which returns Object and therefore needs the CType.
        ''' </summary>
        Public Function Clone() As AdjustableText
            Dim s As New AdjustableText
            s.Text = Text
            s.TextType = TextType
            s.TextSubType = TextSubType
            s.RawDataType = RawDataType
            s.ColumnSubItemType = ColumnSubItemType
            s.X = X
            s.Y = Y
            s.Width = Width
            s.Height = Height
            s.MyFont = CType(MyFont.Clone(), Font)
            s.HorizontalAligment = HorizontalAligment
            s.VerticalAlignment = VerticalAlignment
            Return s
        End Function

        ''' <summary>
        ''' This function return the text to be shown based on the text type and text subtype
        ''' </summary>
        ''' <remarks></remarks>
        Public Function ReturnText(ByRef g As MOD_GeoTestProject.GeoBaseProject, ByRef b As MOD_BoringClass.Boring, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef PageNumber As Integer, ByRef NumberOfPages As Integer, Optional ByRef gt As MOD_GeotechTest.GeotechTest = Nothing, Optional ByRef sample As MOD_BoreholeSample.BoreHoleSample = Nothing) As String
            ' Each case either returns at once or leaves the Select, and the final Return then
            ' gives an empty string; VB cases do not fall through, so an empty case such as
            ' TYPE_PROJECT_COORDINATES yields an empty string. Only some cases test b, gt or
            ' sample for Nothing; the others read them directly, and an exception from them
            ' reaches the caller (Draw catches it and draws nothing).
            Select Case TextType
                Case TYPE_USER
                    'the text is user defined
                    Return Text
                Case TYPE_BORING_NAME
                    Return b.Name
                Case TYPE_COMPANY_LOG
                    ' TYPE_COMPANY_LOG and TYPE_COMPANY_NAME both read the company from the global
                    ' GeneralInfo, not from g.
                    Return MOD_3D_Project.GeneralInfo().Company
                Case TYPE_LOGGED_BY
                    Return b.LoggedBy
                Case TYPE_CHECKED_BY
                    Return b.CheckedBy
                Case TYPE_DATE_DRILLED
                    ' The date is tested against Nothing before CDate, so a boring with no start
                    ' date shows nothing; ToShortDateString formats with the current culture.
                    If b.DateStarted Is Nothing Then
                        Return ""
                    Else
                        Return CDate(b.DateStarted).ToShortDateString()
                    End If
                Case TYPE_DATE_COMPLETED
                    If b.DateCompleted Is Nothing Then
                        Return ""
                    Else
                        Return CDate(b.DateCompleted).ToShortDateString()
                    End If
                Case TYPE_BORING_LENGTH
                    If b Is Nothing Then Return ""
                    ' ReturnObject turns a missing value into an empty string and anything else
                    ' into its default CStr form, without rounding.
                    Return ReturnObject(b.TotalDepth)
                Case TYPE_BORING_FIGURE_NAME
                    If b Is Nothing Then Return ""
                    Return ReturnObject(b.FigureName)
                Case TYPE_BORING_LATITUDE
                    If b Is Nothing Then Return ""
                    Return ReturnObject(b.Latitude)
                Case TYPE_BORING_LONGITUDE
                    If b Is Nothing Then Return ""
                    Return ReturnObject(b.Longitude)
                Case TYPE_PROJECT_COORDINATES
                Case TYPE_PROJECT_NAME
                    Return MOD_3D_Project.GeneralInfo().Name
                Case TYPE_PROJECT_NUMBER
                    Return MOD_3D_Project.GeneralInfo().FileNumber
                Case TYPE_BORING_WATER_START
                    Return ReturnObject(b.DepthStartWaterTable)
                Case TYPE_BORING_WATER_FINAL
                    Return ReturnObject(b.DepthWaterTable)
                Case TYPE_PROJECT_LAT
                    ' The address cases read g.MyInfo, the project passed in, rather than MyI or
                    ' GeneralInfo; values are returned as they are, converted implicitly if they
                    ' are not strings.
                    Return g.MyInfo.Address.Latitude
                Case TYPE_PROJECT_LONG
                    Return g.MyInfo.Address.Longitude
                Case TYPE_PROJECT_STREET
                    Return g.MyInfo.Address.Street
                Case TYPE_PROJECT_CITY
                    Return g.MyInfo.Address.City
                Case TYPE_PROJECT_CITY_STATE
                    ' City and state are always joined with ", ", so an empty state still leaves
                    ' the trailing comma and space.
                    Return g.MyInfo.Address.City & ", " & g.MyInfo.Address.State
                Case TYPE_SPT_DESCRIBE
                    Return ReturnObject(b.SPT_Describe)
                Case TYPE_SPT_DROP
                    ' Only UnitSystem 1 gives the per-foot label; every other unit system value
                    ' gets the metric label.
                    If MyI.UnitSystem = 1 Then
                        Return "Blows/ft"
                    Else
                        Return "Blows/30cm"
                    End If
                Case TYPE_COMPANY_NAME
                    Return MOD_3D_Project.GeneralInfo().Company
                Case TYPE_BORING_DRILL_METHOD
                    If b Is Nothing Then Return ""
                    Return b.DrillMethod
                Case TYPE_SPT_TYPE
                    If b Is Nothing Then Return ""
                    Return ReturnObject(b.SPT_TYPE)
                Case TYPE_SAMPLER_TYPES
                    If b Is Nothing Then Return ""
                    ' MyS starts as Nothing; VB string concatenation treats Nothing as empty, so
                    ' appending works without initialising it.
                    Dim MyS As String
                    Dim MyList As New List(Of Integer) 'for the list of sampler types in this boring
                    MyList = b.ReturnListOfSamplerTypes()
                    ' MyC starts at -1 so the first item has index 0 and gets no separator; two
                    ' sampler codes give "Full1 (Quick1), Full2 (Quick2)".
                    Dim MyC As Integer = -1
                    For Each T As Integer In MyList
                        MyC = MyC + 1
                        If MyC > 0 Then
                            MyS = MyS & ", "
                        End If
                        MyS = MyS & MOD_BoreholeSample.BoreHoleSample.ReturnSamplerFull(T) & " (" & MOD_BoreholeSample.BoreHoleSample.ReturnSamplerQuickDescribe(T) & ")"
                    Next
                    ' An empty sampler list leaves MyS as Nothing, which VB compares as equal to
                    ' an empty string, so control leaves the Select and the final Return gives an
                    ' empty string.
                    If MyS <> "" Then Return MyS
                Case TYPE_PAGE_OUT_OF_PAGES
                    ' Page 2 of 5 renders as "PAGE 2 OF 5"; both counters come straight from the
                    ' caller.
                    Return "PAGE " & PageNumber & " OF " & NumberOfPages
                Case TYPE_FIGURE_NUMBER
                    If b Is Nothing Then Return ""
                    ' Joins figure name and page, so figure name B-1 on page 3 gives "B-1.3"; a
                    ' missing figure name leaves the Select and yields an empty string.
                    If Not b.FigureName Is Nothing Then Return b.FigureName & "." & PageNumber
                Case TYPE_GEOTECH_TEST
                    If gt Is Nothing Then Return ""
                    Dim v As Object
                    ' GetValByType returns an Object, Nothing when the test holds no value for
                    ' this subtype index; the value is then rounded to the digits SoilStatPoint
                    ' assigns to the same index.
                    v = gt.GetValByType(TextSubType, Nothing)
                    If v Is Nothing Then Return ""
                    Dim vD = CDbl(v)
                    Dim iD As Integer = MOD_SoilStatPoint.SoilStatPoint.ReturnRoundDigits(TextSubType)
                    vD = Math.Round(vD, iD)
                    ' The sign test runs after rounding, so negative results are hidden while a
                    ' value that rounds to zero is shown; 12.3456 at 2 digits becomes 12.35, and
                    ' Math.Round sends midpoints to even, so 0.125 becomes 0.12. The Double is
                    ' converted to String implicitly.
                    If vD < 0 Then Return ""
                    Return vD
                Case TYPE_GEOTECH_TEST_RAWDATA
                    If gt Is Nothing Then Return ""
                    Try
                        ' Casting each RawData item to ConsolidationRawData throws when the items
                        ' are of another type, and the empty Catch then lets the triaxial loop try
                        ' the same list. A matching case returns from the first item that has a
                        ' value, so later items are reached only when a nullable field such as eo
                        ' is Nothing or the subtype matches no case here.
                        For Each rd As MOD_ConsolidationTests.ConsolidationRawData In gt.RawData
                            Select Case TextSubType
                                Case RAWDATA_CONSOLIDATION_SAMPLE_DIAM
                                    Dim myD = rd.Diameter_mm
                                    If MyI.UnitSystem = 1 Then
                                        ' Diameters are stored in millimetres; under UnitSystem 1
                                        ' they are divided by 25.4 and rounded to two places (63.5
                                        ' mm becomes 2.5), otherwise the millimetre value is
                                        ' returned unrounded.
                                        myD = Math.Round(myD / 25.4, 2) 'to inches
                                    End If
                                    Return myD
                                Case RAWDATA_CONSOLIDATION_SAMPLE_HEIGHT
                                    Dim myH = rd.Height_mm
                                    If MyI.UnitSystem = 1 Then
                                        myH = Math.Round(myH / 25.4, 2) 'to inches
                                    End If
                                    Return myH
                                Case RAWDATA_CONSOLIDATION_SAMPLE_Wco
                                    Return Math.Round(rd.Water_Content, 2)
                                Case RAWDATA_CONSOLIDATION_SAMPLE_eo
                                    If Not rd.eo Is Nothing Then
                                        Dim val = CDbl(rd.eo)
                                        Return Math.Round(val, 3).ToString
                                    End If
                                Case RAWDATA_CONSOLIDATION_SAMPLE_GAMMA_WET_INIT
                                    ' Densities get one more decimal than the RoundF setting, so
                                    ' RoundF 1 gives two decimals.
                                    Return Math.Round(rd.Wet_Density, MyI.RoundF + 1).ToString
                                Case RAWDATA_CONSOLIDATION_SAMPLE_GAMMA_DRY_INIT
                                    Return Math.Round(rd.Dry_Density, MyI.RoundF + 1).ToString
                                Case RAWDATA_CONSOLIDATION_SAMPLE_SATURATION_INIT
                                    Return Math.Round(rd.SaturationInitial, 2).ToString
                                Case RAWDATA_CONSOLIDATION_SAMPLE_Wcf
                                    Return Math.Round(rd.Water_Content_After, 2).ToString
                                Case RAWDATA_CONSOLIDATION_SAMPLE_ef
                                    If Not rd.ef Is Nothing Then
                                        Dim val = CDbl(rd.ef)
                                        Return Math.Round(val, 3).ToString
                                    End If
                                Case RAWDATA_CONSOLIDATION_SAMPLE_GAMMA_WET_FINAL
                                Case RAWDATA_CONSOLIDATION_SAMPLE_GAMMA_DRY_FINAL
                                    Return Math.Round(rd.Dry_Density_After, MyI.RoundF + 1).ToString
                                Case RAWDATA_CONSOLIDATION_SAMPLE_SATURATION_FINAL
                                    Return Math.Round(rd.SaturationFinal, 2).ToString
                                Case RAWDATA_CONSOLIDATION_SAMPLE_po
                                    If Not rd.Po Is Nothing Then
                                        Dim val = CDbl(rd.Po)
                                        ' Pressures use RoundF itself, one decimal fewer than the
                                        ' densities above.
                                        Return Math.Round(val, MyI.RoundF).ToString
                                    End If
                                Case RAWDATA_CONSOLIDATION_SAMPLE_pmax
                                    If Not rd.Pmax Is Nothing Then
                                        Dim val = CDbl(rd.Pmax)
                                        Return Math.Round(val, MyI.RoundF).ToString
                                    End If
                                Case RAWDATA_CONSOLIDATION_SAMPLE_CompressionRatio
                                Case RAWDATA_CONSOLIDATION_SAMPLE_ReCompressionRatio
                                Case RAWDATA_CONSOLIDATION_SAMPLE_Gs
                                    Return Math.Round(rd.Gs, 3).ToString

                            End Select
                        Next
                    Catch ex As Exception

                    End Try
                    Try
                        ' Reached when the consolidation loop returns nothing or throws; items
                        ' that are not TriaxialTest throw here and are swallowed, so a subtype
                        ' that fits no item type yields an empty string. Values are rounded with
                        ' RoundDX and are not unit converted.
                        For Each tt As MOD_Triaxial.TriaxialTest In gt.RawData
                            Select Case TextSubType
                                Case RAWDATA_TRIAXIAL_SAMPLE_DIAM
                                    Dim myD As Double = tt.Diameter
                                    myD = Math.Round(myD, MyI.RoundDX)
                                    Return myD
                                Case RAWDATA_TRIAXIAL_SAMPLE_HEIGHT
                                    Dim myH As Double = tt.Height
                                    myH = Math.Round(myH, MyI.RoundDX)
                                    Return myH
                            End Select
                        Next
                    Catch ex As Exception

                    End Try
                Case TYPE_SAMPLE
                    If sample Is Nothing Then Return ""
                    ' Subtypes other than SAMPLE_SAMPLETYPE and SAMPLE_SAMPLE_NAME leave the
                    ' Select and yield an empty string.
                    Select Case TextSubType
                        Case SAMPLE_SAMPLETYPE
                            Return MOD_BoreholeSample.BoreHoleSample.ReturnSamplerFull(sample.Type)
                        Case SAMPLE_SAMPLE_NAME
                            Return sample.Name
                    End Select
                Case TYPE_UNIT_STRESS
                    Return MyI.UnitS
                Case TYPE_UNIT_DENSITY
                    Return MyI.UnitDS
                Case TYPE_GEOTECH_TEST_BOREHOLE_DATA_AT_DEPTH
                    If gt Is Nothing Then Return ""
                    Try
                        ' Passes the test depth as both top and bottom so the boring data is
                        ' looked up at that single depth; TextSubType and ColumnSubItemType select
                        ' what is read, and any failure in the lookup yields an empty string.
                        Dim s As String = MOD_BoreholeLog.BoreholeLogView.ReturnBoringDataAtDepth(b, gt.BoringIndex, gt.Position.Depth, gt.Position.Depth, TextSubType, ColumnSubItemType, g, gt)
                        Return s
                    Catch ex As Exception
                    End Try
                Case TYPE_GEOTECH_TEST_DEPTH
                    If gt Is Nothing Then Return ""
                    ' The depth is rounded to three places whatever the unit settings, so 12.34567
                    ' becomes "12.346".
                    Dim D = Math.Round(gt.Position.Depth, 3)
                    Return D.ToString
                Case TYPE_UNIT_LENGTH
                    Return MyI.UnitL
                Case TYPE_UNIT_COHESION
                    Return MyI.UnitC
                Case Else
                    Return ""
            End Select
            Return ""
        End Function

        ''' <summary>
        ''' Helper for object-typed values: Nothing becomes an empty string, anything else goes
        ''' through CStr, which throws for values with no string conversion.
        ''' </summary>
        Public Function ReturnObject(ByRef o As Object) As String
            If o Is Nothing Then Return ""
            Return CStr(o)
        End Function

        ''' <summary>
        ''' The function draws the given text to the given coordinates based on the given brush and settings
        ''' </summary>
        ''' <remarks></remarks>
        Public Sub Draw(ByRef g As Graphics, ByRef Xo As Integer, ByRef Yo As Integer, ByRef MyBrush As Brush, ByRef gb As MOD_GeoTestProject.GeoBaseProject, ByRef B As MOD_BoringClass.Boring, ByRef PageNo As Integer, ByRef NPages As Integer, Optional ByRef gt As MOD_GeotechTest.GeotechTest = Nothing, Optional ByRef sample As MOD_BoreholeSample.BoreHoleSample = Nothing)
            Dim ST As String
            Try
                ' Units and rounding settings come from the global GeneralInfo here, while the
                ' address cases use gb.MyInfo; any exception while resolving the text aborts
                ' drawing of this item only.
                ST = ReturnText(gb, B, MOD_3D_Project.GeneralInfo(), PageNo, NPages, gt, sample)
            Catch ex As Exception
                Return
            End Try
            ' An empty result draws nothing, which is how items without data vanish from the log.
            If ST = "" Then Return
            Dim MyR As Rectangle
            ' In box mode the text wraps and clips inside the rectangle and the alignments place
            ' it within it; with corner (100, 200), X = 5, Y = 10, Width = 80 and Height = 20 the
            ' box spans 105 to 185 across and 210 to 230 down.
            If Width > 0 And Height > 0 Then 'THERE IS AN ALIGMENT AND SIZE TO CONSIDER
                MyR.X = Xo + X
                MyR.Y = Yo + Y
                MyR.Width = Width
                MyR.Height = Height
                Dim strF As New StringFormat
                ' The Integer to StringAlignment assignments compile only because Option Strict is
                ' Off.
                strF.Alignment = HorizontalAligment
                strF.LineAlignment = VerticalAlignment
                g.DrawString(ST, MyFont, MyBrush, MyR, strF)
            Else
                ' Point mode draws from the offset corner with no box, so long text is neither
                ' wrapped nor clipped and the alignment fields have no effect.
                Dim xL As Integer = Xo + X
                Dim yL As Integer = Yo + Y
                g.DrawString(ST, MyFont, MyBrush, xL, yL)
            End If
        End Sub

        'Xml INFO

        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As Integer)
            ' Writes one AdjustableText element whose children are the text, type, alignments,
            ' position, size and font, with integers turned into element text implicitly.
            ' TextSubType, RawDataType and ColumnSubItemType are not among them, so ReadXML leaves
            ' those fields at the values the instance already holds.
            w.WriteStartElement("AdjustableText")
            'WRITE THE TEXT ITEMS
            w.WriteElementString("Text", Text)
            w.WriteElementString("TextType", TextType)
            w.WriteElementString("VerticalAlignment", VerticalAlignment)
            ' The element name is spelled HorizontalAlignment although the field is
            ' HorizontalAligment; ReadXML matches the element name used here.
            w.WriteElementString("HorizontalAlignment", HorizontalAligment)
            w.WriteElementString("X", X)
            w.WriteElementString("Y", Y)
            w.WriteElementString("Width", Width)
            w.WriteElementString("Height", Height)
            ' FontToXML writes the font under the name MyFont, which ReadXML accepts along with
            ' the name Font.
            FontToXML(MyFont, w, "MyFont")
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Expects the child nodes of an AdjustableText element; unknown names are skipped and
        ''' absent elements leave the current values, such as the -1 defaults of Width and Height.
        ''' InnerText is converted to Integer implicitly, so a non-numeric value throws to the
        ''' caller.
        ''' </summary>
        Public Sub ReadXML(ByRef x As Xml.XmlNodeList)
            For Each c As Xml.XmlNode In x
                Select Case c.LocalName
                    Case "Text"
                        Text = c.InnerText
                    Case "TextType"
                        TextType = c.InnerText
                    Case "VerticalAlignment"
                        VerticalAlignment = c.InnerText
                    Case "HorizontalAlignment"
                        HorizontalAligment = c.InnerText
                    Case "X"
                        ' Me. is needed because VB names are case-insensitive and the parameter x
                        ' hides the field X inside this method.
                        Me.X = c.InnerText
                    Case "Y"
                        Y = c.InnerText
                    Case "Width"
                        Width = c.InnerText
                    Case "Height"
                        Height = c.InnerText
                    Case "Font", "MyFont"
                        ' Reads into the existing MyFont through FontFromXML, passing the font
                        ' element's own child nodes.
                        FontFromXML(MyFont, c.ChildNodes)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Returns the display label for a TYPE_ code, so 21 gives "SPT type description"; any code
        ''' outside 0 to 37 gives an empty string.
        ''' </summary>
        Public Shared Function ReturnTypeDescription(ByRef MyType As Integer) As String
            Select Case MyType
                Case TYPE_USER
                    Return "User defined"
                Case TYPE_BORING_NAME
                    Return "Boring name"
                Case TYPE_COMPANY_LOG
                    Return "Company"
                Case TYPE_LOGGED_BY
                    Return "Logged by"
                Case TYPE_CHECKED_BY
                    Return "Checked by"
                Case TYPE_DATE_DRILLED
                    Return "Drilled by"
                Case TYPE_DATE_COMPLETED
                    Return "Date completed"
                Case TYPE_BORING_LENGTH
                    Return "Boring length"
                Case TYPE_BORING_FIGURE_NAME
                    Return "Figure name"
                Case TYPE_BORING_LATITUDE
                    Return "Latitude"
                Case TYPE_BORING_LONGITUDE
                    Return "Longitude"
                Case TYPE_PROJECT_COORDINATES
                    Return "Project coordinates"
                Case TYPE_PROJECT_NAME
                    Return "Project name"
                Case TYPE_PROJECT_NUMBER
                    Return "Project number"
                Case TYPE_BORING_WATER_START
                    Return "Starting water depth"
                Case TYPE_BORING_WATER_FINAL
                    Return "Final water depth"
                Case TYPE_PROJECT_LAT
                    Return "Project latitude"
                Case TYPE_PROJECT_LONG
                    Return "Project longitude"
                Case TYPE_PROJECT_STREET
                    Return "Project street"
                Case TYPE_PROJECT_CITY
                    Return "Project city"
                Case TYPE_PROJECT_CITY_STATE
                    Return "Project state"
                Case TYPE_SPT_DESCRIBE
                    Return "SPT type description"
                Case TYPE_SPT_DROP
                    Return "SPT Drop"
                Case TYPE_COMPANY_NAME
                    Return "Company name"
                Case TYPE_BORING_DRILL_METHOD
                    Return "Drilling method"
                Case TYPE_SPT_TYPE
                    Return "SPT type"
                Case TYPE_SAMPLER_TYPES
                    Return "Sampler type"
                Case TYPE_PAGE_OUT_OF_PAGES
                    Return "Page out of pages"
                Case TYPE_FIGURE_NUMBER
                    Return "Figure number"
                Case TYPE_GEOTECH_TEST
                    Return "Geotech test"
                Case TYPE_GEOTECH_TEST_RAWDATA
                    Return "Geotech test raw data"
                Case TYPE_SAMPLE 'boring sample stuff
                    Return "Borehole sample"
                Case TYPE_UNIT_STRESS 'unit of stresses
                    Return "Stress units"
                Case TYPE_UNIT_DENSITY
                    ' The label keeps its trailing space, as does the cohesion label, so
                    ' comparisons against these strings must include it.
                    Return "Density units "
                Case TYPE_GEOTECH_TEST_BOREHOLE_DATA_AT_DEPTH 'boring data at depth of gt sample
                    Return "Borehole data at depth"
                Case TYPE_GEOTECH_TEST_DEPTH
                    Return "Geotech test at depth"
                Case TYPE_UNIT_LENGTH
                    Return "Length unit"
                Case TYPE_UNIT_COHESION
                    Return "Cohesion unit "
                Case Else
                    Return ""
            End Select
        End Function

        ''' <summary>
        ''' Returns the choices for TextSubType for a given TextType, or Nothing when a type has no
        ''' list, so callers must test for Nothing rather than for an empty list.
        ''' </summary>
        Public Shared Function ReturnSubTypeListDescriptionText(ByRef MyTextType As Integer) As List(Of String)
            Select Case MyTextType
                Case TYPE_USER
                Case TYPE_BORING_NAME
                Case TYPE_COMPANY_LOG
                Case TYPE_LOGGED_BY
                Case TYPE_CHECKED_BY
                Case TYPE_UNIT_STRESS
                Case TYPE_UNIT_DENSITY
                Case TYPE_UNIT_LENGTH
                Case TYPE_UNIT_COHESION
                Case TYPE_DATE_DRILLED
                Case TYPE_DATE_COMPLETED
                Case TYPE_BORING_LENGTH
                Case TYPE_BORING_FIGURE_NAME
                Case TYPE_BORING_LATITUDE
                Case TYPE_BORING_LONGITUDE
                Case TYPE_PROJECT_COORDINATES
                Case TYPE_PROJECT_NAME
                Case TYPE_PROJECT_NUMBER
                Case TYPE_BORING_WATER_START
                Case TYPE_BORING_WATER_FINAL
                Case TYPE_PROJECT_LAT
                Case TYPE_PROJECT_LONG
                Case TYPE_PROJECT_STREET
                Case TYPE_PROJECT_CITY
                Case TYPE_PROJECT_CITY_STATE
                Case TYPE_SPT_DROP
                Case TYPE_SPT_DESCRIBE
                Case TYPE_BORING_DRILL_METHOD
                Case TYPE_SPT_TYPE
                Case TYPE_COMPANY_NAME
                Case TYPE_SAMPLER_TYPES
                Case TYPE_PAGE_OUT_OF_PAGES
                Case TYPE_FIGURE_NUMBER
                Case TYPE_GEOTECH_TEST
                    'the subtypes are the types of class soil stat point
                    Dim MyList As New List(Of String)
                    ' Indices 0 to 45 give 46 entries, so a description's list position is the
                    ' TextSubType that ReturnText later passes to GetValByType and
                    ' ReturnRoundDigits.
                    For iaj As Integer = 0 To 45
                        MyList.Add(MOD_SoilStatPoint.SoilStatPoint.GetInputDescription(iaj, False))
                    Next
                    Return MyList

                Case TYPE_GEOTECH_TEST_DEPTH
                    'nothing yet
                Case TYPE_GEOTECH_TEST_RAWDATA

                Case TYPE_SAMPLE
                    Dim MyList As New List(Of String)
                    MyList.Add("Sample type")
                    MyList.Add("Sample name")

                Case TYPE_GEOTECH_TEST_BOREHOLE_DATA_AT_DEPTH
                    Dim MyList As New List(Of String)
                    ' The list comes from the borehole log view, which receives the type code
                    ' itself, and replaces the empty list made on the line above.
                    MyList = MOD_BoreholeLog.BoreholeLogView.ReturnColSubTypeList(MyTextType)
                    Return MyList
            End Select
            ' Reached by unknown codes and by every type whose case has no Return.
            Return Nothing
        End Function


    End Class

End Module
End Namespace
