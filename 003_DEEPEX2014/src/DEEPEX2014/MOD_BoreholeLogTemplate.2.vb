' Builds and maintains the layout templates for borehole logs and report pages, and the column
' definitions inside them. A template holds ordered lists of BoreholeColumn and HeaderBox objects.
' The preset methods clear both lists and rebuild the headers against the template's current
' Height and Width. Clone copies a template deeply by asking each column and header to clone
' itself, and RescaleTemplate builds on Clone so that scaling never changes the source.
' BoreholeColumn writes and reads itself as an XML element using matching element names, and a
' Shared list of templates serves as the registry searched by tag.
Imports System.Xml
Namespace DEEPEX2014
Partial Module MOD_BoreholeLogTemplate
    Partial Public Class BoreholeLogTemplate
        Public FileInfoLocation As Integer
        Public FileInfoType As Integer
        ''' <summary>
        ''' RescaleTemplate sets these to the factors it applied, and Clone copies them, so a clone
        ''' of a rescaled template keeps the factors.
        ''' </summary>
        Public ScaleX As Double
        Public ScaleY As Double




        ''' <summary>
        ''' Any existing columns are discarded. Five header boxes are then added in this order:
        ''' figure number, project number, company name, project, and title. Each is placed from the
        ''' current Height and Width, so those must already be set before calling.
        ''' </summary>
        Public Sub SetDefaultSieveTestTemplate()
            Columns.Clear()
            Headers.Clear()
            Dim FGNO As New HeaderBox : FGNO.SetFigureNumberBottom(Me.Height, Me.Width) : Headers.Add(FGNO)
            Dim PrjNo As New HeaderBox : PrjNo.SetProjectNumberBottom(Me.Height, Me.Width) : Headers.Add(PrjNo)
            Dim CoName As New HeaderBox : CoName.SetCompanyNameBottomLeft(Me.Height, Me.Width) : Headers.Add(CoName)
            Dim PrjName As New HeaderBox : PrjName.SetProjectBottomCenter(Me.Height) : Headers.Add(PrjName)
            Dim titDes As New HeaderBox : titDes.SetTestDescriptionBottom(Me.Height, Me.Width, "PARTICLE SIZE ANALYSIS") : Headers.Add(titDes)

        End Sub

        ''' <summary>
        ''' Same header layout as the sieve preset but titled for plasticity, and it also leaves the
        ''' template with no columns.
        ''' </summary>
        Public Sub SetDefaultAtterbergTestTemplate()
            Columns.Clear()
            Headers.Clear()
            Dim FGNO As New HeaderBox : FGNO.SetFigureNumberBottom(Me.Height, Me.Width) : Headers.Add(FGNO)
            Dim PrjNo As New HeaderBox : PrjNo.SetProjectNumberBottom(Me.Height, Me.Width) : Headers.Add(PrjNo)
            Dim CoName As New HeaderBox : CoName.SetCompanyNameBottomLeft(Me.Height, Me.Width) : Headers.Add(CoName)
            Dim PrjName As New HeaderBox : PrjName.SetProjectBottomCenter(Me.Height) : Headers.Add(PrjName)
            Dim titDes As New HeaderBox : titDes.SetTestDescriptionBottom(Me.Height, Me.Width, "PLASTICITY CHART") : Headers.Add(titDes)
        End Sub

        ''' <summary>
        ''' Same five-header layout with a caller-supplied title. TITLE is passed ByRef but is only
        ''' read, never reassigned.
        ''' </summary>
        Public Sub SetDefaultReportGraphcBasicTemplate(ByRef TITLE As String)
            Columns.Clear()
            Headers.Clear()
            Dim FGNO As New HeaderBox : FGNO.SetFigureNumberBottom(Me.Height, Me.Width) : Headers.Add(FGNO)
            Dim PrjNo As New HeaderBox : PrjNo.SetProjectNumberBottom(Me.Height, Me.Width) : Headers.Add(PrjNo)
            Dim CoName As New HeaderBox : CoName.SetCompanyNameBottomLeft(Me.Height, Me.Width) : Headers.Add(CoName)
            Dim PrjName As New HeaderBox : PrjName.SetProjectBottomCenter(Me.Height) : Headers.Add(PrjName)
            Dim titDes As New HeaderBox : titDes.SetTestDescriptionBottom(Me.Height, Me.Width, TITLE) : Headers.Add(titDes)
        End Sub

        ''' <summary>
        ''' Shifts every header box by the same offset through HeaderBox.Move. Columns are not
        ''' touched, so only the header layer moves.
        ''' </summary>
        Public Sub MoveHeaderBoxes(ByRef DX As Integer, ByRef DY As Integer)
            For Each H As HeaderBox In Me.Headers
                H.Move(DX, DY)
            Next H
        End Sub


        ''' <summary>
        ''' Shared by all instances. The lookups below treat entry 0 as the base template, so the
        ''' list must hold at least one entry before a lookup is allowed to fall back.
        ''' </summary>
        Public Shared BoreholeTemplates As New List(Of BoreholeLogTemplate)
        ''' <summary>
        ''' Linear search that returns the first template whose Tag matches. An empty tag never
        ''' matches, so it always goes to the fallback. The stored instance itself is returned, so
        ''' edits to it change the shared list. If the list is empty and the fallback is requested,
        ''' indexing entry 0 throws ArgumentOutOfRangeException.
        ''' </summary>
        Public Shared Function ReturnTemplateByTag(ByRef MyTag As String, ByVal optionReturnBaseIfNoMatch As Boolean) As BoreholeLogTemplate
            For Each T As BoreholeLogTemplate In BoreholeTemplates
                If MyTag <> "" Then If T.Tag = MyTag Then Return T
            Next
            If optionReturnBaseIfNoMatch = True Then Return BoreholeTemplates(0) Else Return Nothing
        End Function

        ''' <summary>
        ''' Index twin of ReturnTemplateByTag. It returns the first matching position, or 0 when the
        ''' fallback is requested, or -1 otherwise. It does not check that the list is non-empty.
        ''' </summary>
        Public Shared Function ReturnTemplateIndexByTag(ByRef MyTag As String, ByVal optionReturnBaseIfNoMatch As Boolean) As Integer
            For i = 0 To BoreholeTemplates.Count - 1
                If MyTag <> "" Then If BoreholeTemplates(i).Tag = MyTag Then Return i
            Next
            If optionReturnBaseIfNoMatch = True Then Return 0 Else Return -1
        End Function

        ''' <summary>
        ''' Deep copy. Scalar settings are copied field by field, and Tag is copied only when
        ''' CloneTag is True; otherwise the new template keeps whatever Tag its constructor gives.
        ''' Columns and headers are rebuilt through their own Clone methods, so the copy's lists
        ''' share no objects with this template.
        ''' </summary>
        Public Function Clone(ByVal CloneTag As Boolean) As BoreholeLogTemplate
            Dim T As New BoreholeLogTemplate(False)
            T.Name = Me.Name
            T.DepthAxisStyle = Me.DepthAxisStyle
            T.DepthStep = Me.DepthStep
            T.DepthMajorTicks = Me.DepthMajorTicks
            T.DepthMinorTicks = Me.DepthMinorTicks
            T.DepthColAlignment = Me.DepthColAlignment
            T.DepthInc = Me.DepthInc
            T.Width = Me.Width
            T.Height = Me.Height
            T.ColumnStartY = Me.ColumnStartY
            T.ColumnEndY = Me.ColumnEndY
            T.ScaleX = Me.ScaleX
            T.ScaleY = Me.ScaleY
            T.FileInfoLocation = Me.FileInfoLocation
            T.FileInfoType = Me.FileInfoType
            If CloneTag = True Then
                T.Tag = Me.Tag
            End If
            For Each c As BoreholeColumn In Columns
                T.Columns.Add(c.Clone)
            Next
            For Each h As HeaderBox In Headers
                T.Headers.Add(h.CLone)
            Next
            Return T
        End Function

        ''' <summary>
        ''' Returns a scaled copy and leaves this template unchanged. For example, with x=1.5 and
        ''' y=2, a Width of 800 becomes 1200, and a Height of 1000 with ColumnStartY 100 becomes
        ''' 2000 and 200. ScaleX and ScaleY are overwritten with x and y rather than multiplied. So
        ''' rescaling an already rescaled result records only the latest factors.
        ''' </summary>
        Public Function RescaleTemplate(ByRef x As Double, ByRef y As Double, ByVal RescaleFonts As Boolean) As BoreholeLogTemplate
            Dim T As New BoreholeLogTemplate(False)
            T = Me.Clone(True)
            T.Width *= x
            T.Height *= y
            T.ColumnStartY *= y
            T.ColumnEndY *= y
            T.ScaleX = x
            T.ScaleY = y
            ' These loops run over the clone's lists, which hold cloned objects, so the per-item
            ' Rescale calls never reach the source template's columns or headers.
            For Each C As BoreholeColumn In T.Columns
                C.Rescale(x, y, RescaleFonts)
            Next
            For Each H As HeaderBox In T.Headers
                H.Rescale(x, y, RescaleFonts)
            Next
            Return T
        End Function
    End Class

    ''' <summary>
    ''' One vertical column of a log. Type holds one of the TYPE_ codes below, and SubItemType holds
    ''' SubType_ codes that refine what the column shows.
    ''' </summary>
    Public Class BoreholeColumn
        Public Type As Integer 'type of element (depth, descriptions, counts, tests)
        Public HeaderDescription As String
        Public Units As String
        Public SubItemType As New List(Of Integer) 'specific subtype like count 1 or count 2 or blow count.... (there can be more than one!)
        Public HeaderIsVertical As Boolean
        Public MyFont As New Font("Arial", 8)
        Public HeaderFont As New Font("Arial", 8)
        ''' <summary>
        ''' Defaults for a column that is created fresh; Rescale multiplies these together with
        ''' Width.
        ''' </summary>
        Public HeaderHeight As Integer = 66
        Public HeaderHeight2ndPage As Integer = 176
        Public Width As Integer = 33
        Public IsStackable As Boolean
        Public VerticalAlignment As Integer = 2
        Public HorizontalAlignment As Integer = 1
        Public ShowWaterTable As Boolean
        Public WaterTablePos As Integer = 0
        ''' <summary>
        ''' Column type codes. No code 7 is defined, so the ten constants run from 0 to 10 and
        ''' NUMBER_OF_TYPES equals both the highest code and the count.
        ''' </summary>
        Public Const TYPE_DEPTH As Integer = 0
        Public Const TYPE_ELEV As Integer = 1
        Public Const TYPE_SAMPLE As Integer = 2
        Public Const TYPE_DESCRIPTION As Integer = 3
        Public Const TYPE_TESTS As Integer = 4
        Public Const TYPE_BOREHOLE As Integer = 5
        Public Const TYPE_SPTLOG As Integer = 6
        Public Const TYPE_PIEZOMETER_INSTALL As Integer = 8
        Public Const TYPE_GRAPH As Integer = 9
        Public Const TYPE_FOOTNOTE As Integer = 10
        Public Const NUMBER_OF_TYPES As Integer = 10
        Public Axes As New List(Of BoreholeColumnAxisSetting)

        ''' <summary>
        ''' Subtype codes run from 0 to 24 with no gaps. NUMBER_OF_SUBTYPE is therefore the highest
        ''' code, not the count, which is 25.
        ''' </summary>
        Public Const SubType_SAMPLE_DES As Integer = 0
        Public Const SubType_SAMPLE_BOX As Integer = 1
        Public Const SubType_SAMPLE_N1N2N3 As Integer = 2
        Public Const SubType_SAMPLE_NSPT As Integer = 3
        Public Const SubType_SAMPLE_N1 As Integer = 4
        Public Const SubType_SAMPLE_N2 As Integer = 5
        Public Const SubType_SAMPLE_N3 As Integer = 6
        Public Const SubType_SAMPLE_TCR As Integer = 7
        Public Const SubType_SAMPLE_SCR As Integer = 8
        Public Const SubType_SAMPLE_RQD As Integer = 9
        Public Const SubType_SAMPLE_FI As Integer = 10
        Public Const SubType_DESCRIBE_LITHOLOGY As Integer = 11
        Public Const SubType_DESCRIBE_FULL As Integer = 12
        Public Const SubType_TEST_Su As Integer = 13
        Public Const SubType_TEST_Strength_Describe As Integer = 14
        Public Const SubType_TEST_PLASTICITY_INDEX As Integer = 15
        Public Const SubType_TEST_LIQUID_LIMIT As Integer = 16
        Public Const SubType_TEST_PLASTIC_LIMIT As Integer = 17
        Public Const SubType_TEST_ATTERBERG_LIMITS As Integer = 18
        Public Const SubType_TEST_NATURAL_MOISTURE_CONTENT As Integer = 19
        Public Const SubType_TEST_DRY_DENSITY As Integer = 20
        Public Const SubType_TEST_PERCENT_FINES As Integer = 21
        Public Const SubType_BORING_NAME As Integer = 22
        Public Const SubType_TEST_STRAIN_AT_FAILURE As Integer = 23
        Public Const SubType_DESCRIBE_MATERIALGRAPHIC As Integer = 24
        Public Const NUMBER_OF_SUBTYPE As Integer = 24

        ''' <summary>
        ''' Writes one BoreholeColumn element carrying an ID attribute. Integer and Boolean fields
        ''' are turned into text by implicit conversion, so Booleans appear as "True" or "False".
        ''' ReadXML recognises these same element names when loading.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String)
            w.WriteStartElement("BoreholeColumn")
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Type", Type) 'type of element (depth, descriptions, counts, tests)
            w.WriteElementString("HeaderDescription", HeaderDescription)
            w.WriteElementString("Units", Units)
            w.WriteElementString("HeaderIsVertical", HeaderIsVertical)
            FontToXML(MyFont, w, "ColumnFont", "ColumnFont")
            FontToXML(HeaderFont, w, "HeaderFontNew", "HeaderFont")
            w.WriteElementString("HeaderHeight", HeaderHeight)
            w.WriteElementString("HeaderHeight2ndPage", HeaderHeight2ndPage)
            w.WriteElementString("ColWidth", Width)
            w.WriteElementString("IsStackable", IsStackable)
            w.WriteElementString("HorizontalAlignment", HorizontalAlignment)
            w.WriteElementString("VerticalAlignment", VerticalAlignment)
            w.WriteElementString("ShowWaterTable", ShowWaterTable)
            w.WriteElementString("WaterTablePos", WaterTablePos)
            ' Each subtype becomes its own repeated element in list order. ReadXML appends them in
            ' document order, so element 0 stays first, and ResetColumnUnits depends on that first
            ' element.
            For Each i In SubItemType
                w.WriteElementString("SubItemType", i) 'specific subtype like count 1 or count 2 or blow count.... (there can be more than one!)
            Next
            ' Axes are numbered from 0 by their position in the list, and each number is handed to
            ' that axis's own writer.
            Dim cnt As Integer = -1
            For Each AS1 In Axes
                cnt += 1
                AS1.WriteToXML(w, cnt)
            Next
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Takes the child nodes of a BoreholeColumn element. Both lists are cleared first, so
        ''' reading into an existing column does not duplicate subtypes or axes. Elements that are
        ''' absent leave the current field values in place, and unknown names are ignored. Text is
        ''' converted implicitly, so non-numeric text in a numeric or Boolean element throws.
        ''' </summary>
        Public Sub ReadXML(ByRef w As XmlNodeList)
            SubItemType.Clear()
            Axes.Clear()
            For Each node As XmlNode In w
                Select Case node.LocalName
                    Case "Type"
                        Me.Type = node.InnerText
                    Case "HeaderDescription"
                        Me.HeaderDescription = node.InnerText
                    Case "Units"
                        Me.Units = node.InnerText
                    Case "HeaderIsVertical"
                        Me.HeaderIsVertical = node.InnerText
                    Case "MyFont"
                        ' This branch takes the text as a plain size, converts it to Integer with
                        ' rounding, and keeps the current family. The new Font gets Regular style,
                        ' so any earlier style is lost.
                        Dim t As Integer = node.InnerText
                        Me.MyFont = New Font(Me.MyFont.FontFamily, t)
                    Case "ColumnFont"
                        FontFromXML(Me.MyFont, node.ChildNodes)
                    Case "HeaderFontNew"
                        FontFromXML(Me.HeaderFont, node.ChildNodes)
                    Case "HeaderFont"
                        Dim t As Integer = node.InnerText
                        Me.HeaderFont = New Font(Me.HeaderFont.FontFamily, t)
                    Case "HeaderHeight"
                        Me.HeaderHeight = node.InnerText
                    Case "HeaderHeight2ndPage"
                        Me.HeaderHeight2ndPage = node.InnerText
                    Case "ColWidth"
                        Me.Width = node.InnerText
                    Case "IsStackable"
                        Me.IsStackable = node.InnerText
                    Case "HorizontalAlignment"
                        Me.HorizontalAlignment = node.InnerText
                    Case "VerticalAlignment"
                        Me.VerticalAlignment = node.InnerText
                    Case "ShowWaterTable"
                        Me.ShowWaterTable = node.InnerText
                    Case "WaterTablePos"
                        Me.WaterTablePos = node.InnerText
                    Case "SubItemType"
                        Dim t As Integer = node.InnerText
                        SubItemType.Add(t)
                    ' Each axis element is turned into a new setting object and appended, so the
                    ' order of axes in the file is kept.
                    Case "BoreholeColumnAxisSetting"
                        Dim B1 As New BoreholeColumnAxisSetting()
                        B1.ReadFromXml(node.ChildNodes)
                        Axes.Add(B1)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Width and both header heights are Integers, so each product is rounded back by VB
        ''' conversion, which rounds halves to even. For example, Width 33 with x=1.5 gives 49.5,
        ''' which becomes 50. With x=1.5 and y=2, an 8 pt font becomes 12 pt. Axes are left
        ''' unchanged here.
        ''' </summary>
        Public Sub Rescale(ByRef x As Double, ByRef y As Double, ByRef RescaleFont As Boolean)
            Me.Width *= x
            Me.HeaderHeight *= y
            Me.HeaderHeight2ndPage *= y
            If RescaleFont Then
                ' As for header texts, the fonts follow the smaller factor.
                Dim Minf As Double = Math.Min(x, y)
                ' New Font objects are created rather than edited in place because Font is
                ' immutable; family and style are carried over.
                Me.MyFont = New Font(Me.MyFont.FontFamily, CSng(Me.MyFont.Size * Minf), Me.MyFont.Style)
                Me.HeaderFont = New Font(Me.HeaderFont.FontFamily, CSng(Me.HeaderFont.Size * Minf), Me.HeaderFont.Style)
            End If
        End Sub

        ''' <summary>
        ''' Updates the column's label or units from project settings according to its Type. Types
        ''' with empty cases keep their values.
        ''' </summary>
        Public Sub ResetColumnUnits(ByRef MyI As MODprojectInfo.ProjectInformation)
            Select Case Me.Type
                Case TYPE_DEPTH
                    Me.Units = MyI.UnitL 'depth is the first column in the TEMPLATE and must contain the units used
                Case TYPE_ELEV
                    Me.Units = MyI.UnitL 'elevation is the second column in the TEMPLATE and must contain the units used
                Case TYPE_SAMPLE
                Case TYPE_DESCRIPTION
                Case TYPE_TESTS
                    ' An empty SubItemType makes SubItemType(0) throw. The Try swallows that, so
                    ' Units simply stays as it was.
                    Try
                        Select Case Me.SubItemType(0)
                            Case SubType_TEST_Su
                                Me.Units = MyI.UnitC 'su value is supposed to be displayed in common stress units
                            Case SubType_TEST_DRY_DENSITY
                                Me.Units = MyI.UnitDS
                        End Select
                    Catch ex As Exception

                    End Try
                Case TYPE_BOREHOLE
                Case TYPE_SPTLOG
                    ' This branch has no Try, so an SPT log column must hold at least one subtype
                    ' before this method is called.
                    Select Case Me.SubItemType(0)
                        Case SubType_SAMPLE_N1N2N3
                            ' The imperial label is set first and then replaced when UnitSystem is
                            ' above 1.
                            Me.HeaderDescription = "N SPT/6 in" : If MyI.UnitSystem > 1 Then Me.HeaderDescription = "N SPT/15 cm"
                        Case SubType_SAMPLE_NSPT
                            Me.HeaderDescription = "N SPT/ft" : If MyI.UnitSystem > 1 Then Me.HeaderDescription = "N SPT/30 cm"
                    End Select
                Case TYPE_PIEZOMETER_INSTALL
            End Select
        End Sub


        ''' <summary>
        ''' Only TYPE_TESTS columns give a non-empty result. Each Su or strength-description subtype
        ''' appends the same four codes, one of which is SubType_DESCRIBE_LITHOLOGY. So SubItemType
        ''' {13, 14} yields eight entries with repeats. Every other subtype adds nothing.
        ''' </summary>
        Public Function ListOfAppicableGeoTests() As List(Of Integer)
            Dim SList As New List(Of Integer)
            'subType_TEST_once turned on as testing will introduce test results to the agenda automatically 
            Select Case Me.Type
                Case TYPE_TESTS
                    For Each st1 In SubItemType
                        Select Case st1
                            Case SubType_TEST_Su, SubType_TEST_Strength_Describe
                                SList.Add(3)
                                SList.Add(4)
                                SList.Add(SubType_DESCRIBE_LITHOLOGY)
                                SList.Add(10)
                            Case SubType_TEST_PLASTICITY_INDEX
                            Case SubType_TEST_LIQUID_LIMIT
                            Case SubType_TEST_PLASTIC_LIMIT
                            Case SubType_TEST_ATTERBERG_LIMITS
                            Case SubType_TEST_NATURAL_MOISTURE_CONTENT
                            Case SubType_TEST_DRY_DENSITY
                            Case SubType_BORING_NAME
                            Case Else
                        End Select
                    Next
            End Select
            Return SList
        End Function

        ''' <summary>
        ''' Maps a type code to display text. Codes without a case, including the undefined 7, give
        ''' an empty string.
        ''' </summary>
        Public Shared Function ReturnTypeDescription(ByRef MyType As Integer) As String
            Select Case MyType
                Case TYPE_DEPTH
                    Return "Depth"
                Case TYPE_ELEV
                    Return "Elevation"
                Case TYPE_SAMPLE
                    Return "Sample"
                Case TYPE_DESCRIPTION
                    Return "Geologic description"
                Case TYPE_TESTS
                    Return "Geotechnical tests"
                Case TYPE_BOREHOLE
                    Return "Borehole info"
                Case TYPE_SPTLOG
                    Return "SPT log"
                Case TYPE_PIEZOMETER_INSTALL
                    Return "Piezometer installation"
                Case TYPE_GRAPH
                    Return "Graph item"
                Case TYPE_FOOTNOTE
                    Return "Footnote"
                Case Else
                    Return ""
            End Select
        End Function

        ''' <summary>
        ''' There is no Case Else, so a code outside 0 to 24 falls out of the Select and the
        ''' function returns Nothing rather than an empty string.
        ''' </summary>
        Public Shared Function ReturnSubTypeDescription(ByRef MySubType As Integer) As String
            Select Case MySubType
                Case SubType_SAMPLE_DES
                    Return "Sample designation"
                Case SubType_SAMPLE_BOX
                    Return "Sample box"
                Case SubType_SAMPLE_N1N2N3
                    Return "Sample N1/N2/N3"
                Case SubType_SAMPLE_NSPT
                    Return "Sample Nspt"
                Case SubType_SAMPLE_N1
                    Return "Sample N1"
                Case SubType_SAMPLE_N2
                    Return "Sample N2"
                Case SubType_SAMPLE_N3
                    Return "Sample N3"
                Case SubType_SAMPLE_TCR
                    Return "Sample total core recovery"
                Case SubType_SAMPLE_SCR
                    Return "Sample solid core recovery"
                Case SubType_SAMPLE_RQD
                    Return "Sample Rock Quality Designation"
                Case SubType_SAMPLE_FI
                    Return "Sample Fracture Index"
                Case SubType_DESCRIBE_LITHOLOGY
                    Return "Short lithology description"
                Case SubType_DESCRIBE_FULL
                    Return "Full sample description"
                Case SubType_TEST_Su
                    Return "Su - Undrained shear strength from tests"
                Case SubType_TEST_Strength_Describe
                    Return "Strength test description"
                Case SubType_TEST_PLASTICITY_INDEX
                    Return "PI - Plasticity Index"
                Case SubType_TEST_LIQUID_LIMIT
                    Return "LL - Liquid Limit"
                Case SubType_TEST_PLASTIC_LIMIT
                    Return "PL - Plasticity Limit"
                Case SubType_TEST_ATTERBERG_LIMITS
                    Return "Atterberg Limits"
                Case SubType_TEST_NATURAL_MOISTURE_CONTENT
                    Return "Natural Moisture Content"
                Case SubType_TEST_DRY_DENSITY
                    Return "Dry density "
                Case SubType_TEST_PERCENT_FINES
                    Return "Percent fines"
                Case SubType_BORING_NAME
                    Return "Boring name"
                Case SubType_TEST_STRAIN_AT_FAILURE
                    Return "Strain at failure"
                Case SubType_DESCRIBE_MATERIALGRAPHIC
                    Return "Material Symbol"
            End Select
        End Function


        ''' <summary>
        ''' Copies every field. Both fonts are cloned, subtype values go into a new list, and each
        ''' axis is cloned, so the copy can be rescaled or edited without affecting this column.
        ''' </summary>
        Public Function Clone() As BoreholeColumn
            Dim n As New BoreholeColumn
            n.Type = Me.Type
            n.HeaderDescription = Me.HeaderDescription
            n.Units = Me.Units
            n.HeaderIsVertical = Me.HeaderIsVertical
            n.MyFont = Me.MyFont.Clone
            n.HeaderFont = Me.HeaderFont.Clone
            n.HeaderHeight = Me.HeaderHeight
            n.HeaderHeight2ndPage = Me.HeaderHeight2ndPage
            n.Width = Me.Width
            n.IsStackable = Me.IsStackable
            n.VerticalAlignment = Me.VerticalAlignment
            n.HorizontalAlignment = Me.HorizontalAlignment
            n.ShowWaterTable = Me.ShowWaterTable
            n.WaterTablePos = Me.WaterTablePos
            For Each i In Me.SubItemType
                n.SubItemType.Add(i)
            Next

            For Each A In Me.Axes
                n.Axes.Add(A.Clone)
            Next
            Return n
        End Function
    End Class

    Partial Public Class HeaderBox
        Public Rect As Rectangle
        ''' <summary>
        ''' Not initialised, so a new box starts at 0, which equals Placement_ALL among the
        ''' constants below.
        ''' </summary>
        Public Placement As Integer
        Public Const Placement_ALL As Integer = 0
        Public Const Placement_1st As Integer = 1
        Public Const Placement_2nd As Integer = 2
        Public IsMergingColumns As Boolean 'cbColumnWidths As Boolean in template
        Public OnPrintVersionOnly As Boolean
        Public C1 As Integer = -1
        Public C2 As Integer = -1
        ''' <summary>
        ''' Created empty with the box; each entry is a separate text object owned by this header.
        ''' </summary>
        Public Texts As New List(Of AdjustableText)


    End Class

End Module
End Namespace
