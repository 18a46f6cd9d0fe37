' Loads a WaleSegment's settings into the form's controls (UpdateFrm) and writes them back
' (GetFrm). The OK button sets GetVals and hides the form, so the caller can still read the values
' after it closes. Many combo boxes hold fixed leading entries, so stored indexes are shifted:
' supports and extension targets by 1, and waler connections by 4. Selecting a wall perimeter or
' wall segment rebuilds the dependent support, segment and node lists from Project3D, so the order
' in which those controls are set matters. Loading-pattern edits are written straight into
' WLS.LoadingPatterns, at the pattern selected in LST, when each control validates.
Option Strict Off
Imports System.ComponentModel
Imports DEEPEX2014.MOD_Common
Imports DEEPEX2014.MOD_DesignSections
Imports DEEPEX2014.MOD_WallPerimeters
Imports DEEPEX2014.GeometryLib
Imports DEEPEX2014.MOD_Wales3D
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_NODECLASS
Imports DEEPEX2014.MOD_BracingLine3D

Namespace DEEPEX2014
Partial Public Class FRM_3DWaleSegment
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Fills every control from W. Setting CBX_WallPerimeter fires its handler, which rebuilds
    ''' CBX_SUP and the segment list. Setting CBX_WallSegment then rebuilds CBX_SUP from the
    ''' segment's design section and resets the node combos. So perimeter, segment and support must
    ''' be set in this order, or the later selections are wiped. W is changed here when its indexes
    ''' are out of range.
    ''' </summary>
    Private Sub UpdateFrm(ByRef W As WaleSegment, ByRef BL3 As List(Of BracingLine3D))

        UpdateWalerCBX(W.WalerSectionType)

        TXT_Name.Text = W.Name
        TXT_Z.Text = W.Z
        CHK_AutoZ.Checked = W.AutoZ
        CHK_FollowWallPerimeter.Checked = W.UseWallSegment
        CBX_WallPerimeter.SelectedIndex = W.WP_Index
        CBX_WallSegment.SelectedIndex = W.WS_Index
        ' CBX_SUP entry 0 is "Not selected", so the stored support index is shown at +1. If it
        ' points past the list, it is reset to -1. Example: "Not selected" plus 2 supports gives a
        ' last index of 2; SP_Index 2 gives 3 > 2, so it becomes -1 and entry 0 is shown.
        If W.SP_Index + 1 > CBX_SUP.Items.Count - 1 Then
            W.SP_Index = -1
        End If
        CBX_SUP.SelectedIndex = W.SP_Index + 1
        ' Clamps the section index to the last entry. An empty list gives -1, which leaves the
        ' combo with no selection.
        If W.WL_Index > CBX_WalerSection.Items.Count - 1 Then
            W.WL_Index = CBX_WalerSection.Items.Count - 1
        End If
        CBX_WalerSection.SelectedIndex = W.WL_Index
        CHK_userAct.Checked = W.UserActive
        CHK_IsCap.Checked = W.IsCapBeam
        UpdateWalerCBX(W.WalerSectionType)
        CBX_WalerSectionType.SelectedIndex = W.WalerSectionType
        CHK_IsCap.Checked = W.IsCapBeam
        CBX_StartFixPointType.SelectedIndex = W.StartFixPointType
        CBX_EndFixPointType.SelectedIndex = W.EndFixPointType
        CBX_FrictionMode.SelectedIndex = W.FrictionReductionMode
        TXT_DeltaInterface.Text = W.deltaInterface
        CBX_LoadAnalysis.SelectedIndex = W.LoadAnalysisMode


        ' The node combos hold exactly two entries, the wall segment's N1 then N2 (see
        ' UpdateWallSegmentNodeSelection). Start uses entry 0 when W.N1 is the segment's first
        ' node; end uses entry 1 when W.N2 is the segment's second node.
        If W.N1 = Project3D.WallPerimeters(W.WP_Index).SEGS(W.WS_Index).N1() Then
            CBX_GNode1.SelectedIndex = 0
        Else
            CBX_GNode1.SelectedIndex = 1
        End If
        If W.N2 = Project3D.WallPerimeters(W.WP_Index).SEGS(W.WS_Index).N2() Then
            CBX_GNode2.SelectedIndex = 1
        Else
            CBX_GNode2.SelectedIndex = 0
        End If

        UpdateBracingLineCBX(BL3, CBX_BracingLine)
        SelectCBXbracingLineFromTag(W, BL3)


        TXT_StartX.Text = W.X_START.X

        TXT_EndX.Text = W.X_END.X
        Dim I As Integer
        ' If IsActive is Nothing, GetUpperBound throws. The catch then creates a one-element
        ' array, so the grid below gets one row.
        Try


            CHK_userAct.Checked = W.UserActive
            I = W.IsActive.GetUpperBound(0)
        Catch ex As Exception

            I = 0
            ReDim Preserve W.IsActive(I)
        End Try
        Try
            DGR_ACT.Rows.Clear()

            ' One grid row per IsActive element, with the row header set to the element's index.
            ' The cell holds 1 for active and 0 for inactive, the same encoding GetFrm reads back.
            For J As Integer = 0 To I
                DGR_ACT.Rows.Add()
                DGR_ACT.Rows.Item(J).HeaderCell.Value = J.ToString
                If W.IsActive(J) = True Then
                    DGR_ACT.Item(0, J).Value = 1
                Else
                    DGR_ACT.Item(0, J).Value = 0
                End If
            Next J
        Catch ex As Exception

        End Try


        ' The waler combos start with the four fixed entries that UpdateWalerConnectionList adds,
        ' so segment k sits at k+4. Negative indexes map onto those fixed entries: -1 shows entry
        ' 3 "Not connected" and -4 shows entry 0 "Consider pin reaction".
        CBX_StartWaler.SelectedIndex = W.StartWalerIndex + 4
        CBX_EndWaler.SelectedIndex = W.EndWalerIndex + 4

        CBX_StartWaler2.SelectedIndex = W.StartWalerIndex + 4
        CBX_EndWaler2.SelectedIndex = W.EndWalerIndex + 4


        ' Entry 0 of CBX_BracingLine means no bracing line. Only a connected segment uses the
        ' second connection combos, where entry 0 means the neighbour's start node equals this
        ' segment's node.
        If CBX_BracingLine.SelectedIndex > 0 Then
            If W.StartWalerIndex >= 0 Then
                Dim N1 As Integer =
                    Project3D.WaleSegments(W.StartWalerIndex).GetStartNodeIndex(Project3D.WallPerimeters)
                If N1 = W.N1 Then
                    CBX_StartConnect2.SelectedIndex = 0
                Else
                    CBX_StartConnect2.SelectedIndex = 1
                End If
            End If
            If W.EndWalerIndex >= 0 Then
                Dim N2 As Integer =
                    Project3D.WaleSegments(W.EndWalerIndex).GetStartNodeIndex(Project3D.WallPerimeters)
                If N2 = W.N2 Then
                    CBX_EndConnect2.SelectedIndex = 0
                Else
                    CBX_EndConnect2.SelectedIndex = 1
                End If
            End If
        End If
        CHK_UseLoadingPatterns.Checked = W.UseLoadingPatters
        ' LST gets one "Set n" entry per loading pattern, numbered from 1. Selecting the first
        ' entry fires LST_SelectedIndexChanged, which loads that pattern's controls.
        If W.LoadingPatterns IsNot Nothing Then
            If W.LoadingPatterns.Count > 0 Then
                I = W.LoadingPatterns.Count - 1
                For J As Integer = 0 To I
                    LST.Items.Add("Set " & J + 1)
                Next
                LST.SelectedIndex = 0
            End If
        End If

        CBX_VerticalSpacingOpt.SelectedIndex = W.VerticalSpacingOption
        TXT_LyUser.Text = W.VerticalSpacingUser
        CHK_UseLoadingPatterns.Checked = W.UseLoadingPatters


        LST_STDL.Items.Clear()

        ' Each MC_L value is listed rounded to 3 decimals and followed by the project length unit.
        If W.MC_L.Count > 0 Then
            For I = 0 To W.MC_L.Count - 1
                LST_STDL.Items.Add(Math.Round(W.MC_L(I), 3) & " " & Project3D.GeneralInfo.UnitL)
            Next
            LST_STDL.SelectedIndex = 0
        End If

        CHK_UseCustomAngle.Checked = W.UseCustomAngle
        TXT_CustomAng.Text = W.CustomAngle

        CBX_ConnectTypeStart.SelectedIndex = W.ConnectionTypeToStartWaler
        CBX_ConnectTypeEnd.SelectedIndex = W.ConnectionTypeToEndWaler

        CHK_StartIsLoading.Checked = W.StartConnectionIsLoadedFromPreviousWaler
        CHK_EndIsLoading.Checked = W.EndConnectionIsLoadedFromPreviousWaler
        CBX_ExtendEnd.SelectedIndex = W.ExtendWalerEndType
        CBX_ExtendStart.SelectedIndex = W.ExtendWalerStartType

        ' Entry 0 of the extension combos means no target, so the found index is shown at +1. A
        ' result of -1 selects entry 0, which matches the "-1" tag GetFrm stores for no target.
        Dim indx As Integer = WaleSegment.ReturnIndexFromTag(Project3D.WaleSegments, W.ExtendStartToWalerTag)
        CBX_WalerStartExt.SelectedIndex = indx + 1

        indx = WaleSegment.ReturnIndexFromTag(Project3D.WaleSegments, W.ExtendEndToWalerTag)
        CBX_WalerEndExt.SelectedIndex = indx + 1


        CBX_StrutPositionAnalysis.SelectedIndex = W.StrutPositionAnalysis

        CHK_FIX_START.Checked = W.ConnectionStartIsFixed
        CHK_FIX_END.Checked = W.ConnectionEndIsFixed

        CBX_OffsetTypeFromWall.SelectedIndex = W.OffsetFromWallType
        TXT_OffsetWall.Text = W.OffsetFromWall

    End Sub


    ''' <summary>
    ''' Shows one loading pattern. CBX_DS2 must be set first, because its handler rebuilds CBX_SP2
    ''' and selects entry 0. The support index is shown at +1 because entry 0 is "No support
    ''' selected". Any error is shown in a message box rather than thrown.
    ''' </summary>
    Private Sub UpdateLoadingPattern(ByRef L As WaleLoadingPattern)

        Try

            CBX_DS2.SelectedIndex = L.DSindex
            CBX_SP2.SelectedIndex = L.SPindex + 1
            CBX_SP2.Text = CBX_SP2.Items(CBX_SP2.SelectedIndex)
            TXT_L1.Text = L.L1
            TXT_L2.Text = L.L2

        Catch ex As Exception
            MsgBox(ex.ToString)


        End Try

    End Sub

    ''' <summary>
    ''' Reverses UpdateFrm, undoing each index offset. With Option Strict Off, text boxes are
    ''' converted to numbers implicitly, so non-numeric text throws here. WP_Index and WS_Index must
    ''' point at an existing wall segment, because its points and bracing lines are read.
    ''' DoNotReadBracingLines skips the bracing-line connection step.
    ''' </summary>
    Private Sub GetFrm(ByRef W As WaleSegment, Optional DoNotReadBracingLines As Boolean = False)

        W.Name = TXT_Name.Text
        W.Z = TXT_Z.Text
        W.AutoZ = CHK_AutoZ.Checked
        W.UseWallSegment = CHK_FollowWallPerimeter.Checked
        W.WP_Index = CBX_WallPerimeter.SelectedIndex
        W.WS_Index = CBX_WallSegment.SelectedIndex
        W.SP_Index = CBX_SUP.SelectedIndex - 1   'Index = 0 --> NO support defined
        W.IsCapBeam = CHK_IsCap.Checked
        W.UserActive = CHK_userAct.Checked
        W.WalerSectionType = CBX_WalerSectionType.SelectedIndex
        W.WL_Index = CBX_WalerSection.SelectedIndex
        ' When nothing is selected, the typed text is matched against the list. Text not in the
        ' list gives -1.
        If W.WL_Index < 0 Then
            W.WL_Index = CBX_WalerSection.Items.IndexOf(CBX_WalerSection.Text)
        End If
        W.FrictionReductionMode = CBX_FrictionMode.SelectedIndex
        W.deltaInterface = TXT_DeltaInterface.Text
        W.X_END.X = TXT_EndX.Text
        W.X_START.X = TXT_StartX.Text
        W.X_END.Z = W.Z
        W.X_START.Z = W.Z
        ' The grid may end with the new-row placeholder, which holds no stage, so it is left out
        ' of the count.
        Dim I As Integer = DGR_ACT.Rows.Count - 1
        If DGR_ACT.Rows(I).IsNewRow Then I = I - 1

        If I >= 0 Then
            For J As Integer = 0 To I
                If DGR_ACT.Item(0, J).Value = 1 Then
                    W.IsActive(J) = True
                Else
                    W.IsActive(J) = False
                End If
            Next
        Else
            ReDim W.IsActive(0)
        End If

        ' The start and end points are taken from the chosen wall segment's start or end point,
        ' following the two-entry node combos.
        If CBX_GNode1.SelectedIndex = 0 Then '---> Set START Point on wall start point
            W.StartPT = Project3D.WallPerimeters(W.WP_Index).SEGS(W.WS_Index).StartPT.clone
        Else '---> Set START Point on wall end point
            W.StartPT = Project3D.WallPerimeters(W.WP_Index).SEGS(W.WS_Index).EndPT.clone
        End If
        If CBX_GNode2.SelectedIndex = 0 Then '---> Set END point on wall start point
            W.EndPT = Project3D.WallPerimeters(W.WP_Index).SEGS(W.WS_Index).StartPT.clone
        Else '---> Set END point on wall end end point
            W.EndPT = Project3D.WallPerimeters(W.WP_Index).SEGS(W.WS_Index).EndPT.clone
        End If

        ' With no bracing line, the first pair of waler combos is read. Otherwise the second pair
        ' is read, and each connection point's node is replaced by the neighbour's start or end
        ' node, chosen by the connect combo. NodeTAG is then set from that node, or cleared when
        ' there is no neighbour (index < 0).
        If CBX_BracingLine.SelectedIndex = 0 Then
            W.StartWalerIndex = CBX_StartWaler.SelectedIndex - 4
            W.EndWalerIndex = CBX_EndWaler.SelectedIndex - 4
        Else
            W.StartWalerIndex = CBX_StartWaler2.SelectedIndex - 4
            W.EndWalerIndex = CBX_EndWaler2.SelectedIndex - 4
            If W.StartWalerIndex >= 0 Then
                Select Case CBX_StartConnect2.SelectedIndex
                    Case 0
                        W.StartPT.N1 = Project3D.WaleSegments(W.StartWalerIndex).GetStartNodeIndex(Project3D.WallPerimeters)
                    Case 1
                        W.StartPT.N1 = Project3D.WaleSegments(W.StartWalerIndex).GetEndNodeIndex(Project3D.WallPerimeters)
                End Select
                W.StartPT.NodeTAG = Project3D.NODES(W.StartPT.N1).TAG
            Else
                W.StartPT.NodeTAG = ""
            End If
            If W.EndWalerIndex >= 0 Then
                Select Case CBX_EndConnect2.SelectedIndex
                    Case 0
                        W.EndPT.N1 = Project3D.WaleSegments(W.EndWalerIndex).GetStartNodeIndex(Project3D.WallPerimeters)
                    Case 1
                        W.EndPT.N1 = Project3D.WaleSegments(W.EndWalerIndex).GetEndNodeIndex(Project3D.WallPerimeters)
                End Select
                W.EndPT.NodeTAG = Project3D.NODES(W.EndPT.N1).TAG

            Else
                W.EndPT.NodeTAG = ""
            End If

        End If

        W.UseLoadingPatters = CHK_UseLoadingPatterns.Checked
        W.VerticalSpacingOption = CBX_VerticalSpacingOpt.SelectedIndex
        W.VerticalSpacingUser = TXT_LyUser.Text
        W.LoadAnalysisMode = CBX_LoadAnalysis.SelectedIndex
        ' The bracing-line combo index is resolved against the bracing lines of the selected wall
        ' segment. So the combo must have been filled from that same list, in the same order.
        If Not DoNotReadBracingLines Then GetBracingLineOptions(W, Project3D.WallPerimeters(W.WP_Index).SEGS(W.WS_Index).BracingLines)

        W.UseCustomAngle = CHK_UseCustomAngle.Checked
        W.CustomAngle = TXT_CustomAng.Text
        W.ConnectionTypeToStartWaler = CBX_ConnectTypeStart.SelectedIndex
        W.ConnectionTypeToEndWaler = CBX_ConnectTypeEnd.SelectedIndex
        W.StartFixPointType = CBX_StartFixPointType.SelectedIndex
        W.EndFixPointType = CBX_EndFixPointType.SelectedIndex
        W.StartConnectionIsLoadedFromPreviousWaler = CHK_StartIsLoading.Checked
        W.EndConnectionIsLoadedFromPreviousWaler = CHK_EndIsLoading.Checked

        ' Section type 1 is the hydraulic list (see BTN_EditSection_Click). A hydraulic wale that
        ' has no HYD segments yet gets them generated here.
        If W.WalerSectionType = 1 Then
            If W.HYDsegs.Count = 0 Then
                W.AutoGenerateHYDwale(Project3D)
            End If
        End If


        W.ExtendWalerEndType = CBX_ExtendEnd.SelectedIndex
        W.ExtendWalerStartType = CBX_ExtendStart.SelectedIndex

        Dim I2 As Integer
        ' Removes the one-entry "none" offset. Entry 0 stores the tag "-1", which UpdateFrm maps
        ' back to entry 0.
        I2 = CBX_WalerStartExt.SelectedIndex - 1
        If I2 >= 0 Then
            W.ExtendStartToWalerTag = Project3D.WaleSegments(I2).Tag
        Else
            W.ExtendStartToWalerTag = "-1"
        End If
        I2 = CBX_WalerEndExt.SelectedIndex - 1
        If I2 >= 0 Then
            W.ExtendEndToWalerTag = Project3D.WaleSegments(I2).Tag
        Else
            W.ExtendEndToWalerTag = "-1"
        End If

        W.StrutPositionAnalysis = CBX_StrutPositionAnalysis.SelectedIndex
        W.ConnectionStartIsFixed = CHK_FIX_START.Checked
        W.ConnectionEndIsFixed = CHK_FIX_END.Checked

        W.OffsetFromWallType = CBX_OffsetTypeFromWall.SelectedIndex
        W.OffsetFromWall = TXT_OffsetWall.Text

    End Sub

    ''' <summary>
    ''' Entry 0 clears the connection flag and returns. Any other entry n selects BL3(n-1): its tag
    ''' is stored, and the line is passed to SetElevationFromBracingLine.
    ''' </summary>
    Private Sub GetBracingLineOptions(ByRef W As WaleSegment, ByRef BL3 As List(Of BracingLine3D))
        Select Case CBX_BracingLine.SelectedIndex
            Case 0
                W.ConnectToBracingLine = False
                Exit Sub
            Case Else
        End Select
        W.ConnectToBracingLine = True
        Dim I As Integer = CBX_BracingLine.SelectedIndex - 1
        W.ConnectedBracingLineTag = BL3(I).Tag
        W.SetElevationFromBracingLine(BL3(I))
    End Sub

    ''' <summary>
    ''' The form is hidden rather than closed, so the caller can still call GetFrm and check
    ''' GetVals.
    ''' </summary>
    Private Sub BTNOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNOk.Click
        GetVals = True 'No cancel on BTNOK click
        Me.Hide()
    End Sub

    Private Sub BTNCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTNCancel.Click
        ' Hides without touching GetVals, so the caller reads this as a cancel unless GetVals was
        ' already set.
        Me.Hide()
    End Sub


    ''' <summary>
    ''' Lists every node name in both node combos, in array order. Any error, such as NN being
    ''' Nothing, is swallowed and may leave the combos partly filled.
    ''' </summary>
    Private Sub Update_NodeLists(ByRef NN() As NODE)

        Try

            Dim I As Integer
            Dim J As Integer = NN.GetUpperBound(0)
            CBX_GNode1.Items.Clear()
            CBX_GNode2.Items.Clear()

            For I = 0 To J
                CBX_GNode1.Items.Add(NN(I).Name)
                CBX_GNode2.Items.Add(NN(I).Name)

            Next

        Catch ex As Exception

        End Try

    End Sub


    Private Sub CBX_WallPerimeter_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CBX_WallPerimeter.SelectedIndexChanged
        ' Any error, such as no perimeter being selected, jumps to L0 and silently skips the rest
        ' of the update.
        On Error GoTo L0
        CBX_SUP.Items.Clear()


        Dim WP_Index As Integer = CBX_WallPerimeter.SelectedIndex
        ' Takes the supports from the perimeter's design section. Each entry reads like "0@ El.
        ' 12.5", with the elevation rounded to 3 decimals, after the fixed "Not selected" entry.
        Dim X As Integer = Project3D.DesignSections(Project3D.WallPerimeters(WP_Index).DS_Index).Supports.Count - 1
        Dim SupText As String

        CBX_SUP.Items.Clear()
        CBX_SUP.Items.Add("Not selected")
        If X >= 0 Then
            For I As Integer = 0 To X
                SupText = I & "@ El. " & Math.Round(Project3D.DesignSections(Project3D.WallPerimeters(WP_Index).DS_Index).Supports(I).Z, 3)
                CBX_SUP.Items.Add(SupText)
            Next I
        End If

        UpdateWallSegmentList(CBX_WallSegment, Project3D.WallPerimeters(WP_Index))
L0:
    End Sub

    Private Sub UpdateWallSegmentList(ByRef CBX As Elegant.Ui.ComboBox, ByRef W As WallPerimeter)
        CBX.Items.Clear()
        For I As Integer = 0 To W.SEGS.Count - 1
            CBX.Items.Add(W.SEGS(I).Name)
        Next


    End Sub

    ''' <summary>
    ''' The per-stage activation grid is visible only while user activation is checked.
    ''' </summary>
    Private Sub CHK_userAct_CheckedChanged(sender As Object, e As EventArgs) _
        Handles CHK_userAct.CheckedChanged
        DGR_ACT.Visible = CHK_userAct.Checked
    End Sub


    ''' <summary>
    ''' Opens the editor for the current section type, with the selection clamped to at least 0.
    ''' After changes, the section list is reloaded and the editor's selection is restored.
    ''' </summary>
    Private Sub BTN_EditSection_Click(sender As Object, e As EventArgs) Handles BTN_EditSection.Click


        Dim nSelected As Integer = CBX_WalerSection.SelectedIndex
        nSelected = Math.Max(nSelected, 0)

        Select Case CBX_WalerSectionType.SelectedIndex
            Case 0
                Dim WaleForm As New FRM_WaleSections(nSelected)

                If WaleForm.ValuesChanged Then

                    CBX_WalerSection.Items.Clear()
                    For I As Integer = 0 To Project3D.WaleSections.Count - 1
                        CBX_WalerSection.Items.Add(Project3D.WaleSections(I).Name)
                    Next
                    CBX_WalerSection.SelectedIndex = WaleForm.nSelected
                End If
            Case 1
                ' For hydraulic sections, RegenAllHYD is set and the selection is clamped to the
                ' last hydraulic section. If any hydraulic waler segments exist, they are
                ' regenerated through a temporary WaleSegment used only as a caller.
                Dim HydForm As New FRM_HydraulicWaler(nSelected)

                If HydForm.GetValues Then
                    RegenAllHYD = True
                    CBX_WalerSection.Items.Clear()
                    For I As Integer = 0 To Project3D.HydraulicWalers.Count - 1
                        CBX_WalerSection.Items.Add(Project3D.HydraulicWalers(I).Name)
                    Next
                    CBX_WalerSection.SelectedIndex = Math.Min(HydForm.nSelected, Project3D.HydraulicWalers.Count - 1)

                    Dim msg As String
                    msg = "Hydraulic wale sections changed. It is recommended that you regenerate hydraulic waler segments."
                    Dim W As New WaleSegment(False, Nothing)
                    If W.HYDwalersExist(Project3D.WaleSegments) Then

                        W.AutoGenerateHYDwale(Project3D.WaleSegments, Project3D)
                    End If

                End If
            Case 2
        End Select

    End Sub

    ''' <summary>
    ''' Resets the node combos to the selected segment's nodes. Then the support list is rebuilt
    ''' from the segment's own design section when UseCustomDS is set, or from the perimeter's
    ''' otherwise.
    ''' </summary>
    Private Sub CBX_WallSegment_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles CBX_WallSegment.SelectedIndexChanged
        Dim DS_index As Integer
        Dim WP_Index As Integer = CBX_WallPerimeter.SelectedIndex
        Dim WS_Index As Integer = CBX_WallSegment.SelectedIndex
        Dim SupText As String


        UpdateWallSegmentNodeSelection(Project3D.WallPerimeters(WP_Index).SEGS(WS_Index),
                                       Project3D)


        If Project3D.WallPerimeters(WP_Index).SEGS(WS_Index).UseCustomDS Then
            DS_index = Project3D.WallPerimeters(WP_Index).SEGS(WS_Index).DSindex
        Else
            DS_index = Project3D.WallPerimeters(WP_Index).DS_Index
        End If
        CBX_SUP.Items.Clear()

        If Project3D.DesignSections(DS_index).Supports.Count = 0 Then
            CBX_SUP.Items.Add("Not Selected")
        Else
            Dim X As Integer = Project3D.DesignSections(DS_index).Supports.Count - 1
            CBX_SUP.Items.Add("Not Selected")

            If X >= 0 Then
                For I As Integer = 0 To X
                    SupText =
                        I & "@ El. " & Math.Round(Project3D.DesignSections(DS_index).Supports(I).Z, 3)
                    CBX_SUP.Items.Add(SupText)
                Next I
            End If
        End If
    End Sub


    ''' <summary>
    ''' Both combos get the segment's N1 then N2, with defaults start = N1 (entry 0) and end = N2
    ''' (entry 1). This two-entry layout is what UpdateFrm and GetFrm rely on.
    ''' </summary>
    Private Sub UpdateWallSegmentNodeSelection(ByRef W As WallSegment, ByRef P3 As Project3D_Deep)

        CBX_GNode1.Items.Clear()
        CBX_GNode2.Items.Clear()
        CBX_GNode1.Items.Add(P3.NODES(W.N1).Name)
        CBX_GNode1.Items.Add(P3.NODES(W.N2).Name)
        CBX_GNode2.Items.Add(P3.NODES(W.N1).Name)
        CBX_GNode2.Items.Add(P3.NODES(W.N2).Name)
        CBX_GNode1.SelectedIndex = 0
        CBX_GNode2.SelectedIndex = 1


    End Sub

    ''' <summary>
    ''' Adds four fixed connection options before the segment names, which is the source of the ±4
    ''' offset used in UpdateFrm and GetFrm. The combo is not cleared here, so repeated calls append
    ''' entries.
    ''' </summary>
    Private Sub UpdateWalerConnectionList(ByRef W As List(Of WaleSegment), ByRef CBX As Elegant.Ui.ComboBox)
        CBX.Items.Add("Consider pin reaction")
        CBX.Items.Add("Free end loaded by next wall")
        CBX.Items.Add("Free end (no reaction)")
        CBX.Items.Add("Not connected")

        If W IsNot Nothing Then
            For A As Integer = 0 To W.Count - 1
                CBX.Items.Add(W(A).Name)
            Next
        End If

    End Sub

    ''' <summary>
    ''' The pattern editor group is enabled only when the box is checked and at least one pattern
    ''' exists.
    ''' </summary>
    Private Sub CHK_UseLoadingPatterns_CheckedChanged(sender As Object, e As EventArgs) _
        Handles CHK_UseLoadingPatterns.CheckedChanged
        PAN_LD.Visible = CHK_UseLoadingPatterns.Checked
        If CHK_UseLoadingPatterns.Checked Then
            If LST.Items.Count > 0 Then
                GRB_LoadPattern.Enabled = True
            End If
        End If
    End Sub


    ''' <summary>
    ''' Rebuilds the support list for the chosen design section and defaults to entry 0, "No support
    ''' selected".
    ''' </summary>
    Private Sub CBX_DS2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_DS2.SelectedIndexChanged

        Dim DSindex As Integer = CBX_DS2.SelectedIndex
        Dim SupText As String
        CBX_SP2.Items.Clear()
        CBX_SP2.Items.Add("No support selected")

        Dim SUPcount As Integer = -1
        If Project3D.DesignSections(DSindex).Supports.Count <> 0 Then

            SUPcount = Project3D.DesignSections(DSindex).Supports.Count - 1

            For I As Integer = 0 To SUPcount
                SupText = I & "@ El. " & Math.Round(Project3D.DesignSections(DSindex).Supports(I).Z, 3)
                CBX_SP2.Items.Add(SupText)
            Next I
        End If
        CBX_SP2.SelectedIndex = 0
    End Sub


    ''' <summary>
    ''' Loads the selected pattern from WLS. Errors, such as an index past the pattern list, are
    ''' ignored.
    ''' </summary>
    Private Sub LST_SelectedIndexChanged(sender As Object, e As EventArgs) Handles LST.SelectedIndexChanged
        Dim I As Integer = LST.SelectedIndex
        If I >= 0 Then
            Try
                UpdateLoadingPattern(WLS.LoadingPatterns(I))
            Catch ex As Exception

            End Try
        End If
    End Sub


    ''' <summary>
    ''' Runs only after TXT_L1_Validating passed. It clears the error marker and stores the text
    ''' into the pattern selected in LST.
    ''' </summary>
    Private Sub TXT_L1_Validated(sender As Object, e As EventArgs) Handles TXT_L1.Validated
        ErrorProvider1.SetError(sender, "")
        Dim TXT As String = sender.text
        Dim LSTindex As Integer = LST.SelectedIndex
        WLS.LoadingPatterns(LSTindex).L1 = sender.Text
    End Sub

    ''' <summary>
    ''' ValidatePositiveNumber throws on bad input. Cancelling keeps focus in the box, and the
    ''' message is shown beside it.
    ''' </summary>
    Private Sub TXT_L1_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
        Handles TXT_L1.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception

            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)

        End Try
    End Sub

    Private Sub TXT_L2_Validated(sender As Object, e As EventArgs) Handles TXT_L2.Validated
        ErrorProvider1.SetError(sender, "")
        Dim TXT As String = sender.text
        Dim LSTindex As Integer = LST.SelectedIndex
        WLS.LoadingPatterns(LSTindex).L2 = sender.Text
    End Sub

    Private Sub TXT_L2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
        Handles TXT_L2.Validating
        Try
            ValidatePositiveNumber(sender)
        Catch ex As Exception

            e.Cancel = True
            Me.ErrorProvider1.SetError(sender, ex.Message)

        End Try
    End Sub

    ''' <summary>
    ''' Stores the design-section index into the selected pattern. Errors, such as no pattern being
    ''' selected, are ignored.
    ''' </summary>
    Private Sub CBX_DS2_Validated(sender As Object, e As EventArgs) Handles CBX_DS2.Validated
        Dim LSTindex As Integer
        Try
            LSTindex = LST.SelectedIndex
            WLS.LoadingPatterns(LSTindex).DSindex = CBX_DS2.SelectedIndex
        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Stores the support index at -1 from the combo, so "No support selected" becomes -1. This
    ''' matches the +1 in UpdateLoadingPattern.
    ''' </summary>
    Private Sub CBX_SP2_Validated(sender As Object, e As EventArgs) Handles CBX_SP2.Validated
        Dim LSTindex As Integer
        Try
            LSTindex = LST.SelectedIndex
            WLS.LoadingPatterns(LSTindex).SPindex = CBX_SP2.SelectedIndex - 1
        Catch ex As Exception
        End Try
    End Sub

End Class
End Namespace
