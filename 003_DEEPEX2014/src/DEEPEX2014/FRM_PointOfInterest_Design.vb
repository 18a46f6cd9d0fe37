' A modal grid editor for a list of points of interest. The constructor copies the caller's list
' into PT, InitiateDGV draws PT into seven grid columns, and SaveDGV rebuilds PT from the rows. OK
' and cell clicks call them as a pair so the grid and the list stay in step. Cancel only hides the
' form, so the caller's list is left as it was.
Imports Networker
Namespace DEEPEX2014
Public Class FRM_PointOfInterest_Design
    ''' <summary>
    ''' Set True only by OK, so after New returns it stays False on Cancel or close.
    ''' </summary>
    Public GETVALS As Boolean

    Friend PT As New List(Of MOD_RoutingTransportation.PointOfInterest)
    Friend PT2 As New List(Of MOD_RoutingTransportation.PointOfInterest)
    ''' <summary>
    ''' Keeps the caller's own list object, so OK can refill it in place and the caller sees the
    ''' edits through its existing reference.
    ''' </summary>
    Private CallerPT As List(Of MOD_RoutingTransportation.PointOfInterest)
    ''' <summary>
    ''' Shows itself modally from the constructor, so New returns only after OK or Cancel hides the
    ''' form. PT is a working copy of the caller's list; OK writes it back into the caller's list.
    ''' </summary>
    Friend Sub New(ByRef o As List(Of MOD_RoutingTransportation.PointOfInterest))
        InitializeComponent()
        CallerPT = o
        PT = New List(Of MOD_RoutingTransportation.PointOfInterest)(o)

        InitiateDGV()
        Me.ShowDialog()
    End Sub



    Private Sub TXTBOX_OwnerType_TextChanged(sender As System.Object, e As System.EventArgs)

    End Sub

    Private Sub BTNOk_Click(sender As System.Object, e As System.EventArgs) Handles BTNOk.Click
        GETVALS = True
        Me.Hide()
        ' PT reflects grid edits only after SaveDGV has run, so this must come before the list is
        ' copied into CallerPT.
        SaveDGV()
        CallerPT.Clear()
        CallerPT.AddRange(PT)
        InitiateDGV()

    End Sub

    Private Sub BTNCancel_Click(sender As System.Object, e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Private Sub GroupBox2_Enter(sender As System.Object, e As System.EventArgs) Handles GroupBox2.Enter

    End Sub

    Private Sub TXTBOX_Decription_TextChanged(sender As System.Object, e As System.EventArgs)

    End Sub
    Friend Sub InitiateDGV()
        DGV_PontOfInterest.Rows.Clear()
        For i = 0 To PT.Count - 1
            DGV_PontOfInterest.Rows.Add()

            ' Only TYPE 0 and 1 get a label; any other value leaves column 0 empty, and SaveDGV
            ' then leaves TYPE at its default.
            Select Case PT(i).TYPE
                Case 0 : DGV_PontOfInterest.Item(0, i).Value = "Existing"
                Case 1 : DGV_PontOfInterest.Item(0, i).Value = "New"
            End Select

            DGV_PontOfInterest.Item(1, i).Value = PT(i).NAME
            DGV_PontOfInterest.Item(2, i).Value = PT(i).DESCRIBE
            DGV_PontOfInterest.Item(3, i).Value = PT(i).LAT
            DGV_PontOfInterest.Item(4, i).Value = PT(i).LNG

            DGV_PontOfInterest.Item(5, i).Value = PT(i).PT.X
            DGV_PontOfInterest.Item(6, i).Value = PT(i).PT.Y

        Next
    End Sub
    Friend Sub SaveDGV()
        PT.Clear()
        For i = 0 To DGV_PontOfInterest.Rows.Count - 1
            ' A row is kept only when both LAT and LNG cells hold a value; for example, three rows
            ' where one lacks LNG give a PT of two points.
            If DGV_PontOfInterest.Item(3, i).Value IsNot Nothing And DGV_PontOfInterest.Item(4, i).Value IsNot Nothing Then
                PT.Add(New MOD_RoutingTransportation.PointOfInterest)

                Select Case DGV_PontOfInterest.Item(0, i).Value
                    Case "Existing" : PT(PT.Count - 1).TYPE = 0
                    Case "New" : PT(PT.Count - 1).TYPE = 1
                End Select

                PT(PT.Count - 1).NAME = DGV_PontOfInterest.Item(1, i).Value
                PT(PT.Count - 1).DESCRIBE = DGV_PontOfInterest.Item(2, i).Value
                PT(PT.Count - 1).LAT = DGV_PontOfInterest.Item(3, i).Value
                PT(PT.Count - 1).LNG = DGV_PontOfInterest.Item(4, i).Value

                PT(PT.Count - 1).PT.X = DGV_PontOfInterest.Item(5, i).Value
                PT(PT.Count - 1).PT.Y = DGV_PontOfInterest.Item(6, i).Value


            End If

        Next
    End Sub

    ''' <summary>
    ''' Any content click round-trips the grid through PT, so rows without coordinates vanish and
    ''' the cell values are redrawn from the stored points.
    ''' </summary>
    Private Sub DGV_PontOfInterest_CellContentClick(sender As System.Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV_PontOfInterest.CellContentClick
        SaveDGV()
        InitiateDGV()
    End Sub

    Private Sub HorizontalScrollBar1_ValueChanged(sender As System.Object, e As Elegant.Ui.ScrollBarValueChangedEventArgs)

    End Sub
    Public avarageLat As Double = 0
    Public avaragelng As Double = 0

End Class
End Namespace
