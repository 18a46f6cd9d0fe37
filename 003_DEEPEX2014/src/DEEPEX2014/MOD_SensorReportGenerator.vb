' Shows or hides a single sensor connector's graph to match a checked state, with the connector
' picked by its position in a sensor connector set.
Namespace DEEPEX2014
Module MOD_SensorReportGenerator
    Public Class SensorReportGenerator
        ''' <summary>
        ''' Only toggles the connector graph's visibility. A missing connector list or an
        ''' out-of-range index returns without any change.
        ''' </summary>
        Public Shared Sub RegenerateGraphFromMatchSensorConnector(ByRef TC As SensorConnectorDS,
                                                          ByRef iItem As Int32,
                                                          ByRef IsChecked As Boolean,
                                                          ByRef MyDate As Date,
                                                          ByRef DS As DesignSection,
                                                          ByRef MyS As Saite)
            If TC.Connectors Is Nothing Then
                Return
            End If
            ' Negative positions are rejected here, before they reach the indexer below.
            If iItem < 0 Then
                Return
            End If
            ' The last valid position is Count - 1, so with 3 connectors an iItem of 2 passes and
            ' 3 returns.
            If iItem > TC.Connectors.Count - 1 Then
                Return
            End If

            Dim Sc = TC.Connectors(iItem)
            ' The checked state is copied straight onto the graph, so calling it again with the
            ' same state changes nothing.
            If IsChecked Then
                Sc.MyGraph.IsVisible = True
            Else
                Sc.MyGraph.IsVisible = False
            End If
        End Sub


    End Class


End Module
End Namespace
