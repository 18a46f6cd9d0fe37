' Edits a tunnel instance's trains, fire options, collision line loads and water inflow table
' through grids, writing each edit into the working copy Ttemp. Grid rows match list entries by
' position, so validating or deleting row i changes Ttemp.Trains(i) or Ttemp.InternalLineLoads(i).
' A failed conversion cancels the cell edit. Per-stage values are read and written at stage index
' MyN. Fire rows store indices into COL_FIRE_STAGE, so UpdateFireCBX must fill that list before
' fire grids are filled or read back.
Option Strict Off
Imports System.Windows.Forms
Imports DEEPEX2014
Namespace DEEPEX2014
Partial Public Class FRM_TunnelInstance
    Inherits System.Windows.Forms.Form

#Region "Loads"
    Private Sub BTN_CTA_SetTwoTracks_Click(sender As Object, e As EventArgs) Handles BTN_CTA_SetTwoTracks.Click

    End Sub
#End Region

#Region ""
    Private Sub DGV_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV.UserDeletingRow
        ' The row index doubles as the Trains index; a failed removal is swallowed and the grid
        ' row is still deleted.
        Dim i As Integer = e.Row.Index
        If i < 0 Then Exit Sub
        Try
            Ttemp.Trains.RemoveAt(i)
        Catch ex As Exception

        End Try
    End Sub

    Private Sub DGV_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DGV.CellValidating
        Dim i As Integer = e.RowIndex
        Try
            ' Columns map to position x, absolute flag, w, F, train designation and activity at
            ' stage MyN.
            Select Case e.ColumnIndex
                Case 0
                    ' With Option Strict Off the text converts implicitly; text that cannot
                    ' convert throws and the Catch cancels, keeping the user in the cell.
                    Ttemp.Trains(i).T.x = e.FormattedValue
                Case 1
                    Dim myV As Integer = e.FormattedValue
                    ' Any non-zero integer, e.g. 2 or -1, marks the position as absolute.
                    If myV = 0 Then Ttemp.Trains(i).T.xIsAbsolute = False Else Ttemp.Trains(i).T.xIsAbsolute = True
                Case 2
                    Ttemp.Trains(i).T.w = e.FormattedValue
                Case 3
                    Ttemp.Trains(i).T.F = e.FormattedValue
                Case 4
                    Ttemp.Trains(i).T.TrainDesignation = CStr(e.FormattedValue)
                    ' If no train section has this name, the previously stored tag is kept.
                    Dim myT As TrainSection = TrainSection.GetTrainSectionByName(CStr(e.FormattedValue), Project3D.TrainSections)
                    If myT IsNot Nothing Then
                        Ttemp.Trains(i).T.TrainSectionTag = myT.TAG
                    End If
                Case 5
                    Ttemp.Trains(i).IsActive(MyN) = e.FormattedValue
            End Select


        Catch ex As Exception
            e.Cancel = True
        End Try

    End Sub
    ''' <summary>
    ''' Each tag is cleared and set from the first section whose Name equals the designation; with
    ''' no match it falls back to the first section's tag, or stays empty when there are no
    ''' sections.
    ''' </summary>
    Private Sub GetTrainSectionTags(ByRef t As TunnelInstance)
        For Each myS As TrainStageHolder In t.Trains
            myS.T.TrainSectionTag = ""
            Dim TRAINID As String = myS.T.TrainDesignation
            For Each myTS As TrainSection In Project3D.TrainSections
                If myTS.Name = TRAINID Then
                    myS.T.TrainSectionTag = myTS.TAG
                    Exit For
                End If
            Next
            If myS.T.TrainSectionTag = "" Then
                If Project3D.TrainSections.Count > 0 Then
                    myS.T.TrainSectionTag = Project3D.TrainSections(0).TAG
                End If
            End If
        Next
    End Sub
#End Region

#Region "Fires"
    Private Sub UpdateFireCBX(ByRef DS As DesignSection)
        Dim n As Integer = DS.GetNumberOfStages
        ' Runs from 0 to n inclusive, so n+1 names from the first staging entry are appended;
        ' existing items are not cleared.
        For i = 0 To n
            COL_FIRE_STAGE.Items.Add(DS.Staging(0).S(i).Name)
        Next

    End Sub
    Private Sub UpdateDVGfires(ByRef D As DataGridView, ByRef L As List(Of TunnelFireOptions), ByRef nST As Integer)
        D.Rows.Clear()
        ' Iterates backwards so RemoveAt does not shift entries not yet checked; with nST = 3, an
        ' option at stage 4 is dropped.
        For i = L.Count - 1 To 0 Step -1
            If L(i).StageNumber > nST Then
                L.RemoveAt(i)
            End If
        Next
        For i = 0 To L.Count - 1
            D.Rows.Add()
            ' A negative stage number, which GetDGVfires stores for an unmatched name, leaves the
            ' stage cell empty.
            If L(i).StageNumber >= 0 Then D(0, i).Value = COL_FIRE_STAGE.Items(L(i).StageNumber)
            D(1, i).Value = L(i).IsActive
            D(2, i).Value = L(i).FireRatingMin

        Next
    End Sub
    Private Sub GetDGVfires(ByRef D As DataGridView, ByRef L As List(Of TunnelFireOptions))
        L.Clear()
        For i = 0 To D.Rows.Count - 1
            ' The grid's placeholder new row is skipped.
            If Not D.Rows(i).IsNewRow Then
                Dim myF As New TunnelFireOptions
                ' IndexOf returns -1 when the cell text is not in the list.
                myF.StageNumber = COL_FIRE_STAGE.Items.IndexOf(D(0, i).Value)
                myF.IsActive = D(1, i).Value
                myF.FireRatingMin = D(2, i).Value
                L.Add(myF)
            End If
        Next
    End Sub
#End Region

#Region "Collision Loads"
    Private Sub BTN_AddNewCollisionLoad_Click(sender As Object, e As EventArgs) Handles BTN_AddNewCollisionLoad.Click
        Dim TNL As New TunnelInternalLoad(Project3D.GeneralInfo.UnitSystem)
        TNL.PositionLeft = False
        Dim nS As Integer = nSTDS
        TNL.ResetStages(nS)
        ' The value is kept as is for unit system 2 and otherwise scaled by K.F / K.L, then
        ' rounded to K.rF decimals.
        Dim myV As Double = 85
        If Project3D.GeneralInfo.UnitSystem = 2 Then
            myV = 85
        Else
            Dim K = DetermineUnitConvertor(2, Project3D.GeneralInfo.UnitSystem)
            myV *= K.F / K.L
            myV = Math.Round(myV, K.rF)
        End If
        ArraySetVal(TNL.MyL.Px, myV)
        TNL.MyL.name = "Collision load"
        ' The load is active from the current stage MyN through stage nS.
        For i = MyN To nS
            TNL.MyL.IsActive(i) = True
        Next
        ' Type indexes COL_LOAD_TYPE, which the grid line displays.
        TNL.MyL.Type = 14
        Ttemp.InternalLineLoads.Add(TNL)
        DGV_LineLoads.Rows.Add()
        Dim rowN As Integer = DGV_LineLoads.Rows.Count - 1
        UpdateLineLoadGridLine(TNL, rowN, DGV_LineLoads)
    End Sub
    Private Sub UpdateLineLoadGridLine(ByRef o As TunnelInternalLoad, ByRef i As Integer, ByRef D As DataGridView)
        ' On Error Resume Next skips any failing cell, such as a Type beyond the item count, and
        ' keeps filling the remaining columns.
        On Error Resume Next
        D(0, i).Value = o.MyL.name
        D(1, i).Value = COL_LOAD_TYPE.Items(o.MyL.Type)
        D(2, i).Value = o.MyL.IsActive(MyN)
        D(3, i).Value = o.PositionLeft
        D(4, i).Value = o.OffsetFromCenterEL
        D(5, i).Value = o.MyL.Px(MyN)
        D(6, i).Value = o.DistributionWidth
    End Sub
    Private Sub UpdateLineLoadGrid(ByRef t As TunnelInstance, ByRef D As DataGridView)
        D.Rows.Clear()
        ' Starts at -1 so the first increment gives 0, the index of the row just added.
        Dim rowN As Integer = -1
        For Each myvar As TunnelInternalLoad In t.InternalLineLoads
            D.Rows.Add()
            rowN += 1
            UpdateLineLoadGridLine(myvar, rowN, D)
        Next
    End Sub
    Private Sub DGV_LineLoads_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DGV_LineLoads.CellValidating
        Dim i As Integer = e.RowIndex
        Try
            Dim TIL As TunnelInternalLoad = Ttemp.InternalLineLoads(i)
            Select Case e.ColumnIndex
                Case 0
                    TIL.MyL.name = e.FormattedValue
                Case 1
                    ' Text not in the type list stores -1.
                    TIL.MyL.Type = COL_LOAD_TYPE.Items.IndexOf(e.FormattedValue)
                Case 2
                    TIL.MyL.IsActive(MyN) = e.FormattedValue
                Case 3
                    TIL.PositionLeft = e.FormattedValue
                Case 4
                    TIL.OffsetFromCenterEL = e.FormattedValue
                Case 5
                    TIL.MyL.Px(MyN) = e.FormattedValue
                Case 6
                    TIL.DistributionWidth = e.FormattedValue
            End Select
        Catch ex As Exception
            e.Cancel = True
        End Try
    End Sub
    Private Sub DGV_LINE_LOADS_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV_LineLoads.UserDeletingRow
        Dim i As Integer = e.Row.Index
        Try
            Ttemp.InternalLineLoads.RemoveAt(i)
        Catch ex As Exception
        End Try
    End Sub

#End Region

    Private Sub UpdateDGVwaterInflows(ByRef t As TunnelInstance, ByRef D As DataGridView)
        Try
            ' Builds the table for the current design section from the first tunnel result; any
            ' exception leaves the grid as it was.
            Dim RES(,) As String = t.GenerateWaterInflowTables(False, Project3D.DesignSections(nDesignSection), t.TunnelResults(0))
            GenerateGridFromStringNoRowHeader(D, RES, True)
            D.Columns(0).Width = 100
        Catch ex As Exception

        End Try

    End Sub

End Class
End Namespace
