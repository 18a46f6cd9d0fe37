' Lets the user edit 3D anchors in a modal dialog. Each constructor copies the caller's anchors
' into the working list STR3D and fills the combo boxes from the shared Project3D (nodes, tieback
' sections, wale segments, slab options, wall perimeters), then calls ShowDialog. If GetValues is
' set once the dialog closes, it copies STR3D back to the caller and refreshes the project model.
' Update_Anchor3D moves one anchor's fields into the controls and Get_Anchor3D reads them back,
' both relying on list and combo indices matching project list indices. Most fill steps sit in
' empty Try blocks, so a failed fill leaves that control empty and the dialog still opens.
Imports DEEPEX2014.MOD_Anchors3D
Imports DEEPEX2014.MOD_Wales3D
Imports DEEPEX2014.MOD_WallPerimeters

Namespace DEEPEX2014
Partial Public Class FRM_3DAnchors
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Edits a whole anchor list; A3 is replaced only when the dialog ends with GetValues set.
    ''' </summary>
    Friend Sub New(ByRef A3 As List(Of Anchor3D))

        ' This call is required by the designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.InitFormLocale()
        Dim N As Integer


        ' A3.Count throws when A3 is Nothing; N = -1 then stands for "no anchors" and disables the
        ' editing groups below.
        Try
            N = A3.Count - 1
        Catch ex As Exception
            N = -1
        End Try

        Me.UpdateUnits()
        Try
            Me.Update_NODES(Project3D.NODES)
        Catch ex As Exception

        End Try

        Try
            Me.Update_SECLIST(False)
        Catch ex As Exception

        End Try

        Try
            Me.updateSlabOpts(Project3D)
        Catch ex As Exception

        End Try

        Try
            Me.Update_WaleSegs()
        Catch ex As Exception

        End Try
        Me.Update_WallPerList(Project3D.WallPerimeters, Me.CBX_WP1)
        If (N >= 0) Then
            ' Each caller anchor is copied into a new Anchor3D, so STR3D(I) corresponds to A3(I)
            ' by index for the whole session.
            For I As Integer = 0 To N
                Me.STR3D.Add(New Anchor3D(False, Project3D))
                A3(I).CopyTo(Me.STR3D(I), True)
            Next
            Me.LST_TB.Enabled = True
            Me.GBR_0.Enabled = True
            Me.GRB_1.Enabled = True
            Me.GRB_2.Enabled = True
            Me.BTNdelete.Enabled = True
        Else
            Me.LST_TB.Enabled = False
            Me.GBR_0.Enabled = False
            Me.GRB_1.Enabled = False
            Me.GRB_2.Enabled = False
            Me.BTNdelete.Enabled = False
        End If
        ' Setting SelectedIndex to 0 throws on an empty list; the empty Catch leaves nothing
        ' selected.
        Try
            Me.update_TBlist(Me.STR3D)
            Me.LST_TB.SelectedIndex = 0
        Catch ex As Exception

        End Try

        Me.PAN_BRACING_LINE_MAIN.Height = 146
        ' ShowDialog blocks until the form closes, so GetValues is read only after the user has
        ' finished.
        Me.ShowDialog()

        ' A3 is rebuilt from the working list, so anchors added or deleted in the dialog carry
        ' over. Elevations are computed before unattached anchors are removed, and only then are
        ' supports and the FEM zone updated.
        If GetValues Then
            A3.Clear()
            N = Me.STR3D.Count - 1
            For I As Integer = 0 To N
                A3.Add(New Anchor3D(False, Project3D))
                Me.STR3D(I).CopyTo(A3(I), True)
            Next

            Anchor3D.setallanchorElevations(A3, Project3D)
            Project3D_Utilities.GroundAnchor.ResetAllElevations(A3, Project3D)
            Anchor3D.RemoveAnchorsThatAreNotAttached(A3, Project3D)

            ' The entity database reference is pointed back at the project's global database
            ' before the model update. The same assignment is repeated after the If, so it happens
            ' whether or not the edit was confirmed.
            DeepExLink.DeepExEntity.dbRef = Project3D.DxLinkWrap.internalProject.GlobalProjectDB
            Project3D.UpdateSupportsInModel(False)
            Project3D.update3DFEM(ZoneTypes.TieBack)
        End If

        DeepExLink.DeepExEntity.dbRef = Project3D.DxLinkWrap.internalProject.GlobalProjectDB

    End Sub

    ''' <summary>
    ''' Same flow as the list constructor, but the entry at nIndex starts selected and the New and
    ''' Delete buttons end up disabled.
    ''' </summary>
    Friend Sub New(ByVal nIndex As Integer, ByRef A3 As List(Of Anchor3D))

        ' This call is required by the designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.InitFormLocale()
        Dim N As Integer


        Try
            N = A3.Count - 1
        Catch ex As Exception
            N = -1
        End Try

        Try
            Me.Update_NODES(Project3D.NODES)
        Catch ex As Exception

        End Try


        Me.UpdateWPlist(Project3D.WallPerimeters, Me.CBX_WP1)
        Try
            Me.Update_SECLIST(False)
        Catch ex As Exception

        End Try


        Try
            Me.Update_WaleSegs()
        Catch ex As Exception

        End Try
        Try
            Me.updateSlabOpts(Project3D)
        Catch ex As Exception

        End Try

        Me.UpdateUnits()


        If (N >= 0) Then
            For I As Integer = 0 To N
                Me.STR3D.Add(New Anchor3D(False, Project3D))
                A3(I).CopyTo(Me.STR3D(I), True)
            Next
            Me.LST_TB.Enabled = True
            Me.GBR_0.Enabled = True
            Me.GRB_1.Enabled = True
            Me.GRB_2.Enabled = True
            Me.BTNdelete.Enabled = True
        Else
            Me.LST_TB.Enabled = False
            Me.GBR_0.Enabled = False
            Me.GRB_1.Enabled = False
            Me.GRB_2.Enabled = False
            Me.BTNdelete.Enabled = False
        End If
        Try
            Me.update_TBlist(Me.STR3D)
            ' An nIndex outside the list throws here and is swallowed, leaving no anchor selected.
            Me.LST_TB.SelectedIndex = nIndex

        Catch ex As Exception

        End Try

        ' Net effect of this block: LST_TB is enabled only when anchors exist, and BTNdelete and
        ' BTNNew are always disabled because the last two lines override the If.
        Me.LST_TB.Enabled = False
        If (N >= 0) Then
            Me.LST_TB.Enabled = True
            Me.BTNdelete.Enabled = True
            Me.BTNNew.Enabled = True
        End If
        Me.BTNdelete.Enabled = False
        Me.BTNNew.Enabled = False


        Me.PAN_BRACING_LINE_MAIN.Height = 146
        Me.ShowDialog()
        ' Confirmed edits go through the same write-back and recalculation as the list
        ' constructor, without resetting the database reference.
        If GetValues Then
            A3.Clear()
            N = Me.STR3D.Count - 1
            A3.Clear()
            N = Me.STR3D.Count - 1
            For I As Integer = 0 To N
                A3.Add(New Anchor3D(False, Project3D))
                Me.STR3D(I).CopyTo(A3(I), True)
            Next

            Anchor3D.setallanchorElevations(A3, Project3D)
            Project3D_Utilities.GroundAnchor.ResetAllElevations(A3, Project3D)
            Anchor3D.RemoveAnchorsThatAreNotAttached(A3, Project3D)

            Project3D.UpdateSupportsInModel(False)
            Project3D.update3DFEM(ZoneTypes.TieBack)
        End If

    End Sub

    ''' <summary>
    ''' Edits a single anchor. N is fixed at 0, so the Else branch never runs, and the list box is
    ''' hidden because there is nothing to choose from.
    ''' </summary>
    Friend Sub New(ByRef A3 As Anchor3D)

        ' This call is required by the designer.
        Me.InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
        Me.InitFormLocale()
        Dim N As Integer = 0

        Try
            Me.Update_NODES(Project3D.NODES)
        Catch ex As Exception

        End Try
        Me.UpdateWPlist(Project3D.WallPerimeters, Me.CBX_WP1)

        Try
            Me.Update_SECLIST(False)
        Catch ex As Exception

        End Try
        Try
            Me.Update_WaleSegs()
        Catch ex As Exception

        End Try
        Try
            Me.updateSlabOpts(Project3D)
        Catch ex As Exception

        End Try

        Me.UpdateUnits()
        If (N >= 0) Then
            Me.STR3D.Add(New Anchor3D(False, Project3D))
            A3.CopyTo(Me.STR3D(0), True)
            Me.LST_TB.Visible = False
            Me.GBR_0.Enabled = True
            Me.GRB_1.Enabled = True
            Me.GRB_2.Enabled = True
            Me.BTNdelete.Enabled = True
        Else
            Me.LST_TB.Enabled = False
            Me.GBR_0.Enabled = False
            Me.GRB_1.Enabled = False
            Me.GRB_2.Enabled = False
            Me.BTNdelete.Enabled = False
        End If
        Try
            Me.update_TBlist(Me.STR3D)
            Me.LST_TB.SelectedIndex = 0
        Catch ex As Exception

        End Try
        Me.LST_TB.Enabled = False
        If (N >= 0) Then
            Me.LST_TB.Enabled = True
            Me.BTNdelete.Enabled = True
            Me.BTNNew.Enabled = True
        End If
        Me.BTNdelete.Enabled = False
        Me.BTNNew.Enabled = False


        Me.PAN_BRACING_LINE_MAIN.Height = 146
        Me.ShowDialog()
        ' Only the copy back and the support update run here; elevations and the FEM zone are not
        ' recomputed as they are in the list constructors.
        If GetValues Then
            Me.STR3D(0).CopyTo(A3, True)
            Project3D.UpdateSupportsInModel(False)
        End If

    End Sub

    ''' <summary>
    ''' Labels take the project's length and force unit strings.
    ''' </summary>
    Private Sub UpdateUnits()
        Me.LAB_L1.Text = Project3D.GeneralInfo.UnitL
        Me.LAB_L2.Text = Project3D.GeneralInfo.UnitL
        Me.LAB_L3.Text = Project3D.GeneralInfo.UnitL
        Me.LAB_L4.Text = Project3D.GeneralInfo.UnitL

        Me.LAB_L22.Text = Project3D.GeneralInfo.UnitL
        Me.LAB_F8.Text = Project3D.GeneralInfo.UnitF
    End Sub

    ''' <summary>
    ''' Tieback section names go into CBX_SEC in array order, so its SelectedIndex is the index into
    ''' Project3D.Tiebacks (used as TB_Index).
    ''' </summary>
    Private Sub Update_SECLIST(ByVal UseConc As Boolean)
        Dim J As Integer

        Dim I As Integer
        Try

            Me.LST_TB.Items.Clear()
            ' An empty array has upper bound -1, so the loop does not run. A Nothing array throws
            ' and is swallowed.
            J = Project3D.Tiebacks.GetUpperBound(0)
            For I = 0 To J

                Me.CBX_SEC.Items.Add(Project3D.Tiebacks(I).Name)
            Next


        Catch ex As Exception

        End Try
        ' The bearing plate fill sits outside the Try, so its failures reach the constructor.
        UpdateBearingPlateCBX(Me.CBX_HeadPlate, Project3D.BearingPlates)

    End Sub

    ''' <summary>
    ''' Both wale combos list segments in project order, so their SelectedIndex values are indices
    ''' into Project3D.WaleSegments.
    ''' </summary>
    Private Sub Update_WaleSegs()
        Try

            For I As Integer = 0 To Project3D.WaleSegments.Count - 1
                Me.CBX_WS1.Items.Add(Project3D.WaleSegments(I).Name)
                Me.CBX_WS2.Items.Add(Project3D.WaleSegments(I).Name)
            Next
        Catch ex As Exception
            ' If the wale segments cannot be read, the auto-generate and auto-angle options are
            ' disabled.
            Me.CHK_AutoGEN.Enabled = False
            Me.CHK_AutoAngle.Enabled = False

        End Try
    End Sub

    ''' <summary>
    ''' Names are added in list order, so LST_TB.SelectedIndex doubles as the index into STR3D in
    ''' the Validated handlers.
    ''' </summary>
    Private Sub update_TBlist(ByRef S As List(Of Anchor3D))
        Try
            For I As Integer = 0 To S.Count - 1

                Me.LST_TB.Items.Add(S(I).Name)
            Next
            Me.GBR_0.Enabled = True
            Me.GRB_1.Enabled = True
            Me.GRB_2.Enabled = True
        Catch ex As Exception
            Me.GBR_0.Enabled = False
            Me.GRB_1.Enabled = False
            Me.GRB_2.Enabled = False
        End Try
    End Sub

    ''' <summary>
    ''' Both node combos get identical lists, so SelectedIndex equals the index into
    ''' Project3D.NODES, as stored in N1 and N2.
    ''' </summary>
    Private Sub Update_NODES(ByVal N As List(Of NODE))
        Try
            For I As Integer = 0 To N.Count - 1

                Me.CBX_GNode1.Items.Add(N(I).Name)
                Me.CBX_GNode2.Items.Add(N(I).Name)
            Next
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Clears the combo before filling it, so the combo index equals the index into W.
    ''' </summary>
    Private Sub UpdateWPlist(ByRef W As List(Of WallPerimeter), ByRef C As ComboBox)
        C.Items.Clear()

        For I As Integer = 0 To W.Count - 1
            C.Items.Add(W(I).Name)

        Next
    End Sub
    ''' <summary>
    ''' Pushes one anchor's fields into the controls. The combo indices written here assume the
    ''' combos were filled by the Update_ methods above.
    ''' </summary>
    Private Sub Update_Anchor3D(ByRef S As Anchor3D)
        Me.TXT_Name.Text = S.Name

        Me.TXT_AngleXY.Text = S.angleB
        Me.TXT_AngleZ.Text = S.angleZ
        Me.TXT_Lfix.Text = S.Lfix
        Me.TXT_Lfree.Text = S.Lfree
        Me.CHK_AutoAngle.Checked = S.AutoAngle

        Me.CBX_SEC.SelectedIndex = S.TB_Index

        Me.CHK_AutoGEN.Checked = S.AutoGEN
        ' For an anchor starting on a bracing line, the start tag is resolved to wall-perimeter,
        ' segment and line indices. The line combo is set only when the lookup gives a
        ' non-negative line index.
        If S.ConnectToBracingLineStart Then
            TXT_StartX.Text = S.X_START.X
            Dim SegIndex As Integer = -1
            Dim WallPIndex As Integer
            Dim AnchoreLineIndex As Integer = -1
            Dim AnchorWallItemTag As String = S.AttachToWallItemTag
            WallPIndex = Project3D_Utilities.BracingLineUtilities.GetWallPerimeterAndSegByTag(S.ConnectBracingLineTagStart, SegIndex, Project3D.WallPerimeters, AnchoreLineIndex)
            Me.CBX_WP1.SelectedIndex = WallPIndex
            Me.CBX_WSEG1.SelectedIndex = SegIndex
            If AnchoreLineIndex >= 0 Then
                Me.CBX_BracingLine.SelectedIndex = AnchoreLineIndex
            End If
            ' The attached wall item is looked up within the resolved segment of the resolved
            ' perimeter.
            SelectCBXwallItemByTag(S.AttachToWallItemTag, Project3D.WallPerimeters(WallPIndex).SEGS(SegIndex), Me.CBX_AttachToWallItem)

        Else
            If S.UseWale1 Then
                Me.CBX_WS1.SelectedIndex = S.WS_Index1
                Me.CBX_WS1_N.Enabled = True

                Me.CBX_GNode1.SelectedIndex = S.N1
            Else
                Me.CBX_WS1_N.Enabled = False
                Me.CBX_GNode1.SelectedIndex = S.N1

            End If
        End If


        ' UseWale2 only toggles the node-end selector; the end node combo is set from N2 in both
        ' cases.
        If S.UseWale2 Then
            Me.CBX_WS2_N.Enabled = True
            Me.CBX_WS2.SelectedIndex = S.WS_Index2
        Else
            Me.CBX_WS2_N.Enabled = False

        End If
        Me.CBX_GNode2.SelectedIndex = S.N2

        Me.TXT_Coff1.Text = S.Xoff1
        Me.TXT_Coff2.Text = S.Xoff2
        Try
            Me.CHK_userAct.Checked = S.UserActive


            Me.DGR_ACT.Rows.Clear()
            Dim II As Integer
            Dim Jc As Integer
            ' A Nothing IsActive array makes GetUpperBound throw. The anchor is then given a
            ' one-element array set to True, so the grid shows a single active row.
            Try
                II = S.IsActive.GetUpperBound(0)
            Catch ex As Exception
                II = 0
                ReDim S.IsActive(0)
                S.IsActive(0) = True
            End Try

            ' The grid gets one row per stage flag, with the row header showing the index and
            ' column 0 holding 1 for active and 0 for inactive.
            For Jc = 0 To II
                Me.DGR_ACT.Rows.Add()
                Me.DGR_ACT.Rows(Jc).HeaderCell.Value = Jc.ToString
                If (S.IsActive(Jc)) Then
                    Me.DGR_ACT.Item(0, Jc).Value = 1

                Else
                    Me.DGR_ACT.Item(0, Jc).Value = 0

                End If

            Next

        Catch ex As Exception

        End Try

        ' TXT_StartX is set again here, so it shows X_START.X whichever start branch ran.
        Me.TXT_StartX.Text = S.X_START.X

        Me.CBX_ConnectionStart.SelectedIndex = S.ConnectedAtStartType
        Me.CBX_ConnectionEnd.SelectedIndex = S.ConnectedAtEndType

        Me.UpdateELev(S)

        UpdateSelectedBearingPlateIndex(S, Project3D.BearingPlates, Me.CBX_HeadPlate)
        Me.TXT_Prestress.Text = S.Prestress
        Me.CHK_AdjustPrestress.Checked = S.IsPrestressed

        Me.TXT_xSTART.Text = S.X_START.X
        Me.TXT_ySTART.Text = S.X_START.Y

        Me.TXT_xEND.Text = S.X_END.X
        Me.TXT_yEND.Text = S.X_END.Y
        Me.TXT_zEND.Text = S.X_END.Z

        Me.TXT_InstallTol.Text = S.InstallTolerance


        UpdateSlabSelections(S)

    End Sub

    ''' <summary>
    ''' The elevation box shows the Z of the first node returned by GetStartEndNodes for this
    ''' anchor.
    ''' </summary>
    Private Sub UpdateELev(ByRef S As Anchor3D)
        Dim WP As List(Of NODE) = S.GetStartEndNodes(Project3D.DesignSections, Project3D.NODES, 0, Project3D.WaleSegments, Project3D.WallPerimeters, True, Project3D)
        Me.TXT_Z.Text = WP(0).Z
    End Sub



    Private Sub UpdateCBXbrace(ByRef C As ComboBox, ByRef SEGS As List(Of WallSegment))

        C.Items.Clear()

        For I As Integer = 0 To SEGS.Count - 1
            C.Items.Add(SEGS(I).Name)
        Next
    End Sub
    ''' <summary>
    ''' Reads the controls back into the anchor. Only the name assignment is guarded by Try.
    ''' </summary>
    Private Sub Get_Anchor3D(ByRef S As Anchor3D)
        Try
            S.Name = Me.TXT_Name.Text
        Catch ex As Exception
            S.Name = " "
        End Try

        S.WS_Index1 = Me.CBX_WS1.SelectedIndex

        S.WS_Index2 = Me.CBX_WS2.SelectedIndex
        S.angleB = Me.TXT_AngleXY.Text

        S.angleZ = Me.TXT_AngleZ.Text
        S.Lfix = Me.TXT_Lfix.Text

        S.Lfree = Me.TXT_Lfree.Text
        S.AutoAngle = Me.CHK_AutoAngle.Checked

        S.AutoGEN = Me.CHK_AutoGEN.Checked
        S.TB_Index = Me.CBX_SEC.SelectedIndex

        S.WS_Index1 = Me.CBX_WS1.SelectedIndex


        S.ConnectedAtStartType = Me.CBX_ConnectionStart.SelectedIndex
        ' The start node is taken from the node combo only for start connection type 2; otherwise
        ' N1 keeps its value.
        Select Case S.ConnectedAtStartType
            Case 2

                S.N1 = Me.CBX_GNode1.SelectedIndex

        End Select

        S.ConnectedAtEndType = Me.CBX_ConnectionEnd.SelectedIndex

        S.WS_Index2 = Me.CBX_WS2.SelectedIndex
        ' For end type 2, N2 is the node combo index, clamped so that no selection (-1) becomes
        ' node 0. Otherwise, with UseWale2 set, N2 is an end node of the chosen wale segment. For
        ' example, WS_Index2 = 3 with selector index 1 gives WaleSegments(3).N2. Without UseWale2,
        ' N2 is left unchanged.
        If Me.CBX_ConnectionEnd.SelectedIndex <> 2 Then
            If S.UseWale2 Then

                Dim I As Integer = S.WS_Index2
                Select Case Me.CBX_WS2_N.SelectedIndex
                    Case 0

                        S.N2 = Project3D.WaleSegments(I).N1
                    Case 1
                        S.N2 = Project3D.WaleSegments(I).N2
                End Select

            End If
        Else
            S.N2 = Math.Max(Me.CBX_GNode2.SelectedIndex, 0)
        End If

        S.Xoff1 = Me.TXT_Coff1.Text
        S.Xoff2 = Me.TXT_Coff2.Text
        S.InstallTolerance = Me.TXT_InstallTol.Text

    End Sub



    ''' <summary>
    ''' Rebuilds the selected anchor's IsActive array from the grid, treating the grid's last row as
    ''' the new-entry row. For example, 4 filled rows plus that row give Count 5, so I = 3 and
    ''' IsActive has indices 0 to 3.
    ''' </summary>
    Private Sub DGR_ACT_Validated(sender As Object, e As EventArgs) Handles DGR_ACT.Validated
        Dim I As Integer
        Dim Jc As Integer

        If Me.DGR_ACT.Enabled Then


            Try
                Dim CURRSEG As Integer = Me.LST_TB.SelectedIndex
                I = Me.DGR_ACT.Rows.Count - 2
                If I >= 0 Then
                    ' ReDim without Preserve resets every flag to False, so a cell holding
                    ' anything other than 0 or 1 ends up inactive.
                    ReDim Me.STR3D(CURRSEG).IsActive(I)
                    Me.DGR_ACT.Rows(Jc).HeaderCell.Value = Jc.ToString
                    For Jc = 0 To I
                        I = Me.DGR_ACT.Item(0, Jc).Value
                        Select Case I
                            Case 0
                                Me.STR3D(CURRSEG).IsActive(Jc) = False
                            Case 1
                                Me.STR3D(CURRSEG).IsActive(Jc) = True

                        End Select
                    Next
                Else
                    ' A grid with no filled rows leaves a single False flag.
                    ReDim Me.STR3D(CURRSEG).IsActive(0)

                End If


            Catch ex As Exception

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Writes the checkbox into the selected anchor; the guard skips the write when nothing is
    ''' selected (-1).
    ''' </summary>
    Private Sub CHK_UserAct_Validated(sender As Object, e As EventArgs) Handles CHK_userAct.Validated

        Try
            Dim CurrSeg As Integer = Me.LST_TB.SelectedIndex
            If CurrSeg >= 0 Then
                Me.STR3D(CurrSeg).UserActive = Me.CHK_userAct.Checked
            End If
        Catch ex As Exception

        End Try

    End Sub


End Class

End Namespace
