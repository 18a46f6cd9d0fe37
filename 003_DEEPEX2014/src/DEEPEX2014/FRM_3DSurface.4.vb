' Adds handlers to the 3D surface form that build and edit surface data. The generator takes a
' design section's ground profile and sweeps it along y. Each profile vertex supplies a point's x
' and z, and the profile is repeated at every y step. The points are appended to the surface
' selected in LST. The other handlers keep the DGR_ACT grid in step with that surface's Zuser
' array, either by copying one row's value to all rows or by rejecting non-numeric column 1 input.
Namespace DEEPEX2014
Partial Public Class FRM_3DSurface
    Inherits System.Windows.Forms.Form

    Private Sub BTN_GEN_FROM_DS_Click(sender As Object, e As EventArgs) Handles BTN_GEN_FROM_DS.Click
        Dim values As New List(Of String)
        Dim u_Indx As Integer = 0
        ' The section list is shown only when more than one section exists. Otherwise section 0 is
        ' used.
        If Project3D.DesignSections.GetUpperBound(0) > 0 Then
            For i = 0 To Project3D.DesignSections.GetUpperBound(0)
                values.Add(Project3D.DesignSections(i).Name)
            Next
            Dim frm As New FRM_SelectFromList(values, u_Indx, "Select design section for generating surface points")
            ' A negative selection means the user cancelled.
            If frm.val < 0 Then Exit Sub
            u_Indx = frm.val
        End If

        Dim xg() As Double
        Dim yg() As Double
        ' xg receives the profile's horizontal positions and yg its elevations, which become z
        ' below.
        MOD_SlopeStabl.SlidingSurface.SetGroundSurfaceArray(0, Project3D.DesignSections(u_Indx), xg, yg, False)

        Dim sX As Double = 10
        'INPUT DX
        Dim frmx As New FRM_GenericInput("Spacing Interval", "Enter Spacing", sX)
        frmx.ShowDialog()
        If frmx.getValue = "" Then Exit Sub
        Dim inputValue As Double
        ' Spacing that is unparsable, zero or negative keeps the default of 10.
        If Double.TryParse(frmx.getValue, inputValue) AndAlso inputValue > 0 Then sX = inputValue

        Dim indx As Integer = LST.SelectedIndex
        Dim miny As Double = -100
        Dim maxY As Double = 100

        Dim frmMINY As New FRM_GenericInput("Min. y coordinate", "Enter Ymin", miny)
        frmMINY.ShowDialog()
        If frmMINY.getValue = "" Then Exit Sub
        If Double.TryParse(frmMINY.getValue, inputValue) Then miny = inputValue

        Dim frmMAXY As New FRM_GenericInput("Max. y coordinate", "Enter Ymax", maxY)
        frmMAXY.ShowDialog()
        If frmMAXY.getValue = "" Then Exit Sub
        If Double.TryParse(frmMAXY.getValue, inputValue) Then maxY = inputValue
        ' If the maximum is below the minimum, the range collapses to a single y row at miny.
        If maxY < miny Then maxY = miny

        Dim S As Surface3D = S3D(indx)

        Dim Ys As New List(Of Double)
        For y As Double = miny To maxY Step sX
            Ys.Add(y)
        Next
        ' The loop can stop short of maxY. For example, miny -100 with step 30 ends at 80, so 100
        ' is appended. Rounding to three decimals avoids adding a near-duplicate of a value that
        ' already reached maxY.
        If Math.Round(Ys(Ys.Count - 1), 3) < Math.Round(maxY, 3) Then Ys.Add(maxY)

        If S.TopoPoints Is Nothing Then S.TopoPoints = New ValriLix.TopoPointCollection
        If S.TopoPoints.Points Is Nothing Then S.TopoPoints.Points = New List(Of ValriLix.Entities.sTopoPoint)
        ' New points are added after any existing points. Names combine the rounded y and the
        ' vertex index, for example "-70_3".
        For Each dy As Double In Ys
            For j = 0 To xg.GetUpperBound(0)
                Dim newPoint As New ValriLix.Entities.sTopoPoint
                newPoint.x = xg(j)
                newPoint.y = dy
                newPoint.z = yg(j)
                newPoint.Name = CStr(Math.Round(dy, 3)) & "_" & j
                S.TopoPoints.Points.Add(newPoint)
            Next
        Next

        ' Index 0 is treated as the original surface.
        If indx = 0 Then OriginalSurfaceIsChanged = True


        'update table
        IsUpdating = True
        UpdateDGV_Topo(DGV_TOPO, S.TopoPoints)
        IsUpdating = False

    End Sub


    Private Sub BTN_APPLY_Z_TO_ALL_Click(sender As Object, e As EventArgs) Handles BTN_APPLY_Z_TO_ALL.Click
        If DGR_ACT.CurrentRow Is Nothing Then Exit Sub
        Dim iRow As Integer = DGR_ACT.CurrentRow.Index
        If iRow < 0 Then Exit Sub

        If DGR_ACT.Rows(iRow).IsNewRow Then Exit Sub

        Dim myS As Surface3D = S3D(LST.SelectedIndex)
        ' Grid row index and Zuser index are assumed to match.
        Dim selZ As Double = myS.Zuser(iRow)

        ArraySetVal(myS.Zuser, selZ)

        ' iRow is reused as the loop counter, so every row's column 1 shows the copied value.
        For iRow = 0 To myS.Zuser.GetUpperBound(0)
            Me.DGR_ACT.Item(1, iRow).Value = selZ
        Next
    End Sub


    Private Sub DGR_ACT_CellValidating(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DGR_ACT.CellValidating
        Dim iRow As Integer = Me.DGR_ACT.CurrentRow.Index
        If iRow < 0 Then Exit Sub
        If DGR_ACT.Rows(iRow).IsNewRow Then Exit Sub

        Dim iCol As Integer = e.ColumnIndex
        Select Case iCol
            Case 1
                Try
                    Dim str As String = CStr(e.FormattedValue)
                    ' A failure here is handled by the Catch, which restores the stored Zuser
                    ' value and cancels so the edit is rejected.
                    ValidateNumberTextInput(str)
                    e.Cancel = False

                Catch ex As Exception
                    Dim myS As Surface3D = S3D(Me.LST.SelectedIndex)
                    Me.DGR_ACT.Item(1, iRow).Value = myS.Zuser(iRow)
                    e.Cancel = True
                End Try
            Case Else
        End Select
    End Sub

    Private Sub DGR_ACT_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles DGR_ACT.CellValidated

    End Sub
End Class
End Namespace
