' Lets the user add, delete and edit building damage action limit sets in a modal dialog. The
' constructor fills the dialog from a clone of the caller's list and writes a fresh clone back
' through the ByRef argument only after OK. MyL and the list box LST share indexes, so each button
' uses one index for both.
Imports DEEPEX2014.MOD_Anchors3D
Imports DEEPEX2014.MOD_BuildingClassification
Imports DEEPEX2014.MOD_Interfaces
Imports DEEPEX2014.MOD_LOG_WRITER
Imports DEEPEX2014.MOD_Struts3D
Imports DEEPEX2014.MOD_TunnelBores
Imports DEEPEX2014.MOD_ProjectSurfaces
Imports DeepEx2

Namespace DEEPEX2014
Public Class FRM_BuildingDamageActionLimitProfList

    Private MyL As New List(Of BuildingDamageActionLevelLimitSet)

    Public GetVals As Boolean
    Friend Sub New(ByRef o As List(Of BuildingDamageActionLevelLimitSet))

        ' This call is required by the designer.
        InitializeComponent()
        MyL = BuildingDamageActionLevelLimitSet.CloneList(o)
        If (MyL IsNot Nothing) Then
            UpdateLst(MyL)
        End If
        ' ShowDialog returns once OK or Cancel hides the form; with Cancel, GetVals is False and o
        ' is left as it was.
        Me.ShowDialog()
        If GetVals Then
            o = BuildingDamageActionLevelLimitSet.CloneList(MyL)
        End If
    End Sub
    Private Sub BTN_Ok_Click(sender As Object, e As EventArgs) Handles BTN_Ok.Click
        Me.GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTN_Cancel_Click(sender As Object, e As EventArgs) Handles BTN_Cancel.Click
        Me.GetVals = False
        Me.Hide()
    End Sub

    Private Sub UpdateLst(ByRef L As List(Of BuildingDamageActionLevelLimitSet))
        LST.Items.Clear()
        For Each ls As BuildingDamageActionLevelLimitSet In L
            LST.Items.Add(ls.Description)
        Next

    End Sub

    Private Sub BTN_ADD_NEW_Click(sender As Object, e As EventArgs) Handles BTN_ADD_NEW.Click
        Dim newset As New BuildingDamageActionLevelLimitSet(True)
        ' The name uses CounterTag minus one, so if CounterTag reads 4 here the set is named "Set
        ' 3".
        newset.Description = "Set " & (BuildingDamageActionLevelLimitSet.CounterTag - 1)
        MyL.Add(newset)
        LST.Items.Add(newset.Description)
    End Sub

    Private Sub BTN_DeleteSet_Click(sender As Object, e As EventArgs) Handles BTN_DeleteSet.Click
        Dim idx As Integer = Me.LST.SelectedIndex
        If idx >= 0 Then
            ' Removing at the same index from both keeps them aligned; with no selection the index
            ' is -1 and nothing happens.
            MyL.RemoveAt(idx)
            LST.Items.RemoveAt(idx)
        End If

    End Sub

    Private Sub BTN_EDIT_SELECTED_Click(sender As Object, e As EventArgs) Handles BTN_EDIT_SELECTED.Click
        Dim idx As Integer = Me.LST.SelectedIndex
        If idx >= 0 Then
            ' The profile form gets the element itself, and the row text is re-read from it only
            ' when that form reports GetVals.
            Dim frm As New FRM_BuildingDamageActionLimitProfile(MyL(idx))
            If frm.GetVals Then
                LST.Items(idx) = Me.MyL(idx).Description
            End If
        End If
    End Sub
End Class
End Namespace
