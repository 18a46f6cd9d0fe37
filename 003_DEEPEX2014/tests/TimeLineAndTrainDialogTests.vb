Imports System.Reflection
Imports DEEPEX2014

''' <summary>
''' The time line events dialog with plain events and a deleted row, the transpose dialog after its
''' only correction is deleted, the figure's monitoring group in the topo report dialog and the
''' train dialog's added track after a deleted row.
''' </summary>
Public Class TimeLineAndTrainDialogTests
    Private Const BF As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Public Or BindingFlags.Instance

    <Fact>
    Public Sub PlainTimeLineEventsOpenAndADeletedRowIsDroppedOnOk()
        Dim start As New FormHandlersTests()
        ' two support events (type 1, no name lookup): the first row is deleted, then OK; the
        ' second event is kept with its own reference (the dialog did not open, or RemoveAt(-1))
        Dim TL As New DeepEx2.TimeEvents.TimeLine
        For Each t In {"TAG_A", "TAG_B"}
            TL.TimeEvents.Add(New DeepEx2.TimeEvents.ConstructionTimeEvent With {.ObjectType = 1, .EventType = 1, .ObjectReference = t, .TimeStamp = Today})
        Next
        FormHandlersTests.OpenDialog("FRM_TimeLineEvents",
            Sub(f)
                Dim D As DataGridView = FormHandlersTests.M(f, "DGV")
                Dim row = D.Rows(0)
                GetType(DataGridView).GetMethod("OnUserDeletingRow", BF).Invoke(D, {New DataGridViewRowCancelEventArgs(row)})
                D.Rows.Remove(row)
                GetType(DataGridView).GetMethod("OnUserDeletedRow", BF).Invoke(D, {New DataGridViewRowEventArgs(row)})
                FormHandlersTests.Click(FormHandlersTests.M(f, "BTN_Ok"))
            End Sub, TL, MOD_3D_Project.Project3D)
        Assert.Equal(1, TL.TimeEvents.Count)
        Assert.Equal("TAG_B", TL.TimeEvents(0).ObjectReference)
        Assert.Equal(1, TL.TimeEvents(0).ObjectType)
    End Sub

    <Fact>
    Public Sub DeletingTheOnlyTransposeCorrectionClearsTheSiteOnOk()
        If MOD_InclinoViewer.MySite Is Nothing Then MOD_InclinoViewer.MySite = New MOD_InclinoViewer.Saite()
        Dim site = MOD_InclinoViewer.MySite
        Dim kept = site.MyTranspose
        Try
            ' one correction, deleted, then OK: the site has none (it kept the deleted one)
            site.MyTranspose = {New MOD_InclinoViewer.TransposeCorrection With {.Name = "T1"}}
            FormHandlersTests.OpenDialog("FRM_Transpose",
                Sub(f)
                    FormHandlersTests.Click(FormHandlersTests.M(f, "BTN_Delete"))
                    FormHandlersTests.Click(FormHandlersTests.M(f, "BTN_Ok"))
                End Sub, 0)
            Assert.Null(site.MyTranspose)
        Finally
            site.MyTranspose = kept
        End Try
    End Sub

    <Fact>
    Public Sub MonitoringGroupPickedForAFigureIsKeptOnOk()
        Dim site As New MOD_InclinoViewer.Saite()
        site.TopoMonitoringGroups.Add(New DeepEx2.Monitoring.TopoMonitoring With {.Name = "G0", .Tag = ""})
        site.TopoMonitoringGroups.Add(New DeepEx2.Monitoring.TopoMonitoring With {.Name = "G1", .Tag = "G1"})
        Dim L As New List(Of TopoPointReportInstance) From {New TopoPointReportInstance With {.Name = "Figure 1", .MonitoringGroupTag = ""}}
        ' the figure gets group G1 (combo item 2, after "Not selected"), then OK: its tag is G1
        ' (the choice was lost)
        Dim a As Object() = {L, site}
        FormHandlersTests.OpenDialog("FRM_TopoReportInstances",
            Sub(f)
                FormHandlersTests.M(f, "LST").SelectedIndex = 0
                Dim C As ComboBox = FormHandlersTests.M(f, "CBX_MonitoringGroup")
                C.SelectedIndex = 2
                GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", BF).Invoke(C, {EventArgs.Empty})
                FormHandlersTests.Click(FormHandlersTests.M(f, "BTN_Ok"))
            End Sub, a)
        Assert.Equal("G1", CType(a(0), List(Of TopoPointReportInstance))(0).MonitoringGroupTag)
    End Sub

    <Fact>
    Public Sub TrackAddedAfterADeletedRowShowsTheE80Track()
        Dim start As New FormHandlersTests()
        Dim T1 As New MOD_TrainLoads.TrainTrackLoad
        T1.Trains.Add(New MOD_TrainLoads.TrainTracks With {.TrainDesignation = "A", .w = 1, .F = 1})
        T1.Trains.Add(New MOD_TrainLoads.TrainTracks With {.TrainDesignation = "B", .w = 2, .F = 2})
        ' the first row is deleted, then Add Track: the new row shows the E80 track (it showed B)
        Dim shown As String = Nothing
        FormHandlersTests.OpenDialog("FRM_TrainForm",
            Sub(f)
                Dim D As DataGridView = FormHandlersTests.M(f, "DGV")
                D.Rows.RemoveAt(0)
                FormHandlersTests.Click(FormHandlersTests.M(f, "BTN_AddTrack"))
                shown = CStr(D.Item(4, D.Rows.Count - 1).Value)
            End Sub, T1, 0)
        Assert.Equal("E80", shown)
    End Sub
End Class
