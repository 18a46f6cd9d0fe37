' Builds and stores layout templates for borehole logs and for consolidation and triaxial test
' report pages. Each template holds page size, depth-axis settings, a list of graph columns and a
' list of header boxes. The Add and SetDefault methods fill those lists with preset columns, axes
' and boxes. WriteToXML and ReadXML save and restore one template, and the shared
' WriteTemplatesToXML and ReadTemplatesXML do the same for a whole list. Height and Width must be
' set before any method that places bottom boxes, because those boxes are positioned from them.
Imports System.Drawing
Imports Elegant.Ui
Imports System.Xml

Namespace DEEPEX2014
Partial Module MOD_BoreholeLogTemplate
    Partial Public Class BoreholeLogTemplate

        Public Name As String
        Public DepthAxisStyle As Integer
        Public DepthStep As Double
        Public DepthMajorTicks As Double
        Public DepthMinorTicks As Double
        Public DepthColAlignment As Integer
        ''' <summary>
        ''' A negative value is replaced with a unit-dependent default at the moment WriteToXML
        ''' runs. Zero is kept as it is.
        ''' </summary>
        Public DepthInc As Double
        Public Width As Integer
        Public Height As Integer
        Public ColumnStartY As Integer
        Public ColumnEndY As Integer
        ''' <summary>
        ''' The constructor creates this list and ReadXML clears it before refilling, so it is not
        ''' Nothing after either. Its order is the order of the index passed to each column's
        ''' WriteToXML.
        ''' </summary>
        Public Columns As List(Of BoreholeColumn)
        ''' <summary>
        ''' Every default-header method and ReadXML clears this list before adding to it. Its order
        ''' sets the index passed to each box's WriteToXML.
        ''' </summary>
        Public Headers As List(Of HeaderBox)
        ''' <summary>
        ''' ReadTemplatesXML fills this in when a template is read without a tag, so every template
        ''' it returns has a non-empty Tag.
        ''' </summary>
        Public Tag As String

        ''' <summary>
        ''' Starts with empty column and header lists; with SetTag the template also takes the next template tag.
        ''' </summary>
        Public Sub New(Optional SetTag As Boolean = False)
            Columns = New List(Of BoreholeColumn)
            Headers = New List(Of HeaderBox)
            If SetTag Then Tag = GeoBaseProjectInfo.GetNextTemplateTag()
        End Sub

        ''' <summary>
        ''' Adds one column of type 9, 132 wide, holding three fixed-scale axes. They go in the
        ''' order SPT, Atterberg limits, percent fines, which is the order they are appended to
        ''' c.Axes.
        ''' </summary>
        Public Sub AddMultipleColumnGraph()
            Dim c As New BoreholeColumn()
            c.Type = 9
            c.HeaderDescription = ""
            c.HeaderIsVertical = False
            c.Width = 132
            c.HeaderHeight = 110
            c.HeaderHeight2ndPage = 176
            c.MyFont = New Font("Arial", 8, FontStyle.Regular)
            c.HeaderFont = New Font("Arial", 10, FontStyle.Bold)
            c.VerticalAlignment = 0 'Top
            Call AddSPTgraphToColumn(c)
            Call AddAtterbergLimitsGraphToColumn(c)
            Call AddPercentFinesGraphToColumn(c)
            Columns.Add(c)
        End Sub

        ''' <summary>
        ''' Same column settings as AddMultipleColumnGraph, but its three axes are SPT, RQD and TCR,
        ''' in that order.
        ''' </summary>
        Public Sub AddColumnGraphSPT_RQD()
            Dim c As New BoreholeColumn()
            c.Type = 9
            c.HeaderDescription = ""
            c.HeaderIsVertical = False
            c.Width = 132
            c.HeaderHeight = 110
            c.HeaderHeight2ndPage = 176
            c.MyFont = New Font("Arial", 8, FontStyle.Regular)
            c.HeaderFont = New Font("Arial", 10, FontStyle.Bold)
            c.VerticalAlignment = 0 'Top
            Call AddSPTgraphToColumn(c)
            Call AddRQDgraphToColumn(c)
            Call AddTCRGraphToColumn(c)
            Columns.Add(c)
        End Sub

        ''' <summary>
        ''' The scale is fixed at 0 to 100 with AutoScale off. A major step of 10 gives 10 major
        ''' intervals, and a minor step of 5 gives 20 minor ones.
        ''' </summary>
        ''' <summary>
        ''' SPT blow counts from the samples (N per foot, or per 30 cm), on a fixed 0 to 100 scale
        ''' like the percentage graphs.
        ''' </summary>
        Public Sub AddSPTgraphToColumn(ByRef c As BoreholeColumn)
            Dim a As New BoreholeColumnAxisSetting()
            a.Type = 2 'samples
            a.SubType = BoreholeColumn.SubType_SAMPLE_NSPT
            a.AutoScale = False
            a.ValMax = 100
            a.ValMin = 0
            a.MajorStep = 10
            a.MinorStep = 5
            a.MarkerStyle = 5
            a.MarkerSize = 10
            a.ShowValue = False
            a.HeaderTitle = "SPT N"
            c.Axes.Add(a)
        End Sub

        ''' <summary>
        ''' Uses the same fixed 0 to 100 scale as the SPT axis. Only the type, subtype, marker and
        ''' title differ.
        ''' </summary>
        Public Sub AddAtterbergLimitsGraphToColumn(ByRef c As BoreholeColumn)
            Dim a As New BoreholeColumnAxisSetting()
            a.Type = 4 'GEOTECH
            a.SubType = 18 'atterberg
            a.AutoScale = False
            a.ValMax = 100
            a.ValMin = 0
            a.MajorStep = 10
            a.MinorStep = 5
            a.MarkerStyle = 4
            a.MarkerSize = 10
            a.ShowValue = False
            a.HeaderTitle = "PL/MC/LL (%)"
            c.Axes.Add(a)
        End Sub

        ''' <summary>
        ''' Same scale as the other axes. It is the only axis here that sets UseBackColor, and it
        ''' pairs that with Color.Empty.
        ''' </summary>
        Public Sub AddPercentFinesGraphToColumn(ByRef c As BoreholeColumn)
            Dim a As New BoreholeColumnAxisSetting()
            a.Type = 4 'GEOTECH
            a.SubType = 21 'percent fines
            a.AutoScale = False
            a.ValMax = 100
            a.ValMin = 0
            a.MajorStep = 10
            a.MinorStep = 5
            a.MarkerStyle = 2
            a.MarkerSize = 8
            a.ShowValue = False
            a.UseBackColor = True
            a.BackColor = Color.Empty
            a.HeaderTitle = "FINES CONTENT (%)"
            c.Axes.Add(a)
        End Sub


        ''' <summary>
        ''' A core-type axis (Type 2, SubType 9) on the shared 0 to 100 scale, with marker style 3.
        ''' </summary>
        Public Sub AddRQDgraphToColumn(ByRef c As BoreholeColumn)
            Dim a As New BoreholeColumnAxisSetting()
            a.Type = 2 'core
            a.SubType = 9 'rqd
            a.AutoScale = False
            a.ValMax = 100
            a.ValMin = 0
            a.MajorStep = 10
            a.MinorStep = 5
            a.MarkerStyle = 3
            a.MarkerSize = 10
            a.ShowValue = False
            a.HeaderTitle = "RQD (%)"
            c.Axes.Add(a)

        End Sub

        ''' <summary>
        ''' Sets BackColor to Color.Empty but leaves UseBackColor at whatever the axis setting
        ''' defaults to.
        ''' </summary>
        Public Sub AddTCRGraphToColumn(ByRef c As BoreholeColumn)
            Dim a As New BoreholeColumnAxisSetting()
            a.Type = 2 'core
            a.SubType = 7 'tcr
            a.AutoScale = False
            a.ValMax = 100
            a.ValMin = 0
            a.MajorStep = 10
            a.MinorStep = 5
            a.MarkerStyle = 1
            a.MarkerSize = 10
            a.ShowValue = False
            a.BackColor = Color.Empty
            a.HeaderTitle = "TCR (%)"
            c.Axes.Add(a)
        End Sub

        ''' <summary>
        ''' Clearing first means repeated calls never duplicate boxes, and the list always ends with
        ''' these 14 in this order. The last three take Height and Width, so those must hold the
        ''' page size before this runs.
        ''' </summary>
        Public Sub AddDefaultHeaders()
            Headers.Clear()
            Dim h1 As New HeaderBox()
            h1.SetProjectTopLeft()
            Headers.Add(h1)

            Dim h2 As New HeaderBox()
            h2.SetBoringName()
            Headers.Add(h2)

            Dim h3 As New HeaderBox()
            h3.SetProjectLatLong()
            Headers.Add(h3)

            Dim h4 As New HeaderBox()
            h4.SetDateStart()
            Headers.Add(h4)

            Dim h5 As New HeaderBox()
            h5.SetDateComplete()
            Headers.Add(h5)

            Dim h6 As New HeaderBox()
            h6.SetDrillMethod()
            Headers.Add(h6)

            Dim h7 As New HeaderBox()
            h7.SetHammerDrop()
            Headers.Add(h7)

            Dim h8 As New HeaderBox()
            h8.SetHammerType()
            Headers.Add(h8)

            Dim h9 As New HeaderBox()
            h9.SetSamplerTypes()
            Headers.Add(h9)

            Dim h10 As New HeaderBox()
            h10.SetSampleColumnMerge()
            Headers.Add(h10)

            Dim h11 As New HeaderBox()
            h11.SetLoggedBy()
            Headers.Add(h11)

            Dim h12 As New HeaderBox()
            ' The three bottom boxes are the only ones here given the page size. With Height and
            ' Width still 0 they are placed from zero.
            h12.SetCompanyNameBottom(Height, Width)
            Headers.Add(h12)

            Dim h13 As New HeaderBox()
            h13.SetProjectNumberBottom(Height, Width)
            Headers.Add(h13)

            Dim h14 As New HeaderBox()
            h14.SetFigureNumberBottom(Height, Width)
            Headers.Add(h14)

        End Sub


        ''' <summary>
        ''' Every template in the list is written under one BoreholeTemplates element, and each
        ''' carries the same ID as the wrapper.
        ''' </summary>
        Public Shared Sub WriteTemplatesToXML(ByRef w As XmlWriter, ByRef ID As String, ByRef t As List(Of BoreholeLogTemplate))
            w.WriteStartElement("BoreholeTemplates")
            w.WriteAttributeString("ID", ID)
            For Each b As BoreholeLogTemplate In t
                b.WriteToXML(w, ID)
            Next
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' t is cleared before reading, so the result holds only what the node list contains. Nodes
        ''' with any name other than BoreholeTemplate are skipped.
        ''' </summary>
        Public Shared Sub ReadTemplatesXML(ByRef w As XmlNodeList, ByRef t As List(Of BoreholeLogTemplate))
            t.Clear()
            For Each x As XmlNode In w
                Select Case x.LocalName
                    Case "BoreholeTemplate"
                        ' Built with False so no tag is drawn before the XML is read. A tag is
                        ' taken only if the read leaves Tag empty.
                        Dim b As New BoreholeLogTemplate(False)
                        b.ReadXML(x.ChildNodes)
                        ' In VB a Nothing string compares equal to "", so a template whose XML has
                        ' no Tag element also gets a new tag here.
                        If b.Tag = "" Then b.Tag = GeoBaseProjectInfo.GetNextTemplateTag()
                        t.Add(b)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Writes the scalar fields as child elements and then lets each column and header box
        ''' write itself. When OverRideStartElement is given, the same content goes under that
        ''' element name. ReadTemplatesXML only picks up BoreholeTemplate elements, so content
        ''' written under another name has to be read with ReadXML on its child nodes.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As XmlWriter, ByRef ID As String, Optional OverRideStartElement As String = "")
            Dim i As Integer
            ' This assignment changes the template's field itself, not just the written value. For
            ' example, a DepthInc of -1 becomes 30 when UnitSystem is 1 and 10.0 otherwise, and
            ' stays that way afterwards.
            If Me.DepthInc < 0 Then
                If MOD_3D_Project.GeneralInfo.UnitSystem = 1 Then
                    'metric
                    DepthInc = 30
                Else
                    DepthInc = 10.0
                End If
            End If
            If OverRideStartElement = "" Then
                w.WriteStartElement("BoreholeTemplate")
            Else
                w.WriteStartElement(OverRideStartElement)
            End If
            w.WriteAttributeString("ID", ID)
            w.WriteElementString("Name", Name)
            ' The numeric fields are turned into text by implicit conversion, and ReadXML reads
            ' them back with CInt and CDbl. Both follow the current culture.
            w.WriteElementString("DepthAxisStyle", DepthAxisStyle)
            w.WriteElementString("DepthStep", DepthStep)
            w.WriteElementString("DepthMajorTicks", DepthMajorTicks)
            w.WriteElementString("DepthMinorTicks", DepthMinorTicks)
            w.WriteElementString("DepthInc", DepthInc)
            w.WriteElementString("Width", Width)
            w.WriteElementString("Height", Height)
            w.WriteElementString("ColumnStartY", ColumnStartY)
            w.WriteElementString("ColumnEndY", ColumnEndY)
            w.WriteElementString("DepthColAlignment", DepthColAlignment)
            w.WriteElementString("Tag", Tag)
            ' Starting at -1 and incrementing before each write gives the first column index 0.
            ' The same is done again for the header boxes.
            i = -1
            For Each c As BoreholeColumn In Columns
                i += 1
                c.WriteToXML(w, i)
            Next
            i = -1
            For Each h As HeaderBox In Headers
                i += 1
                h.WriteToXML(w, i)
            Next
            w.WriteEndElement()
        End Sub

        ''' <summary>
        ''' Clears the columns and headers, then walks the child nodes in document order. Unknown
        ''' element names are ignored. A scalar element that is missing leaves that field unchanged.
        ''' A non-numeric value in a numeric element makes CInt or CDbl throw, which stops the read
        ''' partway through.
        ''' </summary>
        Public Sub ReadXML(ByRef w As XmlNodeList)
            Columns.Clear()
            Headers.Clear()
            For Each x As XmlNode In w
                Select Case x.LocalName
                    Case "Name"
                        Name = x.InnerText
                    Case "DepthAxisStyle"
                        DepthAxisStyle = CInt(x.InnerText)
                    Case "DepthStep"
                        DepthStep = CDbl(x.InnerText)
                    Case "DepthMajorTicks"
                        DepthMajorTicks = CDbl(x.InnerText)
                    Case "DepthMinorTicks"
                        DepthMinorTicks = CDbl(x.InnerText)
                    Case "DepthInc"
                        DepthInc = CDbl(x.InnerText)
                    Case "Width"
                        Width = CInt(x.InnerText)
                    Case "Height"
                        Height = CInt(x.InnerText)
                    Case "ColumnStartY"
                        ColumnStartY = CInt(x.InnerText)
                    Case "ColumnEndY"
                        ColumnEndY = CInt(x.InnerText)
                    Case "DepthColAlignment"
                        DepthColAlignment = CInt(x.InnerText)
                    Case "Tag"
                        Tag = x.InnerText
                    ' Each BoreholeColumn or HeaderBox element becomes a new object that is
                    ' appended, so their order in the file becomes their list order.
                    Case "BoreholeColumn"
                        Dim c As New BoreholeColumn()
                        c.ReadXML(x.ChildNodes)
                        Columns.Add(c)
                    Case "HeaderBox"

                        Dim h As New HeaderBox()
                        h.ReadXML(x.ChildNodes)
                        Headers.Add(h)
                End Select
            Next
        End Sub

        ''' <summary>
        ''' Passes the project information to each column in turn. The template's own fields are not
        ''' touched.
        ''' </summary>
        Public Sub ResetColumnUnits(ByRef MyI As ProjectInformation)
            For Each c As BoreholeColumn In Columns
                c.ResetColumnUnits(MyI)
            Next
        End Sub


        ''' <summary>
        ''' Turns the template into a consolidation report page. Columns is left empty and the page
        ''' is built only from header boxes. Thirty-seven content boxes are added first, then passed
        ''' through MoveHeaderBoxes, and then five footer boxes are added, for 42 in all.
        ''' </summary>
        Public Sub SetDefaultConsolidationReportTemplate()
            Columns.Clear()
            Headers.Clear()

            Dim h22 As New HeaderBox()
            h22.SetSamplerTypeBottom()
            Headers.Add(h22)

            Dim h As New HeaderBox()
            h.SetConditionHeader()
            Headers.Add(h)

            Dim h1 As New HeaderBox()
            h1.SetBeforeTestHeader()
            Headers.Add(h1)

            Dim h2 As New HeaderBox()
            h2.SetAfterTestHeader()
            Headers.Add(h2)

            Dim h3 As New HeaderBox()
            h3.SetSampleDiameter()
            Headers.Add(h3)

            Dim h4 As New HeaderBox()
            h4.SetSampleHeight()
            Headers.Add(h4)

            Dim h5 As New HeaderBox()
            h5.SetWaterContent()
            Headers.Add(h5)

            Dim h6 As New HeaderBox()
            h6.SetWaterContentSymbol()
            Headers.Add(h6)

            Dim h7 As New HeaderBox()
            h7.SetWaterContentTestValue()
            Headers.Add(h7)

            Dim h8 As New HeaderBox()
            h8.SetWaterContentSymbolFinal()
            Headers.Add(h8)

            Dim h9 As New HeaderBox()
            h9.SetWaterContentTestValueFinal()
            Headers.Add(h9)

            Dim h10 As New HeaderBox()
            h10.SetConsolidationOverburdenPress()
            Headers.Add(h10)

            Dim h11 As New HeaderBox()
            h11.SetVoidRatioConsolidation()
            Headers.Add(h11)

            Dim h12 As New HeaderBox()
            h12.SetVoidRatioInitialSymbol()
            Headers.Add(h12)

            Dim h13 As New HeaderBox()
            h13.SeVoidRatioInitialConsolidationTestValue()
            Headers.Add(h13)

            Dim h13F As New HeaderBox()
            h13F.SetVoidRatioConsolidationSymbolFinal()
            Headers.Add(h13F)

            Dim h14 As New HeaderBox()
            h14.SetVoidRationConsolidationValueFinal()
            Headers.Add(h14)

            Dim h15 As New HeaderBox()
            h15.SetPreConsolidationPressure()
            Headers.Add(h15)

            Dim h16 As New HeaderBox()
            h16.SetSaturationRatioConsolidation()
            Headers.Add(h16)

            Dim h17 As New HeaderBox()
            h17.SetSaturationRatioInitialSymbol()
            Headers.Add(h17)

            Dim h18 As New HeaderBox()
            h18.SeSaturationRatioInitialConsolidationTestValue()
            Headers.Add(h18)

            Dim h12Final As New HeaderBox()
            h12Final.SetSaturationRatioConsolidationSymbolFinal()
            Headers.Add(h12Final)

            Dim h13Final As New HeaderBox()
            h13Final.SetSatirationRationConsolidationValueFinal()
            Headers.Add(h13Final)

            Dim h19 As New HeaderBox()
            h19.SetCompressionRatioConsolidation()
            Headers.Add(h19)

            Dim h20 As New HeaderBox()
            h20.SetInitialDryDensityConsolidation()
            Headers.Add(h20)

            Dim h21 As New HeaderBox()
            h21.SetInitialDryDensitySymbol()
            Headers.Add(h21)

            Dim h22h As New HeaderBox()
            h22h.SetInitialDryDensityConsolidationTestValue()
            Headers.Add(h22h)

            Dim h22ah As New HeaderBox()
            h22ah.SetFinalDensityConsolidationSymbolFinal()
            Headers.Add(h22ah)

            Dim h22ah2 As New HeaderBox()
            h22ah2.SetFinalDryDensityConsolidationValueFinal()
            Headers.Add(h22ah2)

            Dim h23 As New HeaderBox()
            h23.SetReCompressionRatioConsolidation()
            Headers.Add(h23)

            Dim h24 As New HeaderBox()
            h24.SetLLSampleBottom()
            Headers.Add(h24)

            Dim h25 As New HeaderBox()
            h25.SetPLSampleBottom()
            Headers.Add(h25)

            Dim h26 As New HeaderBox()
            h26.SetPISampleBottom()
            Headers.Add(h26)

            Dim h27 As New HeaderBox()
            h27.SetSpecificGravity()
            Headers.Add(h27)

            Dim h28 As New HeaderBox()
            h28.SetMaterialDescriptionBottom()
            Headers.Add(h28)

            Dim h29 As New HeaderBox()
            h29.SetBoringNameBottom()
            Headers.Add(h29)

            Dim h30 As New HeaderBox()
            h30.SetGeotechTestDepthBottom()
            Headers.Add(h30)

            Dim deltaY As Integer
            deltaY = 0
            ' deltaY is 0 and the second argument is Height minus 210. For example, a Height of
            ' 1100 gives 890.
            Dim deltaX As Integer = Me.Height - 210
            ' This runs before the five footer boxes below are added. Those boxes are placed
            ' afterwards, only from Height and Width, so moving this call after them would change
            ' which boxes the move sees.
            Call Me.MoveHeaderBoxes(deltaY, deltaX)

            Dim hf1 As New HeaderBox()
            hf1.SetFigureNumberBottom(Me.Height, Me.Width)
            Headers.Add(hf1)

            Dim hf2 As New HeaderBox()
            hf2.SetProjectNumberBottom(Me.Height, Me.Width)
            Headers.Add(hf2)

            Dim hf3 As New HeaderBox()
            hf3.SetCompanyNameBottomLeft(Me.Height, Me.Width)
            Headers.Add(hf3)

            Dim hf4 As New HeaderBox()
            hf4.SetProjectBottomCenter(Me.Height)
            Headers.Add(hf4)

            Dim hf5 As New HeaderBox()
            ' The unqualified Height and Width are the same fields as Me.Height and Me.Width used
            ' just above.
            hf5.SetTestDescriptionBottom(Height, Width, "CONSOLIDATION TEST REPORT")
            Headers.Add(hf5)

        End Sub

        ''' <summary>
        ''' Builds a triaxial report page the same way as the consolidation one: no columns, 12
        ''' content boxes passed through MoveHeaderBoxes, then the same five footer boxes with a
        ''' different test title.
        ''' </summary>
        Public Sub SetDefaultTriaxialReportTemplate()
            Columns.Clear()
            Headers.Clear()

            Dim h22 As New HeaderBox()
            h22.SetSamplerTypeBottom()
            Headers.Add(h22)

            Dim h22h As New HeaderBox()
            h22h.SetTriaxialSampleDiameter()
            Headers.Add(h22h)

            Dim h22ah As New HeaderBox()
            h22ah.SetTriaxialSampleHeight()
            Headers.Add(h22ah)

            Dim h22bh As New HeaderBox()
            h22bh.SetWaterContentGeotest()
            Headers.Add(h22bh)

            Dim h22ch As New HeaderBox()
            h22ch.SetDryDensityGeotestBottomLeft()
            Headers.Add(h22ch)

            Dim h22dh As New HeaderBox()
            h22dh.SetShearStrengthGeotestBottomRight()
            Headers.Add(h22dh)

            Dim h22eh As New HeaderBox()
            h22eh.SetStrainAtFailureGeotestBottomRight()
            Headers.Add(h22eh)

            Dim h22fh As New HeaderBox()
            h22fh.SetConfiningPressureGeotestBottomRight()
            Headers.Add(h22fh)

            Dim h22gh As New HeaderBox()
            h22gh.SetVoidRatioGeotestBottomRight()
            Headers.Add(h22gh)

            Dim h28 As New HeaderBox()
            h28.SetMaterialDescriptionBottom()
            ' Y is set after the Set call, so 88 replaces any Y that the call gave. The same
            ' applies to the boring name and test depth boxes below.
            h28.Rect.Y = 88
            Headers.Add(h28)

            Dim h29 As New HeaderBox()
            h29.SetBoringNameBottom()
            h29.Rect.Y = 88
            Headers.Add(h29)

            Dim h30 As New HeaderBox()
            h30.SetGeotechTestDepthBottom()
            h30.Rect.Y = 88
            Headers.Add(h30)

            Dim deltaY As Integer = 0
            ' The offset here is Height minus 166, not 210 as in the consolidation page. For
            ' example, a Height of 1100 gives 934.
            Dim deltaX As Integer = Me.Height - 166
            Call Me.MoveHeaderBoxes(deltaY, deltaX)

            ' The footer boxes are added after the move, exactly as on the consolidation page, so
            ' they are placed only from the page size.
            Dim hf1 As New HeaderBox()
            hf1.SetFigureNumberBottom(Me.Height, Me.Width)
            Headers.Add(hf1)

            Dim hf2 As New HeaderBox()
            hf2.SetProjectNumberBottom(Me.Height, Me.Width)
            Headers.Add(hf2)

            Dim hf3 As New HeaderBox()
            hf3.SetCompanyNameBottomLeft(Me.Height, Me.Width)
            Headers.Add(hf3)

            Dim hf4 As New HeaderBox()
            hf4.SetProjectBottomCenter(Me.Height)
            Headers.Add(hf4)

            Dim hf5 As New HeaderBox()
            hf5.SetTestDescriptionBottom(Height, Width, "TRIAXIAL TEST REPORT")
            Headers.Add(hf5)
        End Sub


    End Class
End Module
End Namespace
