' Handles menu and mouse actions for a drawing control. It copies menu captions to the
' From/Before/All submenu items and moves or deletes the selected line in a design section. It
' also finds the slope slice under the mouse, fills temporary sliding surfaces, opens statistics
' graphs for a selected wall, and moves graph boxes tied to topo points or sensors. The handlers
' share form-level selection state: CurrentItemType and CurrentItemIndex pick the item, and
' nSectionCur picks the section. GetMyDSparent maps that section to the one whose lists are
' edited. After an edit, most handlers re-run the link checks and invalidate the control so linked
' sections and the drawing stay current.
#Region "Imports"

Imports System.Math
Imports DEEPEX2014.MOD_Groundwater
Imports DEEPEX2014.MOD_SoilProperties
Imports DeepExCloud
Imports DeepExLinkCsharp
Imports DevExpress.Utils.Drawing
Imports System.Text.Json
Imports DEEPEX2014.DeepCommandManager
Imports DeepExCloud.APIC

#End Region

#Region "Test class"
Namespace DEEPEX2014
#End Region

Partial Public Class FormMainNew
    Inherits UserControl

#Region "Temporary"
    ''' <summary>
    ''' Gives each From/Before/All variant the caption of its base Activate or Deactivate item, so
    ''' the submenus show the same words in whatever language the base items hold. It must run after
    ''' the base items get their text, or the variants keep their old captions.
    ''' </summary>
    Private Sub PassLanguageToMenus()
        Gen_FromAct.Text = Gen_Act.Text
        Gen_FromDeact.Text = Gen_Deact.Text
        Gen_BeforeAct.Text = Gen_Act.Text
        Gen_BeforeDeact.Text = Gen_Deact.Text
        Gen_AllAct.Text = Gen_Act.Text
        Gen_AllDeact.Text = Gen_Deact.Text

        SUR_FromActivate.Text = SUR_Activate.Text
        SUR_FromDeactivate.Text = SUR_Deactivate.Text
        SUR_BeforeActivate.Text = SUR_Activate.Text
        SUR_BeforeDeactivate.Text = SUR_Deactivate.Text
        SUR_AllActivate.Text = SUR_Activate.Text
        SUR_AllDeactivate.Text = SUR_Deactivate.Text

        ActivateFromStage.Text = ActivateSupport.Text
        DeactivateFromStage.Text = DeactivateSupport.Text
        ActivateBeforeStage.Text = ActivateSupport.Text
        DeactivateBeforeStage.Text = DeactivateSupport.Text
        ActivateAllStages.Text = ActivateSupport.Text
        DeactivateAllStages.Text = DeactivateSupport.Text

        LineL_AllAct.Text = LineL_Act.Text
        LineL_AllDeact.Text = LineL_Deact.Text
        LineL_beforeAct.Text = LineL_Act.Text
        LineL_beforeDeact.Text = LineL_Deact.Text
        LineL_fromAct.Text = LineL_Act.Text
        LineL_fromDeact.Text = LineL_Deact.Text

        Foot_AllActivate.Text = Foot_Activate.Text
        Foot_AllDeactivate.Text = Foot_Deactivate.Text
        Foot_FromActivate.Text = Foot_Activate.Text
        Foot_FromDeactivate.Text = Foot_Deactivate.Text
        Foot_BeforeActivate.Text = Foot_Activate.Text
        Foot_BeforeDeactivate.Text = Foot_Deactivate.Text
    End Sub
#End Region

#Region "GeneralAppearance"

    ''' <summary>
    ''' Shared by three menu clicks, it reads the sender's Tag late-bound and turns it into an
    ''' Integer with CInt. A Tag that cannot be read as a number makes CInt throw.
    ''' </summary>
    Public Function CNTM_LayerLines_ActLostFocus(sender As System.Object, e As System.EventArgs) As Integer Handles Layer_SendBack.Click, Layer_BringFront.Click, Layer_Delete.Click
        Dim layerLineLayer As String = sender.tag
        CNTM_LayerLines_ActLostFocus = CInt(layerLineLayer)
    End Function

#Region "Layer"

    ''' <summary>
    ''' Moves the selected line one place toward the end of its list (index + 1). When the item is
    ''' already last, the clamp below makes newIndex equal oldIndex and nothing changes. For
    ''' example, with 3 layer lines index 0 goes to 1, while index 2 clamps back to 2.
    ''' </summary>
    Sub Layer_BringFrontClick(sender As Object, e As EventArgs) Handles Layer_BringFront.Click
        ' A runtime error anywhere below, such as a missing list or a bad index, jumps to Canceled
        ' and ends the handler quietly. Any change made before the error stays in place.
        On Error GoTo Canceled
        Dim DS = Project3D
        ' The lists are edited in the parent section from GetMyDSparent, while the stage number
        ' comes from the current section nSectionCur.
        Dim nDES = MOD_DesignSections.GetMyDSparent(DS.DesignSections, nSectionCur)
        Dim nST As Integer = DS.DesignSections(nSectionCur).StageCur
        Dim oldIndex, newIndex As Integer
        oldIndex = CurrentItemIndex : newIndex = oldIndex + 1
        ' Clamps newIndex to the last valid index of the list that matches the selection type. For
        ' other types newIndex stays oldIndex + 1, so the block below is entered but no branch
        ' moves anything.
        If CurrentItemType = SEL_ITEM_PRESCRIBED Then newIndex = min(newIndex, DS.DesignSections(nDES).LayerLines.Count - 1)
        If CurrentItemType = SEL_ITEM_HEELBLOCK Then newIndex = min(newIndex, DS.DesignSections(nDES).Staging(0).S(nST).CustomSlopeSurface.Count - 1)
        If CurrentItemType = SEL_ITEM_LEFTSURFACE Then newIndex = min(newIndex, DS.DesignSections(nDES).PorePressureLines.Count - 1)

        If newIndex > oldIndex Then
            ' The move branches test the literal type codes 10, 11 and 12.
            If CurrentItemType = 10 Then
                ' Backs up the project, passing the sections linked to nDES, before the list order
                ' changes.
                MyBackUp.BackUpProject(Project3D, 1, DS.DesignSections(nDES).ListOfLinkedDS(DS.DesignSections, nDES))

                ' MoveWithinArray is called on the item at newIndex, with the whole list and both
                ' indexes passed in.
                DS.DesignSections(nDES).LayerLines(newIndex).MoveWithinArray(DS.DesignSections(nDES).LayerLines, oldIndex, newIndex)
            End If
            If CurrentItemType = 11 Then
                MyBackUp.BackUpProject(Project3D, 1, DS.DesignSections(nDES).ListOfLinkedDS(DS.DesignSections, nDES))

                DS.DesignSections(nDES).Staging(0).S(nST).CustomSlopeSurface(newIndex).MoveWithinArray(DS.DesignSections(nDES).Staging(0).S(nST).CustomSlopeSurface, oldIndex, newIndex)
            End If
            If CurrentItemType = 12 Then
                MyBackUp.BackUpProject(Project3D, 1, DS.DesignSections(nDES).ListOfLinkedDS(DS.DesignSections, nDES))

                DS.DesignSections(nDES).PorePressureLines(newIndex).MoveWithinArray(DS.DesignSections(nDES).PorePressureLines, oldIndex, newIndex)
            End If

            ' Re-checks the links from nDES after the reorder, then invalidates both this control
            ' and its parent form so the new order is drawn.
            ExamineAllLinks(nDES, DS.DesignSections)

            Me.Invalidate() : Me.ParentForm.Invalidate()
        End If
Canceled:
    End Sub
    ''' <summary>
    ''' Moves the selected line one place toward the start of its list (index − 1). Max stops it at
    ''' 0, so an item already first gives newIndex = oldIndex = 0 and nothing happens; index 3 goes
    ''' to 2.
    ''' </summary>
    Sub Layer_SendBackClick(sender As Object, e As EventArgs) Handles Layer_SendBack.Click
        On Error GoTo Canceled
        Dim DS = Project3D
        Dim nST As Integer = DS.DesignSections(nSectionCur).StageCur
        Dim nDES = MOD_DesignSections.GetMyDSparent(DS.DesignSections, nSectionCur)
        Dim oldIndex, newIndex As Integer
        oldIndex = CurrentItemIndex : newIndex = oldIndex - 1
        newIndex = max(newIndex, 0)

        'Check if newIndex is >=0
        If newIndex < oldIndex Then
            ' Only types 10, 11 and 12 move anything. The other listed types, and any unlisted
            ' type, make no move, but the links are still re-examined and the view redrawn.
            Select Case CurrentItemType
                Case 10
                    ' Takes the same backup as the bring-front path before the order changes.
                    MyBackUp.BackUpProject(Project3D, 1, DS.DesignSections(nDES).ListOfLinkedDS(DS.DesignSections, nDES))

                    DS.DesignSections(nDES).LayerLines(newIndex).MoveWithinArray(DS.DesignSections(nDES).LayerLines, oldIndex, newIndex)
                Case 11
                    MyBackUp.BackUpProject(Project3D, 1, DS.DesignSections(nDES).ListOfLinkedDS(DS.DesignSections, nDES))

                    DS.DesignSections(nDES).Staging(0).S(nST).CustomSlopeSurface(newIndex).MoveWithinArray(DS.DesignSections(nDES).Staging(0).S(nST).CustomSlopeSurface, oldIndex, newIndex)
                Case 12
                    MyBackUp.BackUpProject(Project3D, 1, DS.DesignSections(nDES).ListOfLinkedDS(DS.DesignSections, nDES))

                    DS.DesignSections(nDES).PorePressureLines(newIndex).MoveWithinArray(DS.DesignSections(nDES).PorePressureLines, oldIndex, newIndex)
                Case 18, 19, 22
                Case 20
                Case 21
            End Select

            ExamineAllLinks(nDES, DS.DesignSections)
            Me.Invalidate() : Me.ParentForm.Invalidate()
        End If
Canceled:
    End Sub
    ''' <summary>
    ''' Removes the selected item in the parent section. Each If is tested on its own, so only the
    ''' branch matching CurrentItemType acts. Errors jump to Canceled like the move handlers.
    ''' </summary>
    Sub Layer_DeleteClick(sender As Object, e As EventArgs) Handles Layer_Delete.Click
        On Error GoTo Canceled
        Dim DS = Project3D
        Dim nST As Integer = DS.DesignSections(nSectionCur).StageCur
        ' A fresh SurfaceLine is created only to call DeleteFromArray. The list and index decide
        ' what is removed.
        Dim myLayer As New SurfaceLine
        Dim layerIndex As Integer
        Dim nDES As Integer = MOD_DesignSections.GetMyDSparent(DS.DesignSections, nSectionCur)
        layerIndex = CurrentItemIndex

        If CurrentItemType = SEL_ITEM_PRESCRIBED Then
            myLayer.DeleteFromArray(DS.DesignSections(nDES).LayerLines, layerIndex)
            ' If the layer line list is left as Nothing after the delete, custom line mode is
            ' turned off.
            If DS.DesignSections(nDES).LayerLines Is Nothing Then
                DS.DesignSections(nDES).UseCustomLineMode = False
            End If
            ExamineAllLinks(nDES, DS.DesignSections)

            Me.ParentForm.Invalidate()
        End If
        If CurrentItemType = SEL_ITEM_HEELBLOCK Then
            myLayer.DeleteFromArray(DS.DesignSections(nDES).Staging(0).S(nST).CustomSlopeSurface, layerIndex)
            ' When no custom slope surface is left for this stage, the user-surface flag is
            ' cleared on SlopeSR(0). It is also cleared on the stage assumption for nST, if
            ' GetObjectIndexFromStageNumber finds one (index >= 0).
            If DS.DesignSections(nDES).Staging(0).S(nST).CustomSlopeSurface Is Nothing Then
                DS.DesignSections(nDES).SlopeSR(0).UseUserSurface = False
                Dim indx As Integer = SlopeStabilityStageAssumptions.GetObjectIndexFromStageNumber(DS.DesignSections(nDES).SlopeStageAssumptions, nST)
                If indx >= 0 Then DS.DesignSections(nDES).SlopeStageAssumptions(indx).SlopeSR.UseUserSurface = False
            End If
            ExamineAllLinks(nDES, DS.DesignSections)
            Me.ParentForm.Invalidate()
        End If
        If CurrentItemType = SEL_ITEM_LEFTSURFACE Then
            myLayer.DeleteFromArray(DS.DesignSections(nDES).PorePressureLines, layerIndex)
            ExamineAllLinks(nDES, DS.DesignSections)
            Me.ParentForm.Invalidate()
        End If
        ' The auto-search start surface is not removed. It is replaced by an empty SurfaceLine,
        ' and then only the slope links are re-examined.
        If CurrentItemType = SEL_ITEM_AUTOSLOPE_STARTSURFACE Then
            DS.DesignSections(nDES).Staging(0).S(nST).SlopeAutoSearchStart = New SurfaceLine
            Project3D.ExamineAllLinksSlope(nDES)
            Me.ParentForm.Invalidate()
        End If
        ' FE section lines are removed with RemoveAt directly. This branch does no link check or
        ' redraw of its own.
        If CurrentItemType = SEL_ITEM_FE_SECTION Then
            DS.DesignSections(nDES).FEM_sectionLines.RemoveAt(layerIndex)
        End If
Canceled:
    End Sub

    ''' <summary>
    ''' Returns the index of the slope slice under the mouse, or -1. It searches only when both the
    ''' slope stability and the stage calculation are done, FE-section results are drawn and slice
    ''' results are shown. On a left double-click it opens the result dialog for that slice. When
    ''' the slice meets a wall and the user answers Yes, it returns -1 instead. Any exception ends
    ''' the search and returns whatever index was set up to that point.
    ''' </summary>
    Private Function DetectSlopeSliceTemp(ByRef DS As MOD_DesignSectionClass.DesignSection, ByVal nDES As Integer, ByRef iST As Integer, ByRef SelectedItemChanged As Boolean) As Integer
        Dim mySliceIndex As Integer = -1
        Try
            Dim MyString As String
            If DS.Staging(0).S(iST).SlopeStabIsCalculated And DS.Staging(0).S(iST).IsCalculated Then
                If DrawMyResults(SEL_ITEM_FE_SECTION) Or DrawMyResults(SEL_ITEM_FE_SECTION) Then
                    If Show_SliceResults Then
                        mySliceIndex = -1
                        ' Hit-tests the stage's slope surface at MouseCur; SelectedItemChanged is
                        ' passed through by reference.
                        mySliceIndex = DetectSlopeSurfacePixel(DS.Staging(0).S(iST).SlopeSur, MouseCur.X, MouseCur.Y, SelectedItemChanged)
                        If mySliceIndex >= 0 Then
                            MyString = "Slice: " & mySliceIndex.ToString
                            If MyString = "" Then MyString = " "
                            If UserDoubleClick And ButtonIsLeft Then

                                'do not open when wall intersects
                                If DS.Staging(0).S(iST).SlopeSur.Slices(mySliceIndex).WallIndex >= 0 And DS.Staging(0).S(iST).SlopeSur.Slices(mySliceIndex).WallIntersected = True Then
                                    MyString = "Slice coincides with wall. Would you like to edit the wall?"
                                    If MsgBox(MyString, MsgBoxStyle.YesNo, "Option: View slice or wall?") = MsgBoxResult.Yes Then
                                        mySliceIndex = -1
                                        Exit Try
                                    End If
                                Else
                                    MyString = "Slice: " & mySliceIndex.ToString
                                    If MyString = "" Then MyString = " "
                                End If

                                ' Opens the result diagram for this section, stage and slice as a
                                ' modal dialog. Afterwards the tree is flagged for refresh and
                                ' UserDoubleClick is cleared, so a later pass does not act on the
                                ' same double-click again.
                                Dim MyRDN As New FRM_ResultDiagram_new(30, nDES, iST, 0, mySliceIndex)
                                MyRDN.ShowDialog()
                                UpdateGenTreeNow = True
                                UserDoubleClick = False
                            End If

                            ' Leaves as soon as a slice is found, whether or not a dialog was
                            ' opened.
                            Exit Try
                        End If
                    End If
                End If
            End If
        Catch ex As Exception

        End Try
        Return mySliceIndex
    End Function

    ''' <summary>
    ''' Fills the tempSlopeSurface field from the surface passed in as Object, first with Copy and
    ''' then with CopySlices. The cast to SlidingSurface throws if C holds another type.
    ''' </summary>
    Public Sub SetTemporarySurfaceForAutoIteration(ByVal C As Object)
        Dim mySlidingSurface As New SlidingSurface
        Dim tempSlidingSurface As SlidingSurface = C
        mySlidingSurface.Copy(tempSlidingSurface, tempSlopeSurface)
        C = tempSlidingSurface
        tempSlidingSurface = C
        mySlidingSurface.CopySlices(tempSlidingSurface, tempSlopeSurface)
        C = tempSlidingSurface
    End Sub
    ''' <summary>
    ''' Stores the copy in slot indx and grows the list as needed. The loop adds only the missing
    ''' items: with 2 items (currentCount 1) and indx 3 it adds 2, giving 4; with an empty list
    ''' and indx 0 it adds 1.
    ''' </summary>
    Public Sub SetTemporarySurfaceForAutoIteration(ByVal C As Object, ByVal indx As Integer)
        Dim mySlidingSurface As New SlidingSurface
        ' currentCount is the last valid index, so an empty list gives -1.
        Dim currentCount As Integer = tempSlopeSurfaceList.Count - 1
        If currentCount < indx Then
            For ki = currentCount + 1 To indx
                tempSlopeSurfaceList.Add(New SlidingSurface)
            Next
        End If
        Dim tempSlidingSurface As SlidingSurface = C
        ' Slot indx exists at this point, so the surface data and then its slices are copied into
        ' it.
        mySlidingSurface.Copy(tempSlidingSurface, tempSlopeSurfaceList(indx))
        C = tempSlidingSurface
        tempSlidingSurface = C
        mySlidingSurface.CopySlices(tempSlidingSurface, tempSlopeSurfaceList(indx))
        C = tempSlidingSurface
    End Sub
    ''' <summary>
    ''' Replaces the list with a new empty one instead of clearing it, so any code still holding the
    ''' old list keeps its items.
    ''' </summary>
    Public Sub ClearTemporarySurfaceList()
        tempSlopeSurfaceList = New List(Of SlidingSurface)
    End Sub
#End Region

#End Region

#Region "Connect support to other wall"
    ''' <summary>
    ''' Both menu entries push the same named command; NameOf gives the string
    ''' "PushConnectSupportToOtherWall". Then ClickIs is set to 1.
    ''' </summary>
    Private Sub MNU_ConnectSupportToOtherWall_Click(sender As Object, e As EventArgs) Handles MNU_ConnectSupportToOtherWall.Click, MNU_connectToOtherWall2.Click

        PushButton(NameOf(CommandDict.PushConnectSupportToOtherWall), True)

        ClickIs = 1

    End Sub

#End Region

#Region "Statistics menu"
    Private Sub FormMainNew_MouseHover(sender As Object, e As EventArgs) Handles Me.MouseHover

    End Sub
    ''' <summary>
    ''' Adds the timer interval to TimeMousePressed on every tick; five ticks at Interval 100 add
    ''' 500.
    ''' </summary>
    Private Sub MyTimerTick() Handles MyTimer.Tick
        TimeMousePressed += MyTimer.Interval
    End Sub
    ''' <summary>
    ''' Shows the statistical moment results of the selected wall in the current stage. It does this
    ''' only for item type 5, after calculation, when statistics are enabled, and when results come
    ''' back. Mmax and Mmin come from the stage's confidence parameters. The graph bound is the
    ''' larger magnitude, so Mmax 120 and Mmin −150 give 150. Mmin is still passed with its sign.
    ''' </summary>
    Private Sub MNU_STAT_WALL_M_Click(sender As Object, e As EventArgs) Handles MNU_STAT_WALL_M2.Click
        Select Case CurrentItemType
            Case 5
                If IsCalculated = False Then
                    Exit Sub
                Else
                    Dim DS = Project3D
                    Dim wallIndex As Integer = CurrentItemIndex
                    Dim tcom As String
                    If DS.DesignSections(nSectionCur).STAT_Use = False Then Exit Sub
                    Dim nST As Integer = DS.DesignSections(nSectionCur).StageCur
                    Dim i0 As Integer = 0
                    Dim I As Double() = DS.DesignSections(nSectionCur).ReturnWallStatisticalResultsMoment(wallIndex, nST, tcom)
                    If I Is Nothing Then Exit Sub
                    ' nDES here holds the stage number. Staging is indexed by the wall index and S
                    ' by that stage.
                    Dim nDES As Integer = nST
                    Dim MmaxA As Double = DS.DesignSections(nSectionCur).Staging(wallIndex).S(nDES).STAT_ConfidenceParameters.Mmax
                    Dim MminA As Double = DS.DesignSections(nSectionCur).Staging(wallIndex).S(nDES).STAT_ConfidenceParameters.Mmin
                    MmaxA = max(Abs(MmaxA), Abs(MminA))

                    ' The first argument picks the graph kind: 0 here, 1 for shear, 2 for DX and 3
                    ' for every factor-of-safety graph.
                    Dim MyStatGraph As New FRM_StatisticsGraph(0, DS.DesignSections(nSectionCur).ProjectInfo.UnitSystem, I, 5, SEL_ITEM_LEFTSURFACE, tcom, MminA, MmaxA, False, True)
                    ' Any error raised while the dialog is shown is swallowed.
                    Try
                        MyStatGraph.ShowDialog()
                    Catch ex As Exception

                    End Try
                End If

        End Select
    End Sub
    ''' <summary>
    ''' Same flow as the moment handler, but with shear results and graph kind 1. The bound is again
    ''' the larger of |Mmax| and |Mmin|.
    ''' </summary>
    Private Sub MNU_STAT_WALL_V_Click(sender As Object, e As EventArgs) Handles MNU_STAT_WALL_V2.Click
        Select Case CurrentItemType
            Case 5
                If IsCalculated = False Then
                    Exit Sub
                Else
                    Dim DS = Project3D
                    Dim wallIndex As Integer = CurrentItemIndex
                    Dim tcom As String
                    If DS.DesignSections(nSectionCur).STAT_Use = False Then Exit Sub
                    Dim nST As Integer = DS.DesignSections(nSectionCur).StageCur
                    Dim I As Double() = DS.DesignSections(nSectionCur).ReturnWallStatisticalResultsShear(wallIndex, nST, tcom)
                    If I Is Nothing Then Exit Sub
                    Dim nDES As Integer = nST
                    Dim MmaxA As Double = DS.DesignSections(nSectionCur).Staging(wallIndex).S(nDES).STAT_ConfidenceParameters.Mmax
                    Dim MminA As Double = DS.DesignSections(nSectionCur).Staging(wallIndex).S(nDES).STAT_ConfidenceParameters.Mmin
                    MmaxA = max(Abs(MmaxA), Abs(MminA))

                    Dim MyStatGraph As New FRM_StatisticsGraph(1, DS.DesignSections(nSectionCur).ProjectInfo.UnitSystem, I, 5, SEL_ITEM_LEFTSURFACE, tcom, MminA, MmaxA, False, True)
                    Try
                        MyStatGraph.ShowDialog()
                    Catch ex As Exception

                    End Try
                End If

        End Select
    End Sub
    ''' <summary>
    ''' Same flow again for the DX results with graph kind 2, using the same Mmax/Mmin bound.
    ''' </summary>
    Private Sub MNU_STAT_WALL_DX_Click(sender As Object, e As EventArgs) Handles MNU_STAT_WALL_DX.Click
        Select Case CurrentItemType
            Case 5
                If IsCalculated = False Then
                    Exit Sub
                Else
                    Dim DS = Project3D
                    Dim wallIndex As Integer = CurrentItemIndex
                    Dim tcom As String
                    If DS.DesignSections(nSectionCur).STAT_Use = False Then Exit Sub
                    Dim nST As Integer = DS.DesignSections(nSectionCur).StageCur
                    Dim I As Double() = DS.DesignSections(nSectionCur).ReturnWallStatisticalResultsDX(wallIndex, nST, tcom)
                    If I Is Nothing Then Exit Sub
                    Dim nDES As Integer = nST
                    Dim MmaxA As Double = DS.DesignSections(nSectionCur).Staging(wallIndex).S(nDES).STAT_ConfidenceParameters.Mmax
                    Dim MminA As Double = DS.DesignSections(nSectionCur).Staging(wallIndex).S(nDES).STAT_ConfidenceParameters.Mmin
                    MmaxA = max(Abs(MmaxA), Abs(MminA))

                    Dim MyStatGraph As New FRM_StatisticsGraph(2, DS.DesignSections(nSectionCur).ProjectInfo.UnitSystem, I, 5, SEL_ITEM_LEFTSURFACE, tcom, MminA, MmaxA, False, True)
                    Try
                        MyStatGraph.ShowDialog()
                    Catch ex As Exception

                    End Try
                End If

        End Select
    End Sub

    ''' <summary>
    ''' For the rotation safety factor, the upper bound is the largest value in the results with a
    ''' floor of 1: a maximum of 0.8 gives 1, while 1.7 stays 1.7. The lower value is the stage's
    ''' FSrot confidence parameter.
    ''' </summary>
    Private Sub MNU_STAT_FS_ROT_Click(sender As Object, e As EventArgs) Handles MNU_STAT_FS_ROT.Click
        Select Case CurrentItemType
            Case 5
                If IsCalculated = False Then
                    Exit Sub
                Else
                    Dim DS = Project3D
                    Dim wallIndex As Integer = CurrentItemIndex
                    Dim tcom As String
                    If DS.DesignSections(nSectionCur).STAT_Use = False Then Exit Sub
                    Dim nST As Integer = DS.DesignSections(nSectionCur).StageCur
                    Dim I As Double() = DS.DesignSections(nSectionCur).ReturnWallStatisticalResultsFSrotation(wallIndex, nST, tcom)
                    If I Is Nothing Then Exit Sub
                    Dim MmaxA As Double = Array_FindMax(I)
                    Dim MminA As Double = DS.DesignSections(nSectionCur).Staging(wallIndex).S(nST).STAT_ConfidenceParameters.FSrot
                    MmaxA = max(Abs(MmaxA), 1)

                    Dim MyStatGraph As New FRM_StatisticsGraph(3, DS.DesignSections(nSectionCur).ProjectInfo.UnitSystem, I, 5, SEL_ITEM_LEFTSURFACE, tcom, MminA, MmaxA, True, False)
                    Try
                        MyStatGraph.ShowDialog()
                    Catch ex As Exception

                    End Try
                End If

        End Select
    End Sub
    ''' <summary>
    ''' For the passive safety factor no confidence parameter is read: the lower value is 0, and the
    ''' upper bound is the result maximum with a floor of 1.
    ''' </summary>
    Private Sub MNU_STAT_FS_PASS_Click(sender As Object, e As EventArgs) Handles MNU_STAT_FS_PASSIVE.Click
        Select Case CurrentItemType
            Case 5
                If IsCalculated = False Then
                    Exit Sub
                Else
                    Dim DS = Project3D
                    Dim wallIndex As Integer = CurrentItemIndex
                    Dim tcom As String
                    If DS.DesignSections(nSectionCur).STAT_Use = False Then Exit Sub
                    Dim nST As Integer = DS.DesignSections(nSectionCur).StageCur
                    Dim I As Double() = DS.DesignSections(nSectionCur).ReturnWallStatisticalResultsFSpassive(wallIndex, nST, tcom)
                    If I Is Nothing Then Exit Sub
                    Dim MmaxA As Double = Array_FindMax(I)
                    Dim MminA As Double = 0
                    MmaxA = max(Abs(MmaxA), 1)

                    Dim MyStatGraph As New FRM_StatisticsGraph(3, DS.DesignSections(nSectionCur).ProjectInfo.UnitSystem, I, 5, SEL_ITEM_LEFTSURFACE, tcom, MminA, MmaxA, True, False)
                    Try
                        MyStatGraph.ShowDialog()
                    Catch ex As Exception

                    End Try
                End If

        End Select
    End Sub
    ''' <summary>
    ''' For embedment, the upper bound is the larger of |result maximum| and |FSembed| with no floor
    ''' of 1: a maximum of 1.3 and FSembed 1.5 give 1.5.
    ''' </summary>
    Private Sub MNU_STAT_FS_Embed_Click(sender As Object, e As EventArgs) Handles MNU_STAT_FS_EMBED.Click
        Select Case CurrentItemType
            Case 5
                If IsCalculated = False Then
                    Exit Sub
                Else
                    Dim DS = Project3D
                    Dim wallIndex As Integer = CurrentItemIndex
                    Dim tcom As String
                    If DS.DesignSections(nSectionCur).STAT_Use = False Then Exit Sub
                    Dim nST As Integer = DS.DesignSections(nSectionCur).StageCur
                    Dim I As Double() = DS.DesignSections(nSectionCur).ReturnWallStatisticalResultsFSembed(wallIndex, nST, tcom)
                    If I Is Nothing Then Exit Sub
                    Dim MmaxA As Double = Array_FindMax(I)
                    Dim MminA As Double = DS.DesignSections(nSectionCur).Staging(wallIndex).S(nST).STAT_ConfidenceParameters.FSembed
                    MmaxA = max(Abs(MmaxA), Abs(MminA))

                    Dim MyStatGraph As New FRM_StatisticsGraph(3, DS.DesignSections(nSectionCur).ProjectInfo.UnitSystem, I, 5, SEL_ITEM_LEFTSURFACE, tcom, MminA, MmaxA, True, False)
                    Try
                        MyStatGraph.ShowDialog()
                    Catch ex As Exception

                    End Try
                End If

        End Select
    End Sub
    ''' <summary>
    ''' For slope stability, the upper bound is the result maximum with a floor of 1, and the lower
    ''' value is the stage's FSslope parameter.
    ''' </summary>
    Private Sub MNU_STAT_FS_SLOPE_Click(sender As Object, e As EventArgs) Handles MNU_STAT_FS_SLOPE.Click
        Select Case CurrentItemType
            Case 5
                If IsCalculated = False Then
                    Exit Sub
                Else
                    Dim DS = Project3D
                    Dim wallIndex As Integer = CurrentItemIndex
                    Dim tcom As String
                    If DS.DesignSections(nSectionCur).STAT_Use = False Then Exit Sub
                    Dim nST As Integer = DS.DesignSections(nSectionCur).StageCur
                    Dim I As Double() = DS.DesignSections(nSectionCur).ReturnWallStatisticalResultsFSslope(wallIndex, nST, tcom)
                    If I Is Nothing Then Exit Sub
                    Dim MmaxA As Double = Array_FindMax(I)
                    Dim MminA As Double = DS.DesignSections(nSectionCur).Staging(wallIndex).S(nST).STAT_ConfidenceParameters.FSslope
                    MmaxA = max(Abs(MmaxA), 1)

                    Dim MyStatGraph As New FRM_StatisticsGraph(3, DS.DesignSections(nSectionCur).ProjectInfo.UnitSystem, I, 5, SEL_ITEM_LEFTSURFACE, tcom, MminA, MmaxA, True, False)
                    Try
                        MyStatGraph.ShowDialog()
                    Catch ex As Exception

                    End Try
                End If

        End Select
    End Sub
    ''' <summary>
    ''' For basal stability, the upper bound is the result maximum with a floor of 1, and the lower
    ''' value is FSbasal.
    ''' </summary>
    Private Sub MNU_STAT_FS_BASAL_Click(sender As Object, e As EventArgs) Handles MNU_STAT_FS_BASAL.Click
        Select Case CurrentItemType
            Case 5
                If IsCalculated = False Then
                    Exit Sub
                Else
                    Dim DS = Project3D
                    Dim wallIndex As Integer = CurrentItemIndex
                    Dim tcom As String
                    If DS.DesignSections(nSectionCur).STAT_Use = False Then Exit Sub
                    Dim nST As Integer = DS.DesignSections(nSectionCur).StageCur
                    Dim I As Double() = DS.DesignSections(nSectionCur).ReturnWallStatisticalResultsFSbasal(wallIndex, nST, tcom)
                    If I Is Nothing Then Exit Sub
                    Dim MmaxA As Double = Array_FindMax(I)
                    Dim MminA As Double = DS.DesignSections(nSectionCur).Staging(wallIndex).S(nST).STAT_ConfidenceParameters.FSbasal
                    MmaxA = max(Abs(MmaxA), 1)

                    Dim MyStatGraph As New FRM_StatisticsGraph(3, DS.DesignSections(nSectionCur).ProjectInfo.UnitSystem, I, 5, SEL_ITEM_LEFTSURFACE, tcom, MminA, MmaxA, True, False)
                    Try
                        MyStatGraph.ShowDialog()
                    Catch ex As Exception

                    End Try
                End If

        End Select
    End Sub
#End Region

#Region "Topo point, sensor ..."
    ''' <summary>
    ''' SEL_i picks the topo graph to move; a negative value means none is selected. A bad index or
    ''' any other error is swallowed, leaving the graph where it was.
    ''' </summary>
    Private Sub HandleMoveTopoPointGraph(ByRef DS As MOD_DesignSectionClass.DesignSection)
        If SEL_i >= 0 Then
            Try
                Dim myGraph As MOD_GraphContainer.GraphContainer = DS.TopoConnects.MyGraphs(SEL_i)
                HandleMoveGraphContainer(myGraph, DS)
            Catch ex As Exception

            End Try
        End If
    End Sub
    ''' <summary>
    ''' Sets the graph box position from the drag, in the unit its PositionType uses. Types 0 and 2
    ''' turn the starting pixel position PosInit into model units and add the model-space drag (Xcur
    ''' − PointSelectX(0)). Type 1 works in pixels. Any other type leaves xx and yy at 0. Errors are
    ''' swallowed and the box is not moved.
    ''' </summary>
    Private Sub HandleMoveGraphContainer(ByRef gr As GraphContainer, ByRef DS As MOD_DesignSectionClass.DesignSection)
        Try
            Dim xx As Integer, yy As Integer
            Select Case gr.PositionType
                Case 0
                    ' Pixel to model: with PosInit.X 200, Xo 50, ScaleX 10 and Xmin 0 this gives
                    ' px0 15. A drag from PointSelectX(0) 15 to Xcur 18 then gives xx 18. Y runs
                    ' downward on screen, so it is taken from Ymax.
                    Dim px0 As Double = (PosInit.X - Xo) / myLocalXY.ScaleX + myLocalXY.Xmin
                    Dim py0 As Double = myLocalXY.Ymax - (PosInit.Y - Zo) / myLocalXY.ScaleY
                    xx = CInt(px0 + Xcur - PointSelectX(0))
                    yy = CInt(py0 + Zcur - PointSelectY(0))
                Case 1
                    ' Maps the selected model point to pixels and adds the mouse offset from it to
                    ' PosInit, keeping the box's screen offset from the point.
                    Dim xc As Integer = Xo + (PointSelectX(0) - myLocalXY.Xmin) * myLocalXY.ScaleX
                    Dim yc As Integer = Zo + (myLocalXY.Ymax - PointSelectY(0)) * myLocalXY.ScaleY
                    Dim dxm As Integer = MouseCur.X - xc
                    Dim dym As Integer = MouseCur.Y - yc
                    xx = PosInit.X + dxm
                    yy = PosInit.Y + dym
                Case 2
                    Dim px0 As Double = (PosInit.X - Xo) / myLocalXY.ScaleX + myLocalXY.Xmin
                    Dim py0 As Double = myLocalXY.Ymax - (PosInit.Y - Zo) / myLocalXY.ScaleY
                    Dim xd As Double = px0 + Xcur - PointSelectX(0)
                    Dim yd As Double = py0 + Zcur - PointSelectY(0)
                    ' Stores the position as a percentage of the project extent, with y measured
                    ' down from Top. With Left 0 and Right 40, xd 10 gives 25; with Top 10, Bottom
                    ' −20 and yd 4, yy is 20. A zero-width extent makes CInt overflow, and the
                    ' position is left unchanged.
                    xx = CInt((xd - DS.ProjectInfo.Left) / (DS.ProjectInfo.Right - DS.ProjectInfo.Left) * 100)
                    yy = CInt((DS.ProjectInfo.Top - yd) / (DS.ProjectInfo.Top - DS.ProjectInfo.Bottom) * 100)
            End Select
            gr.x = xx
            gr.y = yy
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Moves the graph of the sensor connector chosen by SEL_i in the same way. A negative SEL_i
    ''' means no selection, and errors are swallowed.
    ''' </summary>
    Private Sub HandleMoveSensorGraph(ByRef DS As MOD_DesignSectionClass.DesignSection)
        If SEL_i < 0 Then Exit Sub
        Try
            Dim myGraph As MOD_GraphContainer.GraphContainer = DS.SensorConnects.Connectors(SEL_i).MyGraph
            HandleMoveGraphContainer(myGraph, DS)
        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "FEM mesh"

#End Region

End Class

#Region "Test class"
End Namespace
#End Region
