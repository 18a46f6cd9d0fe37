' A modal dialog lists the rail line travel results from a subway operational cost holder.
' Choosing one shows its total travel time in minutes and draws two graphs. The constructor fills
' the combo box with result names in list order, selects the first item, then blocks on
' ShowDialog. The selection handler indexes RailLineTravelResults by the combo index, so both must
' stay in the same order. The two shared graph builders clear and redraw whatever picker they are
' given.
Namespace DEEPEX2014
Public Class FRM_TrainTravelResults
    Private val As MOD_SubwayOperationalCost.SubwayOperationalCostHolder
    Friend Sub New(ByRef o As MOD_SubwayOperationalCost.SubwayOperationalCostHolder)

        ' This call is required by the designer.
        InitializeComponent()
        val = o

        ' Add any initialization after the InitializeComponent() call.
        UpdateCBX(o)
        ' Setting SelectedIndex raises SelectedIndexChanged, so the first result is drawn before
        ' the dialog appears.
        If CBX_TrainTravelResult.Items.Count > 0 Then
            CBX_TrainTravelResult.SelectedIndex = 0
        End If
        Me.ShowDialog()
    End Sub
    Private Sub UpdateCBX(ByRef o As MOD_SubwayOperationalCost.SubwayOperationalCostHolder)
        For Each r In o.RailLineTravelResults
            CBX_TrainTravelResult.Items.Add(r.Name)
        Next
    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        Me.Hide()
    End Sub
    Friend Shared Sub GenerateTravelGraph(ByRef r As MOD_RoutingCalculator.RailLineTravelResult, ByRef g As correlationControl.CorrelationValuePicker)
        g.clearCurves()
        g.XAxisTitle = "Position (" & Project3D.GeneralInfo.UnitL & ")"
        ' 3600/5280 ≈ 0.682 turns feet per second into mph, and 3.6 turns metres per second into
        ' km/h.
        Dim cv As Double = (3600 / 5280)
        If Project3D.GeneralInfo.UnitSystem = MOD_3D_Project.enumUnitSystem.US Then
            g.YAxisTitle = "Speed (mph)"
        Else
            g.YAxisTitle = "Speed (kmh)"
            cv = 3.6 'for km/h
        End If

        Dim N As Integer
        Dim i As Integer
        With r
            N = r.POS.Count - 1
            Dim X(N) As Double
            Dim V(N) As Double

            For i = 0 To N
                X(i) = .POS(i).X
                V(i) = .POS(i).V * cv
            Next
            Dim o As New correlationControl.GraphCurve("Speed", Color.Black, X, V)
            g.addCurve(o)
        End With
        g.Refresh()
    End Sub

    Private Sub CBX_TrainTravelResult_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_TrainTravelResult.SelectedIndexChanged
        Dim idx As Integer = CBX_TrainTravelResult.SelectedIndex
        If idx < 0 Then Exit Sub
        ' The total travel time goes from seconds to minutes at one decimal, so 754 s shows as
        ' 12.6.
        LAB_TRAVEL_MIN.Text = Math.Round(val.RailLineTravelResults(idx).TotalTravelTime / 60, 1)

        GenerateTravelGraph(val.RailLineTravelResults(idx), CorrelationValuePicker1)
        GenerateTravelPositionGraph(val.RailLineTravelResults(idx), CVP2)
    End Sub
    Friend Shared Sub GenerateTravelPositionGraph(ByRef r As MOD_RoutingCalculator.RailLineTravelResult, ByRef g As correlationControl.CorrelationValuePicker)
        g.clearCurves()
        g.XAxisTitle = "Time (sec)"
        g.YAxisTitle = "Position (" & Project3D.GeneralInfo.UnitL & ")"
        Dim N As Integer
        Dim i As Integer
        N = r.POS.Count - 1
        ' The scan goes back to the last point with t2 > 0, so trailing points without a leaving
        ' time are not plotted.
        For i = r.POS.Count - 1 To 0 Step -1
            If r.POS(i).t2 > 0 Then
                N = i
                Exit For
            End If
        Next

        ' Each point gives two vertices at the same position, one at t1 and one at t2, so dwells
        ' draw as flat steps; N = 3 gives N2 = 7, which makes arrays of 8.
        Dim N2 As Integer = N * 2 + 1
        Dim X(N2) As Double
        Dim Y(N2) As Double

        For i = 0 To N
            X(i * 2) = r.POS(i).t1
            Y(i * 2) = r.POS(i).X
            X(i * 2 + 1) = r.POS(i).t2
            Y(i * 2 + 1) = r.POS(i).X
        Next
        Dim o As New correlationControl.GraphCurve("Position", Color.Black, X, Y)
        g.addCurve(o)
        g.Refresh()
    End Sub
End Class
End Namespace
