' Edits a subway station template in a modal dialog. The constructor fills the unit labels, the
' tunnel section list and every control from the template, then blocks in ShowDialog. Only when OK
' has set GetVals does GetFRM copy the controls back into the caller's template, so Cancel leaves
' it untouched. The combo box handlers show or hide panels by selected index. A private clone,
' obj, is read only by the top elevation button.
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MOD_RC_Slab
Imports ValriLix

Namespace DEEPEX2014
Public Class FRM_SubwayStationEditor
    Friend Sub New(ByRef o As MOD_SubwayAlignment.StationTemplate)

        ' This call is required by the designer.
        InitializeComponent()

        LAB_L1.Text = Project3D.GeneralInfo.UnitL
        LAB_L2.Text = LAB_L1.Text
        LAB_L3.Text = LAB_L1.Text
        LAB_L4.Text = LAB_L1.Text
        LAB_L5.Text = LAB_L1.Text
        LAB_L7.Text = LAB_L1.Text
        LAB_L8.Text = LAB_L1.Text
        LAB_L9.Text = LAB_L1.Text

        LAB_L10.Text = LAB_L1.Text

        ' obj is cloned once here and never refreshed from the controls, so BTN_GEN generates
        ' nodes from the template as it was when the dialog opened, not from unsaved edits.
        obj = o.Clone
        ' The list must be filled before SelectedIndex is set below. Entry 0 is a placeholder, so
        ' a tag index i becomes combo index i + 1, and an index of -1 selects the placeholder.
        UpdateTunnelSectionsLst(CBX_TunnelSection, Project3D.TunnelSections)
        ' Setting the SelectedIndex of the combo boxes in UpdateFRM fires their change handlers,
        ' which sets the panel visibility to match the loaded template.
        UpdateFRM(o)
        Dim tunnelSectionIndex As Integer = MOD_Tunnels.TunnelSection.ReturnIndexBasedOnTag(o.TUNNEL_SECTION_TAG, Project3D.TunnelSections)
        Me.CBX_TunnelSection.SelectedIndex = tunnelSectionIndex + 1

        ' Add any initialization after the InitializeComponent() call.
        Me.ShowDialog()
        ' GetVals stays False after Cancel or the window's close box, so the caller's template is
        ' only written after a validated OK.
        If GetVals = True Then
            GetFRM(o)
        End If

    End Sub
    Private Sub UpdateFRM(ByRef o As MOD_SubwayAlignment.StationTemplate)
        Me.TXT_Name.Text = o.Name
        Me.TXT_Width.Text = o.width
        Me.TXT_Length.Text = o.Length
        Me.TXT_R.Text = o.Radius
        Me.TXT_ELbase.Text = o.EL_BASE
        Me.TXT_ST_INS.Text = o.StationLengthPosition
        UpdatePTdrid(o, DGV)

        Me.CBX_SHAPE.SelectedIndex = o.GENERAL_SHAPE_TYPE
        Me.CBX_SUP_EL.SelectedIndex = o.SupportElMode
        ModMain.WriteTextBox(o.WallEmbedUserRock, Me.TXT_WallEmbedRock, 0, False)
        ModMain.WriteTextBox(o.SupportUserH, Me.TXT_SUP_USER_H, 0, False)
        ModMain.WriteTextBox(o.TopElevation, Me.TXT_TOP_EL, -9000, True)
        ModMain.WriteTextBox(o.WaterElevation, Me.TXT_EL_Water, -9000, True)
        UpdateSUPELgrid(o, Me.DGV_SUP)
        Me.CBX_ExcRock.SelectedIndex = o.ExcavateToCloseRock
        Me.CBX_RockEmbed.SelectedIndex = o.WALL_EMBED_TYPE
        Me.CBX_WallMode.SelectedIndex = o.WallTypeMode
        Me.CBX_WallType.SelectedIndex = o.WallTypeUser
        ' The wall section combo is filled here without being cleared first, so calling UpdateFRM
        ' a second time would duplicate its entries. The placeholder at 0 shifts the section index
        ' by one, as with tunnel sections.
        Dim wallSectionIndex As Integer = GetWallSectionIndexByTag(Project3D.WallSections, o.WALL_SECTION_TAG)
        Me.CBX_WallSection.Items.Add("Not defined")
        For i = 0 To Project3D.WallSections.GetUpperBound(0)
            Me.CBX_WallSection.Items.Add(Project3D.WallSections(i).Name)
        Next
        Me.CBX_WallSection.SelectedIndex = wallSectionIndex + 1
        Me.CBX_TYPE.SelectedIndex = o.CONSTRUCTION_TYPE

    End Sub
    ''' <summary>
    ''' Writes one grid row per alignment node. The shape cell shows the COL_SHAPE item at the
    ''' node's Shape index, so Shape 1 shows item 1, and a negative Shape leaves the cell empty.
    ''' </summary>
    Private Sub UpdatePTdrid(ByRef o As MOD_SubwayAlignment.StationTemplate, ByRef d As DataGridView)
        d.Rows.Clear()
        Dim cc As Integer = -1
        For Each p As MOD_SubwayAlignment.AlignmentNode In o.Points
            cc += 1
            d.Rows.Add()
            d.Item(0, cc).Value = p.Point.X
            d.Item(1, cc).Value = p.Point.Y
            If p.Shape >= 0 Then d.Item(2, cc).Value = Me.COL_SHAPE.Items(p.Shape)
        Next
    End Sub
    Private Sub UpdateSUPELgrid(ByRef o As MOD_SubwayAlignment.StationTemplate, ByRef d As DataGridView)
        d.Rows.Clear()
        Dim cc As Integer = -1
        For Each p As Double In o.SupportELS
            cc += 1
            d.Rows.Add()
            d.Item(0, cc).Value = p
        Next
    End Sub
    ''' <summary>
    ''' The text boxes are assigned to numeric properties by implicit conversion. OK has already
    ''' checked width, length, radius, base elevation and station position with IsNumeric, but the
    ''' grids are not checked.
    ''' </summary>
    Private Sub GetFRM(ByRef o As MOD_SubwayAlignment.StationTemplate)
        o.Name = Me.TXT_Name.Text
        o.width = Me.TXT_Width.Text
        o.Length = Me.TXT_Length.Text
        o.Radius = Me.TXT_R.Text
        o.GENERAL_SHAPE_TYPE = Me.CBX_SHAPE.SelectedIndex
        o.EL_BASE = Me.TXT_ELbase.Text

        Dim result As Integer
        Dim result_int As Integer

        ModMain.GetTextBox(Me.TXT_SUP_USER_H, 0, False, o.SupportUserH, True)
        ModMain.GetTextBox(Me.TXT_WallEmbedRock, 0, True, o.WallEmbedUserRock, True)

        ModMain.GetTextBox(Me.TXT_TOP_EL, -9000, True, o.TopElevation, False)
        ModMain.GetTextBox(Me.TXT_EL_Water, -9000, True, o.WaterElevation, False)

        o.StationLengthPosition = Me.TXT_ST_INS.Text

        o.SupportElMode = Me.CBX_SUP_EL.SelectedIndex
        ' The support elevations are rebuilt from scratch, and any row whose value fails to
        ' convert to Double is silently dropped by the empty Catch.
        o.SupportELS.Clear()

        o.ExcavateToCloseRock = Me.CBX_ExcRock.SelectedIndex
        o.WALL_EMBED_TYPE = Me.CBX_RockEmbed.SelectedIndex


        For i = 0 To Me.DGV_SUP.Rows.Count - 1
            ' Skips the grid's blank new-row placeholder, which would otherwise add an empty
            ' entry.
            If Me.DGV_SUP.Rows(i).IsNewRow = False Then
                Try
                    Dim z As Double = Me.DGV_SUP.Item(0, i).Value
                    o.SupportELS.Add(z)
                Catch ex As Exception

                End Try
            End If
        Next


        ' Only the point-list shape (index 2) reads the points grid. Any other shape discards the
        ' grid and rebuilds the points through RegeneratePoints. A shape cell that is not in the
        ' COL_SHAPE list gets IndexOf = -1, which UpdatePTdrid later shows as an empty cell.
        If o.GENERAL_SHAPE_TYPE = 2 Then
            o.Points.Clear()
            For i = 0 To Me.DGV.Rows.Count - 1
                If Me.DGV.Rows(i).IsNewRow = False Then
                    Dim v As New MOD_SubwayAlignment.AlignmentNode
                    v.Point.X = Me.DGV.Item(0, i).Value
                    v.Point.Y = Me.DGV.Item(1, i).Value
                    v.Shape = Me.COL_SHAPE.Items.IndexOf(Me.DGV.Item(2, i).Value)
                    o.Points.Add(v)
                End If
            Next
        Else
            o.RegeneratePoints()
        End If


        ' These flags are kept on the form, not on the template, for the caller to read after the
        ' dialog returns.
        Me.PassSupportHtoAll = Me.CHK_PassSUPhToAll.Checked
        Me.PassWallRockEmbedToAll = Me.CHK_WallEmbed_PassToALL.Checked

        o.WallTypeMode = Me.CBX_WallMode.SelectedIndex
        o.WallTypeUser = Me.CBX_WallType.SelectedIndex
        ' Undoes the placeholder shift. For example, combo index 3 maps to WallSections(2).Tag.
        ' The placeholder (0) or no selection (-1) gives a negative result and stores an empty
        ' tag.
        result = Me.CBX_WallSection.SelectedIndex - 1
        If result < 0 Then
            o.WALL_SECTION_TAG = ""
        Else
            o.WALL_SECTION_TAG = Project3D.WallSections(result).Tag
        End If

        ' Same mapping for tunnel sections: combo index 1 maps to TunnelSections(0).
        result_int = Me.CBX_TunnelSection.SelectedIndex - 1
        If result_int < 0 Then
            o.TUNNEL_SECTION_TAG = ""
        Else
            o.TUNNEL_SECTION_TAG = Project3D.TunnelSections(result_int).Tag
        End If

        o.CONSTRUCTION_TYPE = Me.CBX_TYPE.SelectedIndex


    End Sub

    Dim obj As MOD_SubwayAlignment.StationTemplate
    Public GetVals As Boolean
    ''' <summary>
    ''' Index 0 shows the rectangle group and index 1 the circle group. Index 2 enables the points
    ''' group rather than showing it. Any other index hides both groups and disables the points
    ''' group.
    ''' </summary>
    Private Sub CBX_SHAPE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_SHAPE.SelectedIndexChanged
        Dim rec As Boolean
        Dim cir As Boolean
        Dim pts As Boolean
        Select Case Me.CBX_SHAPE.SelectedIndex
            Case 0
                rec = True
            Case 1
                cir = True
            Case 2
                pts = True
        End Select
        Me.GRB_RECT.Visible = rec
        Me.GRB_CIRC.Visible = cir
        Me.GRB_PTS.Enabled = pts

    End Sub
    Public PassSupportHtoAll As Boolean
    Public PassWallRockEmbedToAll As Boolean
    ''' <summary>
    ''' Hide rather than Close keeps the controls alive, so ShowDialog returns to the constructor
    ''' and GetFRM can still read them.
    ''' </summary>
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        If Not (IsNumeric(Me.TXT_Width.Text) AndAlso IsNumeric(Me.TXT_Length.Text) AndAlso IsNumeric(Me.TXT_R.Text) AndAlso IsNumeric(Me.TXT_ELbase.Text) AndAlso IsNumeric(Me.TXT_ST_INS.Text)) Then
            MsgBox("Width, length, radius, base elevation and station position must be numbers.")
            Exit Sub
        End If
        Me.GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    ''' <summary>
    ''' Index 0 hides both panels, 1 shows the user elevation list and 2 shows the user height box.
    ''' </summary>
    Private Sub ComboBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_SUP_EL.SelectedIndexChanged
        Dim elpan As Boolean
        Dim dpan As Boolean
        Select Case Me.CBX_SUP_EL.SelectedIndex
            Case 0
            Case 1
                elpan = True
            Case 2
                dpan = True
        End Select
        Me.PAN_SUP_ELUSER.Visible = elpan
        Me.PAN_SUP_USER_H.Visible = dpan
    End Sub

    ''' <summary>
    ''' First writes Zuser(0) of the first surface as a fallback top elevation. Then, if a terrain
    ''' model can be built, it replaces that value with the terrain elevation at the first generated
    ''' node's X and Y, interpolated in the first triangle found around that point. Both values are
    ''' rounded to 3 decimals.
    ''' </summary>
    Private Sub BTN_GEN_Click(sender As Object, e As EventArgs) Handles BTN_GEN.Click
        Dim elmin As Double

        With Project3D
            If .Surfaces3D Is Nothing Then Exit Sub

            elmin = .Surfaces3D(0).Zuser(0)
            Me.TXT_TOP_EL.Text = Math.Round(elmin, 3)
            If .Surfaces3D(0).TopoPoints Is Nothing Then Exit Sub
            If .Surfaces3D(0).TopoPoints.Points Is Nothing Then Exit Sub
            Dim projTopo As New Dtm.sDtm
            ' The empty sDtm created above is replaced by the surface's own model, and a Nothing
            ' result ends the method with the fallback value kept.
            projTopo = .Surfaces3D(0).GetDtm
            If projTopo Is Nothing Then Exit Sub
            ' Any failure here, such as an empty node list, is swallowed, leaving the fallback
            ' elevation in the box.
            Try
                Dim a As List(Of Node3D) = obj.GenerateNodes()
                Dim f As New Node3D
                f.X = a.Item(0).X
                f.Y = a.Item(0).Y
                Dim p As New Dtm.sDtmVertexL With {.x = f.X, .y = f.Y}
                Dim pTriangles As List(Of Dtm.sDtmTriangleL)

                pTriangles = projTopo.FindTriangleContainingPointInRange(p, True, projTopo.VertexSearchRange)
                If pTriangles Is Nothing Then Exit Sub
                If pTriangles.Count <= 0 Then Exit Sub

                elmin = projTopo.InterpolatePointElevationInTriangle(p.x, p.y, pTriangles(0).id)
                Me.TXT_TOP_EL.Text = Math.Round(elmin, 3)
            Catch ex As Exception

            End Try
        End With

    End Sub

    ''' <summary>
    ''' Index 0 hides both wall panels, 1 shows the user wall type and 2 shows the wall section
    ''' choice.
    ''' </summary>
    Private Sub CBX_WallMode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_WallMode.SelectedIndexChanged
        Select Case Me.CBX_WallMode.SelectedIndex
            Case 0
                Me.PAN_WallTypeUser.Visible = False
                Me.PAN_WALL_SEC.Visible = False
            Case 1
                Me.PAN_WallTypeUser.Visible = True
                Me.PAN_WALL_SEC.Visible = False
            Case 2
                Me.PAN_WallTypeUser.Visible = False
                Me.PAN_WALL_SEC.Visible = True
        End Select
    End Sub

    ''' <summary>
    ''' Index 0 shows the support-of-excavation group and tab pages 2 to 4, and index 1 swaps them
    ''' for the tunnel group.
    ''' </summary>
    Private Sub CBX_TYPE_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_TYPE.SelectedIndexChanged
        Select Case Me.CBX_TYPE.SelectedIndex
            Case 0
                Me.GRB_SOE.Visible = True
                Me.GRB_TUNNELS.Visible = False
                Me.TabPage2.Visible = True
                Me.TabPage3.Visible = True
                Me.TabPage4.Visible = True
            Case 1
                Me.GRB_SOE.Visible = False
                Me.GRB_TUNNELS.Visible = True
                Me.TabPage2.Visible = False
                Me.TabPage3.Visible = False
                Me.TabPage4.Visible = False
        End Select
    End Sub
    Private Sub UpdateTunnelSectionsLst(ByRef c As ComboBox, ByRef L As List(Of MOD_Tunnels.TunnelSection))
        c.Items.Add("Not selected")
        For Each t As MOD_Tunnels.TunnelSection In L
            c.Items.Add(t.Name)
        Next
    End Sub

End Class
End Namespace
