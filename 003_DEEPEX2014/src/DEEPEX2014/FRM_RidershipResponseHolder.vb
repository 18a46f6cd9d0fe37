' A dialog for editing a RiderShipResponseProfileCostHolder: its name, airport ticket count, fares
' and list of level profiles. The constructor gives unnumbered levels a category, clones the
' holder into OP, fills the controls and blocks on ShowDialog. OK parses the text boxes into OP
' and sets GetVals, then the clone replaces the caller's object. Grid rows are kept in the same
' order as OP.Levels, so a row index is also a level index.
Option Explicit On
Option Strict On
Namespace DEEPEX2014
Public Class FRM_RidershipResponseHolder
    Public GetVals As Boolean
    Private OP As New RiderShipResponseProfileCostHolder
    Friend Sub New(ByRef o As RiderShipResponseProfileCostHolder)
        InitializeComponent()
        Dim i As Integer = 0
        ' setting level profile categories 
        For Each A In o.Levels
            i += 1
            If A.CAT = 0 Then
                A.CAT = i
            End If
        Next
        ' All edits go to this clone, so Cancel leaves the caller's holder untouched.
        OP = o.Clone
        UpdateFRM(OP)
        LAB_CUR1.Text = Project3D.DEEP_COST(0).CUR.DES
        LAB_CUR2.Text = LAB_CUR1.Text
        LAB_CUR3.Text = LAB_CUR1.Text
        LAB_CUR4.Text = LAB_CUR1.Text
        LAB_CUR5.Text = LAB_CUR1.Text
        ShowDialog()
        ' GetVals stays False on Cancel or when the window is closed.
        If GetVals = True Then
            ' OK already read the text boxes into OP.
            o = OP.Clone
        End If
    End Sub
    Private Sub UpdateFRM(ByRef o As RiderShipResponseProfileCostHolder)
        TXT_Name.Text = o.Name
        TXT_DailyAirportTickets.Text = CStr(o.DailyAirportTickets)
        TXT_FareAirport.Text = CStr(o.FareAirport)
        TXT_FareDaily.Text = CStr(o.FareDaily)
        TXT_FareMonthly.Text = CStr(o.FareMonthly)
        TXT_FareSingle.Text = CStr(o.FareSingle)
        TXT_FareWeekly.Text = CStr(o.FareWeekly)
        UpdateDGV(o)
    End Sub
    Private Sub GetFRMbasic(ByRef o As RiderShipResponseProfileCostHolder)
        o.Name = TXT_Name.Text
        ' Each conversion can throw; fields assigned before the failing one keep their new values
        ' in OP.
        o.DailyAirportTickets = CInt(TXT_DailyAirportTickets.Text)
        o.FareAirport = CDbl(TXT_FareAirport.Text)
        o.FareDaily = CDbl(TXT_FareDaily.Text)
        o.FareMonthly = CDbl(TXT_FareMonthly.Text)
        o.FareSingle = CDbl(TXT_FareSingle.Text)
        o.FareWeekly = CDbl(TXT_FareWeekly.Text)
    End Sub
    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        Try
            GetFRMbasic(OP)
        Catch ex As Exception When TypeOf ex Is InvalidCastException OrElse TypeOf ex Is OverflowException
            MsgBox("Please enter valid numbers for the tickets and fares.", MsgBoxStyle.Exclamation)
            Exit Sub
        End Try
        ' This is reached only after every box parsed.
        GetVals = True
        Me.Hide()
    End Sub
    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub
#Region "DGV"
    Private Sub UpdateDGV(ByRef o As RiderShipResponseProfileCostHolder)
        DGV.Rows.Clear()
        ' R starts at -1 so each new row's index equals its level's index.
        Dim R As Integer = -1
        For Each A In o.Levels
            DGV.Rows.Add()
            R += 1
            updateDGVrow(A, R)
        Next
    End Sub
    Private Sub updateDGVrow(ByRef r As RidershipResponseProfile, ByRef i As Integer)
        DGV.Item(0, i).Value = r.CAT
        DGV.Item(1, i).Value = ("Edit")
    End Sub
    Private Sub DGV_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DGV.CellContentClick
        Dim c As Integer = e.ColumnIndex
        Dim r As Integer = e.RowIndex
        ' Header clicks report RowIndex -1.
        If r < 0 Then Exit Sub
        If c = 1 Then
            Dim Frm As New FRM_RidershipProfile(OP.Levels(r))
            If Frm.GetVals = True Then
                updateDGVrow(OP.Levels(r), r)
            End If
        End If
    End Sub
#End Region
#Region "LevelProfiles"
    Private Sub BTN_AddNewOP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_AddNewOP.Click
        Dim C As Integer = OP.Levels.Count - 1
        Dim R As New RidershipResponseProfile
        Dim Fr As FRM_RidershipProfile
        ' With an empty list the first level comes from SetCategoryOne.
        If C < 0 Then
            R = New RidershipResponseProfile
            R = R.SetCategoryOne
            Fr = New FRM_RidershipProfile(R)
            If Fr.GetVals = True Then
                OP.Levels.Add(R)
                DGV.Rows.Add()
                C = OP.Levels.Count - 1
                updateDGVrow(OP.Levels(C), C)
            End If
        Else
            Dim L As New RidershipResponseProfile
            ' The new category is the last one plus 1, capped at 6: after 3 it is 4, after 6 it
            ' stays 6.
            L.CAT = OP.Levels(C).CAT + 1
            L.CAT = Math.Min(L.CAT, 6)
            Dim Frm As New FRM_RidershipProfile(L)
            If Frm.GetVals = True Then
                OP.Levels.Add(L)
                DGV.Rows.Add()
                C = OP.Levels.Count - 1
                updateDGVrow(OP.Levels(C), C)
            End If
        End If
    End Sub
    Private Sub BTN_DeleteOP_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_DeleteOP.Click
        If DGV.CurrentRow Is Nothing Then Exit Sub
        Dim R As Integer = DGV.CurrentRow.Index
        If R < 0 Then Exit Sub
        ' The level and its row are removed at the same index to keep them aligned; the remaining
        ' categories are not renumbered.
        OP.Levels.RemoveAt(R)
        DGV.Rows.RemoveAt(R)
    End Sub
#End Region
End Class
End Namespace
