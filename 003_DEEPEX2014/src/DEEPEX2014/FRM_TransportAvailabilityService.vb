' Shows a list of transport availability records in a grid as a modal dialog, lets the user edit
' them, and writes the grid back into that same list on OK. The constructor fills the grid, shows
' the population total and blocks until the dialog hides. OK sets GETVALS so the caller can tell a
' save from a cancel.
Namespace DEEPEX2014
Public Class FRM_TransportAvailabilityService
    Public GETVALS As Boolean

    ''' <summary>
    ''' Both fields end up pointing at the caller's list, so saving rewrites the caller's data in
    ''' place.
    ''' </summary>
    Friend transportacail As New List(Of TransportAvailabilityService)
    Friend TRANSPORTcall As New List(Of TransportAvailabilityService)

    Friend Sub New(ByRef o As List(Of TransportAvailabilityService))

        ' This call is required by the designer.
        InitializeComponent()
        transportacail = o
        TRANSPORTcall = o

        loadTransportAvailability()
        ' The total is computed once here and is not refreshed after grid edits.
        Dim pps As Integer = CInt(TransportAvailabilityService.ReturnTotalPopulation(o))

        LAB_TOTAL.Text = CStr(pps)

        ' Runs modally inside the constructor, so the form has already been hidden by the time New
        ' returns.
        Me.ShowDialog()
    End Sub

    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        saveTransportAvailability()
        ' Only OK sets this flag. Cancel leaves it False and leaves the list untouched.
        GETVALS = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub


    Public Sub loadTransportAvailability()
        Dim count As Integer = 0

        For count = 0 To transportacail.Count - 1
            Me.DGV_TransportAvailabilityService.Rows.Add()

            ' Owner type 0 is shown as text. Any other owner type is kept only in the cell's Tag,
            ' so that cell stays blank.
            Select Case transportacail(count).OWNERTYPE
                Case 0
                    DGV_TransportAvailabilityService.Item(0, count).Value = "Extruded Structure"
                Case Else
                    DGV_TransportAvailabilityService.Item(0, count).Tag = transportacail(count).OWNERTYPE
            End Select

            DGV_TransportAvailabilityService.Item(1, count).Value = transportacail(count).OWNERINDEX
            DGV_TransportAvailabilityService.Item(2, count).Value = transportacail(count).TAG
            DGV_TransportAvailabilityService.Item(3, count).Value = transportacail(count).MapRef.LAT
            DGV_TransportAvailabilityService.Item(4, count).Value = transportacail(count).MapRef.LNG
            DGV_TransportAvailabilityService.Item(5, count).Value = transportacail(count).PeopleServed

            DGV_TransportAvailabilityService.Item(6, count).Value = transportacail(count).MapRef.PT.X
            DGV_TransportAvailabilityService.Item(7, count).Value = transportacail(count).MapRef.PT.Y


        Next
    End Sub

    Public Sub saveTransportAvailability()
        ' Clears the shared list before rebuilding it from the rows.
        transportacail.Clear()
        For count = 0 To DGV_TransportAvailabilityService.Rows.Count - 1
            ' Rows lacking a latitude or a longitude are dropped, not saved.
            If DGV_TransportAvailabilityService.Item(4, count).Value IsNot Nothing And DGV_TransportAvailabilityService.Item(3, count).Value IsNot Nothing Then
                transportacail.Add(New TransportAvailabilityService(False))
                Dim idx As Integer = transportacail.Count - 1

                Select Case DGV_TransportAvailabilityService.Item(0, count).Value
                    Case "Extruded Structure"
                        transportacail(idx).OWNERTYPE = 0
                    Case Else
                        ' A row with other text and no Tag keeps whatever owner type a new object
                        ' starts with.
                        If DGV_TransportAvailabilityService.Item(0, count).Tag IsNot Nothing Then
                            transportacail(idx).OWNERTYPE = DGV_TransportAvailabilityService.Item(0, count).Tag
                        End If

                End Select


                ' Columns map back in the same order that loadTransportAvailability used to fill
                ' them.
                transportacail(idx).OWNERINDEX = DGV_TransportAvailabilityService.Item(1, count).Value
                transportacail(idx).TAG = DGV_TransportAvailabilityService.Item(2, count).Value
                transportacail(idx).MapRef.LAT = DGV_TransportAvailabilityService.Item(3, count).Value
                transportacail(idx).MapRef.LNG = DGV_TransportAvailabilityService.Item(4, count).Value
                transportacail(idx).PeopleServed = DGV_TransportAvailabilityService.Item(5, count).Value


                transportacail(idx).MapRef.PT.X = DGV_TransportAvailabilityService.Item(6, count).Value
                transportacail(idx).MapRef.PT.Y = DGV_TransportAvailabilityService.Item(7, count).Value
            End If

        Next

    End Sub

    Private Sub FRM_TransportAvailabilityService_Load(sender As Object, e As EventArgs) Handles MyBase.Load

    End Sub

    Private Sub DGV_TransportAvailabilityService_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_TransportAvailabilityService.CellContentClick

    End Sub
End Class
End Namespace
