' Shows settlement damage results for one building or extruded structure in a modal dialog:
' summary grids, a per-wall stage table, horizontal and vertical displacement profiles per stage,
' and Boscardin and Burland hogging charts that draw limit curves with computed points. The main
' constructor keeps only the structure's index and a flag. Event handlers later use these to look
' the structure up again in Project3D.Buildings or Project3D.ExtrudedStructures. Filling the combo
' boxes in UpdateCBX_El sets their selections, which raises the handlers that draw the first
' tables and charts. Most steps sit in empty Try/Catch blocks, so an exception leaves one control
' unfilled while the dialog still opens.
Imports System.Xml
Namespace DEEPEX2014
Public Class FRM_BuildingDamageResults
    ''' <summary>
    ''' Index of the shown structure in whichever list IsBuilding selects; every handler re-reads
    ''' the structure through it instead of keeping the object passed to the constructor.
    ''' </summary>
    Private MyBindx As Integer
    ''' <summary>
    ''' True means MyBindx indexes Project3D.Buildings, False means Project3D.ExtrudedStructures.
    ''' </summary>
    Private IsBuilding As Boolean
    ''' <summary>
    ''' Builds and localises the form, then passes it to AddControlFormToXml with xDoc and node; it
    ''' loads no results and does not show the form.
    ''' </summary>
    Public Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)
        InitializeComponent()
        InitFormLocale(Me)
        AddControlFormToXml(Me, xDoc, node)
    End Sub

    ''' <summary>
    ''' B is late-bound, so either structure type works as long as it exposes WallDamageSummary,
    ''' WallDamageResults, name and GenerateDamageMaxSummaryForAllWalls. B must be the entry at
    ''' Bindex in the list that IsBuildingB selects, because the handlers read that entry rather
    ''' than B.
    ''' </summary>
    Public Sub New(ByRef B As Object, Bindex As Integer, ByRef IsBuildingB As Boolean)
        InitializeComponent()
        InitFormLocale(Me)

        ' Add any initialization after the InitializeComponent() call.

        MyBindx = Bindex
        IsBuilding = IsBuildingB
        Dim BuildStr(,) As String
        Dim DamageSum As Building_SettlementDamage = B.WallDamageSummary
        BuildStr = Building.GenerateDamageMaxSummaryTableOne(DamageSum, Project3D.GeneralInfo, True)
        ' Storing DamageSum back makes B hold the summary as it stands after the table call.
        B.WallDamageSummary = DamageSum

        ' If the label or summary grid fails, the rest of this block is skipped, including
        ' DGV_ALL, but the combo boxes below are still filled.
        Try
            Label1.Text = B.name
            GenerateGridFromString(DGV_Summary, BuildStr, True, False)
            DGV_Summary.AutoResizeColumns()
            DGV_Summary.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders
            Update_DGV_All(B)
        Catch ex As Exception

        End Try
        ' Runs after the grids because its SelectedIndex assignments fire the handlers that draw
        ' the initial wall table, profiles and charts.
        UpdateCBX_El(B, CBX_WALL)

        ' ShowDialog is called inside New, so the constructor returns only after the user closes
        ' the dialog.
        Me.ShowDialog()
    End Sub
    ''' <summary>
    ''' Leaves MyBindx at 0 and IsBuilding False and shows nothing.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub
    ''' <summary>
    ''' Gives CBX_WALL, CBX_DS2 and CBX_DS3 the same labels in the same order, so each box's
    ''' SelectedIndex equals the WallDamageResults index the handlers use. CBX_DS3 gets no selection
    ''' here, so the vertical profile stays empty until a wall is picked there.
    ''' </summary>
    Private Sub UpdateCBX_El(ByRef B As Object, ByRef C As ComboBox)
        Try
            Dim i As Integer
            C.Items.Clear()
            CBX_DS2.Items.Clear()
            ' With three walls the labels are "0: …", "1: …" and "2: …", each followed by that
            ' result's Describe text.
            For i = 0 To B.WallDamageResults.Count - 1
                C.Items.Add(CStr(i) & ": " & B.WallDamageResults.Item(i).Describe)
                CBX_DS2.Items.Add(C.Items(i))
                CBX_DS3.Items.Add(C.Items(i))
            Next
            ' With no walls, setting index 0 on the empty box throws; the catch then skips the
            ' CBX_DS2 selection as well.
            CBX_WALL.SelectedIndex = 0
            CBX_DS2.SelectedIndex = 0
        Catch ex As Exception
        End Try
        ' The stage lists use the stage count of wall 0 for the whole structure. With no walls,
        ' indexing item 0 throws after "Stage: All" is added, so these boxes keep that single item
        ' and no selection.
        Try
            ' Item 0 is "Stage: All", so box index k stands for stage k-1; with 4 stages the items
            ' are All, 0, 1, 2, 3.
            CBX_BuildingStage.Items.Add("Stage: All")
            CBX_StageHOG.Items.Add("Stage: All")
            For i = 0 To B.WallDamageResults(0).RES.Count - 1
                CBX_BuildingStage.Items.Add("Stage: " & CStr(i))
                CBX_StageHOG.Items.Add("Stage: " & CStr(i))
            Next
            ' Selecting the last item (stage 3 in that example) shows the final stage and fires
            ' the Boscardin and hogging handlers.
            CBX_BuildingStage.SelectedIndex = CBX_BuildingStage.Items.Count - 1
            CBX_StageHOG.SelectedIndex = CBX_StageHOG.Items.Count - 1
        Catch ex As Exception

        End Try
    End Sub

    Private Sub Update_DGV_All(ByRef B As Object)
        Dim BuildStr(,) As String
        BuildStr = B.GenerateDamageMaxSummaryForAllWalls(Project3D.GeneralInfo)
        GenerateGridFromString(DGV_ALL, BuildStr, True, False)
        DGV_ALL.AutoResizeColumns()
        DGV_ALL.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders
    End Sub

    Private Sub CBX_WALL_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_WALL.SelectedIndexChanged
        If IsBuilding Then
            UpdateDGRsingle(DGV_ONE, Project3D.Buildings.Item(MyBindx), CBX_WALL.SelectedIndex)
        Else
            UpdateDGRsingle(DGV_ONE, Project3D.ExtrudedStructures.Item(MyBindx), CBX_WALL.SelectedIndex)
        End If
    End Sub
    ''' <summary>
    ''' A negative index, meaning nothing is selected, returns at once; an index past the end throws
    ''' inside the Try and leaves the grid unchanged.
    ''' </summary>
    Private Sub UpdateDGRsingle(ByRef D As DataGridView, ByRef B As Object, ByRef Indx As Integer)
        Try
            If Indx < 0 Then Exit Sub
            UpdateDGRsingle(D, B.WallDamageResults.Item(Indx))
        Catch ex As Exception
        End Try
    End Sub
    Private Sub UpdateDGRsingle(ByRef D As DataGridView, ByRef B As BuildingWallSettlementResults)
        Try
            ' Columns are cleared as well as rows, so a table for a wall with fewer columns keeps
            ' none from the previous one.
            D.Rows.Clear()
            D.Columns.Clear()
            Dim BuildStr(,) As String
            BuildStr = B.GenerateDamageMaxSummaryTableAllStages(Project3D.GeneralInfo, True)
            GenerateGridFromString(D, BuildStr, True, False)
            D.AutoResizeColumns()
            D.RowHeadersWidthSizeMode = DataGridViewRowHeadersWidthSizeMode.AutoSizeToDisplayedHeaders
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the stage list for the chosen wall and selects its last stage, which fires
    ''' CBX_STAGE_SelectedIndexChanged. With RES.Count 5 it lists Stage 0 to Stage 4 and selects 4.
    ''' With an empty RES, maxstage is -1, the loop adds nothing and the selection is cleared.
    ''' </summary>
    Private Sub CBX_DS2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_DS2.SelectedIndexChanged
        CBX_STAGE.Items.Clear()
        If CBX_DS2.SelectedIndex < 0 Then Exit Sub
        Dim maxstage As Integer
        If IsBuilding Then
            maxstage = Project3D.Buildings.Item(MyBindx).WallDamageResults.Item(CBX_DS2.SelectedIndex).RES.Count - 1
        Else
            maxstage = Project3D.ExtrudedStructures.Item(MyBindx).WallDamageResults.Item(CBX_DS2.SelectedIndex).RES.Count - 1
        End If

        For i = 0 To maxstage
            CBX_STAGE.Items.Add("Stage " & CStr(i))
        Next
        CBX_STAGE.SelectedIndex = maxstage
    End Sub
    ''' <summary>
    ''' Plots the horizontal displacement MyDH of stage MyN, multiplied by ConvLD from
    ''' Project3D.GeneralInfo, as a single curve. GraphMode is fixed at 1, so X is MyX (distance
    ''' from wall start); case 0 would plot against XfromWall.
    ''' </summary>
    Private Sub UpdateCVPdh(ByRef C As correlationControl.CorrelationValuePicker, ByRef B As BuildingWallSettlementResults, ByRef MyN As Integer)
        C.clearCurves()
        Dim CurveName As String
        CurveName = "Stage " & CStr(MyN)

        Dim GraphMode As Integer

        GraphMode = 1
        Dim OUT_X() As Double
        Array_Copy(B.RES.Item(MyN).MyDH, OUT_X, -1)
        Array_Multiply(OUT_X, Project3D.GeneralInfo.ConvLD)
        Select Case GraphMode
            Case 0
                C.addCurve(New correlationControl.GraphCurve(CurveName, Color.DarkRed, B.RES.Item(MyN).XfromWall, OUT_X))
                C.XAxisTitle = "Distance from excavation"
            Case 1
                C.addCurve(New correlationControl.GraphCurve(CurveName, Color.DarkRed, B.RES.Item(MyN).MyX, OUT_X))
                C.XAxisTitle = "Distance from wall start"
        End Select
    End Sub
    ''' <summary>
    ''' Same as UpdateCVPdh but plots the vertical displacement MyDZ.
    ''' </summary>
    Private Sub UpdateCVP_Dz(ByRef C As correlationControl.CorrelationValuePicker, ByRef B As BuildingWallSettlementResults, ByRef MyN As Integer)
        C.clearCurves()
        Dim CurveName As String
        CurveName = "Stage " & CStr(MyN)

        Dim GraphMode As Integer

        GraphMode = 1
        Dim OUT_X() As Double
        Array_Copy(B.RES.Item(MyN).MyDZ, OUT_X, -1)
        Array_Multiply(OUT_X, Project3D.GeneralInfo.ConvLD)
        Select Case GraphMode
            Case 0
                C.addCurve(New correlationControl.GraphCurve(CurveName, Color.DarkRed, B.RES.Item(MyN).XfromWall, OUT_X))
                C.XAxisTitle = "Distance from excavation"
            Case 1
                C.addCurve(New correlationControl.GraphCurve(CurveName, Color.DarkRed, B.RES.Item(MyN).MyX, OUT_X))
                C.XAxisTitle = "Distance from wall start"
        End Select
    End Sub

    ''' <summary>
    ''' The wall comes from CBX_DS2 and the stage from CBX_STAGE, so CBX_STAGE must have been
    ''' rebuilt for that wall first, as CBX_DS2_SelectedIndexChanged does.
    ''' </summary>
    Private Sub CBX_STAGE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_STAGE.SelectedIndexChanged
        Try
            If CBX_STAGE.SelectedIndex < 0 Then Exit Sub
            If IsBuilding Then

                UpdateCVPdh(CVP_DH, Project3D.Buildings.Item(MyBindx).WallDamageResults.Item(CBX_DS2.SelectedIndex), CBX_STAGE.SelectedIndex)
            Else

                UpdateCVPdh(CVP_DH, Project3D.ExtrudedStructures.Item(MyBindx).WallDamageResults.Item(CBX_DS2.SelectedIndex), CBX_STAGE.SelectedIndex)
            End If
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Same as the CBX_DS2 handler, for the vertical profile boxes CBX_DS3 and CBX_STAGE2.
    ''' </summary>
    Private Sub CBX_DS3_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_DS3.SelectedIndexChanged
        CBX_STAGE2.Items.Clear()
        If CBX_DS3.SelectedIndex < 0 Then Exit Sub
        Dim maxstage As Integer

        If IsBuilding Then
            maxstage = Project3D.Buildings.Item(MyBindx).WallDamageResults.Item(CBX_DS3.SelectedIndex).RES.Count - 1
        Else
            maxstage = Project3D.ExtrudedStructures.Item(MyBindx).WallDamageResults.Item(CBX_DS3.SelectedIndex).RES.Count - 1
        End If

        For i = 0 To maxstage
            CBX_STAGE2.Items.Add("Stage " & CStr(i))
        Next
        CBX_STAGE2.SelectedIndex = maxstage
    End Sub
    Private Sub CBX_STAGE2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_STAGE2.SelectedIndexChanged
        Try
            If CBX_STAGE2.SelectedIndex < 0 Then Exit Sub
            If IsBuilding Then
                UpdateCVP_Dz(CVP_DZ, Project3D.Buildings.Item(MyBindx).WallDamageResults.Item(CBX_DS3.SelectedIndex), CBX_STAGE2.SelectedIndex)
            Else
                UpdateCVP_Dz(CVP_DZ, Project3D.ExtrudedStructures.Item(MyBindx).WallDamageResults.Item(CBX_DS3.SelectedIndex), CBX_STAGE2.SelectedIndex)
            End If
            ' Set after each redraw so larger vertical values plot downward.
            CVP_DZ.GraphControl.GraphPane.YAxis.Scale.IsReverse = True
        Catch ex As Exception
        End Try

    End Sub

    Private Sub CBX_Building_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_BuildingStage.SelectedIndexChanged
        Dim YII As Integer
        ' Selection 0 ("Stage: All") gives -1, which is passed to GenerateBoscardinPoints as is;
        ' selection 3 gives stage 2. No selection gives -2 and only clears the chart.
        YII = CBX_BuildingStage.SelectedIndex - 1
        If YII >= -1 Then

            If IsBuilding Then

                GenerateBoscardinChart(CVP_Boscardin, Project3D.Buildings.Item(MyBindx), YII)
            Else

                GenerateBoscardinChart(CVP_Boscardin, Project3D.ExtrudedStructures.Item(MyBindx), YII)
            End If
        Else
            CVP_Boscardin.clearCurves()
        End If
    End Sub

    ''' <summary>
    ''' The limits are drawn first because SetBoscardinLimitsOnGraph begins with clearCurves;
    ''' drawing the points first would erase them.
    ''' </summary>
    Public Sub GenerateBoscardinChart(ByRef C As correlationControl.CorrelationValuePicker, ByRef B As Object, ByRef MyN1 As Integer)
        SetBoscardinLimitsOnGraph(C)
        SetBoscardingPointsOnGraph(B, C, MyN1)
    End Sub
    Public Sub SetBoscardinLimitsOnGraph(ByRef C As Object)
        C.clearCurves()
        Dim BuildingDamage As New BuildingDamageAssessmentMethods
        Dim BX, AX As Double()

        ' Draws the limit curves for categories 0, 2, 3 and 4 in blue, green, orange and red;
        ' category 1 has no curve. BX and AX are refilled by each call before their curve is
        ' added.
        BuildingDamage.Set_BoscardinCordingCategoryLine(0, BX, AX, 12)
        C.addCurve(New correlationControl.GraphCurve(BuildingDamage.DAMAGE_DESCRIBE(0), Color.Blue, BX, AX))
        BuildingDamage.Set_BoscardinCordingCategoryLine(2, BX, AX, 15)
        C.addCurve(New correlationControl.GraphCurve(BuildingDamage.DAMAGE_DESCRIBE(2), Color.Green, BX, AX))
        BuildingDamage.Set_BoscardinCordingCategoryLine(3, BX, AX, 20)
        C.addCurve(New correlationControl.GraphCurve(BuildingDamage.DAMAGE_DESCRIBE(3), Color.Orange, BX, AX))
        BuildingDamage.Set_BoscardinCordingCategoryLine(4, BX, AX, 25)
        C.addCurve(New correlationControl.GraphCurve(BuildingDamage.DAMAGE_DESCRIBE(4), Color.Red, BX, AX))

    End Sub
    Private Sub SetBoscardingPointsOnGraph(ByRef B As Object, ByRef C As correlationControl.CorrelationValuePicker, ByRef MyN1 As Integer)
        Dim BX(), AX() As Double
        Building.GenerateBoscardinPoints(BX, AX, B.WallDamageResults, MyN1)
        ' The structure's curve is added only when it has at least one point. Width 0 with circle
        ' markers turns it into a scatter of points.
        If BX.GetUpperBound(0) >= 0 Then
            Dim MyGC As correlationControl.GraphCurve
            MyGC = New correlationControl.GraphCurve(B.Name, Color.Black, BX, AX)
            MyGC.Symbol = ZedGraph.SymbolType.Circle
            MyGC.ShowMarker = True
            MyGC.Width = 0
            C.addCurve(MyGC, True)
        End If

        ' Fixed axis ranges, X from 0 to 0.01 and Y from 0 to 0.005 with major steps of 0.001, so
        ' points outside these ranges fall off the visible area.
        C.GraphControl.GraphPane.XAxis.Scale.Min = 0
        C.GraphControl.GraphPane.XAxis.Scale.Max = 0.01
        C.GraphControl.GraphPane.XAxis.Scale.MinorStep = 0.0005
        C.GraphControl.GraphPane.XAxis.Scale.MajorStep = 0.001
        C.GraphControl.GraphPane.YAxis.Scale.Min = 0
        C.GraphControl.GraphPane.YAxis.Scale.Max = 0.005
        C.GraphControl.GraphPane.YAxis.Scale.MinorStep = 0.0005
        C.GraphControl.GraphPane.YAxis.Scale.MajorStep = 0.001
    End Sub

    ''' <summary>
    ''' Same order as GenerateBoscardinChart: SetBurlandLimitsOnGraph clears the chart, then the
    ''' points are added.
    ''' </summary>
    Public Sub GenerateHoggingChart(ByRef C1 As correlationControl.CorrelationValuePicker, ByRef B As Object, ByRef MyN1 As Integer)
        SetBurlandLimitsOnGraph(C1)
        SetHoggingPointsOnGraph(B, C1, MyN1)
    End Sub
    Public Sub SetBurlandLimitsOnGraph(ByRef C As Object)
        C.clearCurves()
        Dim BuildingDamage As New BuildingDamageAssessmentMethods
        Dim BX, AX As Double()

        ' Draws the hogging limit curves for categories 0, 2, 3 and 4, each call passing True as
        ' the last argument.
        BuildingDamage.Set_BurlandHogging(0, BX, AX, True)
        C.addCurve(New correlationControl.GraphCurve(BuildingDamage.DAMAGE_DESCRIBE(0), Color.Blue, BX, AX))
        BuildingDamage.Set_BurlandHogging(2, BX, AX, True)
        C.addCurve(New correlationControl.GraphCurve(BuildingDamage.DAMAGE_DESCRIBE(2), Color.Green, BX, AX))
        BuildingDamage.Set_BurlandHogging(3, BX, AX, True)
        C.addCurve(New correlationControl.GraphCurve(BuildingDamage.DAMAGE_DESCRIBE(3), Color.Orange, BX, AX))
        BuildingDamage.Set_BurlandHogging(4, BX, AX, True)
        C.addCurve(New correlationControl.GraphCurve(BuildingDamage.DAMAGE_DESCRIBE(4), Color.Red, BX, AX))
    End Sub
    Private Sub SetHoggingPointsOnGraph(ByRef B As Object, ByRef C As correlationControl.CorrelationValuePicker, ByRef MyN1 As Integer)
        Dim BX(), AX() As Double
        Building.GenerateHoggingPoints(BX, AX, B.WallDamageResults, MyN1)
        If BX.GetUpperBound(0) >= 0 Then
            Dim MyGC As correlationControl.GraphCurve
            MyGC = New correlationControl.GraphCurve(B.Name, Color.Black, BX, AX)
            MyGC.Symbol = ZedGraph.SymbolType.Circle
            MyGC.ShowMarker = True
            MyGC.Width = 0
            C.addCurve(MyGC, True)
        End If

        C.GraphControl.GraphPane.XAxis.Scale.Min = 0
        C.GraphControl.GraphPane.XAxis.Scale.Max = 0.01
        C.GraphControl.GraphPane.XAxis.Scale.MinorStep = 0.0005
        C.GraphControl.GraphPane.XAxis.Scale.MajorStep = 0.001
        C.GraphControl.GraphPane.YAxis.Scale.Min = 0
        C.GraphControl.GraphPane.YAxis.Scale.Max = 0.005
        C.GraphControl.GraphPane.YAxis.Scale.MinorStep = 0.0005
        C.GraphControl.GraphPane.YAxis.Scale.MajorStep = 0.001
    End Sub

    Private Sub CBX_StageHOG_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_StageHOG.SelectedIndexChanged
        Dim YII As Integer
        ' Same index mapping as the Boscardin handler: "Stage: All" gives -1 and no selection
        ' gives -2.
        YII = CBX_StageHOG.SelectedIndex - 1
        If YII >= -1 Then

            ' Only buildings get a hogging chart; for an extruded structure the chart is left as
            ' it was.
            If IsBuilding Then

                GenerateHoggingChart(CVP_HOG, Project3D.Buildings.Item(MyBindx), YII)
            Else

            End If
        Else
            CVP_HOG.clearCurves()
        End If
    End Sub
    Public Sub Form_loading(sender As Object, e As EventArgs) Handles MyBase.Load
        ' VoiceOffForForm is set while this form is loaded and reset in Form_VisibleChanged once
        ' it is hidden, which happens when the modal dialog closes.
        VoiceOffForForm = True
    End Sub

    Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Me.Visible = False Then VoiceOffForForm = False
    End Sub

End Class
End Namespace
