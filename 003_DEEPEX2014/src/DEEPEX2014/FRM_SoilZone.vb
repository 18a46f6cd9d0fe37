' A modal dialog for editing a SoilZone. The constructor fills the stage and soil combo columns,
' loads the zone into the grid and controls, shows itself, and writes the values back only if OK
' was pressed. Stage and soil choices travel through the grid as combo item text and are turned
' back into indexes by comparing that text. Boundary points are copied into a local list, so
' Cancel leaves the zone's own points as they were.
Imports System.Windows.Forms

Namespace DEEPEX2014
Public Class FRM_SoilZone
    ''' <summary>
    ''' Set only by the OK button. The constructor reads it after ShowDialog returns to decide
    ''' whether to write back.
    ''' </summary>
    Public GetVals As Boolean
    Dim myz As New SoilZone
    Dim MyStage As Integer
    Dim PT As New List(Of Dpoint)


    Public Sub New(ByRef o As Object, ByRef MyN As Object, ByRef DS As Object)

        ' This call is required by the designer.
        InitializeComponent()

        Dim nST As Integer = DS.GetNumberOfStages
        ' The loop runs 0 To nST inclusive, so there are nST+1 entries and each item's index
        ' equals its stage number.
        For cr = 0 To nST
            Me.COL_STAGE.Items.Add(cr & ": " & DS.Staging(0).S(cr).Name)
        Next

        ' Soils(0) is skipped, so a combo index is one less than the soil index. That is why
        ' SoilIndex is reduced by 1 when loading and increased by 1 when saving.
        For u = 1 To Project3D.Soils.Count - 1
            Me.COL_LAYER.Items.Add(Project3D.Soils(u).Name)
        Next

        MyStage = MyN
        UpdateFRM(o, nST)
        ' This blocks until OK or Cancel hides the form. Only then are the grid values read back.
        Me.ShowDialog()
        If GetVals Then GetFRM(o)

    End Sub

    Private Sub BTN_ADD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_ADD.Click
        Dim I As Integer = Me.DGV.Rows.Count - 1
        I += 1
        Me.DGV.Rows.Add()
        ' New rows default to the stage the dialog was opened for, the first listed soil and an
        ' OCR of 1.
        Me.DGV.Item(0, I).Value = COL_STAGE.Items(MyStage)
        Me.DGV.Item(1, I).Value = COL_LAYER.Items(0)
        Me.DGV.Item(2, I).Value = 1



    End Sub

    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Private Sub UpdateFRM(ByRef o As SoilZone, ByRef nST As Integer)
        Me.TXT_Name.Text = o.Name
        Me.DGV.Rows.Clear()

        Dim nSoils As Integer = Project3D.Soils.Count - 1

        If Not o.StageProperties.Count < 1 Then
            For cr = 0 To o.StageProperties.Count - 1
                DGV.Rows.Add()
                ' Out-of-range indexes are clamped. For example, a stored stage 7 with nST = 5
                ' shows as stage 5, and a too-high soil index shows as the last listed soil.
                DGV.Item(0, cr).Value = COL_STAGE.Items(Math.Min(o.StageProperties(cr).MyStage, nST))
                DGV.Item(1, cr).Value = COL_LAYER.Items(Math.Min(o.StageProperties(cr).SoilIndex - 1, nSoils - 1))
                DGV.Item(2, cr).Value = o.StageProperties(cr).OCR
            Next
        End If
        For Each p In o.PT
            PT.Add(New Dpoint With {.X = p.X, .Y = p.Y})
        Next

        Me.TXT_Mesh.Text = o.MeshDensity
        Me.CHK_CustomMesh.Checked = o.UseCustomFEmesh
        Me.LAB_L1.Text = Project3D.GeneralInfo.UnitL
    End Sub

    Private Sub GetFRM(ByRef o As SoilZone)

        o.Name = Me.TXT_Name.Text
        o.StageProperties.Clear()

        For cr = 0 To DGV.Rows.Count - 1
            Dim SZ As New SoilZoneStageProperties
            For cb = 0 To COL_STAGE.Items.Count - 1
                ' If no item text matches, MyStage keeps whatever value a new
                ' SoilZoneStageProperties starts with.
                If DGV.Item(0, cr).Value = COL_STAGE.Items(cb) Then
                    SZ.MyStage = cb
                    Exit For
                End If
            Next
            For cb = 0 To COL_LAYER.Items.Count - 1
                ' There is no Exit For here, so if two soils share a name, the later one wins.
                If DGV.Item(1, cr).Value = COL_LAYER.Items(cb) Then SZ.SoilIndex = cb + 1
            Next
            SZ.OCR = DGV.Item(2, cr).Value
            o.StageProperties.Add(SZ)
        Next

        ' The zone's points are replaced with copies, so later edits to the dialog's list do not
        ' reach the zone.
        o.PT.Clear()
        For Each p In PT
            o.PT.Add(New Dpoint With {.X = p.X, .Y = p.Y})
        Next
        ' Extents are recomputed because the point list has just been replaced.
        o.SetMinMaxXY()
        o.UseCustomFEmesh = Me.CHK_CustomMesh.Checked
        o.MeshDensity = Me.TXT_Mesh.Text
    End Sub

    Private Sub DGV_DeletingRow(Sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV.UserDeletingRow
        ' Cancelling the delete of the only remaining row means the user cannot empty the grid by
        ' deleting rows.
        If Me.DGV.Rows.Count = 1 Then
            e.Cancel = True
            Exit Sub
        End If


    End Sub

    Private Sub BTN_COORD_Click(sender As Object, e As EventArgs) Handles BTN_COORD.Click
        ' The point-list form is handed the dialog's copy of the points, not the zone's own list.
        Dim NewEDIT As New FRM_PointList(PT)
    End Sub

    Private Sub CHK_CustomMesh_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_CustomMesh.CheckedChanged
        ' Mesh settings are visible only while a custom mesh is selected.
        PAN_MESH2.Visible = Me.CHK_CustomMesh.Checked

    End Sub

    Private Sub PAN_FE_Paint(sender As Object, e As PaintEventArgs) Handles PAN_FE.Paint

    End Sub

    Private Sub PAN_MESH2_Paint(sender As Object, e As PaintEventArgs) Handles PAN_MESH2.Paint

    End Sub

    Private Sub LAB_L1_Click(sender As Object, e As EventArgs) Handles LAB_L1.Click

    End Sub

    Private Sub TXT_Mesh_TextChanged(sender As Object, e As EventArgs) Handles TXT_Mesh.TextChanged

    End Sub

    Private Sub Panel1_Click(sender As Object, e As EventArgs) Handles Panel1.Click

    End Sub

    Private Sub Panel2_Paint(sender As Object, e As PaintEventArgs) Handles Panel2.Paint

    End Sub

    Private Sub GroupBox1_Enter(sender As Object, e As EventArgs) Handles GroupBox1.Enter

    End Sub

    Private Sub TXT_Name_TextChanged(sender As Object, e As EventArgs) Handles TXT_Name.TextChanged

    End Sub

    Private Sub GRB_PROP_Enter(sender As Object, e As EventArgs) Handles GRB_PROP.Enter

    End Sub

    Private Sub Panel3_Paint(sender As Object, e As PaintEventArgs) Handles Panel3.Paint

    End Sub

    Private Sub DGV_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV.CellContentClick

    End Sub
End Class
End Namespace
