' Lets the user browse soil estimation results and their statistical distributions, and draw an
' elevation chart of estimation items for a design section. Choosing a set in CBX_SET fills
' CBX_ResultType. Choosing a result type builds the results grid and lists only the distribution
' sets whose ItemType matches, recording their original positions in ResList. Choosing a list
' entry shows the summary text and histogram. The design section, set, soil type and boring combos
' separately feed DrawImageAllSetsItems. Each drawing swaps a new bitmap into its PictureBox and
' disposes the previous one.
Imports correlationControl
Imports System.Drawing
Namespace DEEPEX2014
Public Class FRM_StatisticalResults

    ''' <summary>
    ''' Entry i of LST_DISTRIBUTION is DistributionSets(ResList(i)) of the set selected in CBX_SET,
    ''' so ResList is cleared and refilled only together with that list.
    ''' </summary>
    Public ResList As New List(Of Integer)

    ''' <summary>
    ''' Sets up locale and registers the controls under node in xDoc; it does not fill any combo or
    ''' show the form.
    ''' </summary>
    Sub New(ByRef xDoc As Xml.XmlDocument, ByRef node As Xml.XmlElement)

        ' This call is required by the designer.
        InitializeComponent()
        InitFormLocale(Me)
        AddControlFormToXml(Me, xDoc, node)
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    ''' <summary>
    ''' Fills every selector and then blocks in ShowDialog until the form is hidden or closed.
    ''' </summary>
    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        InitFormLocale(Me)

        Dim P3D As DEEPEX2014.Project3D_Deep = Project3D
        UpdateSets(CBX_SET, SoilEstimationSets)

        ' Selecting index 0 fires CBX_SET_SelectedIndexChanged, which cascades into the result
        ' type and distribution list handlers before the other combos are filled.
        If SoilEstimationSets.Count > 0 Then
            CBX_SET.SelectedIndex = 0
        End If
        For i As Integer = 0 To P3D.DesignSections.GetUpperBound(0)
            CBX_DesignSection.Items.Add(P3D.DesignSections(i).Name)
        Next

        UpdateSets(CBX_SETS2, SoilEstimationSets)
        ' Because of this extra first entry, CBX_SETS2 index k greater than 0 refers to
        ' SoilEstimationSets(k - 1).
        CBX_SETS2.Items.Insert(0, "All estimation sets")

        CBX_SOIL_TYPES.Items.Add("All soil types")
        ' Starts at 1, so Soils(0) is never listed and combo index n (n >= 1) equals the Soils
        ' index, with 0 meaning all types; the boring loop below follows the same rule.
        For i As Integer = 1 To Project3D.Soils.Count - 1
            CBX_SOIL_TYPES.Items.Add(Project3D.Soils(i).Name)
        Next
        ' Setting index 0 throws if the project has no design sections. Each of these selections
        ' fires a handler that calls DrawImageAllSetsItems, which returns early until both the
        ' design section and CBX_SETS2 have a selection.
        CBX_DesignSection.SelectedIndex = 0
        CBX_SETS2.SelectedIndex = 0
        CBX_SOIL_TYPES.SelectedIndex = 0
        CBX_Boring.Items.Add("All borings")
        For i As Integer = 1 To Project3D.Borings.Count - 1
            CBX_Boring.Items.Add(Project3D.Borings(i).Name)
        Next
        CBX_Boring.SelectedIndex = 0
        ' The earlier cascade may already have selected a distribution; it could not draw the
        ' elevation chart then, because no design section was selected, so it is drawn here.
        If LST_DISTRIBUTION.SelectedIndex >= 0 Then
            DrawImageAllSetsItems()
        Else
            ClearResultsTxtImgs()
        End If
        ShowDialog()
    End Sub

    Private Sub UpdateSets(ByRef c As ComboBox, ByRef S As List(Of SoilEstimationSet))
        c.Items.Clear()

        For i As Integer = 0 To S.Count - 1
            c.Items.Add(S(i).Name)
        Next

    End Sub
    ''' <summary>
    ''' Selecting index 0 raises CBX_ResultType_SelectedIndexChanged, which rebuilds the grid and
    ''' the distribution list.
    ''' </summary>
    Private Sub UpdateResultSets(ByRef c As ComboBox, ByRef S As SoilEstimationSet)
        c.Items.Clear()
        For Each R As SoilEstimateResultsGroup In S.RES
            c.Items.Add(R.Name)
        Next
        If c.Items.Count > 0 Then
            c.SelectedIndex = 0
        End If
    End Sub
    Private Sub CBX_SET_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_SET.SelectedIndexChanged
        Dim i As Integer = CBX_SET.SelectedIndex
        ' The index is -1 while the combo is empty or cleared.
        If i < 0 Then
            Exit Sub
        End If

        UpdateResultSets(CBX_ResultType, SoilEstimationSets(i))

    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        ' Hiding a modal form ends ShowDialog in the parameterless constructor.
        Me.Hide()
    End Sub

    Private Sub CBX_ResultType_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_ResultType.SelectedIndexChanged
        ' Cleared before the guard so no stale rows, list entries or indices survive when nothing
        ' is selected.
        LST_DISTRIBUTION.Items.Clear()
        DGV_RES.Rows.Clear()
        ResList.Clear()

        Dim iSet As Integer = CBX_SET.SelectedIndex
        Dim iRes As Integer = CBX_ResultType.SelectedIndex
        If iSet < 0 Or iRes < 0 Then
            Exit Sub
        End If

        Dim resTypeParameter As Integer = SoilEstimationSets(iSet).RES(iRes).TypeParameter

        Dim index As Integer = -1
        GenerateResTable(SoilEstimationSets(iSet).RES(iRes), DGV_RES, Project3D.Soils)
        ' index counts every distribution set, matched or not, so ResList keeps original
        ' positions: if only sets 0 and 2 match, the list shows two names and ResList holds {0,
        ' 2}.
        For Each S As StatisticalDistributionSet In SoilEstimationSets(iSet).DistributionSets
            index = index + 1
            If resTypeParameter = S.ItemType Then
                ResList.Add(index)
                LST_DISTRIBUTION.Items.Add(S.Name)
            End If
        Next
        If LST_DISTRIBUTION.Items.Count > 0 Then
            ' Raises LST_DISTRIBUTION_SelectedIndexChanged, which draws the first matching
            ' distribution.
            LST_DISTRIBUTION.SelectedIndex = 0
        Else
            ClearResultsTxtImgs()
        End If
    End Sub

    ''' <summary>
    ''' Puts blank white bitmaps, sized to each PictureBox, in place of both images and disposes the
    ''' old image only after the swap.
    ''' </summary>
    Private Sub ClearResultsTxtImgs()
        TXT_Summary.Text = "Results not available"

        Dim bmp As New Bitmap(PBB_ELEV.Width, PBB_ELEV.Height)
        Dim g As Graphics = Graphics.FromImage(bmp)
        g.Clear(Color.White)
        g.Dispose()
        Dim oldImg As Image = PBB_ELEV.Image
        PBB_ELEV.Image = bmp
        If oldImg IsNot Nothing Then oldImg.Dispose()

        Dim bmp1 As New Bitmap(PBX_STAT.Width, PBX_STAT.Height)
        Dim g1 As Graphics = Graphics.FromImage(bmp1)
        g1.Clear(Color.White)
        g1.Dispose()
        Dim oldImg1 As Image = PBX_STAT.Image
        PBX_STAT.Image = bmp1
        If oldImg1 IsNot Nothing Then oldImg1.Dispose()
    End Sub

    Private Sub LST_DISTRIBUTION_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST_DISTRIBUTION.SelectedIndexChanged
        Dim i As Integer = LST_DISTRIBUTION.SelectedIndex
        If i < 0 Then
            Exit Sub
        End If
        Dim iSet As Integer = CBX_SET.SelectedIndex
        Dim ID As Integer = ResList(i)
        TXT_Summary.Text = SoilEstimationSets(iSet).DistributionSets(ID).ReturnSummaryString(Project3D.Soils, Project3D.Borings, Project3D.GeneralInfo)
        TXT_Percent.Text = SoilEstimationSets(iSet).DistributionSets(ID).Range_Percent
        GenStatSetGraph(PBX_STAT, SoilEstimationSets(iSet).DistributionSets(ID))
        DrawImageAllSetsItems()

    End Sub


    Private Sub GenerateDistributionGraphCorreleationControl(ByRef c As correlationControl.CorrelationValuePicker, ByRef D As StatisticalDistributionSet)
        For Each S As StatisticalGroup In D.Sets
            ' The label joins the bounds and the value is their midpoint, so ValMin 2 and ValMax 4
            ' give "2-4" and 3.
            Dim TIT As String = S.ValMin & "-" & S.ValMax
            Dim val As Double = 0.5 * (S.ValMax + S.ValMin)
        Next
    End Sub
    
    Private Sub BTN_Regen_Click(sender As Object, e As EventArgs) Handles BTN_Regen.Click
        Dim i As Integer = LST_DISTRIBUTION.SelectedIndex
        If i < 0 Then
            Exit Sub
        End If
        Dim iSet As Integer = CBX_SET.SelectedIndex
        Dim ID As Integer = ResList(i)
        ' Range_Percent must be stored before SetConfidenceVal, which is then called, and before
        ' the summary and graph are rebuilt from the set; the elevation chart is not redrawn here.
        SoilEstimationSets(iSet).DistributionSets(ID).Range_Percent = TXT_Percent.Text
        SoilEstimationSets(iSet).DistributionSets(ID).SetConfidenceVal()
        TXT_Summary.Text = SoilEstimationSets(iSet).DistributionSets(ID).ReturnSummaryString(Project3D.Soils, Project3D.Borings, Project3D.GeneralInfo)
        GenStatSetGraph(PBX_STAT, SoilEstimationSets(iSet).DistributionSets(ID))
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim i As Integer = LST_DISTRIBUTION.SelectedIndex
        If i < 0 Then
            Exit Sub
        End If
        Dim iSet As Integer = CBX_SET.SelectedIndex
        Dim ID As Integer = ResList(i)

        ' A negative SoilIndex means no soil is linked to the distribution set, so nothing is
        ' applied.
        If SoilEstimationSets(iSet).DistributionSets(ID).SoilIndex < 0 Then
            Exit Sub
        End If
        Dim iProp As Integer = SoilEstimationSets(iSet).DistributionSets(ID).SoilIndex
        SoilEstimationSets(iSet).DistributionSets(ID).SetSoilProperty(Project3D.Soils(iProp))

    End Sub
    Private Sub GenerateResTable(ByRef R As SoilEstimateResultsGroup, ByRef D As DataGridView, ByRef Soils As List(Of Soil))
        ' Any exception from building the table is caught and ignored, leaving the grid empty or
        ' partly filled.
        Try
            D.Rows.Clear()
            D.Columns.Clear()
            Dim ResString(,) As String = R.GenerateTable(Project3D.GeneralInfo, False, Soils)
            If ResString Is Nothing Then
                Exit Sub
            End If

            GenerateGridFromString(D, ResString, True, False)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Keeps a 60-pixel margin at the left and top and 50 at the right and bottom, so a 400x300 box
    ''' gives a 290x190 plot area.
    ''' </summary>
    Private Sub GenStatSetGraph(ByRef p As PictureBox, ByRef s As StatisticalDistributionSet)
        Dim k_x_0 As Integer = 60
        Dim k_y_0 As Integer = 60
        Dim w_box As Integer = p.Width - k_x_0 - 50
        Dim h_box As Integer = p.Height - k_y_0 - 50

        Dim bmp As New Bitmap(p.Width, p.Height)
        Dim g As Graphics = Graphics.FromImage(bmp)
        g.Clear(Color.White)
        SoilStatisticalDrawGraph.DrawStatisticalDistributionSetGraph(g, s, w_box, h_box, k_x_0, k_y_0, Pens.Black, Brushes.Orange, DEEPEX2014.MyFontMedium, DEEPEX2014.MyFontLarge, Project3D.GeneralInfo)
        g.Dispose()
        Dim oldImg As Image = p.Image
        p.Image = bmp
        If oldImg IsNot Nothing Then oldImg.Dispose()
    End Sub
    ''' <summary>
    ''' The bitmaps are sized to the controls, so both graphs are redrawn whenever the splitter
    ''' panels change size.
    ''' </summary>
    Private Sub Splt_Resize(sender As Object, e As EventArgs) Handles SPLT_GRAPHS.Resize, SPLT_GRAPHS.SplitterMoved
        Dim i As Integer = LST_DISTRIBUTION.SelectedIndex
        If i < 0 Then
            Exit Sub
        End If
        Dim iSet As Integer = CBX_SET.SelectedIndex
        Dim ID As Integer = ResList(i)
        GenStatSetGraph(PBX_STAT, SoilEstimationSets(iSet).DistributionSets(ID))
        DrawImageAllSetsItems()
    End Sub

    Private Sub DrawImageAllSetsItems()
        Dim SDS As Integer = CBX_DesignSection.SelectedIndex
        If SDS < 0 Then
            Exit Sub
        End If
        If CBX_SETS2.SelectedIndex < 0 Then
            Exit Sub
        End If
        Dim S As New List(Of SoilEstimationSet)
        Dim sType As Integer
        ' Index 0 passes every estimation set; otherwise one set is used, e.g. index 3 gives
        ' SoilEstimationSets(2).
        If CBX_SETS2.SelectedIndex = 0 Then
            S.AddRange(SoilEstimationSets)
        Else
            Dim iSet As Integer = CBX_SETS2.SelectedIndex - 1
            S.Add(SoilEstimationSets(iSet))
        End If

        sType = CBX_SOIL_TYPES.SelectedIndex
        ' Soil type 0 is the "All soil types" entry and is passed on as -1; any other index equals
        ' the Soils index.
        If sType = 0 Then
            sType = -1
        End If
        DrawImageAllSetsItems(PBB_ELEV, S, Project3D.DesignSections(SDS), sType)


    End Sub
    Private Sub DrawImageAllSetsItems(ByRef P As PictureBox, ByRef S As List(Of SoilEstimationSet), ByRef DS As DesignSection, ByRef SoilType As Integer)
        Dim k_x_0 As Integer = 60
        Dim k_y_0 As Integer = 60
        Dim w_box As Integer = P.Width - k_x_0 - 50
        ' Only 15 pixels are kept below the plot, unlike the 50 in GenStatSetGraph.
        Dim h_box As Integer = P.Height - k_y_0 - 15
        Dim w_legend As Integer = 200

        Dim bmp As New Bitmap(P.Width, P.Height)
        Dim g As Graphics = Graphics.FromImage(bmp)
        g.Clear(Color.White)
        Dim ItemTypes As New List(Of Integer)
        Dim sBoring As Integer = -1
        ' A boring combo index above 0 equals the Borings index; otherwise sBoring stays -1.
        If CBX_Boring.SelectedIndex > 0 Then
            sBoring = CBX_Boring.SelectedIndex
        End If

        ItemTypes = SoilStatistic.ReturnListOfItemTypes(S)

        ' With no item types the previous image is left untouched and the unused bitmap is
        ' released.
        If ItemTypes.Count = 0 Then
            g.Dispose()
            bmp.Dispose()
            Exit Sub
        End If
        Dim C As Boring
        If CBX_Boring.SelectedIndex > 0 Then
            C = Project3D.Borings(sBoring)
        Else
            ' With "All borings" selected, the design section's own boring is used for drawing.
            C = Project3D.Borings(DS.BoringIndex)
        End If

        SoilStatisticalDrawGraph.DrawCustomForReport(g, DS, S, k_x_0, k_y_0, C, sBoring, -1, Project3D.SPT_Records, w_legend, w_box, h_box, MyFontLarge, MyFontMedium, MyFontSmall, 20, False, 100, ItemTypes, SoilType, Project3D.Soils)
        g.Dispose()

        Dim oldImg As Image = P.Image
        P.Image = bmp
        If oldImg IsNot Nothing Then oldImg.Dispose()
    End Sub
    Private Sub CBX_DesignSection_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_DesignSection.SelectedIndexChanged
        DrawImageAllSetsItems()
    End Sub

    Private Sub CBX_SETS2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_SETS2.SelectedIndexChanged
        DrawImageAllSetsItems()
    End Sub

    Private Sub CBX_SOIL_TYPES_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_SOIL_TYPES.SelectedIndexChanged
        DrawImageAllSetsItems()
    End Sub

    Private Sub brep221_Click(sender As Object, e As EventArgs) Handles brep221.Click
        Cursor = Cursors.WaitCursor
        Dim SEL As Boolean = False
        Dim RT As ReportTemplate = Nothing
        RT = New ReportTemplate
        RT.sections.clear()
        ' The template holds a single section, selected by code 128.
        RT.sections.addSection(128)
        If OptionHideWallElementResutls = True Then SEL = False
        Dim xtr As DevExpress.XtraReports.UI.XtraReport = createReportFromTemplateSelDS(RT, SEL)
        ' Storing the report in the WithEvents field hooks its BeforePrint event, so the watermark
        ' is set again whenever it prints.
        current_report_reference = xtr : SetTextWatermark(xtr)

        If Not xtr Is Nothing Then
            Dim pti As New DevExpress.XtraReports.UI.ReportPrintTool(xtr)
            pti.PreviewForm.SaveState = False
            pti.PreviewForm.StartPosition = FormStartPosition.CenterScreen
            pti.ShowPreviewDialog()
        End If
        Cursor = Cursors.Arrow

    End Sub
    ''' <summary>
    ''' Assigning a report here moves the BeforePrint handler to that report.
    ''' </summary>
    Public WithEvents current_report_reference As DevExpress.XtraReports.UI.XtraReport
    Public Sub XtraReport1_BeforePrint(sender As Object, e As Drawing.Printing.PrintEventArgs) Handles current_report_reference.BeforePrint
        Dim report As DevExpress.XtraReports.UI.XtraReport = sender
        SetTextWatermark(report)
    End Sub
    ''' <summary>
    ''' Changing the boring changes both which boring is drawn and the sBoring filter, so the chart
    ''' is redrawn.
    ''' </summary>
    Private Sub CBX_Boring_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Boring.SelectedIndexChanged
        DrawImageAllSetsItems()
    End Sub
End Class
End Namespace
