' Plots one result quantity of a selected slab along a straight line that the user defines by two
' points in the slab's own plane. The constructor fills the tag list from the project's walls, and
' changing either the tag or the quantity calls ExportStressGraph. That method samples 21 evenly
' spaced points between the two entered points and maps each to 3D through the slab's first point
' and its two direction vectors. It then passes the values and their distances to the graph
' control. The Values and L arrays it fills are shared with the copy button, which puts them on
' the clipboard.
Namespace DEEPEX2014
Friend Class FRM_FEslabVisualizer

    Private Projectref As MOD_3D_Project.Project3D_Deep
    ''' <summary>
    ''' Projectref must be set before UpdateCBX reads the walls. Setting the tag index to 0 already
    ''' triggers a plot, but at that moment no quantity is chosen, so no branch matches and every
    ''' value stays zero. Setting the quantity index afterwards triggers the real plot.
    ''' </summary>
    Sub New(ByRef Project As MOD_3D_Project.Project3D_Deep)

        ' This call is required by the  Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.CorrelationValuePicker1.showPanel(False)
        Me.Projectref = Project
        UpdateCBX()
        If Me.CBX_slabTags.Items.Count > 0 Then
            Me.CBX_slabTags.SelectedIndex = 0
        Else
            ' With no walls, there is nothing to plot, so the input groups are disabled.
            Me.GroupBox2.Enabled = False
            Me.gr.Enabled = False
            Me.GroupBox4.Enabled = False
        End If
        Me.CBX_displayed.SelectedIndex = 0
    End Sub
    
    Sub UpdateCBX()
        ' The list is cleared first so that repeated calls do not add the same tags twice.
        Me.CBX_slabTags.Items.Clear()
        For i = 0 To Me.Projectref.systematic3d.walls.Count - 1
            Me.CBX_slabTags.Items.Add(Me.Projectref.systematic3d.walls(i).tag)
        Next
    End Sub
    ''' <summary>
    ''' Values(i) and L(i) belong to the same sample point; both are resized to 21 entries on every
    ''' plot.
    ''' </summary>
    Dim Values() As Double
    Dim L() As Double
    Private Sub CBX_slabTags_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_slabTags.SelectedIndexChanged
        ExportStressGraph(Me.CBX_slabTags.SelectedItem)
    End Sub

    ''' <summary>
    ''' The arrays are resized before the text boxes are checked, so a non-numeric entry leaves 21
    ''' zeros in them while the graph keeps its previous curve.
    ''' </summary>
    Sub ExportStressGraph(ByRef tag As String)
        Dim slab As FEslab3D = Projectref.systematic3d.getComponent(tag)
        Dim stepmax As Integer = 20
        ReDim Values(stepmax)
        ReDim L(stepmax)
        Dim valuesL As List(Of Double) = New List(Of Double)
        If Not IsNumeric(txt_x1.Text) Or Not IsNumeric(txt_y1.Text) Then
            Exit Sub
        End If
        If Not IsNumeric(txt_x2.Text) Or Not IsNumeric(txt_y2.Text) Then
            Exit Sub
        End If

        ' Each text box is converted implicitly to Double, and the point is P0 + a*dir1 + b*dir2.
        ' For example, with the first point at (0,0,0), dir1 = (1,0,0), dir2 = (0,1,0), a = 2 and
        ' b = 3, the result is (2,3,0).
        Dim x1 As Double = slab.xp(0) + txt_x1.Text * slab.dir1(0) + txt_y1.Text * slab.dir2(0)
        Dim y1 As Double = slab.yp(0) + txt_x1.Text * slab.dir1(1) + txt_y1.Text * slab.dir2(1)
        Dim z1 As Double = slab.zp(0) + txt_x1.Text * slab.dir1(2) + txt_y1.Text * slab.dir2(2)
        Dim x2 As Double = slab.xp(0) + txt_x2.Text * slab.dir1(0) + txt_y2.Text * slab.dir2(0)
        Dim y2 As Double = slab.yp(0) + txt_x2.Text * slab.dir1(1) + txt_y2.Text * slab.dir2(1)
        Dim z2 As Double = slab.zp(0) + txt_x2.Text * slab.dir1(2) + txt_y2.Text * slab.dir2(2)
        ' Both end points are included; i = 10 gives the midpoint.
        For i = 0 To stepmax
            Dim X As Double = x1 + i * (x2 - x1) / stepmax
            Dim Y As Double = y1 + i * (y2 - y1) / stepmax
            Dim Z As Double = z1 + i * (z2 - z1) / stepmax
            ' The axis title is reassigned on every pass with the same text. Any quantity not
            ' listed here leaves its value at zero.
            If Me.CBX_displayed.SelectedItem = "N11" Then
                Me.CorrelationValuePicker1.XAxisTitle = "Axial Force N11 (" + MOD_3D_Project.Project3D.GeneralInfo.UnitF + "/" + MOD_3D_Project.Project3D.GeneralInfo.UnitL + ")"

                Values(i) = slab.getN11slabValue(X, Y, Z)
            ElseIf Me.CBX_displayed.SelectedItem = "N22" Then
                Me.CorrelationValuePicker1.XAxisTitle = "Axial Force N22 (" + MOD_3D_Project.Project3D.GeneralInfo.UnitF + "/" + MOD_3D_Project.Project3D.GeneralInfo.UnitL + ")"

                Values(i) = slab.getN22slabValue(X, Y, Z)
            ElseIf Me.CBX_displayed.SelectedItem = "N12" Then
                Me.CorrelationValuePicker1.XAxisTitle = "Axial Force N12 (" + MOD_3D_Project.Project3D.GeneralInfo.UnitF + "/" + MOD_3D_Project.Project3D.GeneralInfo.UnitL + ")"

                Values(i) = slab.getN12slabValue(X, Y, Z)
            ElseIf Me.CBX_displayed.SelectedItem = "M11" Then
                Me.CorrelationValuePicker1.XAxisTitle = "Moment M11"

                Values(i) = slab.getM11slabValue(X, Y, Z)
            ElseIf Me.CBX_displayed.SelectedItem = "M12" Then
                Me.CorrelationValuePicker1.XAxisTitle = "Moment M12"

                Values(i) = slab.getM12slabValue(X, Y, Z)
            ElseIf Me.CBX_displayed.SelectedItem = "M22" Then
                Me.CorrelationValuePicker1.XAxisTitle = "Moment M22"

                Values(i) = slab.getM22slabValue(X, Y, Z)
            ElseIf Me.CBX_displayed.SelectedItem = "Q13" Then
                Me.CorrelationValuePicker1.XAxisTitle = "Shear Force Q13 (" + MOD_3D_Project.Project3D.GeneralInfo.UnitF + "/" + MOD_3D_Project.Project3D.GeneralInfo.UnitL + ")"

                ' Q13 and Q23 are read through getQ1slabValue and getQ2slabValue.
                Values(i) = slab.getQ1slabValue(X, Y, Z)
            ElseIf Me.CBX_displayed.SelectedItem = "Q23" Then
                Me.CorrelationValuePicker1.XAxisTitle = "Shear Force Q23 (" + MOD_3D_Project.Project3D.GeneralInfo.UnitF + "/" + MOD_3D_Project.Project3D.GeneralInfo.UnitL + ")"

                Values(i) = slab.getQ2slabValue(X, Y, Z)
            ElseIf Me.CBX_displayed.SelectedItem = "ux global" Then
                Me.CorrelationValuePicker1.XAxisTitle = "displacement ux_global (" + MOD_3D_Project.Project3D.GeneralInfo.UnitD + ")"

                Values(i) = slab.getUxGslabValue(X, Y, Z)
            ElseIf Me.CBX_displayed.SelectedItem = "uy global" Then
                Me.CorrelationValuePicker1.XAxisTitle = "displacement uy_global (" + MOD_3D_Project.Project3D.GeneralInfo.UnitD + ")"

                Values(i) = slab.getUyGslabValue(X, Y, Z)
            ElseIf Me.CBX_displayed.SelectedItem = "uz global" Then
                Me.CorrelationValuePicker1.XAxisTitle = "displacement uz_global (" + MOD_3D_Project.Project3D.GeneralInfo.UnitD + ")"

                Values(i) = slab.getUzGslabValue(X, Y, Z)
            ElseIf Me.CBX_displayed.SelectedItem = "rx global" Then
                Me.CorrelationValuePicker1.XAxisTitle = "displacement rx_global (rad)"

                Values(i) = slab.getRxGslabValue(X, Y, Z)
            ElseIf Me.CBX_displayed.SelectedItem = "ry global" Then
                Me.CorrelationValuePicker1.XAxisTitle = "displacement ry_global (rad)"

                Values(i) = slab.getRyGslabValue(X, Y, Z)
            ElseIf Me.CBX_displayed.SelectedItem = "rz global" Then
                Me.CorrelationValuePicker1.XAxisTitle = "displacement rz_global (rad)"

                Values(i) = slab.getRzGslabValue(X, Y, Z)
            End If
            ' L is the straight-line distance from the start point; a move of 3 in X and 4 in Y
            ' gives L = 5.
            L(i) = Math.Sqrt((X - x1) ^ 2 + (Y - y1) ^ 2 + (Z - z1) ^ 2)
        Next
        ' Only one black curve is shown at a time. Values are passed first, which matches the
        ' X-axis title naming the quantity.
        Me.CorrelationValuePicker1.clearCurves()
        Me.CorrelationValuePicker1.addCurve(New correlationControl.GraphCurve("", Color.Black, Values, L))

    End Sub

    Private Sub BTN_close_Click(sender As Object, e As EventArgs) Handles BTN_close.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' A quantity change is ignored until a slab tag is selected.
    ''' </summary>
    Private Sub ComboBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_displayed.SelectedIndexChanged
        If Me.CBX_slabTags.Items.Count > 0 Then
            If Me.CBX_slabTags.SelectedIndex > -1 Then
                ExportStressGraph(Me.CBX_slabTags.SelectedItem)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes one line per sample: the value, three spaces, then its distance from the start point.
    ''' </summary>
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim txt As String = ""
        For i = 0 To Values.GetUpperBound(0)
            txt = txt + CStr(Values(i)) + "   " + CStr(L(i)) + Environment.NewLine
        Next
        My.Computer.Clipboard.SetText(txt)
    End Sub
End Class
End Namespace
