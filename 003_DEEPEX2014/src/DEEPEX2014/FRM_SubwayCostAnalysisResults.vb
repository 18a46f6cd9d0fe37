' Shows subway cost results in a modal dialog: the constructor stores the results, appends a
' suffix to the title, fills three read-only grids (costs, trains, ridership), then calls
' ShowDialog, so creating the form blocks until OK hides it.
Namespace DEEPEX2014
Public Class FRM_SubwayCostAnalysisResults

    Dim o As New MOD_SubwayOperationalCost.SubwayTotalCostResults

    Friend Sub New(ByRef o1 As MOD_SubwayOperationalCost.SubwayTotalCostResults, ByRef MyTitleAdditional As String)

        ' Llamada necesaria para el diseñador.
        Me.InitializeComponent()

        o = o1

        Me.Text = Me.Text + MyTitleAdditional

        ' Must run after InitializeComponent, which creates the grids, and before ShowDialog,
        ' which blocks.
        Me.UpdateMyTable(o)

        Me.ShowDialog()

    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        ' Hiding ends the ShowDialog loop, letting the constructor return.
        Me.Hide()
    End Sub

    Private Sub UpdateMyTable(ByRef o As MOD_SubwayOperationalCost.SubwayTotalCostResults)

        Dim MyStringGridResults(,) As String
        Dim UnitsPP As String

        ' The currency label is read from the first DEEP_COST entry, so at least one entry must
        ' exist.
        UnitsPP = MOD_3D_Project.Project3D.DEEP_COST(0).CUR.DES

        MyStringGridResults = o.GenerateTable(UnitsPP, 1)
        MOD_ConcreteElements.GenerateGridFromStringNoRowHeader(DGV, MyStringGridResults, True)
        DGV.ReadOnly = True

        Dim MyStringGridResults_TRAINS(,) As String
        MyStringGridResults_TRAINS = o.GenerateTableTrains()
        MOD_ConcreteElements.GenerateGridFromStringNoRowHeader(DGV_TRAINS, MyStringGridResults_TRAINS, True)
        DGV_TRAINS.ReadOnly = True

        Dim MyStringGridResults_Tickets(,) As String
        MyStringGridResults_Tickets = o.GenerateTableRidership()
        MOD_ConcreteElements.GenerateGridFromStringNoRowHeader(DGV_Tickets, MyStringGridResults_Tickets, True)
        DGV_Tickets.ReadOnly = True

    End Sub
End Class
End Namespace
