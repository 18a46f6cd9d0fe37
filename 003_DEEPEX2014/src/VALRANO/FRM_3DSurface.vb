' Edits the list S3D of 3D surfaces through this form, with LST's selected index choosing which
' surface the controls show and write to. The Update_* list fillers must run before Update_SUR,
' because the enabled state they leave on the grids and combos decides which sections Update_SUR
' fills. Update_SUR copies a surface into the controls, and the check-box and Validated handlers
' write single values back into S3D(LST.SelectedIndex). The array iSurOriginal is kept parallel to
' S3D. OK hides the form with GetValues set, and GetForm then hands S3D back and rebuilds surface
' DTMs when needed.
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.MOD_Constants
Imports System.Drawing.Drawing2D
Imports GeometryLibNet
Imports DEEPEX2014.MOD_NodeClass
Imports DEEPEX2014.MOD_Draw2DPlan
Imports DEEPEX2014.MOD_3D_Model
Imports DEEPEX2014.MOD_Surfaces3D

Namespace DEEPEX2014
Partial Public Class FRM_3DSurface
    Inherits System.Windows.Forms.Form

#Region "SubRutines"
    ''' <summary>
    ''' Fills the node-name column of the fixed-node grid. An empty list only leaves the column
    ''' empty. An exception, such as NN being Nothing, disables the grid and its Z controls, so
    ''' Update_SUR later skips the fixed-node section.
    ''' </summary>
    Private Sub Update_FixNodeLists(ByRef NN As List(Of NODE))
        Try
            Dim i As Integer
            Dim N As Integer = NN.Count - 1
            Col_N1.Items.Clear()
            i = 0
            For i = 0 To N
                Col_N1.Items.Add(NN(i).Name)
            Next

        Catch ex As Exception
            DGR.Enabled = False
            CHK_ForceZfix.Enabled = False
            TXT_Zfix.Enabled = False
        End Try
    End Sub
    ''' <summary>
    ''' Items are shown as "index: name", so entry i matches WallPerimeters(i). On failure the combo
    ''' is disabled instead of filled.
    ''' </summary>
    Private Sub Update_WallPerimeterCBX(ByRef WP As List(Of WallPerimeter))
        Try
            Dim N As Integer = WP.Count - 1
            Dim i As Integer
            For i = 0 To N
                CBX_WP_Index.Items.Add(CStr(i) + ": " + WP(i).Name)
            Next
        Catch ex As Exception
            CBX_WP_Index.Enabled = False
        End Try
    End Sub


    ''' <summary>
    ''' Same as Update_FixNodeLists, but for variable nodes. A failure disables DGR2 and its Z
    ''' controls, so Update_SUR and DGR2_Validated skip them.
    ''' </summary>
    Private Sub Update_VArNodeLists(ByRef NN As List(Of NODE_VAR))
        Try
            Dim i As Integer
            Dim N As Integer = NN.Count - 1
            COL_Nvar.Items.Clear()
            For i = 0 To N
                COL_Nvar.Items.Add(NN(i).Name)
            Next
        Catch ex As Exception
            DGR2.Enabled = False
            TXT_Zvar.Enabled = False
            CHK_Zvar.Enabled = False
        End Try
    End Sub
    Private Sub Update_PERlist(ByRef P As List(Of Perimeter3D))
        Try
            ' An empty list is turned into an exception on purpose, so that with no perimeters the
            ' combo and check box are disabled. Get_SUR then forces UsePerimeter False and iPER 0.
            If P.Count = 0 Then Throw New Exception
            Dim S As String
            Dim i As Integer

            For i = 0 To P.Count - 1
                S = P(i).Name
                CBX_Perimeter.Items.Add(S)
            Next
        Catch ex As Exception
            CBX_Perimeter.Enabled = False
            CHK_UsePerimeter.Enabled = False
        End Try

    End Sub
    ''' <summary>
    ''' Copies the controls into S. Zfix, Zper and Zvar are not read here, because their Validated
    ''' handlers store them. The CDbl calls are not caught, so non-numeric text throws to the caller
    ''' after the earlier fields have already been set.
    ''' </summary>
    Private Sub Get_SUR(ByRef S As Surface3D)
        S.Name = TXT_Name.Text
        S.ForceZ = CHK_Zall.Checked
        S.ForceZfix = CHK_ForceZfix.Checked
        S.ForceZper = CHK_Zper.Checked
        S.ForceZvar = CHK_Zvar.Checked
        S.UserZ = CHK_UserZ.Checked
        If CHK_UsePerimeter.Enabled Then
            S.UsePerimeter = CHK_UsePerimeter.Checked
            S.iPER = CBX_Perimeter.SelectedIndex
            ' No selection (-1) is stored as perimeter 0.
            If S.iPER < 0 Then S.iPER = 0

        Else
            S.iPER = 0
            S.UsePerimeter = False

        End If
        S.Type = CBX_TYPE.SelectedIndex
        S.MyColor = BTNColor.BackColor
        S.Z = CDbl(TXT_Z.Text)
        Dim Isourb As Integer = CBX_WP_Index.SelectedIndex
        ' Clamps the index to 0..Count-1. For example, -1 becomes 0, and 5 with three wall
        ' perimeters becomes 2. With no wall perimeters the second test yields -1.
        If Isourb < 0 Then Isourb = 0
        If Isourb > Project3D.WallPerimeters.Count - 1 Then Isourb = Project3D.WallPerimeters.Count - 1
        S.WP_Index = Isourb
        S.UseWallOffset = CHK_UseWallOffset.Checked
        S.RefNode.X = CDbl(Txt_Xref.Text)
        S.RefNode.Y = CDbl(TXT_Yref.Text)
        S.RefNode.Z = CDbl(TXT_Zref.Text)
        S.RefAngle = CDbl(TXT_AngleRef.Text)
        S.RefNodeSurvey.X = CDbl(TXT_Surv_Xref.Text)
        S.RefNodeSurvey.Y = CDbl(TXT_Surv_Yref.Text)
        S.RefNodeSurvey.Z = CDbl(TXT_Surv_Zref.Text)
        S.AdjustDueToExcavations = CHK_AdjustExc.Checked

    End Sub
    ''' <summary>
    ''' Setting Checked values here fires the CheckedChanged handlers, which write the same values
    ''' back into S3D at the current LST selection. IsUpdating is raised for the whole copy and
    ''' lowered only on the last line.
    ''' </summary>
    Private Sub Update_SUR(ByRef S As Surface3D)
        Dim W As String
        Dim NS As Integer
        Dim i As Integer

        IsUpdating = True

        ' General data
        TXT_Name.Text = S.Name
        BTNColor.BackColor = S.MyColor
        CBX_TYPE.SelectedIndex = S.Type
        ' Only type 1 surfaces show the excavation-type combo.
        If S.Type = 1 Then
            CBX_ExcavationType.Visible = True
        Else
            CBX_ExcavationType.Visible = False
        End If

        TXT_Z.Text = CStr(S.Z)
        TXT_Zfix.Text = CStr(S.Zfix)
        TXT_Zper.Text = CStr(S.Zper)
        TXT_Zvar.Text = CStr(S.Zvar)
        CHK_UserZ.Checked = S.UserZ
        CHK_AdjustExc.Checked = S.AdjustDueToExcavations


        ' Peimeter Data
        If CBX_Perimeter.Enabled Then
            CHK_UsePerimeter.Checked = S.UsePerimeter
            CHK_Zper.Checked = S.ForceZper
            ' Disabling is explicit because CHK_Zper_CheckedChanged does not fire when the box was
            ' already unchecked.
            If CHK_Zper.Checked = False Then TXT_Zper.Enabled = False
            Try
                ' iPER may exceed the combo's item count. The exception is swallowed, and the
                ' previous selection stays.
                CBX_Perimeter.SelectedIndex = S.iPER
            Catch ex As Exception
            End Try

        End If


        ' ForceZ data
        CHK_Zall.Checked = S.ForceZ
        ' Explicit for the same reason as TXT_Zper: no CheckedChanged fires when the state does
        ' not change.
        If CHK_Zall.Checked = False Then TXT_Z.Enabled = False

        ' Fix Node Data
        If DGR.Enabled Then
            DGR.Rows.Clear()
            CHK_ForceZfix.Checked = S.ForceZfix
            Try
                ' When NFIX is Nothing, GetUpperBound throws and the grid stays empty. Each NFIX
                ' entry is an index into Project3D.NODES.
                NS = S.NFIX.GetUpperBound(0)
                For i = 0 To NS
                    W = Project3D.NODES(S.NFIX(i)).Name
                    ' The row must exist before its cell can be written, so rows are added one per
                    ' index.
                    DGR.Rows.Add()
                    DGR.Item(0, i).Value = W

                Next i
            Catch ex As Exception
            End Try


        End If
        ' Var Node Data
        If DGR2.Enabled Then
            DGR2.Rows.Clear()
            CHK_Zvar.Checked = S.ForceZvar
            Try
                NS = S.NVAR.GetUpperBound(0)
                For i = 0 To NS
                    W = Project3D.NODES_VAR(S.NVAR(i)).Name
                    DGR2.Rows.Add()
                    DGR2.Item(0, i).Value = W


                Next i
            Catch ex As Exception
            End Try
        End If

        ' ZUser
        If DGR_ACT.Enabled Then
            DGR_ACT.Rows.Clear()
            CHK_Zvar.Checked = S.ForceZvar
            Try
                ' One row per stage, with the stage number in the row header. A check value of 1
                ' or 0 mirrors IsActive.
                NS = S.IsActive.GetUpperBound(0)
                For i = 0 To NS
                    DGR_ACT.Rows.Add()
                    DGR_ACT.Rows(i).HeaderCell.Value = i.ToString
                    If S.IsActive(i) Then
                        DGR_ACT.Item(0, i).Value = 1
                    Else

                        DGR_ACT.Item(0, i).Value = 0
                    End If

                Next i
            Catch ex As Exception
            End Try
            Try
                ' Column 1 is written only into rows the IsActive loop created. If Zuser is
                ' longer, the first missing row throws and the rest are skipped.
                NS = S.Zuser.GetUpperBound(0)
                For i = 0 To NS

                    DGR_ACT.Item(1, i).Value = S.Zuser(i)

                Next i
            Catch ex As Exception
            End Try
        End If

        '   Wall Offset
        Dim Isourb As Integer = S.WP_Index

        ' Same clamp as in Get_SUR. With no wall perimeters, SelectedIndex becomes -1, which
        ' clears the combo.
        If Isourb < 0 Then Isourb = 0
        If Isourb > Project3D.WallPerimeters.Count - 1 Then Isourb = Project3D.WallPerimeters.Count - 1
        CBX_WP_Index.SelectedIndex = Isourb
        CHK_UseWallOffset.Checked = S.UseWallOffset
        Txt_Xref.Text = CStr(S.RefNode.X)
        TXT_Yref.Text = CStr(S.RefNode.Y)
        TXT_Zref.Text = CStr(S.RefNode.Z)
        TXT_AngleRef.Text = CStr(S.RefAngle)

        TXT_Surv_Xref.Text = CStr(S.RefNodeSurvey.X)
        TXT_Surv_Yref.Text = CStr(S.RefNodeSurvey.Y)
        TXT_Surv_Zref.Text = CStr(S.RefNodeSurvey.Z)


        UpdateDGV_Topo(DGV_TOPO, S.TopoPoints)


        ' A negative excavation type is corrected in the surface itself, not only in the combo.
        S.ExcavationType = System.Math.Max(S.ExcavationType, 0)
        CBX_ExcavationType.SelectedIndex = System.Math.Max(S.ExcavationType, 0)

        UpdateStageTopoList(S)

        IsUpdating = False


    End Sub

    ''' <summary>
    ''' Lists the names from S in LST. A Nothing array makes GetUpperBound throw, which disables
    ''' GRB_1. An empty array leaves GRB_1 enabled.
    ''' </summary>
    Private Sub update_TBlist(ByRef S() As Perimeter3D)
        Try
            Dim N As Integer = S.GetUpperBound(0)
            Dim W As String
            Dim i As Integer
            For i = 0 To N Step 1
                W = S(i).Name
                LST.Items.Add(W)

            Next i

            GRB_1.Enabled = True
        Catch ex As Exception
            GRB_1.Enabled = False
        End Try
    End Sub

#End Region
#Region "RibbonButtons"
    ''' <summary>
    ''' Appends a default surface and selects it. With two surfaces, Ngroups goes 1 → 2, and the new
    ''' one is named "3D-Surface 2".
    ''' </summary>
    Private Sub BTNNew_Click(sender As System.Object, e As System.EventArgs) Handles RBTN_New1.Click


        ' New Wall
        Dim Ngroups As Integer
        Try
            ' If S3D is Nothing the exception is swallowed and Ngroups stays 0, so S3D.Add below
            ' will then throw.
            Ngroups = S3D.Count - 1
        Catch ex As Exception
        End Try
        If Ngroups < 0 Then
            Ngroups = -1
        Else

        End If
        Ngroups = Ngroups + 1
        Dim SS As New Surface3D
        ' iSurOriginal grows in step with S3D. Here -1 marks a surface with no original
        ' counterpart.
        ReDim Preserve iSurOriginal(Ngroups)
        iSurOriginal(Ngroups) = -1 ' No valido pues es nuevo
        Dim PRJ As Project3D_Deep = MOD_3D_Project.Project3D
        SS.Name = "3D-Surface " & Ngroups
        SS.MyColor = Color.BurlyWood
        SS.UsePerimeter = False
        SS.UseWallOffset = True
        SS.WP_Index = 0
        ' The form-level GeneralType picks the surface type, which selects the per-stage defaults
        ' below.
        SS.Type = GeneralType
        Try
            If MOD_3D_Project.Project3D.Perimeters3D.Count > 0 Then SS.UsePerimeter = True
        Catch ex As Exception
        End Try
        Dim i As Integer
        Try

            ' IsActive gets NstagesMAX+1 entries. Zuser is not resized here, so any failure in the
            ' loops is swallowed and leaves the remaining stages at their defaults.
            SS.IsActive = New Boolean(NstagesMAX) {}
            Select Case SS.Type
                Case 1
                    For i = 0 To NstagesMAX
                        SS.IsActive(i) = True
                        ' Type 1 takes each stage's elevation from SurfaceR(0).Y of the first
                        ' design section's first staging.
                        SS.Zuser(i) = PRJ.DesignSections(0).Staging(0).S(i).SurfaceR(0).Y

                    Next i
                Case 2
                    SS.MyColor = Color.LightBlue
                    For i = 0 To NstagesMAX
                        SS.IsActive(i) = True
                        ' Type 2 takes each stage's water Zexc instead and is coloured light blue.
                        SS.Zuser(i) = PRJ.DesignSections(0).Staging(0).S(i).Water.Zexc

                    Next i
                Case Else
            End Select

        Catch ex As Exception
        End Try
        S3D.Add(SS)
        ' Ngroups is at least 0 after the increment, so these controls are enabled each time.
        If Ngroups >= 0 Then
            LST.Enabled = True
            GRB_1.Enabled = True
            GRB_Act.Enabled = False
            BTNDelete.Enabled = True

        End If

        Try
            LST.Items.Add(SS.Name)
            ' Selecting the new entry makes it the target of every handler that writes to
            ' S3D(LST.SelectedIndex).
            LST.SelectedIndex = Ngroups
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Removes the selected surface from S3D, LST and iSurOriginal together so the three stay
    ''' index-aligned.
    ''' </summary>
    Private Sub BTNdelete_Click(sender As System.Object, e As System.EventArgs) Handles BTNDelete.Click
        Dim LIndex As Integer
        Dim Ngroups As Integer
        Try
            Ngroups = LST.Items.Count - 1
        Catch ex As Exception
            Ngroups = -1

        End Try

        If Ngroups < 0 Then Exit Sub
        LIndex = LST.SelectedIndex
        If LIndex < 0 Then Exit Sub
        ' With a single entry, everything is cleared and iSurOriginal is reset to Nothing.
        If Ngroups = 0 Then
            ' ALL DELETE
            S3D.Clear()
            LST.Items.Clear()
            GRB_1.Enabled = False
            BTNDelete.Enabled = False
            GRB_Act.Enabled = False
            iSurOriginal = Nothing
            Exit Sub
        End If
        ' When the last entry is selected, Ngroups equals LIndex, so both branches remove the same
        ' index.
        If LIndex = Ngroups Then
            S3D.RemoveAt(LIndex)
            LST.Items.RemoveAt(LIndex)
            Array_RemoveItem(iSurOriginal, Ngroups)

        Else
            S3D.RemoveAt(LIndex)
            LST.Items.RemoveAt(LIndex)
            Array_RemoveItem(iSurOriginal, LIndex)
        End If
    End Sub

    ''' <summary>
    ''' Because C.Color is preset to the button colour, cancelling the dialog leaves the colour as
    ''' it was.
    ''' </summary>
    Private Sub BTNColor_Click_1(sender As System.Object, e As System.EventArgs) Handles BTNColor.Click
        Dim C As New ColorDialog
        Dim LIndex As Integer = LST.SelectedIndex
        C.AnyColor = True
        C.FullOpen = True
        C.AllowFullOpen = True
        C.ShowHelp = True
        C.Color = BTNColor.BackColor
        C.ShowDialog()
        BTNColor.BackColor = C.Color
        If LIndex >= 0 Then S3D(LIndex).MyColor = BTNColor.BackColor
    End Sub

    ''' <summary>
    ''' Hiding instead of closing keeps S3D alive for GetForm. Cancel hides without setting
    ''' GetValues.
    ''' </summary>
    Private Sub BTNOk_Click(sender As System.Object, e As System.EventArgs) Handles BTNOk.Click
        GetValues = True

        Me.Hide()
    End Sub

    ''' <summary>
    ''' Replaces L's contents with the items of S3D.
    ''' </summary>
    Private Sub GetForm(ByRef L As List(Of Surface3D), ByRef IsGroundSurface As Boolean)
        L.Clear()
        L.AddRange(S3D)
        Try
            ' For ground surfaces, the project items are reconciled using the iXxxOriginal index
            ' maps. Any failure is swallowed.
            If IsGroundSurface Then
                Project3D.Examine3D_Items(Project3D.NODES, Project3D.NODES_VAR, iOriginal, iOriginalV, iPerOriginal, iWallPerOriginal, iSurOriginal,
                iWalesOriginal, Project3D.Perimeters3D, Project3D.Surfaces3D, Project3D.Struts3D, Project3D.WallPerimeters, Project3D.WaleSegments, False, False)

            End If
        Catch ex As Exception
        End Try
        ' DTMs are rebuilt when the originals changed, or when the first surface has topo points
        ' but no DTM yet.
        If OriginalSurfaceIsChanged Then
            Project3D.UpdateInitialSurfaceDTMsAndNodes()
        Else
            If L.Count > 0 Then
                If L(0).TopoPoints IsNot Nothing Then
                    If L(0).TopoPoints.Points.Count > 0 Then
                        If L(0).SurfaceDtm Is Nothing Then
                            Project3D.UpdateInitialSurfaceDTMsAndNodes()
                        End If
                    End If
                End If
            End If
        End If


    End Sub

    Private Sub BTNCancel_Click(sender As System.Object, e As System.EventArgs) Handles BTNCancel.Click
        Me.Hide()
    End Sub


#End Region

#Region "CHECKBOXES"
    ''' <summary>
    ''' Enables the matching text box and stores the flag in the selected surface. This also runs
    ''' while Update_SUR sets the box.
    ''' </summary>
    Private Sub CHK_Zper_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_Zper.CheckedChanged
        If CHK_Zper.Checked Then
            TXT_Zper.Enabled = True
        Else
            TXT_Zper.Enabled = False

        End If
        Try
            Dim LI As Integer = LST.SelectedIndex
            If LI >= 0 Then S3D(LI).ForceZper = CHK_Zper.Checked
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern for ForceZ and TXT_Z.
    ''' </summary>
    Private Sub CHK_Zall_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_Zall.CheckedChanged
        If CHK_Zall.Checked Then
            TXT_Z.Enabled = True
        Else
            TXT_Z.Enabled = False

        End If
        Try
            Dim LI As Integer = LST.SelectedIndex
            If LI >= 0 Then S3D(LI).ForceZ = CHK_Zall.Checked
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern for ForceZfix and TXT_Zfix.
    ''' </summary>
    Private Sub CHK_ForceZfix_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_ForceZfix.CheckedChanged
        If CHK_ForceZfix.Checked Then
            TXT_Zfix.Enabled = True
        Else
            TXT_Zfix.Enabled = False

        End If
        Try
            Dim LI As Integer = LST.SelectedIndex
            If LI >= 0 Then S3D(LI).ForceZfix = CHK_ForceZfix.Checked
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern for ForceZvar and TXT_Zvar.
    ''' </summary>
    Private Sub CHK_Zvar_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_Zvar.CheckedChanged
        If CHK_Zvar.Checked Then
            TXT_Zvar.Enabled = True
        Else
            TXT_Zvar.Enabled = False

        End If
        Try
            Dim LI As Integer = LST.SelectedIndex
            If LI >= 0 Then S3D(LI).ForceZvar = CHK_Zvar.Checked
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Only stores the flag. No text box depends on it.
    ''' </summary>
    Private Sub CHK_UsePerimeter_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CHK_UsePerimeter.CheckedChanged
        Try
            Dim LI As Integer = LST.SelectedIndex
            If LI >= 0 Then S3D(LI).UsePerimeter = CHK_UsePerimeter.Checked

        Catch ex As Exception
        End Try
    End Sub


#End Region

#Region "Data Grid Reports"

    ''' <summary>
    ''' Grows NFIX to the new row's index, keeping existing entries, and shows the first project
    ''' node as the default. With no selection, isurface is -1 and the failure is swallowed.
    ''' </summary>
    Private Sub DGR_AddRow(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewRowEventArgs) Handles DGR.UserAddedRow
        Dim isurface As Integer = LST.SelectedIndex
        Try
            Dim R As Integer = e.Row.Index
            ReDim Preserve S3D(isurface).NFIX(R)
            Try
                DGR.Item(0, R).Value = MOD_3D_Project.Project3D.NODES(0).Name
            Catch ex As Exception
            End Try
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' An empty name is stored as a single space, and the LST entry is updated to the new name.
    ''' </summary>
    Private Sub TXT_NameVAL(sender As System.Object, e As System.EventArgs) Handles TXT_Name.Validated
        ErrorProvider1.SetError(sender, "")
        Try
            Dim S As String
            Dim LI As Integer = LST.SelectedIndex
            If TXT_Name.Text <> "" Then
                S = TXT_Name.Text
                S3D(LI).Name = S
            Else
                S3D(LI).Name = " "

            End If

            LST.Items(LI) = S3D(LI).Name
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Rebuilds NFIX from the grid's names. Rows.Count minus 2 excludes the new-row placeholder.
    ''' For example, 3 named rows give Rows.Count 4, N = 2, and NFIX(0..2).
    ''' </summary>
    Private Sub DGR_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGR.Validated
        Dim i, N, LI As Integer
        Try
            LI = LST.SelectedIndex
            N = DGR.Rows.Count - 2
            If N >= 0 Then
                ' When N is below 0, meaning only the placeholder row exists, NFIX is left
                ' unchanged.
                ReDim S3D(LI).NFIX(N)
                Dim [iN] As Integer
                Dim Str As String
                Dim j As Integer

                For i = 0 To N
                    Str = CStr(DGR.Item(0, i).Value)
                    ' A name matching no node maps to node 0, because j starts at 0.
                    j = 0
                    For [iN] = 0 To MOD_3D_Project.Project3D.NODES.Count - 1
                        If Str = MOD_3D_Project.Project3D.NODES([iN]).Name Then
                            j = [iN]
                            Exit For
                        End If
                    Next [iN]
                    S3D(LI).NFIX(i) = j
                Next i
            End If
            SetOriginalChanged()
        Catch ex As Exception
            Try
                ' Any failure during the rebuild leaves the surface with no fixed nodes.
                S3D(LI).NFIX = Nothing
            Catch ex1 As Exception
            End Try
        End Try


    End Sub


    Private Sub DGR2_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGR2.Validated
        Dim LI As Integer
        Dim i, N As Integer
        ' The grid is disabled when the variable-node list could not be filled, so there is
        ' nothing to read.
        If DGR2.Enabled = False Then Exit Sub
        Try
            LI = LST.SelectedIndex
            ' Same placeholder-row arithmetic and name lookup as DGR_Validated, against NODES_VAR.
            N = DGR2.Rows.Count - 2
            If N >= 0 Then
                ReDim S3D(LI).NVAR(N)
                Dim [iN] As Integer
                Dim Str As String
                Dim j As Integer

                For i = 0 To N
                    Str = CStr(DGR2.Item(0, i).Value)
                    j = 0
                    For [iN] = 0 To MOD_3D_Project.Project3D.NODES_VAR.Count - 1
                        If Str = MOD_3D_Project.Project3D.NODES_VAR([iN]).Name Then
                            j = [iN]
                            Exit For
                        End If
                    Next [iN]
                    S3D(LI).NVAR(i) = j
                Next i
            End If
            SetOriginalChanged()
        Catch ex As Exception
            Try
                S3D(LI).NVAR = Nothing
            Catch ex1 As Exception
            End Try
        End Try


    End Sub

    ''' <summary>
    ''' Rebuilds IsActive and Zuser from the grid, with one stage per row, excluding the placeholder
    ''' row.
    ''' </summary>
    Private Sub DGR_ACT_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles DGR_ACT.Validated
        If DGR_ACT.Enabled = False Then Exit Sub
        Try
            Dim LI As Integer = LST.SelectedIndex
            Dim N As Integer = DGR_ACT.Rows.Count - 2
            Dim i As Integer
            If N >= 0 Then
                ReDim S3D(LI).IsActive(N)
                ReDim S3D(LI).Zuser(N)
                Dim [iN] As Integer
                Dim Z As Double

                For i = 0 To N

                    ' The cell value is converted implicitly. A blank or non-numeric cell throws,
                    ' which leaves later stages at their defaults.
                    [iN] = DGR_ACT.Item(0, i).Value
                    DGR_ACT.Rows(i).HeaderCell.Value = i.ToString
                    ' Values other than 0 or 1 keep the False that ReDim gave.
                    If [iN] = 0 Then
                        S3D(LI).IsActive(i) = False
                    ElseIf [iN] = 1 Then
                        S3D(LI).IsActive(i) = True
                    End If
                    Z = DGR_ACT.Item(1, i).Value
                    S3D(LI).Zuser(i) = Z
                Next i

            Else
                ' An empty grid leaves one inactive stage, and Zuser is unchanged.
                ReDim S3D(LI).IsActive(0)
            End If

        Catch ex As Exception
        End Try
        CheckOriginalIsChanged(Nothing, Nothing)
    End Sub


    ''' <summary>
    ''' Runs only when TXT_Zvalidating did not cancel, so the CDbl here normally succeeds.
    ''' </summary>
    Private Sub TXT_Z_Validated(sender As System.Object, e As System.EventArgs) Handles TXT_Z.Validated
        Try
            Dim LI As Integer = LST.SelectedIndex
            If LI >= 0 Then S3D(LI).Z = CDbl(TXT_Z.Text)
            CheckOriginalIsChanged(Nothing, Nothing)

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Same as TXT_Z_Validated, for Zper.
    ''' </summary>
    Private Sub TXT_Zper_Validated(sender As System.Object, e As System.EventArgs) Handles TXT_Zper.Validated
        Try
            Dim LI As Integer = LST.SelectedIndex
            If LI >= 0 Then S3D(LI).Zper = CDbl(TXT_Zper.Text)
            CheckOriginalIsChanged(Nothing, Nothing)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same as TXT_Z_Validated, for Zfix.
    ''' </summary>
    Private Sub TXT_Zfix_Validated(sender As System.Object, e As System.EventArgs) Handles TXT_Zfix.Validated
        Try
            Dim LI As Integer = LST.SelectedIndex
            If LI >= 0 Then S3D(LI).Zfix = CDbl(TXT_Zfix.Text)
            CheckOriginalIsChanged(Nothing, Nothing)

        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Same as TXT_Z_Validated, for Zvar.
    ''' </summary>
    Private Sub TXT_Zvar_Validated(sender As System.Object, e As System.EventArgs) Handles TXT_Zvar.Validated
        Try
            Dim LI As Integer = LST.SelectedIndex
            If LI >= 0 Then S3D(LI).Zvar = CDbl(TXT_Zvar.Text)
            CheckOriginalIsChanged(Nothing, Nothing)
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Shared by all four Z text boxes. Non-numeric text shows an error and cancels, which keeps
    ''' focus in the box and stops its Validated handler from storing the value.
    ''' </summary>
    Private Sub TXT_Zvalidating(sender As System.Object, e As System.ComponentModel.CancelEventArgs) Handles TXT_Zvar.Validating, TXT_Zfix.Validating, TXT_Z.Validating, TXT_Zper.Validating
        Dim S As String
        Dim WWW As String = "Enter numeric value"
        Try

            ' sender is late-bound, so .text resolves at run time on the text box.
            S = sender.text
            Dim dbl As Double = CDbl(S)
            e.Cancel = False
            ErrorProvider1.SetError(sender, "")
        Catch ex As Exception
            ErrorProvider1.SetError(sender, WWW)
            e.Cancel = True

        End Try
    End Sub
#End Region

End Class
End Namespace
