' Rebuilds a site's topographic alert histories from its monitoring groups and alert limit sets.
' For each measurement set, the code keeps only the alert tags that resolve to a limit set and
' reads the measurements between the first and last event of the set's timeline. It scores every
' measured point as the highest level returned by those limit sets for its scaled displacement,
' and collects one AlertHistory per set that produced points. Errors during generation are shown
' in a message box instead of being thrown.
Imports DeepEx2.Monitoring.TopoMeasurementSet
Namespace DEEPEX2014
Module MOD_TopoAlertHistoryGenerator
    Public Class TopoAlertHistoryGenerator
        Public Shared Sub GenerateAlertHistoriesForSite(ByRef MyS As Saite)
            Try
                ' The old data is cleared before being replaced; the replacement is Nothing when
                ' the site has no limit sets or monitoring groups.
                If MyS.TopoAlertHistoryData IsNot Nothing Then MyS.TopoAlertHistoryData.Clear()
                Dim ConvLD As Double = 12.0#
                ' Displacements are multiplied by 12 when UnitSystem is 1 or less and by 1000
                ' above that, before being compared with the limits. With UnitSystem 2, a
                ' displacement of 0.05 reaches the limit check as 50.
                If MyS.GeneralInfo.UnitSystem > 1 Then ConvLD = 1000

                MyS.TopoAlertHistoryData = GenerateAlertHistoriesTopoMonitoringSets(MyS.TopoMonitoringGroups, MyS.TopoAlertLimitSets, ConvLD)
            Catch ex As Exception
                MsgBox(ex.ToString, , MyProgName & ": Alert History Generation Error")
            End Try
        End Sub
        ''' <summary>
        ''' Gathers the histories of every group into one list. It returns Nothing when either input
        ''' list is null or empty, but returns an empty list when no group produces a history.
        ''' </summary>
        Public Shared Function GenerateAlertHistoriesTopoMonitoringSets(ByRef GRP As List(Of DeepEx2.Monitoring.TopoMonitoring), ByRef ALRT As List(Of MOD_BuildingClassification.BuildingDamageActionLevelLimitSet), ByRef ConvLD As Double) As List(Of AlertHistory)
            If ALRT Is Nothing Then Return Nothing
            If ALRT.Count = 0 Then Return Nothing
            If GRP Is Nothing Then Return Nothing
            If GRP.Count = 0 Then Return Nothing
            Dim MyAllHist As New List(Of AlertHistory)
            For Each T In GRP
                ' Each group's tag becomes the base ConnectionTag of its histories, so they can be
                ' found again with AlertHistory.GetFromBaseAndSecondaryTag.
                Dim MyTopoHist As List(Of AlertHistory) = GenerateAlertHistoriesTopoSets(T.Measurements, ALRT, T.Tag, ConvLD)
                If MyTopoHist IsNot Nothing Then
                    MyAllHist.AddRange(MyTopoHist)
                End If
            Next
            Return MyAllHist
        End Function

        Public Shared Function GenerateAlertHistoriesTopoSets(ByRef GRP As List(Of DeepEx2.Monitoring.TopoMeasurementSet), ByRef ALRT As List(Of MOD_BuildingClassification.BuildingDamageActionLevelLimitSet), ByRef GeneralMonitoringGroupTag As String, ByRef ConvLD As Double) As List(Of AlertHistory)
            If ALRT Is Nothing Then Return Nothing
            If ALRT.Count = 0 Then Return Nothing
            If GRP Is Nothing Then Return Nothing
            If GRP.Count = 0 Then Return Nothing

            Dim MyRet As New List(Of AlertHistory)
            For Each T In GRP
                ' Alert tags with no matching limit set are dropped; a set left with no usable
                ' tags gets no history.
                Dim MyAlertTags As New List(Of String)
                For Each A In T.AlertTags
                    Dim LS As MOD_BuildingClassification.BuildingDamageActionLevelLimitSet = MOD_BuildingClassification.BuildingDamageActionLevelLimitSet.GetFromTag(ALRT, A)
                    If LS IsNot Nothing Then
                        MyAlertTags.Add(A)
                    End If
                Next
                If MyAlertTags.Count > 0 Then
                    Dim tl As DeepEx2.TimeEvents.TimeLine = T.GetTimeline
                    Dim L As List(Of DeepEx2.Monitoring.TopoMeasurementSet.sMonitoringPoint) = Nothing
                    ' A set without a timeline gets no measurements and therefore no history.
                    If tl IsNot Nothing Then
                        Dim T1 As Date = tl.GetFirstEvent.TimeStamp
                        Dim T2 As Date = tl.GetLastEvent.TimeStamp
                        L = T.GetMeasurmentsBetweenTime(T1, T2)
                    End If
                    If L IsNot Nothing Then
                        Dim MyAHist As New AlertHistory
                        MyAHist.ConnectionTag = GeneralMonitoringGroupTag
                        ' The measurement set's own tag becomes the secondary tag, distinguishing
                        ' sets within one group.
                        MyAHist.ConnectionTagSecondary = T.Tag
                        MyAHist.ConnectingItemType = AlertHistory.AlertConnectionTypes.TYPE_TOPOMEASUREMENTSET
                        For Each pnt As DeepEx2.Monitoring.TopoMeasurementSet.sMonitoringPoint In L
                            Dim MyAP As New AlertPoint
                            MyAP.MyDate = pnt.Time
                            ' Starts at 0, so a point that triggers no limit set is recorded at
                            ' level 0 rather than skipped.
                            Dim MyMaxL As Integer = 0
                            For Each b In MyAlertTags
                                Dim LS As MOD_BuildingClassification.BuildingDamageActionLevelLimitSet = MOD_BuildingClassification.BuildingDamageActionLevelLimitSet.GetFromTag(ALRT, b)
                                If LS IsNot Nothing Then
                                    With LS
                                        ' Each limit set judges all three displacement components
                                        ' together, and the highest level over all the set's tags
                                        ' is kept for the point.
                                        Dim MyL As Integer = .ReturnAlertMaxLevelTopo(pnt.Displacement.x * ConvLD, pnt.Displacement.y * ConvLD, pnt.Displacement.z * ConvLD)
                                        MyMaxL = Math.Max(MyMaxL, MyL)
                                    End With
                                End If
                            Next
                            MyAP.Level = MyMaxL
                            MyAHist.AlertPoints.Add(MyAP)
                        Next
                        ' A history is kept only if the measurement range produced at least one
                        ' point.
                        If MyAHist.AlertPoints.Count > 0 Then
                            MyRet.Add(MyAHist)
                        End If
                    End If
                End If
            Next
            Return MyRet
        End Function
    End Class
End Module
End Namespace
