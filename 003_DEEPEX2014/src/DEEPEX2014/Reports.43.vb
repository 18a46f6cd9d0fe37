' Builds DevExpress report sections and bitmaps for tunnel and HDD results. The tunnel code turns
' design sections and tunnel instances into string tables and passes them to
' XtraReportBuilder.addTableQuick. The HDD code nests one subreport per result holder and, inside
' that, one graph subreport per stage; each graph is built by adding five curves to a
' CorrelationValuePicker through HDD_2D_Graph or HDD_3D_Graph before it is rendered into the
' report. The statistical routine draws one chart for one wall and result type onto a new Bitmap.
' The report-building functions return Nothing on an exception inside their Try blocks, so callers
' must test for Nothing.
Namespace DEEPEX2014
Partial Module Reports
    Partial Public Class SubReport

#Region "Tunnel section summary"
        ''' <summary>
        ''' Returns a string grid of 10 columns by (count + 2) rows, indexed (column, row): row 0
        ''' holds headers, row 1 units, and each later row one design section in DesignSections
        ''' order. With 3 design sections N_Tot is 2, so rows run 0 to 4.
        ''' </summary>
        Public Shared Function TunnelInstanceGenerateSummaryTableForAllTunnelsAndDesignSections(ByRef P3 As MOD_3D_Project.Project3D_Deep) As String(,)
            Dim N_Tot As Integer = P3.DesignSections.Count - 1
            Dim C(9, N_Tot + 2) As String '10 columns, row 0 title, row 1 units, row 2 first data row 
            Dim R As Integer = 0
            C(0, R) = "Tunnel"
            C(1, R) = "Mmax"
            C(2, R) = "Mmin"
            C(3, R) = "Vmax"
            C(4, R) = "Pmax"
            C(5, R) = GREEK_DELTA & ".x"
            C(6, R) = GREEK_DELTA & ".y"
            C(7, R) = GREEK_DELTA & ".tot"
            C(8, R) = "RAT.max"
            C(9, R) = "RAT.shear"

            R += 1
            C(0, R) = "Name"
            C(1, R) = "(" & P3.GeneralInfo.UnitM & "/" & P3.GeneralInfo.UnitL & ")"
            C(2, R) = "(" & P3.GeneralInfo.UnitM & "/" & P3.GeneralInfo.UnitL & ")"
            C(3, R) = "(" & P3.GeneralInfo.UnitF & "/" & P3.GeneralInfo.UnitL & ")"
            C(4, R) = "(" & P3.GeneralInfo.UnitF & "/" & P3.GeneralInfo.UnitL & ")"
            C(5, R) = "(" & P3.GeneralInfo.UnitD & ")"
            C(6, R) = "(" & P3.GeneralInfo.UnitD & ")"
            C(7, R) = "(" & P3.GeneralInfo.UnitD & ")"
            C(8, R) = "RAT.max"
            C(9, R) = "RAT.shear"

            'now the data
            '1. DESIGN SECTION way to go!
            Dim N_INDEX As Integer = P3.DesignSections.GetUpperBound(0)
            For Each DS As MOD_DesignSectionClass.DesignSection In P3.DesignSections
                R += 1
                C(0, R) = DS.Name
                ' A section with no tunnel instances, or one not yet calculated, gets "N/A" in
                ' every result column.
                If DS.TunnelInstances.Count = 0 Or DS.IsCalculated = False Then
                    C(1, R) = "N/A"
                    C(2, R) = "N/A"
                    C(3, R) = "N/A"
                    C(4, R) = "N/A"
                    C(5, R) = "N/A"
                    C(6, R) = "N/A"
                    C(7, R) = "N/A"
                    C(8, R) = "N/A"
                    C(9, R) = "N/A"
                Else
                    ' The accumulators start at 0, so maxima never go below 0 and Mmin never goes
                    ' above 0. If every tunnel's maximum moment is -5, the Mmax cell shows 0; if
                    ' every minimum is 4, Mmin shows 0.
                    Dim _maxt_max As Double = 0
                    Dim _maxt_min As Double = 0
                    Dim _maxV_max As Double = 0
                    Dim _maxS_max As Double = 0
                    Dim _maxDX As Double = 0
                    Dim _maxDY As Double = 0
                    Dim _maxDTOT As Double = 0
                    Dim _maxSTR As Double = 0
                    Dim _maxSTRv As Double = 0

                    ' Each column takes its extreme separately across the section's tunnels, so
                    ' one row can mix values from different tunnels.
                    For Each T As MOD_Tunnels.TunnelInstance In DS.TunnelInstances
                        _maxt_max = Math.Max(T.ReturnMaxMoment(), _maxt_max)
                        _maxt_min = Math.Min(T.ReturnMinMoment(), _maxt_min)
                        _maxV_max = Math.Max(T.ReturnMaxShear(), _maxV_max)
                        _maxS_max = Math.Max(T.ReturnMaxAxial(), _maxS_max)

                        _maxDX = Math.Max(T.ReturnMaxDX(), _maxDX)
                        _maxDY = Math.Max(T.ReturnMaxDy(), _maxDY)
                        _maxDTOT = Math.Max(T.ReturnMaxDtotal(), _maxDTOT)
                        _maxSTR = Math.Max(T.ReturnMaxStressCheck(), _maxSTR)
                        _maxSTRv = Math.Max(T.ReturnMaxStressCheckShear(), _maxSTRv)
                    Next
                    ' Math.Round returns a Double that is turned into text on assignment. Moments,
                    ' shear and axial share RoundM, the three displacements share RoundDX, and the
                    ' two ratio columns use three decimals.
                    C(1, R) = Math.Round(_maxt_max, P3.GeneralInfo.RoundM)
                    C(2, R) = Math.Round(_maxt_min, P3.GeneralInfo.RoundM)
                    C(3, R) = Math.Round(_maxV_max, P3.GeneralInfo.RoundM)
                    C(4, R) = Math.Round(_maxS_max, P3.GeneralInfo.RoundM)
                    C(5, R) = Math.Round(_maxDX, P3.GeneralInfo.RoundDX)
                    C(6, R) = Math.Round(_maxDY, P3.GeneralInfo.RoundDX)
                    C(7, R) = Math.Round(_maxDTOT, P3.GeneralInfo.RoundDX)
                    C(8, R) = Math.Round(_maxSTR, 3)
                    C(9, R) = Math.Round(_maxSTRv, 3)


                End If
            Next
            Return C
        End Function


        ''' <summary>
        ''' Returns a report holding a section title and the all-sections table, or Nothing if
        ''' building throws.
        ''' </summary>
        Public Shared Function TunnelInstanceAllDesignSectionSummary(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByVal InsertImages As Boolean) As DevExpress.XtraReports.UI.XtraReport
            Dim XRB As XtraReportBuilder = New XtraReportBuilder()
            Dim TabCount As Integer
            Dim temp(,) As String
            Try
                TabCount = 0
                XRB.addText(0, "Summary for all tunnels of all design sections", SECTION_TITLE_FONT)

                'Table summary tunnel total displacement, lining effort, shear, soil stresses and stability
                temp = TunnelInstanceGenerateSummaryTableForAllTunnelsAndDesignSections(P3)
                If (Not temp Is Nothing) Then
                    TabCount += 1
                    XRB.addTableQuick(0, temp, DevExpress.XtraPrinting.BorderSide.All, TABLE_FONT, 2, True)
                End If
                Return XRB.getReport()
            Catch ex As Exception
                Return Nothing
            End Try
        End Function
        ''' <summary>
        ''' Same layout for one design section. Here the grid comes from
        ''' TunnelInstanceGenerateSummaryTableForAllTunnelInstances, and the table caption is added
        ''' only when that grid is not Nothing.
        ''' </summary>
        Public Shared Function TunnelInstanceSingleDesignSectionSummary(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef DS As MOD_DesignSectionClass.DesignSection, ByVal InsertImages As Boolean) As DevExpress.XtraReports.UI.XtraReport
            Dim XRB As XtraReportBuilder = New XtraReportBuilder()
            Dim TabCount As Integer
            Dim temp(,) As String
            Try
                TabCount = 0
                XRB.addText(0, "Summary for all tunnels of design section: " & DS.Name, SECTION_TITLE_FONT)

                'Table summary tunnel total displacement, lining effort, shear, soil stresses and stability
                temp = TunnelInstanceGenerateSummaryTableForAllTunnelInstances(DS)
                If (Not temp Is Nothing) Then
                    TabCount += 1
                    XRB.addText(0, "Table: Summary for all  2D Tunnel main results", TABLE_TITLE_FONT)
                    XRB.addTableQuick(0, temp, DevExpress.XtraPrinting.BorderSide.All, TABLE_FONT, 2, True)
                End If
                Return XRB.getReport()
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        Public Shared Function TunnelInstancesDesignSection(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef DS As MOD_DesignSectionClass.DesignSection, ByVal InsertImages As Boolean) As DevExpress.XtraReports.UI.XtraReport
            Dim XRB As XtraReportBuilder = New XtraReportBuilder()
            Dim TabsCounter As Integer = 0

            Try
                XRB.addText(0, "Individual tunnel results for design section: " & DS.Name, SECTION_TITLE_FONT)
                For Each tun As MOD_Tunnels.TunnelInstance In DS.TunnelInstances
                    Dim tab(,) As String = TunnelInstanceGenerateSummaryTableForEachStage(tun, DS)
                    If Not tab Is Nothing Then
                        ' TabsCounter advances only for tunnels that produced a table, so captions
                        ' stay numbered 1, 2, 3 even when a tunnel in between is skipped.
                        TabsCounter += 1
                        XRB.addText(0, "Table " & TabsCounter & ": Stage summary tunnel " & tun.Name, TABLE_TITLE_FONT)
                        XRB.addTableQuick(0, tab, DevExpress.XtraPrinting.BorderSide.All, TABLE_FONT, 2, True)
                    End If

                Next

                Return XRB.getReport()
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        Public Shared Function TunnelInstanceSegmentalJointBaseStressEquations(ByRef T As MOD_Tunnels.TunnelInstance) As DevExpress.XtraReports.UI.XtraReport
            Dim XRB As XtraReportBuilder = New XtraReportBuilder()
            ' A tunnel with no joint results gets Nothing instead of a report.
            If T.JointResults.Count = 0 Then Return Nothing
            Try
                XRB.addText(0, "Segmental joint stress calculations for tunnel " & T.Name, SECTION_TITLE_FONT)
                For Each JR As MOD_SegmentalLining.SegmentalJointResultHolder In T.JointResults


                Next
                Return XRB.getReport()
            Catch ex As Exception

                Return Nothing
            End Try


        End Function


#End Region

#Region "Model analysis Statistical graph all stages"
        ''' <summary>
        ''' Draws one statistical chart for wall iW onto a new MyWidth x MyHeight bitmap. The
        ''' Graphics used for drawing is disposed here, while the returned Bitmap belongs to the
        ''' caller, who must dispose it.
        ''' </summary>
        Public Shared Function StatisticalModelAnalysisGraphAllStages(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyWidth As Integer, ByRef MyHeight As Integer, ByRef iW As Integer, ByRef TypeGraph As Integer) As Drawing.Bitmap
            Dim PIC As New Drawing.Bitmap(MyWidth, MyHeight)
            Dim G As Drawing.Graphics = Drawing.Graphics.FromImage(PIC)
            Dim ID As String
            Dim val, ConfLev, EnvMin, EnvMax As Double()
            Dim X_AXIS, Y_AXIS, MEAN As Double
            Dim maxC As Object
            Dim tempS As Double()
            Dim MinPer, SAFETY As Boolean
            Dim X_MIN_ENV, X_MAX_ENV As Double
            Dim MARGIN_UP, MARGIN_RIGHT As Integer

            ' MARGIN_UP is MyHeight minus 80, e.g. 520 for a height of 600, and it goes with
            ' MARGIN_RIGHT to the drawing routine.
            MARGIN_UP = MyHeight - 80
            MARGIN_RIGHT = 60
            X_AXIS = 5
            Y_AXIS = 12
            Dim datExt As MODgraphs.DataSeriesSettings = New MODgraphs.DataSeriesSettings

            ' Defaults are applied first and then overridden; the pen width is set twice, so 2 is
            ' the value in effect.
            MODgraphs.DefaultSingleDataSeriesSettings(datExt, Drawing.Color.Black)
            datExt.MyPen.Color = Drawing.Color.Red
            datExt.MyPen.Width = 1
            datExt.ForeColor = Drawing.Color.Red
            datExt.BackColor = Drawing.Color.Blue
            datExt.MyPen.Width = 2
            datExt.MarkSize = 10
            datExt.MarkStyle = ZedGraph.SymbolType.Square
            datExt.ShowYvalues = True

            MinPer = False
            X_MIN_ENV = 0
            X_MAX_ENV = 0
            maxC = "x"

            ' Types 0 to 2 (moment, shear, displacement) set SAFETY and an upper confidence
            ' envelope X_MAX_ENV. Types 3 and 4 (embedment and slope FS) set MinPer and a lower
            ' envelope X_MIN_ENV. Any other TypeGraph leaves val as Nothing and the caption as
            ' "x".
            Select Case TypeGraph
                Case 0
                    ' ID is given to the result call and then passed on, together with the caption
                    ' maxC, to the drawing routine.
                    val = DS.ReturnWallStatisticalResultsMoment(iW, ID)
                    X_MAX_ENV = DS.ReturnWallStatisticalResultsMomentConfidenceMax(iW)
                    SAFETY = True
                    maxC = "Wall " & iW & " max. moment (" & DS.ProjectInfo.UnitM & "/" & DS.ProjectInfo.UnitL & ")"
                Case 1
                    val = DS.ReturnWallStatisticalResultsShear(iW, ID)
                    SAFETY = True
                    X_MAX_ENV = DS.ReturnWallStatisticalResultsShearConfidenceMax(iW)
                    maxC = "Wall " & iW & " max. shear (" & DS.ProjectInfo.UnitF & "/" & DS.ProjectInfo.UnitL & ")"
                Case 2
                    val = DS.ReturnWallStatisticalResultsDX(iW, ID)
                    SAFETY = True
                    X_MAX_ENV = DS.ReturnWallStatisticalResultsDXConfidenceMax(iW)
                    maxC = "Wall " & iW & " max. displacement (" & DS.ProjectInfo.UnitD & ")"
                Case 3
                    val = DS.ReturnWallStatisticalResultsFSembed(iW, ID)
                    MinPer = True
                    X_MIN_ENV = DS.ReturnWallStatisticalResultsFSEmbedConfidenceMin(iW)
                    maxC = "Wall " & iW & " FS.embedment"
                Case 4
                    val = DS.ReturnWallStatisticalResultsFSslope(iW, ID)
                    MinPer = True
                    X_MIN_ENV = DS.ReturnWallStatisticalResultsFSslopeConfidenceMin(iW)
                    maxC = "Slope stability FS"
            End Select

            Mod_Math.Array_Copy(val, tempS)
            ' The drawing call below uses ConfLev and EnvMax, which stay unassigned until this
            ' statistics call, so the two calls must stay in this order. X_AXIS and Y_AXIS enter
            ' with 5 and 12.
            MOD_Statistics.Calculate_StatisticsForX(tempS, EnvMin, val, ConfLev, EnvMax, MOD_3D_Project.Project3D.GeneralInfo.UnitSystem, MEAN, X_AXIS, Y_AXIS)

            MOD_Statistics.DrawStatisticalGraphCompleteForReports(G, TypeGraph, MyWidth, MyHeight, val, ConfLev, EnvMax, datExt, X_AXIS, Y_AXIS, _
            MARGIN_RIGHT, MARGIN_UP, MinPer, SAFETY, X_MIN_ENV, X_MAX_ENV, DS.ProjectInfo.UnitSystem, ID, maxC)

            G.Dispose()
            Return PIC


        End Function
#End Region

#Region "HDD report"


        ''' <summary>
        ''' Adds a title, the list summary table and, when a calculator c is supplied, an
        ''' assumptions table. A Nothing list returns Nothing at once.
        ''' </summary>
        Public Shared Function HDDreportSummary(ByRef L As List(Of MOD_MicroTunnelHYDcalculator.HYDfractureStageResultHolder), ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MainTitle As String, ByRef c As MOD_MicroTunnelHYDcalculator.MicroTunnelHydraulicFractureCalculator) As DevExpress.XtraReports.UI.XtraReport
            If L Is Nothing Then Return Nothing

            Dim XRB As XtraReportBuilder = New XtraReportBuilder()
            Dim temp(,) As String
            Try
                temp = MOD_MicroTunnelHYDcalculator.HYDfractureStageResultHolder.GenerateSummaryTableForList(L, MyI)
                XRB.addText(0, MainTitle, SECTION_TITLE_FONT)
                XRB.addTableQuick(0, temp, DevExpress.XtraPrinting.BorderSide.All, TABLE_FONT, 2, True)

                If Not c Is Nothing Then
                    Try
                        ' Indices 0 and 1 are passed as the selection list to
                        ' GenerateAssumptionsTable. The inner Try discards any failure here, so
                        ' the report still carries the summary table, only without the
                        ' assumptions.
                        Dim L1 As New List(Of Integer)
                        L1.Add(0)
                        L1.Add(1)
                        temp = c.GenerateAssumptionsTable(MyI, L1)
                        XRB.addText(0, "HDD Analysis assumptions", SECTION_TITLE_FONT)
                        XRB.addTableQuick(0, temp, DevExpress.XtraPrinting.BorderSide.All, TABLE_FONT, 2, True)
                    Catch ex As Exception

                    End Try
                End If

                Return XRB.getReport()
            Catch ex As Exception
                Return Nothing
            End Try
        End Function


        ''' <summary>
        ''' Returns Nothing for a Nothing or empty list. Otherwise it adds one subreport per holder
        ''' under MainTitle, leaves out holders whose subreport is Nothing, and appends no extra
        ''' text to their titles.
        ''' </summary>
        Public Shared Function HDDreportSummaryWithGraphs(ByRef L As List(Of MOD_MicroTunnelHYDcalculator.HYDfractureStageResultHolder), ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MainTitle As String, ByVal Is2D As Boolean) As DevExpress.XtraReports.UI.XtraReport
            If L Is Nothing Then Return Nothing
            If L.Count = 0 Then Return Nothing

            Dim XRB As XtraReportBuilder = New XtraReportBuilder()
            Try
                XRB.addText(0, MainTitle, SECTION_TITLE_FONT)
                For Each H As MOD_MicroTunnelHYDcalculator.HYDfractureStageResultHolder In L
                    Dim RT As DevExpress.XtraReports.UI.XtraReport = HDDreportSummarySingleRES(H, MyI, Is2D, "")
                    If Not RT Is Nothing Then XRB.addSubreport(0, RT)
                Next
                Return XRB.getReport()
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        Public Shared Function HDDreportSummarySingleRES(ByRef o As MOD_MicroTunnelHYDcalculator.HYDfractureStageResultHolder, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef is2D As Boolean, ByVal ExtraText As String) As DevExpress.XtraReports.UI.XtraReport
            ' GenerateAllRes runs before the Try, so an exception from it reaches the caller
            ' instead of becoming Nothing. A Nothing table returns Nothing.
            Dim d(,) As String = o.GenerateAllRes(MyI)
            If d Is Nothing Then Return Nothing

            Dim XRB As XtraReportBuilder = New XtraReportBuilder()
            Dim GraphHeightA4_2 As Integer
            Try
                XRB.addText(0, "Horizontal Direction Drilling Summary for " & o.ItemName & ExtraText, SECTION_TITLE_FONT)
                XRB.addTableQuick(0, d, DevExpress.XtraPrinting.BorderSide.All, TABLE_FONT, 2, True)
                ' Each stage graph gets half the template height. The Integer assignment rounds
                ' halves to even, so a height of 1003 gives 502 and 1001 gives 500.
                GraphHeightA4_2 = Reports.TemplateHeight / 2

                ' Adds one graph subreport per stage result, titled with that stage's number MyN.
                For Each RES As MOD_MicroTunnelHYDcalculator.HydFractureStageResults In o.RES
                    Dim RT As DevExpress.XtraReports.UI.XtraReport = HDDinsertGraphs(RES, MyI, "HDD Fracture graphs for stage " & RES.MyN, is2D, GraphHeightA4_2)
                    If Not RT Is Nothing Then XRB.addSubreport(0, RT)
                Next
                Return XRB.getReport()
            Catch ex As Exception
                Return Nothing
            End Try

        End Function

        ''' <summary>
        ''' Adds five curves (types 0, 1, 2, 3 and 6) for one stage to a single picker and renders
        ''' it as an image MyGraphHeight high. The title text is added only when MyTitle is not
        ''' empty.
        ''' </summary>
        Public Shared Function HDDinsertGraphs(ByRef o As MOD_MicroTunnelHYDcalculator.HydFractureStageResults, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyTitle As String, ByVal is2D As Boolean, ByRef MyGraphHeight As Integer) As DevExpress.XtraReports.UI.XtraReport
            Dim XRB As XtraReportBuilder = New XtraReportBuilder()
            Try
                If (MyTitle <> "") Then XRB.addText(0, MyTitle, SECTION_TITLE_FONT)

                Dim GCA As correlationControl.CorrelationValuePicker = New correlationControl.CorrelationValuePicker()


                ' Type 6 (pMin) uses the same graph routine as the other curves of each branch.
                If is2D Then
                    ' Each graph call sets the Y-axis reversal from its own type, so the setting
                    ' made for type 1 is overwritten by later calls, and the final call, type 6,
                    ' leaves the axis not reversed. Mark styles are 3 (the default) for pMax, 6
                    ' for u.Fluid and 0 for the rest. The type 1 call omits ForceYTitleAxis, which
                    ' defaults to False.
                    HDD_2D_Graph(GCA, 0, o.MyN, o, MyI, Drawing.Color.Red, False)
                    HDD_2D_Graph(GCA, 1, o.MyN, o, MyI, Drawing.Color.Brown, , 0)
                    HDD_2D_Graph(GCA, 2, o.MyN, o, MyI, Drawing.Color.Black, False, 6)
                    HDD_2D_Graph(GCA, 3, o.MyN, o, MyI, Drawing.Color.Blue, False, 0)
                    HDD_2D_Graph(GCA, 6, o.MyN, o, MyI, Drawing.Color.Violet, False, 0)
                Else
                    HDD_3D_Graph(GCA, 0, o.MyN, o, MyI, Drawing.Color.Red, False)
                    HDD_3D_Graph(GCA, 1, o.MyN, o, MyI, Drawing.Color.Brown, , 0)
                    HDD_3D_Graph(GCA, 2, o.MyN, o, MyI, Drawing.Color.Black, False, 6)
                    HDD_3D_Graph(GCA, 3, o.MyN, o, MyI, Drawing.Color.Blue, False, 0)
                    HDD_3D_Graph(GCA, 6, o.MyN, o, MyI, Drawing.Color.Violet, False, 0)
                End If

                ' GraphTitle is set after all curves are added and before the picker is rendered
                ' on the next line.
                GCA.GraphTitle = MyTitle

                InsertCorreletionValuePickerImageGraph(XRB, GCA, MyGraphHeight)
                Return XRB.getReport()


            Catch ex As Exception
                Return Nothing
            End Try
        End Function

        ''' <summary>
        ''' Adds one curve of type MyType for a stage, with x and y filled by the stage's
        ''' ReturnResultXY. A negative type or a missing point list adds nothing.
        ''' </summary>
        Public Shared Sub HDD_2D_Graph(ByRef c As correlationControl.CorrelationValuePicker, ByRef MyType As Integer, ByRef MyN As Integer, ByRef o As MOD_MicroTunnelHYDcalculator.HydFractureStageResults, ByRef MyI As MODprojectInfo.ProjectInformation, ByVal MyColor As Drawing.Color, Optional ByVal ForceYTitleAxis As Boolean = False, Optional ByVal MarkStyle As Integer = 3)
            If MyType < 0 Then Exit Sub
            If o.PT Is Nothing Then Exit Sub

            ' The arrays hold one entry per point in PT; an empty PT gives zero-length arrays.
            Dim imax As Integer = o.PT.Count - 1
            Dim x(imax) As Double
            Dim y(imax) As Double
            Dim tit As String = "Stage " & MyN

            o.ReturnResultXY(x, y, MyType)
            ' Types 4 and 5, and any type above 6, keep the caption "Stage N".
            Select Case MyType
                Case = 0
                    tit = "pMax"
                Case = 1
                    tit = GREEK_Sigma & "'.v"
                Case = 2
                    tit = "u.Fluid"
                Case = 3
                    tit = "u.water"
                Case = 4

                Case = 5

                Case = 6
                    tit = "pMin"
            End Select


            c.YAxisTitle = "Stress (" & MyI.UnitS & ")"
            ' The X-axis unit comes from the shared Project3D settings, while the stress unit
            ' comes from MyI.
            c.XAxisTitle = "x (" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"
            ' With ForceYTitleAxis the caption becomes the axis title plus the stage number, e.g.
            ' "Stress (kPa).2" for stage 2.
            If ForceYTitleAxis Then tit = c.YAxisTitle & "." & MyN
            Dim GC As correlationControl.GraphCurve = New correlationControl.GraphCurve(tit, MyColor, x, y)
            GC.Width = 2
            GC.Symbol = MarkStyle
            GC.ShowMarker = True
            c.SymbolSize = 6
            c.addCurve(GC)
            ' Only type 1 gets a reversed Y axis; every other type resets it, so the last curve
            ' added decides the picker's final orientation.
            If MyType = 1 Then 'G1
                c.GraphControl.GraphPane.YAxis.Scale.IsReverse = True
            Else
                c.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
            End If

        End Sub

        ''' <summary>
        ''' Types other than 0 to 3 and 6 leave y at zero with the caption "Stage N".
        ''' </summary>
        Public Shared Sub HDD_3D_Graph(ByRef c As correlationControl.CorrelationValuePicker, ByRef MyType As Integer, ByRef MyN As Integer, ByRef o As MOD_MicroTunnelHYDcalculator.HydFractureStageResults, ByRef MyI As MODprojectInfo.ProjectInformation, ByVal MyColor As Drawing.Color, Optional ByVal ForceYTitleAxis As Boolean = False, Optional ByVal MarkStyle As Integer = 3)
            ' Types 0 to 3 read y from the pMAX, sv, uFluid and u fields of each point. Type 6
            ' takes x and y from ReturnResultXY.
            If MyType < 0 Then Exit Sub
            If o.PT Is Nothing Then Exit Sub

            Dim imax As Integer = o.PT.Count - 1
            Dim x(imax) As Double
            Dim y(imax) As Double
            Dim tit As String = "Stage " & MyN

            Select Case MyType
                Case = 0
                    For i As Integer = 0 To imax
                        x(i) = o.PT(i).PT.X
                        y(i) = o.PT(i).pMAX

                    Next
                    tit = "pMax"

                Case = 1
                    For i As Integer = 0 To imax
                        x(i) = o.PT(i).PT.X
                        y(i) = o.PT(i).sv
                    Next
                    tit = GREEK_Sigma & "'.v"

                Case = 2
                    For i As Integer = 0 To imax
                        x(i) = o.PT(i).PT.X
                        y(i) = o.PT(i).uFluid
                    Next
                    tit = "u.Fluid"

                Case = 3
                    For i As Integer = 0 To imax
                        x(i) = o.PT(i).PT.X
                        y(i) = o.PT(i).u
                    Next
                    tit = "u.water"

                Case = 6
                    o.ReturnResultXY(x, y, MyType)
                    tit = "pMin"
            End Select
            ' Whatever x the chosen type set is replaced by the running distance between
            ' consecutive points. With segment lengths of 5 and 5 from Node_Distance, x becomes 0,
            ' 5, 10. Writing x(0) requires PT to hold at least one point.
            x(0) = 0
            For i As Integer = 1 To imax
                x(i) = x(i - 1) + Mod_Math.Node_Distance(o.PT(i).PT, o.PT(i - 1).PT)
            Next

            c.YAxisTitle = "Stress (" & MyI.UnitS & ")"
            c.XAxisTitle = "Distance from start (" & MOD_3D_Project.Project3D.GeneralInfo.UnitL & ")"

            If ForceYTitleAxis Then tit = c.YAxisTitle & "." & MyN
            Dim GC As correlationControl.GraphCurve = New correlationControl.GraphCurve(tit, MyColor, x, y)
            GC.Width = 2
            GC.Symbol = MarkStyle
            GC.ShowMarker = True
            c.SymbolSize = 6
            c.addCurve(GC)
            ' As in HDD_2D_Graph, only type 1 reverses the Y axis, and each later call resets it.
            If MyType = 1 Then 'G1
                c.GraphControl.GraphPane.YAxis.Scale.IsReverse = True
            Else
                c.GraphControl.GraphPane.YAxis.Scale.IsReverse = False
            End If

        End Sub

#End Region
    
    End Class
End Module
End Namespace
