' Handlers for events of FRM_StructuralMaterials that no code handled, with the panel
' fillers that the list handlers and the import buttons call. They follow the timber and GFRP
' handlers: Validating checks the number, Validated stores it into the selected material.

Namespace DEEPEX2014
Partial Public Class FRM_StructuralMaterials

    Private Sub LST_STL_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST_STL.SelectedIndexChanged
        Dim ind As Integer = LST_STL.SelectedIndex
        If ind < 0 Then Exit Sub
        ' Filling the thickness grid must not run its validation handlers.
        GridsAreUpdatingB = True
        Update_STL_Panel(Msteel(ind))
        GridsAreUpdatingB = False
    End Sub
    Private Sub LST_REB_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST_REB.SelectedIndexChanged
        Dim ind As Integer = LST_REB.SelectedIndex
        If ind < 0 Then Exit Sub
        Update_REB_Panel(Mrebar(ind))
    End Sub
    Private Sub LST_User_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST_User.SelectedIndexChanged
        Dim ind As Integer = LST_User.SelectedIndex
        If ind < 0 Then Exit Sub
        Update_User_Panel(Muser(ind))
    End Sub

    ''' <summary>
    ''' The first thickness range gives the panel's fy and fu; the grid shows every range.
    ''' </summary>
    Private Sub Update_STL_Panel(ByRef M As StructuralMaterial)
        TXT_S_Name.Text = M.Name
        TXT_S_E.Text = M.E
        TXT_S_g.Text = M.g
        TXT_ST_PoissonV.Text = M.v
        Try
            TXT_S_fy.Text = M.Ft(0)
            TXT_S_Fu.Text = M.Fut(0)
        Catch ex As Exception
        End Try
        Update_DGR_SteelM(M)
    End Sub
    Private Sub Update_REB_Panel(ByRef M As StructuralMaterial)
        TXT_R_Name.Text = M.Name
        TXT_R_Fy.Text = M.Fb
        TXT_R_E.Text = M.E
        TXT_R_eRU.Text = M.eru
    End Sub
    Private Sub Update_User_Panel(ByRef M As StructuralMaterial)
        TXT_User_Name.Text = M.Name
        TXT_UserE.Text = M.E
    End Sub

    Private Sub TXT_Material_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TXT_CONC_Poisson.Validating, TXT_C_E.Validating, TXT_C_Ft.Validating, _
            TXT_C_g.Validating, TXT_Fc.Validating, TXT_R_E.Validating, TXT_R_Fy.Validating, TXT_ST_PoissonV.Validating, TXT_S_E.Validating, _
            TXT_S_Fu.Validating, TXT_S_fy.Validating, TXT_S_g.Validating, TXT_UserE.Validating, TXT_W_E.Validating, TXT_W_g.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception
            e.Cancel = True
            ErrorProvider1.SetError(sender, ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Runs only after Validating passed. A name edit also renames the list entry; an empty name is
    ''' stored as a single space, as for GFRP. A selection of -1 leaves everything unchanged.
    ''' </summary>
    Private Sub TXT_Material_Validated(sender As Object, e As EventArgs) Handles TXT_CONC_Poisson.Validated, TXT_C_E.Validated, TXT_C_Ft.Validated, _
            TXT_C_Name.Validated, TXT_C_g.Validated, TXT_Fc.Validated, TXT_R_E.Validated, TXT_R_Fy.Validated, TXT_R_Name.Validated, _
            TXT_R_eRU.Validated, TXT_ST_PoissonV.Validated, TXT_S_E.Validated, TXT_S_Fu.Validated, TXT_S_Name.Validated, TXT_S_fy.Validated, _
            TXT_S_g.Validated, TXT_UserE.Validated, TXT_User_Name.Validated, TXT_W_E.Validated, TXT_W_Fbu.Validated, TXT_W_Name.Validated, _
            TXT_W_g.Validated
        ErrorProvider1.SetError(sender, "")
        Dim Stext As String = sender.text
        If Stext = "" Then Stext = " "
        Try
            Dim i As Integer
            Select Case sender.Name
                Case TXT_C_Name.Name, TXT_C_E.Name, TXT_C_Ft.Name, TXT_Fc.Name, TXT_C_g.Name, TXT_CONC_Poisson.Name
                    i = LST_CONC.SelectedIndex
                    If i < 0 Then Exit Sub
                    Select Case sender.Name
                        Case TXT_C_Name.Name : Mconc(i).Name = Stext : LST_CONC.Items(i) = Stext
                        Case TXT_C_E.Name : Mconc(i).E = Stext
                        ' The tensile box shows FcTP (see Update_Conc_Panel).
                        Case TXT_C_Ft.Name : Mconc(i).FcTP = Stext
                        Case TXT_Fc.Name : Mconc(i).Fc = Stext
                        Case TXT_C_g.Name : Mconc(i).g = Stext
                        Case TXT_CONC_Poisson.Name : Mconc(i).v = Stext
                    End Select
                    Update_DGR_ConcRow(Mconc(i), i)
                Case TXT_S_Name.Name, TXT_S_fy.Name, TXT_S_Fu.Name, TXT_S_E.Name, TXT_S_g.Name, TXT_ST_PoissonV.Name
                    i = LST_STL.SelectedIndex
                    If i < 0 Then Exit Sub
                    Select Case sender.Name
                        Case TXT_S_Name.Name : Msteel(i).Name = Stext : LST_STL.Items(i) = Stext
                        ' fy and fu belong to the first thickness range, as the grid's Validated reads them back.
                        Case TXT_S_fy.Name : Msteel(i).Ft(0) = Stext : Msteel(i).Fb = Msteel(i).Ft(0) : Msteel(i).Fc = Msteel(i).Ft(0)
                        Case TXT_S_Fu.Name : Msteel(i).Fut(0) = Stext
                        Case TXT_S_E.Name : Msteel(i).E = Stext
                        Case TXT_S_g.Name : Msteel(i).g = Stext
                        Case TXT_ST_PoissonV.Name : Msteel(i).v = Stext
                    End Select
                    GridsAreUpdatingB = True
                    Update_DGR_SteelM(Msteel(i))
                    GridsAreUpdatingB = False
                Case TXT_R_Name.Name, TXT_R_Fy.Name, TXT_R_E.Name, TXT_R_eRU.Name
                    i = LST_REB.SelectedIndex
                    If i < 0 Then Exit Sub
                    Select Case sender.Name
                        Case TXT_R_Name.Name : Mrebar(i).Name = Stext : LST_REB.Items(i) = Stext
                        ' A rebar grade holds its yield strength in Fb, Fc, Fv and Ft(0) alike (see DefaultRebarMaterials).
                        Case TXT_R_Fy.Name : Mrebar(i).Fb = Stext : Mrebar(i).Fc = Mrebar(i).Fb : Mrebar(i).Fv = Mrebar(i).Fb : Mrebar(i).Ft(0) = Mrebar(i).Fb
                        Case TXT_R_E.Name : Mrebar(i).E = Stext
                        Case TXT_R_eRU.Name : Mrebar(i).eru = Stext
                    End Select
                Case TXT_User_Name.Name, TXT_UserE.Name
                    i = LST_User.SelectedIndex
                    If i < 0 Then Exit Sub
                    If sender Is TXT_User_Name Then Muser(i).Name = Stext : LST_User.Items(i) = Stext Else Muser(i).E = Stext
                Case TXT_W_Name.Name, TXT_W_E.Name, TXT_W_Fbu.Name, TXT_W_g.Name
                    i = LST_WOOD.SelectedIndex
                    If i < 0 Then Exit Sub
                    Select Case sender.Name
                        Case TXT_W_Name.Name : Mwood(i).Name = Stext : LST_WOOD.Items(i) = Stext
                        Case TXT_W_E.Name : Mwood(i).E = Stext
                        Case TXT_W_Fbu.Name : Mwood(i).Fb = Stext
                        Case TXT_W_g.Name : Mwood(i).g = Stext
                    End Select
            End Select
        Catch ex As Exception
        End Try
    End Sub

End Class
End Namespace
