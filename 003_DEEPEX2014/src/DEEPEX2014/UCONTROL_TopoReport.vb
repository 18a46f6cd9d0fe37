' Shows a site's topographic monitoring groups in a combo box and lists the measurement sets of
' the chosen group in a grid. Each grid row holds an include flag, the name, the last event time,
' the latest displacements and the alert level. Four displacement graphs are drawn from the rows
' flagged as included. Selecting a group refills the grid and then redraws the graphs. Row i of
' the grid stands for Measurements(i) of the selected group, and the graph and Edit handlers rely
' on that order.
Imports MOD_InclinoViewer
Imports DeepEx2.Monitoring
Imports MOD_TopoPointReportGen
Imports MOD_TopoAlertHistoryGenerator

Namespace DEEPEX2014
Public Class UCONTROL_TopoReport

    Dim MyS As Saite

    Friend Sub New(ByRef MySite1 As Saite)
        ' Surcharge BEGIN - Allows constructor to return a control
        InitializeComponent()
        ' Ajoutez tout code d'initialisation après l'appel à InitializeComponent().
        MyS = MySite1
        ' Setting MyS must come first, because filling the combo selects index 0, which fires
        ' SelectedIndexChanged and so fills the grid and graphs during construction.
        UpdateTopoCollectionList()
    End Sub

    Private Sub CBX_COLLECTION_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles CBX_COLLECTION.SelectedIndexChanged
        If CBX_COLLECTION.SelectedIndex < 0 Then Exit Sub
        UpdatePtList(MyS.TopoMonitoringGroups.Item(CBX_COLLECTION.SelectedIndex), DGV, MyS.TopoAlertHistoryData)
        RegenGraphs()
    End Sub
    Private Sub UpdateTopoCollectionList()
        If MyS.TopoMonitoringGroups Is Nothing Then Exit Sub
        Dim i As Integer
        For Each TP As TopoMonitoring In MyS.TopoMonitoringGroups
            i = i + 1
            ' A group with a blank name takes the name of its first measurement set, and that name
            ' is written back onto the group itself.
            If TP.Name = "" Then
                If TP.Measurements IsNot Nothing Then
                    If TP.Measurements.Count > 0 Then
                        TP.Name = TP.Measurements(0).Name
                    End If
                End If
            End If
            ' Entries are numbered from 1, so a third group whose first set is "P1" shows as "3:
            ' P1".
            CBX_COLLECTION.Items.Add(i & ": " & TP.Name)
        Next
        ' i counts the added groups, so index 0 is only selected when the list is not empty.
        If i > 0 Then
            CBX_COLLECTION.SelectedIndex = 0
        End If
    End Sub
    Private Sub UpdatePtList(ByRef o As TopoMonitoring, ByRef C As CheckedListBox)
        C.Items.Clear()
        For Each t As TopoMeasurementSet In o.Measurements
            C.Items.Add(t.Name, Not t.ExcludeFromReport)
        Next
    End Sub
    Private Sub UpdatePtList(ByRef o As TopoMonitoring, ByRef D As DataGridView, ByRef Al As List(Of MOD_AlertHistory.AlertHistory))
        D.Rows.Clear()
        Dim iROW As Integer = -1
        For Each t As TopoMeasurementSet In o.Measurements
            iROW = iROW + 1
            ' Rows are added in the same order as Measurements, which keeps the row index equal to
            ' the set index.
            D.Rows.Add()
            UpdateDGVrow(iROW, t, o, D, Al)
        Next
    End Sub
    Private Sub UpdateDGVrow(ByRef iROW As Integer, ByRef t As TopoMeasurementSet, ByRef o As TopoMonitoring, ByRef D As DataGridView, ByRef AL As List(Of MOD_AlertHistory.AlertHistory))
        Dim myR As Integer = iROW
        Dim conv As Double = MyS.GeneralInfo.ConvLD
        Dim R As Integer = 4
        ' For unit systems beyond Metric_m, values are shown in millimetres with 2 decimals
        ' instead of ConvLD with 4 decimals; a displacement of 0.0123 then shows as 12.3.
        If MyS.GeneralInfo.UnitSystem > sUnit.enUnitSystem.Metric_m Then
            R = 2
            conv = 1000
        End If
        ' Column 0 holds 1 for included sets and 0 for excluded ones, and RegenGraphs reads it to
        ' choose the plotted sets.
        If t.ExcludeFromReport Then
            D.Item(0, myR).Value = 0
        Else
            D.Item(0, myR).Value = 1
        End If
        D.Item(1, myR).Value = t.Name
        Dim ce As DeepEx2.TimeEvents.ConstructionTimeEvent = t.GetTimeline.GetLastEvent
        If ce IsNot Nothing Then
            D.Item(2, myR).Value = ce.TimeStamp.ToString
            ' Only points from the five days ending at the timeline's last event are read, and the
            ' last of them fills the row; with no such points, columns 3 to 8 stay empty.
            Dim ml As List(Of TopoMeasurementSet.sMonitoringPoint) = t.GetMeasurmentsBetweenTime(ce.TimeStamp.AddDays(-5), ce.TimeStamp)
            If ml.Count > 0 Then
                Dim lastm As Integer = ml.Count - 1
                D.Item(3, myR).Value = Math.Round(ml(lastm).Displacement.z * conv, R)
                D.Item(4, myR).Value = Math.Round(ml(lastm).Displacement.x * conv, R)
                D.Item(5, myR).Value = Math.Round(ml(lastm).Displacement.y * conv, R)
                ' Column 6 is the horizontal magnitude and column 7 the total; x = 0.003 and y =
                ' 0.004 give 0.005, or 5 after the 1000 multiplier.
                D.Item(6, myR).Value = Math.Round(Math.Sqrt(ml(lastm).Displacement.x ^ 2 + ml(lastm).Displacement.y ^ 2) * conv, R)
                D.Item(7, myR).Value = Math.Round(Math.Sqrt(ml(lastm).Displacement.x ^ 2 + ml(lastm).Displacement.y ^ 2 + ml(lastm).Displacement.z ^ 2) * conv, R)
                ' The alert level comes from the history matching both the group tag and the set
                ' tag, and is blank when none matches.
                Dim ah As MOD_AlertHistory.AlertHistory = MOD_AlertHistory.AlertHistory.GetFromBaseAndSecondaryTag(AL, o.Tag, t.Tag)
                If ah IsNot Nothing Then
                    D.Item(8, myR).Value = ah.GetAlertLevelAtLastDate
                Else
                    D.Item(8, myR).Value = " "
                End If
            End If
            ' The Edit text is set only when the timeline has a last event.
            D.Item(9, myR).Value = "Edit"
        End If
    End Sub
    Private Sub BTN_REGEN_GRAPHS_Click(sender As System.Object, e As System.EventArgs) Handles BTN_REGEN_GRAPHS.Click
        RegenGraphs()
    End Sub
    Private Sub RegenGraphs()
        If CBX_COLLECTION.SelectedIndex < 0 Then Exit Sub
        Dim iTop As Integer = CBX_COLLECTION.SelectedIndex
        If MyS.TopoMonitoringGroups Is Nothing Then Exit Sub

        Dim Tmn As TopoMonitoring = MyS.TopoMonitoringGroups.Item(iTop)

        Dim good As New List(Of TopoMeasurementSet)
        For i As Integer = 0 To DGV.Rows.Count - 1 'COL_Visible.TrueValue
            ' Only rows whose column 0 holds 1 are graphed, taking the matching set by row index.
            If DGV.Item(0, i).Value = "1" Then
                good.Add(Tmn.Measurements.Item(i))
            End If
        Next
        Dim def As Date
        Dim edf As Date
        ' The dates from GetMinMaxDates over the included sets give all four graphs the same time
        ' range.
        TopoPointReportGenerator.GetMinMaxDates(good, def, edf)
        ' The units come from Project3D rather than MyS, using the same millimetre rule as the
        ' grid and also switching the label to "mm".
        Dim conv As Double = MOD_3D_Project.Project3D.GeneralInfo.ConvLD
        Dim conUnit As String = MOD_3D_Project.Project3D.GeneralInfo.UnitD
        If MOD_3D_Project.Project3D.GeneralInfo.UnitSystem > sUnit.enUnitSystem.Metric_m Then
            conv = 1000
            conUnit = "mm"
        End If
        GRAPH_TOTAL.showSelectorOnly(True)
        GRAPH_DX.showSelectorOnly(True)
        GRAPH_DY.showSelectorOnly(True)
        GRAPH_DZ.showSelectorOnly(True)
        TopoPointReportGenerator.GenerateTotalDisplacementGraph(GRAPH_TOTAL, good, def, edf, False, conUnit, conv)
        TopoPointReportGenerator.GenerateDXGraph(GRAPH_DX, good, def, edf, False, conUnit, conv)
        TopoPointReportGenerator.GenerateDYGraph(GRAPH_DY, good, def, edf, False, conUnit, conv)
        TopoPointReportGenerator.GenerateSettlementGraph(GRAPH_DZ, good, def, edf, False, conUnit, conv)

    End Sub

    Private Sub BTN_REG_Click(sender As System.Object, e As System.EventArgs) Handles BTN_REG.Click
        If MyS Is Nothing Then Exit Sub
        If MyS.TopoMonitoringGroups Is Nothing Then Exit Sub
        For Each TMng As TopoMonitoring In MyS.TopoMonitoringGroups
            ' Every group is restyled, not only the selected one, before the graphs are redrawn.
            TopoPointReportGenerator.SetTopoStylesRandom(TMng)
        Next
        RegenGraphs()
    End Sub

    Private Sub DGV_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellContentClick
        ' Column 9 is the Edit column, and a row index below 0 is the header.
        If e.ColumnIndex <> 9 Then Exit Sub
        If e.RowIndex < 0 Then Exit Sub
        If CBX_COLLECTION.SelectedIndex < 0 Then Exit Sub
        Dim iTop As Integer = CBX_COLLECTION.SelectedIndex
        If MyS.TopoMonitoringGroups Is Nothing Then Exit Sub
        Dim o As TopoMonitoring = MyS.TopoMonitoringGroups.Item(iTop)
        Dim t As TopoMeasurementSet = o.Measurements(e.RowIndex)
        Dim MyF As New FRM_TopoMeasurementSetOptions(t, MyS)
        If MyF.GetVals = True Then
            ' When the options form is accepted, alert histories are rebuilt for the whole site,
            ' but only the edited row is refreshed before the graphs are redrawn.
            TopoAlertHistoryGenerator.GenerateAlertHistoriesForSite(MyS)
            UpdateDGVrow(e.RowIndex, t, o, DGV, MyS.TopoAlertHistoryData)
            RegenGraphs()
        End If
    End Sub

End Class
End Namespace
