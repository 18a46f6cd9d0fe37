' A modal dialog that edits one wall segment of a wall perimeter in the global Project3D model.
' The editing constructor fills the controls from the segment and fills WS0 from it, then blocks
' in ShowDialog. BTNOk sets GetVals and hides the form, so once ShowDialog returns the constructor
' writes the controls and WS0's lists back into the real segment, can spread options to sibling
' segments, and rebuilds the model. Cancel leaves the segment untouched and removes the entries
' listed in tempWS from Project3D.WaleSegments. The other constructor only builds the controls and
' registers them with an XML node.
Imports System.Windows.Forms
Imports System.Xml
Imports DeepEx2014
Imports DeepExLink

Namespace DEEPEX2014
Partial Public Class FRM_3dWallSegment
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Working copy of the segment. The bracing-line editor works on its bracing lines, and
    ''' GetMyForm reads bracing lines, wall elements, area loads, cuts and FEM connections back from
    ''' it.
    ''' </summary>
    Dim WS0 As New WallSegment(" ")
    ''' <summary>
    ''' Indices into Project3D.WaleSegments that the cancel path removes.
    ''' </summary>
    Dim tempWS As New List(Of Int32)
    ''' <summary>
    ''' Position holder for the preview; DrawWallSectionTemp sets its X and Y before drawing.
    ''' </summary>
    Dim Winst As New WallInstance
    ''' <summary>
    ''' Builds and localizes the controls, then hands the form and node to AddControlFormToXml
    ''' without showing the dialog.
    ''' </summary>
    Sub New(ByRef xDoc As XmlDocument, ByRef node As XmlElement)
        InitializeComponent()
        InitFormLocale()
        AddControlFormToXml(Me, xDoc, node)
    End Sub
    ''' <summary>
    ''' The lists must be filled before UpdateMyForm sets SelectedIndex values. Setting an index on
    ''' an empty combo throws, and UpdateMyForm's On Error Resume Next would silently skip that
    ''' assignment.
    ''' </summary>
    Friend Sub New(ByRef WS As WallSegment, ByRef WP_Index As Int32, ByRef WallSegIndx As Int32, ByRef MyN As Int32)
        MyBase.New
        InitializeComponent()
        InitFormLocale()
        Update_DS_List(Project3D.DesignSections)
        UpdateWallSectionsCol_Elements()
        MyIMG = New Bitmap(PIC_WALL.Width, PIC_WALL.Height)
        CurrentStg = MyN
        UpdateMyForm(WS, Project3D.WallPerimeters(WP_Index))
        cacheWS = WS
        MyWPindex = WP_Index
        MyWallSegIndx = WallSegIndx
        Dim xWP As Int32
        Try
            Dim XDs As Int32 = CBX_DS.SelectedIndex
            Dim XWi As Int32 = CBX_WI.SelectedIndex
            Dim xSec As Int32
            ' An unlinked segment's section index is clamped to the WallSections bounds. With 5
            ' sections (upper bound 4), 7 becomes 4 and -1 becomes 0. A linked segment instead
            ' maps the selected design section and wall to a section. Any failure here, such as an
            ' unselected combo giving -1, is swallowed and the preview is not drawn.
            If WS.DoNotLinkToDesignSection Then
                WS.WallSectionIndex = Math.Max(WS.WallSectionIndex, 0)
                WS.WallSectionIndex = Math.Min(WS.WallSectionIndex, Project3D.WallSections.GetUpperBound(0))

                xSec = WS.WallSectionIndex
            Else
                xSec = Project3D.DesignSections(XDs).MyWallIndex(XWi)
            End If
            If xWP >= 0 Then
                DrawWallSectionTemp(Project3D.WallSections(xSec), PIC_WALL, Winst)
            End If
        Catch ex As Exception

        End Try
        ' Records how many 3D anchors existed before editing.
        tempInitCountAnch3d = Project3D.Anchors3D.Count
        ' The DGVB rows are filled from WS.BracingLines, but COL_EDIT_PRESSED indexes
        ' WS0.BracingLines with the same row number. WS0 must therefore carry the segment's data
        ' before the dialog opens.
        WS.Copy(WS0, False, " ", Project3D, True)
        Try
            ' An exception here leaves the checkbox in its designer state.
            CHK_IsActive.Checked = WS.StageManager.IsActive(CurrentStg)
        Catch ex As Exception
        End Try
        ' Resets to option 0 on every open. Unless the user picks another option, the case-0
        ' retagging below runs on OK.
        CBX_TopoElevations.SelectedIndex = 0
        ' Blocks until BTNOk or BTNCancel hides the form; GetVals tells the two apart.
        ShowDialog()

        If GetVals Then
            GetMyForm(WS, Project3D.WallPerimeters(WP_Index))
            WS.StageManager.SetActiveOnStage(CurrentStg, CHK_IsActive.Checked)

            ' Every segment of the perimeter, WS included, gets the chosen FEM approach and
            ' lagging flag.
            If CHK_FEM_APPROACH_TO_ALL.Checked Then
                For Each WPi As WallSegment In Project3D.WallPerimeters(WP_Index).SEGS
                    WPi.FEM_MODEL_APPROACH = CBX_FEM_MODEL_APPROACH.SelectedIndex
                    WPi.IgnoreLagging = CHK_IgnoreLagging.Checked
                Next
            End If

            ' Each segment receives clones of WS's connections. These already carry the start and
            ' end TYPE values that GetMyForm took from the combos.
            If CHK_Connect_ApplyToALL.Checked Then
                For Each WPi As WallSegment In Project3D.WallPerimeters(WP_Index).SEGS
                    WPi.FEMConnectEND = WS.FEMConnectEND.clone
                    WPi.FEMConnectStart = WS.FEMConnectStart.clone
                Next
            End If


            ' Runs after GetMyForm has replaced the bracing lines with WS0's, so anchor
            ' coordinates follow the edited lines.
            Project3D.WallPerimeters(WP_Index).SEGS(WallSegIndx).SetAnchorCoordinatesFromBracingLines(Project3D)

            Project3D.UpdateWallPerimetersInModel()
            Project3D.UpdateSupportsInModel(False)
            ' Only runs when the edited segment is linked to a design section. It sets the z
            ' dimension of each item in a single-section SegmentDx to the design wall length. For
            ' example, a wall length L of 12 gives every item z = 12. Segments that have wall
            ' elements are skipped.
            If CHK_RefreshWallLengths.Checked Then
                If Project3D.WallPerimeters(WP_Index).SEGS(WallSegIndx).DoNotLinkToDesignSection = False Then
                    If CHK_ApplyToAllWallSegs.Checked Then
                        For ii = 0 To Project3D.WallPerimeters(WP_Index).SEGS.Count - 1
                            If Not Project3D.WallPerimeters(WP_Index).SEGS(ii).DoNotLinkToDesignSection Then
                                If Project3D.WallPerimeters(WP_Index).SEGS(ii).SEGS.Count = 0 Then
                                    Dim design_Section_wall_length = Project3D.DesignSections(Project3D.WallPerimeters(WP_Index).SEGS(ii).DSindex).MyWall(Project3D.WallPerimeters(WP_Index).SEGS(ii).WallIndex).L
                                    Dim lastSegmentLeft As SegmentDx = Project3D.WallPerimeters(WP_Index).SEGS(ii).GetSegmentDx(Project3D)
                                    If lastSegmentLeft IsNot Nothing AndAlso lastSegmentLeft.useSingleSection Then
                                        If lastSegmentLeft.ItemList IsNot Nothing Then
                                            For Each itemDx As WallItemDx In lastSegmentLeft.ItemList
                                                itemDx.Dimension.z = design_Section_wall_length
                                            Next
                                        End If
                                    End If

                                End If
                            End If
                        Next
                    Else
                        If Project3D.WallPerimeters(WP_Index).SEGS(WallSegIndx).SEGS.Count = 0 Then
                            Dim design_Section_wall_length = Project3D.DesignSections(Project3D.WallPerimeters(WP_Index).SEGS(WallSegIndx).DSindex).MyWall(Project3D.WallPerimeters(WP_Index).SEGS(WallSegIndx).WallIndex).L
                            Dim lastSegmentLeft As SegmentDx = Project3D.WallPerimeters(WP_Index).SEGS(WallSegIndx).GetSegmentDx(Project3D)
                            If lastSegmentLeft IsNot Nothing AndAlso lastSegmentLeft.useSingleSection Then
                                If lastSegmentLeft.ItemList IsNot Nothing Then
                                    For Each itemDx As WallItemDx In lastSegmentLeft.ItemList
                                        itemDx.Dimension.z = design_Section_wall_length
                                    Next
                                End If

                            End If
                        End If

                    End If

                    ' Pushes the changed item lengths into the model a second time, after the
                    ' earlier update.
                    Project3D.UpdateWallPerimetersInModel()
                End If

            End If
            'Any more options <><><><><><><><><><><><><><><><><><><><><>
            Try
                ' Option 1 adjusts this segment's elevations to the topography and option 2
                ' adjusts the whole perimeter. Exceptions are swallowed, so a failure part way
                ' leaves the earlier changes in place.
                Select Case CBX_TopoElevations.SelectedIndex
                    Case 0
                        Dim lastSegmentLeft As SegmentDx = Project3D.WallPerimeters(WP_Index).SEGS(WallSegIndx).GetSegmentDx(Project3D)
                        ' Applies only to an unlinked segment whose SegmentDx uses a single
                        ' section.
                        If lastSegmentLeft IsNot Nothing AndAlso CHK_DoNotLinkWallSection.Checked AndAlso lastSegmentLeft.useSingleSection Then
                            If lastSegmentLeft.ItemList IsNot Nothing Then
                                Dim MyTag = Project3D.WallPerimeters(WP_Index).SEGS(WallSegIndx).WallSectionTag
                                For Each itemDx As WallItemDx In lastSegmentLeft.ItemList
                                    ' WallSectionTag was set in GetMyForm from
                                    ' WallSections(WallSectionIndex). Its index is looked up again
                                    ' and the item's tag is taken from the global database section
                                    ' at that index.
                                    Dim xSecSelected = Wall.ReturnIndexFromTag(Project3D.WallSections, Project3D.WallPerimeters(WP_Index).SEGS(WallSegIndx).WallSectionTag)
                                    itemDx.SectionTag = Project3D.DxLinkWrap.internalProject.GlobalProjectDB.GetWallSectionByIndex(xSecSelected).Tag
                                    ' Items without a positive length default to the segment's L1.
                                    ' For example, z = 0 with L1 = 15 gives z = 15.
                                    If itemDx.Dimension.z <= 0 Then itemDx.Dimension.z = Project3D.WallPerimeters(WP_Index).SEGS(WallSegIndx).L1
                                Next
                                Project3D.UpdateWallPerimetersInModel()
                            End If
                        End If
                    Case 1
                        Project3D_Deep.AdjustWallSegmentElevationsForTopo(Project3D.WallPerimeters(WP_Index).SEGS(WallSegIndx), Project3D)
                    Case 2
                        Project3D_Deep.AdjustWallPerimeterElevationsForTopo(Project3D.WallPerimeters(WP_Index), Project3D, False, False, 0)
                End Select
            Catch ex As Exception

            End Try
            ' The entity database reference is pointed at the project's global database before the
            ' FEM model is rebuilt.
            DeepExEntity.dbRef = Project3D.DxLinkWrap.internalProject.GlobalProjectDB
            DeepExEntity.dbRef = Project3D.DxLinkWrap.internalProject.GlobalProjectDB
            Project3D.update3DFEM(1)

        Else
            ' Removal runs from the last entry to the first. For ascending indices such as [3, 5],
            ' 5 is removed before 3, so the lower index still points at the intended item.
            If tempWS.Count > 0 Then
                xWP = tempWS(0)
                For i = tempWS.Count - 1 To 0 Step -1
                    Project3D.WaleSegments.RemoveAt(tempWS(i))
                Next
            End If
            DeepExEntity.dbRef = Project3D.DxLinkWrap.internalProject.GlobalProjectDB
        End If


    End Sub
    ''' <summary>
    ''' Localization failures are ignored so the form still opens with its designer text.
    ''' </summary>
    Private Sub InitFormLocale()
        Try
            MOD_Localization.InitFormLocale(Me)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' With On Error Resume Next, any assignment that throws is skipped and the rest still run.
    ''' Examples are an out-of-range SelectedIndex or a grid fill that fails.
    ''' </summary>
    Private Sub UpdateMyForm(ByRef W As WallSegment, ByRef WP As WallPerimeter)

        On Error Resume Next

        TXT_Name.Text = W.Name
        LAB_L1.Text = Project3D.GeneralInfo.UnitL
        LAB_L2.Text = LAB_L1.Text
        LAB_L5.Text = LAB_L1.Text
        LAB_L4.Text = LAB_L1.Text
        ' CBX_DS must be set before CBX_WI, because setting CBX_DS fires
        ' CBX_DS_SelectedIndexChanged, which refills CBX_WI.
        If W.UseCustomDS Then
            CBX_DS.SelectedIndex = W.DSindex
            CBX_WI.SelectedIndex = W.WallIndex
        Else
            CBX_DS.SelectedIndex = WP.DS_Index
            CBX_WI.SelectedIndex = WP.W_Index
        End If
        CHK_UseCustomDS.Checked = W.UseCustomDS
        UpdateBracingLevelFRM(W, DGVB)
        CBX_Arching_Mode.SelectedIndex = W.ArchMode
        CHK_ArchEnd.Checked = W.ConsiderArchOnEnd
        CHK_ArchStart.Checked = W.ConsiderArchOnStart
        TXT_ArchCenter.Text = W.ArchPercentAtCenter
        TXT_ArchCorner.Text = W.ArchPercentAtCorner
        TXT_Arch_aLbyH.Text = W.ArchUser_aByH
        CHK_LOADWORST.Checked = W.LinkedDSpassWorstLoad
        CHK_DoNotLinkWallSection.Checked = W.DoNotLinkToDesignSection
        CBX_WallSectionIndex.SelectedIndex = W.WallSectionIndex
        CHK_UseUserElevations.Checked = W.UseCustomElevationStart
        ' With no custom elevations and a start elevation of 0, the boxes show the Z of the start
        ' and end vertices from the node arrays instead of the stored values.
        If W.UseCustomElevationStart = False And W.StartElevation = 0 Then
            TXT_StartEL.Text = W.GetStartVertexDX(Project3D.NODES, Project3D.NODES_VAR).Z
            TXT_EndEL.Text = W.GetEndVertexDX(Project3D.NODES, Project3D.NODES_VAR).Z
        Else
            TXT_StartEL.Text = W.StartElevation
            TXT_EndEL.Text = W.EndElevation
        End If
        TXT_L1.Text = W.L1
        TXT_L2.Text = W.L2
        TXT_Rinter.Text = W.UserInterface
        CHK_UserInterface.Checked = W.OverrideInterface
        CBX_CON_StartFIX.SelectedIndex = W.ConnectionStartFixityType
        CBX_CON_EndFIX.SelectedIndex = W.ConnectionEndFixityType
        UpdateWallElementDGV(DGV_ELEM, W)
        UpdateAreaLoadGroupGrid(W, DGV_AreaLoads)
        UpdateCutGrid(DGV_CUTS, W)
        CBX_FEM_MODEL_APPROACH.SelectedIndex = W.FEM_MODEL_APPROACH
        CHK_IgnoreLagging.Checked = W.IgnoreLagging
    End Sub
    ''' <summary>
    ''' Column 0 holds the bracing line name. Column 1 holds the "Edit" cell that COL_EDIT_PRESSED
    ''' responds to. Row i matches BracingLines(i).
    ''' </summary>
    Private Sub UpdateBracingLevelFRM(ByRef W As WallSegment, ByRef D As DataGridView)
        D.Rows.Clear()
        If W.BracingLines.Count = 0 Then Exit Sub
        For i = 0 To W.BracingLines.Count - 1
            D.Rows.Add()
            D.Item(0, i).Value = W.BracingLines(i).Name
            D.Item(1, i).Value = "Edit"
        Next
    End Sub
    ''' <summary>
    ''' Before opening FRM_BracingLine3D on the clicked line, it syncs the current design-section
    ''' choice into WS0. A header click gives RowIndex -1, which fails the list lookup and is
    ''' swallowed by the Catch.
    ''' </summary>
    Private Sub COL_EDIT_PRESSED(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DGVB.CellMouseClick
        If e.ColumnIndex = 1 Then
            Try
                Dim xrow As Int32 = e.RowIndex
                WS0.UseCustomDS = CHK_UseCustomDS.Checked
                If WS0.UseCustomDS Then
                    WS0.DSindex = CBX_DS.SelectedIndex
                    WS0.WallIndex = CBX_WI.SelectedIndex
                End If
                Dim xDs = WS0.GetDSindex(Project3D.WallPerimeters(MyWPindex))
                Dim xsection = WS0.ReturnWallSegmentWallSectionIndex(Project3D.WallPerimeters(MyWPindex), Project3D.DesignSections)
                Dim BLfrm = New FRM_BracingLine3D(WS0.BracingLines(xrow), MyWallSegIndx, MyWPindex)
            Catch ex As Exception

            End Try
        End If
    End Sub
    ''' <summary>
    ''' On Error Resume Next means a text that cannot convert to a number skips only that
    ''' assignment, and the property keeps its old value. The bracing line list is refilled with the
    ''' objects in WS0's list.
    ''' </summary>
    Private Sub GetMyForm(ByRef W As WallSegment, ByRef WP As WallPerimeter)

        On Error Resume Next

        W.Name = TXT_Name.Text
        W.UseCustomDS = CHK_UseCustomDS.Checked
        W.BracingLines.Clear()
        W.BracingLines.AddRange(WS0.BracingLines)
        W.DoNotLinkToDesignSection = CHK_DoNotLinkWallSection.Checked
        W.UseCustomElevationStart = CHK_UseUserElevations.Checked
        If W.UseCustomDS Then
            W.DSindex = CBX_DS.SelectedIndex
            W.WallIndex = CBX_WI.SelectedIndex
        Else
            ' Without a custom design section, the choice is stored on the perimeter and copied to
            ' every non-custom segment. Choosing design section 2 and wall 1 sets DSindex = 2 and
            ' WallIndex = 1 on each of them.
            WP.DS_Index = CBX_DS.SelectedIndex
            WP.W_Index = CBX_WI.SelectedIndex
            For i = 0 To WP.SEGS.Count - 1
                If WP.SEGS(i).UseCustomDS = False Then
                    WP.SEGS(i).DSindex = WP.DS_Index
                    WP.SEGS(i).WallIndex = WP.W_Index
                End If
            Next
        End If
        GetArchOpts(W)
        ' CHK_ApplyToAllWallSegs spreads the arch options and CHK_APPLYALL spreads the worst-load
        ' flag. Both apply to every segment of the perimeter.
        If CHK_ApplyToAllWallSegs.Checked Then
            For Each WPi As WallSegment In WP.SEGS
                GetArchOpts(WPi)
            Next
        End If
        W.LinkedDSpassWorstLoad = CHK_LOADWORST.Checked
        If CHK_APPLYALL.Checked Then
            For Each WPi As WallSegment In WP.SEGS
                WPi.LinkedDSpassWorstLoad = CHK_LOADWORST.Checked
            Next
        End If
        W.WallSectionIndex = CBX_WallSectionIndex.SelectedIndex
        ' An unselected combo gives -1, which becomes 0 so the tag lookup stays in range.
        W.WallSectionIndex = Math.Max(W.WallSectionIndex, 0)
        W.WallSectionTag = Project3D.WallSections(W.WallSectionIndex).Tag
        W.StartElevation = TXT_StartEL.Text
        W.EndElevation = TXT_EndEL.Text
        W.L1 = TXT_L1.Text
        W.L2 = TXT_L2.Text
        W.UserInterface = TXT_Rinter.Text
        W.OverrideInterface = CHK_UserInterface.Checked
        ' Elements, area loads and cuts are rebuilt from WS0 through Clone and CloneList rather
        ' than being assigned as WS0's lists.
        W.SEGS.Clear()
        For Each SEGi As WallElement3D In WS0.SEGS
            W.SEGS.Add(SEGi.Clone(True))
        Next
        W.MyAreaLoads = WallAreaLoad3D.CloneList(WS0.MyAreaLoads)
        W.Cuts = SectionForExtraction.CloneList(WS0.Cuts)

        W.FEM_MODEL_APPROACH = CBX_FEM_MODEL_APPROACH.SelectedIndex
        W.FEMConnectEND = WS0.FEMConnectEND.clone
        W.FEMConnectStart = WS0.FEMConnectStart.clone
        ' The connection types from the combos overwrite the TYPE values that came with the
        ' clones.
        W.FEMConnectStart.TYPE = CBX_CON_StartFIX.SelectedIndex
        W.FEMConnectEND.TYPE = CBX_CON_EndFIX.SelectedIndex
        W.IgnoreLagging = CHK_IgnoreLagging.Checked
        ' Runs last, so with refresh on, design-section lengths replace the L1 and L2 typed in the
        ' boxes.
        UpdateWallLengthsFrom2D(W, WP)
    End Sub
    ''' <summary>
    ''' A design wall length L of 10 gives L1 = L2 = 10. Only linked segments with no wall elements
    ''' are changed, and nothing changes unless the edited segment itself is linked.
    ''' </summary>
    Private Sub UpdateWallLengthsFrom2D(ByRef w As WallSegment, ByRef WP As WallPerimeter)
        If w.DoNotLinkToDesignSection = False Then
            If CHK_RefreshWallLengths.Checked Then
                If CHK_ApplyToAllWallSegs.Checked Then
                    ' Sets L1 and L2 of every linked segment without wall elements from its
                    ' design section.
                    For Each WPi As WallSegment In WP.SEGS
                        If WPi.DoNotLinkToDesignSection = False AndAlso WPi.SEGS.Count = 0 Then
                            Dim wsecLen As Double = Project3D.DesignSections(WPi.DSindex).MyWall(WPi.WallIndex).L
                            WPi.L1 = wsecLen
                            WPi.L2 = wsecLen
                        End If
                    Next
                Else
                    If w.SEGS.Count = 0 Then
                        Dim wsecLen As Double = Project3D.DesignSections(w.DSindex).MyWall(w.WallIndex).L
                        w.L1 = wsecLen
                        w.L2 = wsecLen
                    End If
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' If a text fails to convert, the rest of this call is skipped. GetMyForm's error handler then
    ''' resumes after the calling statement, so that segment's remaining arch fields keep their old
    ''' values.
    ''' </summary>
    Private Sub GetArchOpts(ByRef W As WallSegment)
        W.ArchMode = CBX_Arching_Mode.SelectedIndex
        W.ConsiderArchOnStart = CHK_ArchStart.Checked
        W.ConsiderArchOnEnd = CHK_ArchEnd.Checked
        W.ArchPercentAtCenter = TXT_ArchCenter.Text
        W.ArchPercentAtCorner = TXT_ArchCorner.Text
        W.ArchUser_aByH = TXT_Arch_aLbyH.Text
    End Sub
    ''' <summary>
    ''' Hiding rather than closing lets ShowDialog return while the controls stay readable by
    ''' GetMyForm.
    ''' </summary>
    Private Sub BTNOk_Click(sender As Object, e As EventArgs) Handles BTNOk.Click
        GetVals = True
        Hide()
    End Sub
    ''' <summary>
    ''' Leaves GetVals as it was, so the constructor takes the cancel path.
    ''' </summary>
    Private Sub BTNCancel_Click(sender As Object, e As EventArgs) Handles BTNCancel.Click
        Hide()
    End Sub
    ''' <summary>
    ''' Names are added in array order, so a combo index equals the design-section index and the
    ''' WallSections index used elsewhere.
    ''' </summary>
    Private Sub Update_DS_List(ByRef DS() As DesignSection)
        CBX_DS.Items.Clear()
        For i = 0 To DS.GetUpperBound(0)
            CBX_DS.Items.Add(DS(i).Name)
        Next
        For Each W In Project3D.WallSections
            CBX_WallSectionIndex.Items.Add(W.Name)
        Next

    End Sub
    ''' <summary>
    ''' A cleared selection (-1) exits before CBX_WI is cleared. The loop runs from 0 to
    ''' GetNumberOfWalls inclusive, taking each name from Staging(i).MyWall.
    ''' </summary>
    Private Sub CBX_DS_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_DS.SelectedIndexChanged
        Dim xDs As Int32 = CBX_DS.SelectedIndex

        Try
            If xDs < 0 Then Exit Sub
            CBX_WI.Items.Clear()
            With Project3D
                For i = 0 To .DesignSections(xDs).GetNumberOfWalls
                    CBX_WI.Items.Add(.DesignSections(xDs).Staging(i).MyWall.Name)
                Next
            End With
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The view spans -1.5W to 2.5W across and ±1.25S vertically. The scale is the smaller of the
    ''' two fits: with W = 1, S = 2 and a 400x300 box, 400/4 = 100 and 300/5 = 60, so 60 is used.
    ''' The image is drawn through CreateGraphics, so a repaint of the box erases it.
    ''' </summary>
    Private Sub DrawWallSectionTemp(ByRef MyW As Wall, ByRef PIC_Draw As PictureBox, ByRef MyWi As WallInstance)

        Dim Gr As Graphics = PIC_Draw.CreateGraphics
        Dim GS As New GraphSetting
        Dim UserPen As New System.Drawing.Pen(Color.Black, 1)
        Dim PrjInfo As New ProjectInformation
        Dim XS As System.Drawing.Font = New System.Drawing.Font("Verdana", 7)
        Dim S As System.Drawing.Font = New System.Drawing.Font("Verdana", 9)
        Dim M As System.Drawing.Font = New System.Drawing.Font("Verdana", 11)
        Try
            PrjInfo.UnitSystem = Project3D.GeneralInfo.UnitSystem
            PrjInfo.Left = -MyW.W * 1.5
            PrjInfo.Right = MyW.W * 2.5
            PrjInfo.Top = MyW.S * 1.25
            PrjInfo.Bottom = -MyW.S * 1.25
            ' Ground beams widen the vertical span to at least ±1.25 of the sheet b times ConvDX.
            If MyW.WallType = _Wall_TYPE_.GroudBeam Then
                PrjInfo.Top = Math.Max(PrjInfo.Top, MyW.Sheet.b * 1.25 * Project3D.GeneralInfo.ConvDX)
                PrjInfo.Bottom = Math.Min(PrjInfo.Bottom, -MyW.Sheet.b * 1.25 * Project3D.GeneralInfo.ConvDX)
            End If
            Gr.Clear(PIC_Draw.BackColor)
            Dim xscale1, xscale2, xscale3 As Double

            xscale1 = PIC_Draw.Width / (PrjInfo.Right - PrjInfo.Left)
            xscale2 = PIC_Draw.Height / (PrjInfo.Top - PrjInfo.Bottom)
            If xscale2 < xscale1 Then xscale1 = xscale2
            Plan_Scales(GS, 0, 0, xscale1, PIC_Draw.Width, PIC_Draw.Height)
            xscale3 = xscale1 * Project3D.GeneralInfo.ConvDX
            MyWi.X = 0.0
            MyWi.Y = -10 * MyW.S
            ' xscale2 is reused here as the horizontal offset of the wall: half the width, or the
            ' full width for steel sheets.
            xscale2 = -0.5 * MyW.W
            If MyW.WallType = _Wall_TYPE_.SteelSheets Then
                xscale2 = -MyW.W
            End If

            DrawTopViewDeepEX.DrawPlan_WallALL(Gr, MyWi, MyW, GS, xscale1, xscale3, 0, 0, PIC_Draw.BackColor, PrjInfo, 0, xscale2, 0, 0, False, 0, 0, S, False, Nothing, False, Project3D)

        Catch ex As Exception

        Finally
            ' The Finally block disposes the graphics, pen and fonts even when drawing throws.
            Gr.Dispose()
            UserPen.Dispose()
            XS.Dispose()
            S.Dispose()
            M.Dispose()
        End Try

    End Sub


End Class
End Namespace
