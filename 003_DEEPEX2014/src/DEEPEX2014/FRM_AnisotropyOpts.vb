' Edits one soil's anisotropy settings in a modal dialog. The constructor copies the soil's model
' index, ratio, angle and strength layers into the controls, then blocks on ShowDialog. Only if OK
' was pressed does it write the edited values back into the same soil object. Grid columns 0 to 5
' map by position to AngleMin, AngleMax, the +180 flag, c, FR and Su, so UpdateAnisotropyRow and
' GetFRM must keep the same column order.
Namespace DEEPEX2014
Public Class FRM_AnisotropyOpts
    ''' <summary>
    ''' Only BTNOk_Click sets this; the constructor reads it after ShowDialog returns to decide
    ''' whether to copy values back.
    ''' </summary>
    Public GetVals As Boolean = False 'flag for return values obtained. 

    Friend Sub New(ByRef s As MODsoils.Soil)

        ' This call is required by the designer.
        InitializeComponent()
        UpdateFRM(s, DGV)
        GRB_Discrete.Enabled = True
        GRB_ELLIPTICAL.Enabled = True
        ' Blocks until an OK or Cancel handler hides the form; the code below runs only after
        ' that.
        ShowDialog()


        If GetVals Then
            GetFRM(s, DGV)
        End If

    End Sub


    ''' <summary>
    ''' Index 0 leaves both flags False, so neither group box is shown.
    ''' </summary>
    Private Sub CBX_Anisotropy_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_Anisotropy.SelectedIndexChanged
        Dim bEl As Boolean
        Dim bDis As Boolean

        Select Case CBX_Anisotropy.SelectedIndex
            Case 0 '   Isotropic material
            Case 1 '   Elliptical anisotropic
                bEl = True
            Case 2 '   Discrete anisotropic
                bDis = True
        End Select

        GRB_ELLIPTICAL.Visible = bEl
        GRB_Discrete.Visible = bDis
    End Sub

    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        GetVals = True
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub

    Private Sub UpdateFRM(ByRef s As MODsoils.Soil, ByRef D As DataGridView)
        ' Setting the index fires SelectedIndexChanged, which sets the initial group box
        ' visibility.
        CBX_Anisotropy.SelectedIndex = s.AnisotropyModel
        TXT_Ratio.Text = s.AnisotropyRatio
        TXT_rotation.Text = s.AnisotropyAngle
        COL_FR.HeaderText = Mod_Math.GREEK_PHI & " (deg)"

        ' Adds one row per layer, so row i holds layer i.
        For i As Integer = 0 To s.AnistropyLayers.Count - 1
            D.Rows.Add()
            UpdateAnisotropyRow(D, i, s.AnistropyLayers(i))
        Next

        COL_c.HeaderText = COL_c.HeaderText & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitC & ")"
        COL_Su.HeaderText = COL_Su.HeaderText & " (" & MOD_3D_Project.Project3D.GeneralInfo.UnitC & ")"
    End Sub
    Private Sub GetFRM(ByRef s As MODsoils.Soil, ByRef D As DataGridView)
        s.AnisotropyModel = CBX_Anisotropy.SelectedIndex
        s.AnisotropyRatio = TXT_Ratio.Text
        s.AnisotropyAngle = TXT_rotation.Text

        ' The grid fully replaces the old list, so rows deleted in the grid drop their layers.
        s.AnistropyLayers.Clear()
        For i As Integer = 0 To D.Rows.Count - 1
            ' Skips the grid's empty placeholder row.
            If Not D.Rows(i).IsNewRow Then
                Dim NewS As New MODsoils.StrengthAnisotropyLayer
                NewS.AngleMin = D(0, i).Value
                NewS.AngleMax = D(1, i).Value
                ' Any value other than "1", including an empty cell, reads as False.
                If Convert.ToString(D(2, i).Value) = "1" Then
                    NewS.AppliesToPlus180 = True
                Else
                    NewS.AppliesToPlus180 = False
                End If
                NewS.c = D(3, i).Value
                NewS.FR = D(4, i).Value
                NewS.Su = D(5, i).Value
                s.AnistropyLayers.Add(NewS)
            End If
        Next
    End Sub

    Private Sub UpdateAnisotropyRow(ByRef D As DataGridView, ByRef i As Integer, ByRef o As MODsoils.StrengthAnisotropyLayer)
        D(0, i).Value = o.AngleMin
        D(1, i).Value = o.AngleMax
        If o.AppliesToPlus180 Then
            D(2, i).Value = "1"
        Else
            D(2, i).Value = "0"
        End If
        D(3, i).Value = o.c
        D(4, i).Value = o.FR
        D(5, i).Value = o.Su
    End Sub

End Class
End Namespace
