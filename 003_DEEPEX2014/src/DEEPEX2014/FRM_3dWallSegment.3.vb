' Runs the form for editing one wall segment of a 3D project. It draws a preview of the chosen
' wall section and keeps grids for bracing levels, wall elements, area loads and cuts. It also
' opens dialogs that add wales and ground anchors to a bracing line. The segment being edited is
' held in WS0, and grid row indexes are used directly as indexes into its lists (BracingLines,
' SEGS, MyAreaLoads, Cuts), so each grid must list its items in the same order as the list behind
' it. The anchor commands first back up the project, then copy WS0's bracing lines into the
' project's segment at MyWPindex/MyWallSegIndx, and only then add anchors.
Imports DEEPEX2014.MOD_Draw2DPlan


Namespace DEEPEX2014


    Partial Public Class FRM_3dWallSegment
        Inherits System.Windows.Forms.Form

        Private Sub MyForm_Invalidate(sender As Object, e As InvalidateEventArgs) Handles PIC_WALL.Invalidated, Me.Invalidated

        End Sub


        ''' <summary>
        ''' Redraws the preview whenever the form or PIC_WALL paints. The argument e is never read,
        ''' so GetMyFocus can call this with Nothing. Any failure, such as indexing DesignSections
        ''' with -1 before a design section is selected, lands in the empty Catch and nothing is
        ''' drawn.
        ''' </summary>
        Private Sub MyForm_Paint(sender As Object, e As PaintEventArgs) Handles PIC_WALL.Paint, Me.Paint
            Try
                Dim wsIndx As Integer
                With Project3D

                    Dim DSindex As Integer = Me.CBX_DS.SelectedIndex
                    Dim WallIndx As Integer = Me.CBX_WI.SelectedIndex
                    'does the wallmember refers to the  DS
                    If CHK_DoNotLinkWallSection.Checked Then
                        ' When the wall section is unlinked, it is picked directly from its own
                        ' combo, and Math.Max turns "nothing selected" (-1) into the first wall
                        ' section.
                        wsIndx = Math.Max(Me.CBX_WallSectionIndex.SelectedIndex, 0)
                    Else
                        ' When linked, the selected design section maps the selected wall item to
                        ' an index in WallSections, and a negative result means there is nothing
                        ' to draw.
                        wsIndx = .DesignSections(DSindex).MyWallIndex(WallIndx)

                    End If
                    'RETURN IF I HAVE NOT SELECTED wallItem
                    If wsIndx < 0 Then Exit Try
                    ' Draws the resolved wall section into PIC_WALL using Winst.
                    DrawWallSectionTemp(.WallSections(wsIndx), PIC_WALL, Winst)
                End With
            Catch ex As Exception

            End Try

        End Sub



        ''' <summary>
        ''' Repeats the section lookup from the paint handler on load, resize and move so the
        ''' preview follows the new size of PIC_WALL. If the selection rule changes, both copies
        ''' have to change together.
        ''' </summary>
        Private Sub Form_Rezise(sender As Object, e As EventArgs) Handles Me.Resize, Me.Move, MyBase.Load
            Dim wsIndx As Integer
            Try

                With Project3D
                    Dim DSindex As Integer = Me.CBX_DS.SelectedIndex
                    Dim WallIndx As Integer = Me.CBX_WI.SelectedIndex

                    If CHK_DoNotLinkWallSection.Checked Then
                        wsIndx = Math.Max(Me.CBX_WallSectionIndex.SelectedIndex, 0)
                    Else
                        wsIndx = .DesignSections(DSindex).MyWallIndex(WallIndx)

                    End If

                    'RETURN IF I HAVE NOT SELECTED wallItem
                    If wsIndx < 0 Then Exit Try
                    DrawWallSectionTemp(.WallSections(wsIndx), PIC_WALL, Winst)
                End With
            Catch ex As Exception

            End Try

        End Sub

        ''' <summary>
        ''' Forces a redraw when the form is shown or gets focus. InvokePaint runs the paint
        ''' handlers at once, and the Refresh/Invalidate after the Try still runs if that call
        ''' throws.
        ''' </summary>
        Private Sub GetMyFocus(Sender As Object, e As EventArgs) Handles Me.Shown, Me.GotFocus
            Try
                Me.Invalidate()

                Me.InvokePaint(Me, Nothing)

            Catch ex As Exception

            End Try
            Me.Refresh()
            Me.Invalidate()

        End Sub
#Disable Warning IDE0060 ' Χρησιμοποιήστε την ορολογία '_'-designated στα ευαίσθητα σημεία
        ''' <summary>
        ''' Entering the form only marks it for repainting, and the redraw happens on the next paint
        ''' cycle.
        ''' </summary>
        Public Sub Me_Focused(sender As Object, e As System.EventArgs) Handles Me.Enter
#Enable Warning IDE0060 ' Χρησιμοποιήστε την ορολογία '_'-designated στα ευαίσθητα σημεία
            Try
                Me.Invalidate()
            Catch ex As Exception

            End Try
        End Sub

        ''' <summary>
        ''' A negative index (a cleared combo) skips the repaint. Otherwise the preview is redrawn
        ''' for the newly selected wall item.
        ''' </summary>
        Private Sub CBX_WI_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_WI.SelectedIndexChanged
            Dim index As Integer = CBX_WI.SelectedIndex

            If index < 0 Then Exit Sub
            Me.Invalidate()

        End Sub
#Disable Warning IDE0060 ' Χρησιμοποιήστε την ορολογία '_'-designated στα ευαίσθητα σημεία
        <CodeAnalysis.SuppressMessage("Microsoft.Globalization", "CA1304:SpecifyCultureInfo", MessageId:="Integer.ToString")>
        Public Sub Form_loading(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
#Enable Warning IDE0060 ' Χρησιμοποιήστε την ορολογία '_'-designated στα ευαίσθητα σημεία

            ' The flag is set on load and cleared in Form_VisibleChanged when the form is hidden,
            ' so it stays true only while the form is visible.
            VoiceOffForForm = True
        End Sub
#Disable Warning IDE0060 ' Χρησιμοποιήστε την ορολογία '_'-designated στα ευαίσθητα σημεία
        Public Sub Form_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
#Enable Warning IDE0060 ' Χρησιμοποιήστε την ορολογία '_'-designated στα ευαίσθητα σημεία
            ' Only hiding the form resets the flag, and becoming visible again leaves it
            ' unchanged.
            If Me.Visible = False Then VoiceOffForForm = False
        End Sub
#Disable Warning IDE0060 ' Χρησιμοποιήστε την ορολογία '_'-designated στα ευαίσθητα σημεία
        ''' <summary>
        ''' Resolves the wall section linked to the selected design section and wall item, then
        ''' builds FRM_3DWallItem. The tag passed to it is built from cacheWS.Tag, and the perimeter
        ''' and segment indexes are MyWPindex and MyWallSegIndx.
        ''' </summary>
        Private Sub BTNWallItems_Click(sender As Object, e As EventArgs) Handles BTNWallItems.Click
#Enable Warning IDE0060 ' Χρησιμοποιήστε την ορολογία '_'-designated στα ευαίσθητα σημεία

            Dim DSindex As Integer = Me.CBX_DS.SelectedIndex
            Dim WallIndx As Integer = Me.CBX_WI.SelectedIndex
            Dim WallSectionIndx As Integer

            With Project3D

                ' A negative MyWallIndex result here makes the WallSections lookup on the next
                ' line throw, and no handler catches it.
                WallSectionIndx = .DesignSections(DSindex).MyWallIndex(WallIndx)
                Dim WSid As Integer = Project3D.WallSections(WallSectionIndx).ID
                Dim Check As New FRM_3DWallItem("FROM_FORM " & cacheWS.Tag, MyWPindex, MyWallSegIndx)

            End With

        End Sub


#Disable Warning IDE0060 ' Χρησιμοποιήστε την ορολογία '_'-designated στα ευαίσθητα σημεία
        ''' <summary>
        ''' Rebuilds WS0's bracing lines from the project's design sections and then reloads the
        ''' bracing grid.
        ''' </summary>
        Private Sub BTN_GEN_FROM_DS_Click(sender As Object, e As EventArgs) Handles BTN_GEN_FROM_DS.Click
#Enable Warning IDE0060 ' Χρησιμοποιήστε την ορολογία '_'-designated στα ευαίσθητα σημεία

            Dim Project = Project3D

            ' The custom design-section choice is copied into WS0 only while the box is checked.
            ' When it is unchecked, WS0 keeps the DSindex and WallIndex it already had.
            WS0.UseCustomDS = Me.CHK_UseCustomDS.Checked
            If WS0.UseCustomDS Then
                WS0.DSindex = CBX_DS.SelectedIndex
                WS0.WallIndex = CBX_WI.SelectedIndex
            End If

            Dim DSIndex As Integer = WS0.GetDSindex(Project3D.WallPerimeters(MyWPindex))

            Dim WallIndex As Integer = WS0.ReturnWallSegmentWallSectionIndex(Project3D.WallPerimeters(MyWPindex), Project.DesignSections)

            ' Bracing lines are generated from the wall perimeter this segment belongs to,
            ' together with the project's design sections and node lists.
            WS0.SetBracingLinesFromDS(Project3D.WallPerimeters(MyWPindex), Project.DesignSections, Project3D.NODES, Project3D.NODES_VAR, Project)

            ' Reloads DGVB from WS0 so the grid rows match the new BracingLines order.
            UpdateBracingLevelFRM(WS0, DGVB)
        End Sub

        ''' <summary>
        ''' Adds a bracing line at height 0 and names it from the current row count, so a grid with
        ''' 3 rows gets "LEVEL 4". The grid is then reloaded from WS0.
        ''' </summary>
        Private Sub BTN_ADD_Click(sender As Object, e As EventArgs) Handles BTN_ADD.Click

            Dim HZ As Double = 0

            Dim newH As Integer = DGVB.Rows.Count

            Dim LevelTxt As String = "LEVEL " & newH + 1

            Call WS0.AddBracingLine(Project3D, HZ, LevelTxt, Project3D.NODES, Project3D.NODES_VAR)
            UpdateBracingLevelFRM(WS0, DGVB)
        End Sub
#Disable Warning IDE0060 ' Χρησιμοποιήστε την ορολογία '_'-designated στα ευαίσθητα σημεία
        ''' <summary>
        ''' Removes the matching bracing line before the grid drops the row. e.Cancel is never set,
        ''' so the grid row is deleted even when RemoveAt fails and the failure is ignored.
        ''' </summary>
        Private Sub DGVB_DeleteRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGVB.UserDeletingRow
#Enable Warning IDE0060 ' Χρησιμοποιήστε την ορολογία '_'-designated στα ευαίσθητα σημεία

            Dim iRow As Integer = e.Row.Index

            Try
                WS0.BracingLines.RemoveAt(iRow)

            Catch ex As Exception

            End Try


        End Sub
#Disable Warning IDE0060 ' Χρησιμοποιήστε την ορολογία '_'-designated στα ευαίσθητα σημεία
        ''' <summary>
        ''' Adds a wale segment on the selected bracing line. Nothing happens when no grid row is
        ''' current.
        ''' </summary>
        Private Sub BTN_AddWaler_Click(sender As Object, e As EventArgs) Handles BTN_AddWaler.Click
#Enable Warning IDE0060 ' Χρησιμοποιήστε την ορολογία '_'-designated στα ευαίσθητα σημεία


            Dim IndexRow As Integer = If(Me.DGVB.CurrentRow Is Nothing, -1, Me.DGVB.CurrentRow.Index)

            Dim MaxNumberOfStages As Integer = GEN3D_MaxNoOfStages(Project3D, False)


            If IndexRow >= 0 Then
                Project3D_Utilities.WaleSegmentToBracingLine.AddWaleSegmentToListOnBracingLine(Project3D, Project3D.WaleSegments, WS0.BracingLines(IndexRow), WS0, MyWPindex, MyWallSegIndx,
                                                                     MaxNumberOfStages, CurrentStg, 0)
                ' The new wale is taken to be the last item in WaleSegments, so its index is Count
                ' - 1. That index is kept in tempWS and handed to the wale dialog.
                Dim W As Integer = Project3D.WaleSegments.Count - 1

                tempWS.Add(W)

                Dim fr As FRM_3DWaleSegment = New FRM_3DWaleSegment(Project3D.WaleSegments(W), Project3D.WallPerimeters(MyWPindex), True, WS0.BracingLines, W)

                ' Updates the 3D FEM data with option 2 after the wale dialog.
                Project3D.update3DFEM(2)

            End If

        End Sub

#Disable Warning IDE0060 ' Χρησιμοποιήστε την ορολογία '_'-designated στα ευαίσθητα σημεία
        ''' <summary>
        ''' Adds a single ground anchor on the selected bracing line, using the value 5.0 for newH.
        ''' </summary>
        Private Sub BTN_AddGroundAnchor_Click(sender As Object, e As EventArgs) Handles BTN_AddGroundAnchor.Click
#Enable Warning IDE0060 ' Χρησιμοποιήστε την ορολογία '_'-designated στα ευαίσθητα σημεία


            Dim IndexRow As Integer = If(Me.DGVB.CurrentRow Is Nothing, -1, Me.DGVB.CurrentRow.Index)

            Dim MaxNumberOfStages As Integer = GEN3D_MaxNoOfStages(Project3D, False)


            If IndexRow >= 0 Then

                Dim newH = 5.0
                ' Backs up the project (code 37) before changing it.
                MyBackUp.BackUpProject(Project3D, 37, Nothing)
                ' Replaces the project segment's bracing lines with WS0's, so the line the anchor
                ' is attached to also exists in the project.
                Project3D.WallPerimeters(MyWPindex).SEGS(MyWallSegIndx).BracingLines.Clear()
                Project3D.WallPerimeters(MyWPindex).SEGS(MyWallSegIndx).BracingLines.AddRange(WS0.BracingLines)
                Project3D_Utilities.GroundAnchor.AddGroundAnchorOnBracingLine(Project3D.Anchors3D, WS0.BracingLines(IndexRow),
                                                                              newH, MaxNumberOfStages, CurrentStg, Project3D, "")


                ' The new anchor is taken to be the last item in Anchors3D, so FRM_3DAnchors opens
                ' at Count - 1.
                Dim W As Integer = Project3D.Anchors3D.Count

                Dim fr As FRM_3DAnchors = New FRM_3DAnchors(W - 1, Project3D.Anchors3D)

                ' The FEM data is updated with option 6 only when GetValues returns False.
                If fr.GetValues = False Then
                    Project3D.update3DFEM(6)
                End If

            End If

        End Sub

#Disable Warning IDE0060 ' Χρησιμοποιήστε την ορολογία '_'-designated στα ευαίσθητα σημεία
        ''' <summary>
        ''' Follows the same steps as the single-anchor button (backup, copy bracing lines, add,
        ''' open the last anchor) but adds a row of anchors on the wall items' bracing line of this
        ''' segment.
        ''' </summary>
        Private Sub BTN_AddGroundAnchorRow_Click(sender As Object, e As EventArgs) Handles BTN_AddGroundAnchorRow.Click
#Enable Warning IDE0060 ' Χρησιμοποιήστε την ορολογία '_'-designated στα ευαίσθητα σημεία


            Dim IndexRow As Integer = If(Me.DGVB.CurrentRow Is Nothing, -1, Me.DGVB.CurrentRow.Index)

            Dim MaxNumberOfStages As Integer = GEN3D_MaxNoOfStages(Project3D, False)


            If IndexRow >= 0 Then
                Dim newH = 5.0
                MyBackUp.BackUpProject(Project3D, 37, Nothing)
                Project3D.WallPerimeters(MyWPindex).SEGS(MyWallSegIndx).BracingLines.Clear()
                Project3D.WallPerimeters(MyWPindex).SEGS(MyWallSegIndx).BracingLines.AddRange(WS0.BracingLines)

                Project3D_Utilities.GroundAnchor.AddGroundAnchorRowOnWallItemsBracingLine(Project3D.Anchors3D,
                                                     WS0.BracingLines(IndexRow), Project3D.WallPerimeters(MyWPindex).SEGS(MyWallSegIndx), MyWPindex, MyWallSegIndx,
                                                    MaxNumberOfStages, CurrentStg, Project3D)

                Dim W As Integer = Project3D.Anchors3D.Count

                Dim fr As FRM_3DAnchors = New FRM_3DAnchors(W - 1, Project3D.Anchors3D)

                If fr.GetValues = False Then
                    Project3D.update3DFEM(6)
                End If

            End If


        End Sub

#Disable Warning IDE0060 ' Χρησιμοποιήστε την ορολογία '_'-designated στα ευαίσθητα σημεία
        ''' <summary>
        ''' Adds several anchors along the selected bracing line after asking the user for spacing,
        ''' start position and count. Cancelling the dialog exits before the backup, so the project
        ''' is left unchanged.
        ''' </summary>
        Private Sub BTN_GenMultAnchors_Click(sender As Object, e As EventArgs) Handles BTN_GenMultAnchors.Click
#Enable Warning IDE0060 ' Χρησιμοποιήστε την ορολογία '_'-designated στα ευαίσθητα σημεία


            Dim IndexRow As Integer = If(Me.DGVB.CurrentRow Is Nothing, -1, Me.DGVB.CurrentRow.Index)

            Dim MaxNumberOfStages As Integer = GEN3D_MaxNoOfStages(Project3D, False)

            If IndexRow >= 0 Then
                Dim Project = Project3D
                Dim dL = 7.0
                ' The default spacing is 7.0, or 2.0 when UnitSystem is above 1, and the first
                ' anchor sits at half the spacing (7.0 gives a start of 3.5).
                If Project3D.GeneralInfo.UnitSystem > 1 Then dL = 2.0
                Dim X0 As Double = dL / 2
                Dim L As Integer = -1

                ' A positive spacing returned from the design sections replaces the default. For
                ' example, 2.4 gives dL = 2.4 and X0 = 1.2, with X0 rounded to 3 decimals.
                Dim XAVNEW As Double = WS0.BracingLines(IndexRow).MatchTiebackSupportSpacingToDSatX(X0, Project.DesignSections)

                If XAVNEW > 0 Then
                    dL = XAVNEW
                    X0 = Math.Round(XAVNEW / 2, 3)
                End If

                ' L starts at -1 and is passed to the dialog with the proposed start and spacing.
                ' The values the user confirms then overwrite all three.
                Dim Fr As New FRM_3D_ANCHOR_ROW_ADD(L, X0, dL)

                If Not Fr.GetVals Then Exit Sub
                dL = Fr.HorSpace
                X0 = Fr.xStart
                L = Fr.nAnchor
                MyBackUp.BackUpProject(Project3D, 37, Nothing)

                ' Copies WS0's bracing lines into the project segment after the backup, as the
                ' other anchor commands do, so the new anchors attach to lines held by the
                ' project.
                Project3D.WallPerimeters(MyWPindex).SEGS(MyWallSegIndx).BracingLines.Clear()
                Project3D.WallPerimeters(MyWPindex).SEGS(MyWallSegIndx).BracingLines.AddRange(WS0.BracingLines)

                Project3D_Utilities.GroundAnchor.AddGroundAnchorRowOnBracingLine(Project3D.Anchors3D,
                                                     WS0.BracingLines(IndexRow), Project3D.WallPerimeters(MyWPindex).SEGS(MyWallSegIndx),
                                                   MyWPindex, MyWallSegIndx,
                                                     MaxNumberOfStages, CurrentStg, dL, L, X0, Project3D)


                ' Opens the anchor dialog on the last item of Anchors3D. The FEM update with
                ' option 6 runs only when GetValues returns False.
                Dim W As Integer = Project3D.Anchors3D.Count
                Dim FrAnchors As New FRM_3DAnchors(W - 1, Project3D.Anchors3D)

                If FrAnchors.GetValues = False Then
                    Project3D.update3DFEM(6)
                End If

            End If
        End Sub

#Disable Warning IDE0060 ' Χρησιμοποιήστε την ορολογία '_'-designated στα ευαίσθητα σημεία
        ''' <summary>
        ''' Shows panels by arching mode. Index 0 hides them all, and 1 or 2 show only
        ''' PAN_ARCH_WHERE. Index 3 adds the user panel and the corner panel, and index 4 adds the
        ''' user panel and the center panel.
        ''' </summary>
        Private Sub CBX_Arching_Mode_SelectedIndexChanged(sender As Object, e As EventArgs) Handles CBX_Arching_Mode.SelectedIndexChanged
#Enable Warning IDE0060 ' Χρησιμοποιήστε την ορολογία '_'-designated στα ευαίσθητα σημεία
            If CBX_Arching_Mode.SelectedIndex > 0 Then PAN_ARCH_WHERE.Visible = True Else PAN_ARCH_WHERE.Visible = False

            If CBX_Arching_Mode.SelectedIndex = 3 Or CBX_Arching_Mode.SelectedIndex = 4 Then
                PAN_Arch_UserAh.Visible = True
            Else
                PAN_Arch_UserAh.Visible = False
            End If

            If CBX_Arching_Mode.SelectedIndex = 3 Then
                PAN_ArchCenter.Visible = False
                PAN_ArchCorner.Visible = True
            ElseIf CBX_Arching_Mode.SelectedIndex = 4 Then
                PAN_ArchCenter.Visible = True
                PAN_ArchCorner.Visible = False

            Else
                PAN_ArchCenter.Visible = False
                PAN_ArchCorner.Visible = False
            End If


        End Sub

#Disable Warning IDE0060 ' Χρησιμοποιήστε την ορολογία '_'-designated στα ευαίσθητα σημεία
        Private Sub CHK_UseCustomDS_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseCustomDS.CheckedChanged
#Enable Warning IDE0060 ' Χρησιμοποιήστε την ορολογία '_'-designated στα ευαίσθητα σημεία

        End Sub

#Disable Warning IDE0060 ' Χρησιμοποιήστε την ορολογία '_'-designated στα ευαίσθητα σημεία
        ''' <summary>
        ''' Switches between the two ways of choosing the wall section. Checking the box shows
        ''' PAN_WALL_SECTION and hides PAN_DS, Panel3 and CHK_UseCustomDS, and unchecking it does
        ''' the reverse.
        ''' </summary>
        Private Sub CHK_DoNotLinkWallSection_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_DoNotLinkWallSection.CheckedChanged
#Enable Warning IDE0060 ' Χρησιμοποιήστε την ορολογία '_'-designated στα ευαίσθητα σημεία
            PAN_WALL_SECTION.Visible = CHK_DoNotLinkWallSection.Checked

            If PAN_WALL_SECTION.Visible Then
                PAN_DS.Visible = False
            Else
                PAN_DS.Visible = True
            End If

            Panel3.Visible = Not PAN_WALL_SECTION.Visible
            CHK_UseCustomDS.Visible = Panel3.Visible


        End Sub
#Disable Warning IDE0060 ' Χρησιμοποιήστε την ορολογία '_'-designated στα ευαίσθητα σημεία
        Private Sub CHK_UseUserElevations_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UseUserElevations.CheckedChanged
#Enable Warning IDE0060 ' Χρησιμοποιήστε την ορολογία '_'-designated στα ευαίσθητα σημεία
            ' The elevation group is visible exactly while user elevations are checked.
            GRB_ELEV.Visible = Me.CHK_UseUserElevations.Checked
        End Sub


#Disable Warning IDE0060 ' Χρησιμοποιήστε την ορολογία '_'-designated στα ευαίσθητα σημεία
        Private Sub CHK_UserInterface_CheckedChanged(sender As Object, e As EventArgs) Handles CHK_UserInterface.CheckedChanged
#Enable Warning IDE0060 ' Χρησιμοποιήστε την ορολογία '_'-designated στα ευαίσθητα σημεία
            ' The interface panel is visible exactly while the box is checked.
            PAN_INTERFACER.Visible = CHK_UserInterface.Checked
        End Sub

#Disable Warning IDE0060 ' Χρησιμοποιήστε την ορολογία '_'-designated στα ευαίσθητα σημεία
        ''' <summary>
        ''' Adds a wall element at the bottom of WS0 using the preferred height in TXT_PREFER_H.
        ''' CDbl throws if the text is not a number.
        ''' </summary>
        Private Sub BTN_ADD_WALL_ELEM_BOTTOM_Click(sender As Object, e As EventArgs) Handles BTN_ADD_WALL_ELEM_BOTTOM.Click
#Enable Warning IDE0060 ' Χρησιμοποιήστε την ορολογία '_'-designated στα ευαίσθητα σημεία
            Dim Hp As Double = CDbl(Me.TXT_PREFER_H.Text)
            Call WS0.AddWallElementToBOT(Project3D, MyWPindex, True, Hp, Project3D.StageNumber)
            DGV_ELEM.Rows.Add()
            ' Adds one grid row and fills it from the element in SEGS at that row's index (the
            ' last row), which keeps row i tied to SEGS(i).
            Dim iRow As Integer = DGV_ELEM.Rows.Count - 1
            UpdateWallElementRow(iRow, DGV_ELEM, WS0.SEGS(iRow))


        End Sub
#Disable Warning IDE0060 ' Χρησιμοποιήστε την ορολογία '_'-designated στα ευαίσθητα σημεία
        ''' <summary>
        ''' Adds a wall element at the top of WS0 with the same preferred height. The new last grid
        ''' row is then filled from SEGS at the same index.
        ''' </summary>
        Private Sub BTN_ADD_WALL_ELEM_TOP_Click(sender As Object, e As EventArgs) Handles BTN_ADD_WALL_ELEM_TOP.Click
#Enable Warning IDE0060 ' Χρησιμοποιήστε την ορολογία '_'-designated στα ευαίσθητα σημεία
            Dim Hp As Double = CDbl(Me.TXT_PREFER_H.Text)
            Call WS0.AddWallElementToTop(Project3D, MyWPindex, True, Hp, Project3D.StageNumber)
            DGV_ELEM.Rows.Add()
            Dim iRow As Integer = DGV_ELEM.Rows.Count - 1
            UpdateWallElementRow(iRow, DGV_ELEM, WS0.SEGS(iRow))
        End Sub
        ''' <summary>
        ''' Fills the wall-section column with a fixed first entry followed by every section name.
        ''' Item k+1 therefore stands for WallSections(k), and UpdateWallElementRow and the
        ''' validation handler both rely on that offset.
        ''' </summary>
        Private Sub UpdateWallSectionsCol_Elements()

            COL_WALLSEC.Items.Add("Use main wall segment")
            For Each W In Project3D.WallSections
                COL_WALLSEC.Items.Add(W.Name)
            Next
            ' Each call appends the length unit to the column headers again.
            COL_TOP.HeaderText = COL_TOP.HeaderText & " (" & Project3D.GeneralInfo.UnitL & ")"
            COL_BOT.HeaderText = COL_BOT.HeaderText & " (" & Project3D.GeneralInfo.UnitL & ")"
            ' When UnitSystem is above 1, the preferred element height is set to 3.5.
            If Project3D.GeneralInfo.UnitSystem > 1 Then TXT_PREFER_H.Text = 3.5
        End Sub
        ''' <summary>
        ''' Clears the grid and adds one row per element in SEGS, in list order, so row indexes
        ''' match SEGS indexes.
        ''' </summary>
        Private Sub UpdateWallElementDGV(ByRef D As DataGridView, ByRef w As WallSegment)

            D.Rows.Clear()
            Dim index As Integer = -1
            For Each o As WallElement3D In w.SEGS

                D.Rows.Add()
                index += 1
                UpdateWallElementRow(index, D, o)

            Next

        End Sub
        ''' <summary>
        ''' Writes one element into grid row i: name, top, bottom, wall-section choice and an Edit
        ''' button.
        ''' </summary>
        Friend Sub UpdateWallElementRow(ByRef i As Integer, ByRef D As DataGridView, ByRef o As WallElement3D)
            D.Item(0, i).Value = o.Name
            D.Item(1, i).Value = o.Top
            D.Item(2, i).Value = o.Bottom
            If o.UseMainWallSection Then
                D.Item(3, i).Value = COL_WALLSEC.Items(0)
            Else

                ' The element's section tag is turned into a WallSections index, and adding 1
                ' skips the fixed "Use main wall segment" entry at item 0.
                Dim iWS As Integer = Wall.ReturnIndexFromTag(Project3D.WallSections, o.WallSectionTag)
                D.Item(3, i).Value = COL_WALLSEC.Items(iWS + 1)
            End If
            D.Item(4, i).Value = "Edit"

        End Sub
        ''' <summary>
        ''' Writes each edited cell straight into WS0.SEGS before the grid accepts it. Any failure,
        ''' such as text that can't become a number in Top, sets Cancel and keeps the user in the
        ''' cell.
        ''' </summary>
        Private Sub DGV_ELEM_CELL_VALIDATING(sender As Object, e As DataGridViewCellValidatingEventArgs) Handles DGV_ELEM.CellValidating
            Dim iRow As Integer = e.RowIndex
            Try
                Select Case e.ColumnIndex
                    Case 0
                        Me.WS0.SEGS(iRow).Name = e.FormattedValue
                    Case 1
                        Me.WS0.SEGS(iRow).Top = e.FormattedValue
                    Case 2
                        Me.WS0.SEGS(iRow).Bottom = e.FormattedValue
                    Case 3
                        ' Item 0 of the column means "use the main wall section" and clears the
                        ' tag, and item k stores the tag of WallSections(k - 1). A value missing
                        ' from the list gives -1, which makes WallSections(-2) throw and cancels
                        ' the edit.
                        Dim index As Integer = COL_WALLSEC.Items.IndexOf(e.FormattedValue)
                        If index = 0 Then
                            Me.WS0.SEGS(iRow).UseMainWallSection = True
                            Me.WS0.SEGS(iRow).WallSectionTag = ""
                        Else
                            Me.WS0.SEGS(iRow).UseMainWallSection = False
                            Me.WS0.SEGS(iRow).WallSectionTag = Project3D.WallSections(index - 1).Tag
                        End If

                End Select
            Catch ex As Exception
                e.Cancel = True
            End Try


        End Sub

#Disable Warning IDE0060 ' Χρησιμοποιήστε την ορολογία '_'-designated στα ευαίσθητα σημεία
        ''' <summary>
        ''' Only clicks in column 4 (Edit) continue. A header click has RowIndex -1 and also
        ''' returns.
        ''' </summary>
        Private Sub DGV_ELEM_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_ELEM.CellContentClick
#Enable Warning IDE0060 ' Χρησιμοποιήστε την ορολογία '_'-designated στα ευαίσθητα σημεία
            Dim iCol As Integer = e.ColumnIndex
            Select Case iCol
                Case 4 'Edit

                Case Else
                    Exit Sub
            End Select
            Dim ROW As Integer = e.RowIndex
            If ROW < 0 Then Exit Sub
            Dim FRW As FRM_WallElement3D = New FRM_WallElement3D(WS0.SEGS(ROW), WS0)
            ' The grid row is refreshed only when the dialog confirms its values.
            If FRW.GetVals Then
                UpdateWallElementRow(ROW, DGV_ELEM, WS0.SEGS(ROW))
            End If



        End Sub
        ''' <summary>
        ''' Clears the area-load grid and adds one row per area load in order, so row i matches
        ''' MyAreaLoads(i).
        ''' </summary>
        Private Sub UpdateAreaLoadGroupGrid(ByRef W As WallSegment, ByRef D As DataGridView)
            D.Rows.Clear()
            If W.MyAreaLoads.Count = 0 Then Exit Sub
            For i = 0 To W.MyAreaLoads.Count - 1
                D.Rows.Add()

                UpdateAreaLoadGroupGridRow(W.MyAreaLoads(i).Load, D, i)

            Next
        End Sub
        Private Sub UpdateAreaLoadGroupGridRow(ByRef P As AreaLoad, ByRef D As DataGridView, ByRef iRow As Integer)
            ' A blank name is replaced in the load itself by "L" and the row index, so row 2
            ' becomes "L2".
            If P.Name = "" Then P.Name = "L" & iRow
            D.Item(0, iRow).Value = P.Name
            D.Item(1, iRow).Value = "Edit"
        End Sub
        ''' <summary>
        ''' Column 1 opens the area-load dialog for that row's load and copies the name back into
        ''' column 0 when confirmed. Errors, such as a click with RowIndex -1, are ignored.
        ''' </summary>
        Private Sub DGV_AreaLoads_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_AreaLoads.CellContentClick
            Dim iRow As Integer = e.RowIndex
            Select Case e.ColumnIndex
                Case 0

                Case 1
                    Try

                        Dim dlg As FRM_AreaLoad = New FRM_AreaLoad(WS0.MyAreaLoads(iRow).Load, CurrentStg, False, "", False)

                        If dlg.GetVals Then
                            Me.DGV_AreaLoads.Item(0, iRow).Value = Me.WS0.MyAreaLoads(iRow).Load.Name
                        End If
                    Catch ex As Exception

                    End Try

            End Select
        End Sub
#Disable Warning IDE0060 ' Χρησιμοποιήστε την ορολογία '_'-designated στα ευαίσθητα σημεία
        Private Sub DGV_AreaLoads_CellContentValidated(sender As Object, e As DataGridViewCellEventArgs) Handles DGV_AreaLoads.CellValidated
#Enable Warning IDE0060 ' Χρησιμοποιήστε την ορολογία '_'-designated στα ευαίσθητα σημεία
            Dim irow As Integer = e.RowIndex
            Dim iCol As Integer = e.ColumnIndex

            Select Case iCol
                Case 0
                    ' After a name cell passes validation, its text is stored as the name of the
                    ' load at the same index.
                    Me.WS0.MyAreaLoads(irow).Load.Name = CStr(Me.DGV_AreaLoads.Item(0, irow).Value)
            End Select
        End Sub
#Disable Warning IDE0060 ' Χρησιμοποιήστε την ορολογία '_'-designated στα ευαίσθητα σημεία
        ''' <summary>
        ''' Runs after the grid has removed the row and removes the load at the row index the event
        ''' reports. A negative index leaves the list as it is.
        ''' </summary>
        Private Sub DVG_AREALOADS_UserDeletedRow(sender As Object, e As DataGridViewRowEventArgs) Handles DGV_AreaLoads.UserDeletedRow
#Enable Warning IDE0060 ' Χρησιμοποιήστε την ορολογία '_'-designated στα ευαίσθητα σημεία

            Dim iRow As Integer = e.Row.Index

            If iRow < 0 Then Exit Sub

            Me.WS0.MyAreaLoads.RemoveAt(iRow)

        End Sub
#Disable Warning IDE0060 ' Χρησιμοποιήστε την ορολογία '_'-designated στα ευαίσθητα σημεία
        ''' <summary>
        ''' Runs before the grid removes the row and removes the load at that row's index from
        ''' MyAreaLoads. Errors are ignored and the row is still deleted.
        ''' </summary>
        Private Sub DVG_AREALOADS_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV_AreaLoads.UserDeletingRow
#Enable Warning IDE0060 ' Χρησιμοποιήστε την ορολογία '_'-designated στα ευαίσθητα σημεία
            Try

                Dim iRow As Integer = e.Row.Index
                Me.WS0.MyAreaLoads.RemoveAt(iRow)
            Catch ex As Exception

            End Try
            Me.Refresh()
        End Sub
#Disable Warning IDE0060 ' Χρησιμοποιήστε την ορολογία '_'-designated στα ευαίσθητα σημεία
        Private Sub BTN_ADD_AREALOAD_Click(sender As Object, e As EventArgs) Handles BTN_ADD_AREALOAD.Click
#Enable Warning IDE0060 ' Χρησιμοποιήστε την ορολογία '_'-designated στα ευαίσθητα σημεία
            ' A new area load is sized with the project's maximum number of stages and opened in
            ' the dialog for the current stage.
            Dim MaxNoOfHrizont As Integer = Project3D.MaxNumberOfStages

            Dim aL As WallAreaLoad3D = New WallAreaLoad3D()

            Dim S As Integer = CurrentStg

            aL.Load = New AreaLoad(MaxNoOfHrizont)


            Dim ds As FRM_AreaLoad = New FRM_AreaLoad(aL.Load, S, False, "", False)
            ' The load is added to WS0 and the grid rebuilt only when the dialog confirms. A
            ' cancelled load is dropped.
            If ds.GetVals Then


                WS0.MyAreaLoads.Add(aL)
                UpdateAreaLoadGroupGrid(WS0, Me.DGV_AreaLoads)

            End If


        End Sub
        ''' <summary>
        ''' Clears the cut grid and adds one row per cut in WS0.Cuts, in list order.
        ''' </summary>
        Private Sub UpdateCutGrid(ByRef D As DataGridView, ByRef w As WallSegment)
            D.Rows.Clear()
            Dim index As Integer = -1
            For Each o As MOD_Tunnels.SectionForExtraction In w.Cuts
                D.Rows.Add()
                index += 1
                UpdateCutGridRow(index, D, o)

            Next

        End Sub
        ''this can de used for the active item in 2d grid
        Private Sub UpdateCutGridRow(ByRef iR As Integer, ByRef D As DataGridView, ByRef o As MOD_Tunnels.SectionForExtraction)
            ' Shows the cut's name and, in column 1, "1" or "0" depending on whether its outer
            ' boundary is active at the current stage.
            D.Item(0, iR).Value = o.Name
            Dim IsActive As Boolean = o.outer.ReturnItemStageCondition(CurrentStg).ReturnIsActiveState(False)

            If IsActive Then
                D.Item(1, iR).Value = "1"
            Else
                D.Item(1, iR).Value = "0"
            End If
            D.Item(2, iR).Value = "Edit"

        End Sub

#Disable Warning IDE0060 ' Χρησιμοποιήστε την ορολογία '_'-designated στα ευαίσθητα σημεία
        Private Sub DVG_CUTS_UserDeletingRow(sender As Object, e As DataGridViewRowCancelEventArgs) Handles DGV_CUTS.UserDeletingRow
#Enable Warning IDE0060 ' Χρησιμοποιήστε την ορολογία '_'-designated στα ευαίσθητα σημεία
            Try
                ' Uses the deleted row as the index into WS0.Cuts. This relies on the grid rows
                ' matching the cut order.
                Dim iRow As Integer = e.Row.Index
                ' Errors from RemoveAt are ignored and e.Cancel is never set, so the grid row is
                ' deleted either way. The form is then refreshed.
                WS0.Cuts.RemoveAt(iRow)
            Catch ex As Exception

            End Try
            Me.Refresh()
        End Sub


    End Class
End Namespace
