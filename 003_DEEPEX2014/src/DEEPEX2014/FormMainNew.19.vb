' Event handlers for the design view's menus, toolbars and a test button, all working on the
' shared Project3D and the section selected by nSectionCur. They cover line-load activation over
' stages, the snap toggle, excavation levels, topography-based surfaces, benches and slopes, quick
' wall edits and stage coordinates. The editing handlers follow a common sequence: find the parent
' of nSectionCur with GetMyDSparent, pick a wall at cursor position Xcur with ListOfWallsAtX, back
' up the project and construct a dialog. They then rerun Recheck_Stages with any error ignored,
' refresh links with ExamineAllLinks and set the tree-update flags before repainting. The stage
' number is taken from the current section, while walls, loads and surfaces are read from the
' parent section.
Imports System.Math
Imports System.Drawing.Bitmap
Imports TopoMarkMapProjections
Imports Triangle.Primitives
Imports TriangleNet.Geometry
Imports Magick
Imports netDxf
Imports TriangleNet.Converter
Imports TriangleNet.Meshing
Imports System.IO.File
Imports YieldPointLink
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports Clipper2Lib
Imports Basic_Functions.MODtranslations
Imports CloudClass
Namespace DEEPEX2014
Partial Public Class FormMainNew
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Switches the selected line load on for every stage from 0 to the current section's Nstages.
    ''' The load is read from the parent section, because linked sections share the parent's data.
    ''' </summary>
    Private Sub LineL_AllAct_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LineL_AllAct.Click
        Dim theProject3D As Project3D_Deep = Project3D
        Dim nSectionParent As Integer = GetMyDSparent(theProject3D.DesignSections, nSectionCur)
        ' A negative StageCur means no stage is selected, so the load is left unchanged. The tree
        ' and the view are still refreshed below.
        If theProject3D.DesignSections(nSectionCur).StageCur >= 0 Then
            Try
                ' Any failure here, such as CurrentLineLoad being past the end of LineLoads, is
                ' swallowed. ExamineAllLinks then still runs on the unchanged data.
                ActivateLineLoad(theProject3D.DesignSections(nSectionParent).LineLoads(CurrentLineLoad), True, 0, theProject3D.DesignSections(nSectionCur).Nstages)
            Catch

            End Try
            ' Propagates the parent's changed load state to the sections linked to it.
            ExamineAllLinks(nSectionParent, theProject3D.DesignSections)
        End If
        ' Sets the flag that tells the view to rebuild the general tree. The parent form is then
        ' invalidated and redrawn.
        UpdateGenTreeNow = True
        Me.ParentForm.Invalidate()
        DrawRoutines123()

    End Sub

    ''' <summary>
    ''' Mirror of LineL_AllAct_Click. It passes False, so the same load is switched off over the
    ''' same stage range.
    ''' </summary>
    Private Sub LineL_AllDeact_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LineL_AllDeact.Click
        Dim theProject3D As Project3D_Deep = Project3D
        Dim nSectionParent As Integer = GetMyDSparent(theProject3D.DesignSections, nSectionCur)
        If theProject3D.DesignSections(nSectionCur).StageCur >= 0 Then
            Try
                ActivateLineLoad(theProject3D.DesignSections(nSectionParent).LineLoads(CurrentLineLoad), False, 0, theProject3D.DesignSections(nSectionCur).Nstages)
            Catch

            End Try
            ExamineAllLinks(nSectionParent, theProject3D.DesignSections)
        End If
        UpdateGenTreeNow = True
        Me.ParentForm.Invalidate()
        DrawRoutines123()
    End Sub

    ''' <summary>
    ''' The clicked button is identified by its position in the toolbar's Buttons collection, not by
    ''' reference.
    ''' </summary>
    Private Sub TLB_Snap_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles TLB_Snap.ButtonClick
        Dim index As Integer = Me.TLB_Snap.Buttons.IndexOf(e.Button)

        Select Case index
            ' Button 0 acts as a toggle: SnapOn follows its pushed state, so a second click turns
            ' snapping off again.
            Case 0
                If e.Button.Pushed Then
                    SnapOn = True
                Else
                    SnapOn = False
                End If
            ' Button 1 is matched but has no action in this handler.
            Case 1

        End Select

    End Sub

    ''' <summary>
    ''' Fills a local table that links each selection-item constant to another. The chain runs
    ''' PRESCRIBED to HEELBLOCK to LEFTSURFACE to CENTERSURFACE to 16, and RIGHTSURFACE to
    ''' AUTOSLOPE_STARTSURFACE to TUNNEL.
    ''' </summary>
    Sub Check_GWT_Shade_Buttons(ByVal n As Integer)
        Dim kosm As Integer = SEL_ITEM_TOPOGRAPH
        ' The upper bound is kosm - 1, so the valid indices are 0 to SEL_ITEM_TOPOGRAPH - 1. Each
        ' constant used as an index below must be smaller than SEL_ITEM_TOPOGRAPH, or the
        ' assignment throws IndexOutOfRangeException.
        Dim a(kosm - 1) As Integer
        a(SEL_ITEM_PRESCRIBED) = SEL_ITEM_HEELBLOCK
        a(SEL_ITEM_HEELBLOCK) = SEL_ITEM_LEFTSURFACE
        a(SEL_ITEM_LEFTSURFACE) = SEL_ITEM_CENTERSURFACE
        a(SEL_ITEM_RIGHTSURFACE) = SEL_ITEM_AUTOSLOPE_STARTSURFACE
        a(SEL_ITEM_CENTERSURFACE) = 16
        a(SEL_ITEM_AUTOSLOPE_STARTSURFACE) = SEL_ITEM_TUNNEL
    End Sub

    ''' <summary>
    ''' Runs one Rx_Active calculation from values typed into VAL_1 and VAL_2 and shows the result
    ''' in TEST1. It uses stage 0 wall data with the current stage's water and soil surface.
    ''' </summary>
    Sub BTN_TEST_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BTN_TEST.Click
        Dim theEl As Double
        Dim theFone, theFailAng, theFry As Double
        Dim colM, Sliceplane, theXf As Int32
        Dim xs, ys, zs, xt, yt, zt As Double
        Dim EE1, EE2, EE3, EE4, FF1 As Double
        Dim VV1, VV2, VV3, VV4, VV5, VV6, VV7, VV8, VV9, VV10 As Double
        Dim iTTP As Int32
        Dim FFC As Double
        Dim theProject3D As Project3D_Deep = Project3D
        ' A VB array declared with upper bound Nd holds Nd + 1 elements.
        Dim TestKp(theProject3D.DesignSections(nSectionCur).Staging(0).MyWall.Nd) As Double

        ' The graphics object is created before the Try block so that the Finally block can always
        ' dispose it.
        Dim myGraphics = Me.CreateGraphics()
        ' Stage index used to pick the water level and the surface S passed to Rx_Active.
        Dim iGWTcur As Int32 = theProject3D.DesignSections(nSectionCur).StageCur

        Try

            ' The text is converted to Double implicitly. Non-numeric input throws
            ' InvalidCastException, which the Catch block shows in a message box.
            theEl = VAL_1.Text
            theFone = VAL_2.Text
            theFailAng = VAL_3.Text
            ' Double-to-Int32 conversion rounds to the nearest even integer, so 2.5 becomes 2 and
            ' 3.5 becomes 4. A value outside the Int32 range throws OverflowException, which the
            ' Catch block reports.
            colM = theEl
            Sliceplane = theFone
            theXf = theFailAng

            ' theEl and theFone go in as Doubles, together with the stage 0 wall X, water row 0 at
            ' the current stage and boring 1 from Project3D. The literal arguments -1, 0, 1, 0 are
            ' passed unchanged.
            Dim Pf_act As Double = MOD_DeepCalculator.Rx_Active(iGWTcur, theProject3D.DesignSections(nSectionCur).Staging(0).Wres, theProject3D.DesignSections(nSectionCur).Water(0, iGWTcur), -1, theEl, theProject3D.DesignSections(nSectionCur).Staging(0).MyWall.X, theFone, theProject3D.DesignSections(nSectionCur).Staging(0).S(iGWTcur), theProject3D.DesignSections(nSectionCur).Staging(0).S(iGWTcur), Project3D.Borings(1), 0, 1, 0, iTTP, theProject3D.DesignSections(nSectionCur).ProjectInfo.UnitSystem, Project3D.Soils, UserSoilCodes(0), theProject3D.DesignSections(nSectionCur), theProject3D.DesignSections(nSectionCur).UseCustomLineMode, theProject3D.DesignSections(nSectionCur).Staging(0).MyWall, Project3D)

            FFC = Pf_act
            ' Example: input 12.5 with a result of 3.14159 displays "EL= 12.5  F= 3.142 k".
            TEST1.Text = "EL= " + CStr(theEl) + "  F= " + CStr(Math.Round(FFC, 3)) + " k"

        Catch myerror As Exception
            MsgBox(myerror.ToString)
        Finally
            myGraphics.Dispose()
        End Try

    End Sub

    ''' <summary>
    ''' Opens FRM_LEVEL with mode -1 for the wall found at Xcur. The other level handlers pass 1
    ''' (MNU_SetRightEL), 0 (MenuItem5) and 2 (MNU_ResetGlb_Level).
    ''' </summary>
    Private Sub MNU_SetLeftEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MNU_SetLeftEL.Click
        Dim myNewForm As FRM_LEVEL
        Dim WallIndexL As Integer = 0
        Dim theProject3D As Project3D_Deep = Project3D
        Dim myStage As Integer = theProject3D.DesignSections(nSectionCur).StageCur
        Dim myParent As Integer = GetMyDSparent(theProject3D.DesignSections, nSectionCur)
        Dim bas As New List(Of Integer)
        ' With no walls, WallIndexL stays 0. If walls exist but none lies at Xcur for the current
        ' stage, the handler returns before any backup or change.
        If theProject3D.DesignSections(myParent).GetNumberOfWalls > 0 Then
            bas = theProject3D.DesignSections(myParent).ListOfWallsAtX(Xcur, theProject3D.DesignSections(nSectionCur).StageCur)
            If bas.Count = 0 Then
                Return
            Else
                ' The last wall in the returned list is used. The right-side handlers use the
                ' first.
                WallIndexL = bas(bas.Count - 1)
            End If
        End If
        ' Only the parent section index is passed to the backup here. The right-side and bench
        ' handlers pass the list of sections linked to the parent instead.
        MyBackUp.BackUpProject(theProject3D, 1, myParent)
        ' The handler only constructs the dialog and then disposes it. It reads nothing back, so
        ' any change must be written to the shared project by the dialog itself.
        myNewForm = New FRM_LEVEL(myStage, -1, WallIndexL, myParent)
        Try
            myNewForm.Dispose()
        Catch ex As Exception

        End Try
        Try
            ' Recomputes stage data for the parent section after the level change. Errors are
            ' ignored so the links and the view are still refreshed.
            Recheck_Stages(theProject3D.DesignSections(myParent).ProjectInfo, theProject3D.DesignSections(myParent), Project3D)
        Catch ex As Exception

        End Try
        ExamineAllLinks(myParent, theProject3D.DesignSections)
        UpdateGenTreeNow = True
        ' Resets the tree item to 0 together with the rebuild flag, so the tree refresh starts
        ' from the first item.
        UpdateTreeItem = 0
        Me.ParentForm.Invalidate()
        DrawRoutines123()
    End Sub

    ''' <summary>
    ''' Same sequence as MNU_SetLeftEL_Click, but it takes the first wall at Xcur, passes mode 1 and
    ''' backs up every section linked to the parent.
    ''' </summary>
    Private Sub MNU_SetRightEL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MNU_SetRightEL.Click
        Dim myNewForm As FRM_LEVEL
        Dim WallIndexR As Integer = 0
        Dim theProject3D As Project3D_Deep = Project3D
        Dim myParent As Integer = GetMyDSparent(theProject3D.DesignSections, nSectionCur)
        Dim bas As New List(Of Integer)
        If theProject3D.DesignSections(myParent).GetNumberOfWalls > 0 Then
            bas = theProject3D.DesignSections(myParent).ListOfWallsAtX(Xcur, theProject3D.DesignSections(nSectionCur).StageCur)
            If bas.Count = 0 Then
                Return
            Else
                WallIndexR = bas(0)
            End If
        End If
        MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, myParent))
        myNewForm = New FRM_LEVEL(theProject3D.DesignSections(nSectionCur).StageCur, 1, WallIndexR, myParent)
        ' When more than one wall lies at Xcur, the new stage surface is passed on to the next
        ' wall after the dialog has run. This must come before Recheck_Stages so the recheck sees
        ' both walls updated.
        If bas.Count > 1 Then theProject3D.DesignSections(myParent).PassStageSurfaceToNextWall(WallIndexR)
        Try
            myNewForm.Dispose()
        Catch ex As Exception

        End Try
        Try
            Recheck_Stages(theProject3D.DesignSections(myParent).ProjectInfo, theProject3D.DesignSections(myParent), Project3D)
        Catch ex As Exception

        End Try
        ExamineAllLinks(myParent, theProject3D.DesignSections)
        UpdateGenTreeNow = True
        UpdateTreeItem = 0
        Me.ParentForm.Invalidate()
        DrawRoutines123()
    End Sub

    ''' <summary>
    ''' Level edit like MNU_SetLeftEL_Click, using the last wall at Xcur, but with mode 0 and a
    ''' backup of all linked sections.
    ''' </summary>
    Private Sub MenuItem5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem5.Click
        Dim myNewForm As FRM_LEVEL
        Dim WallIndexL As Integer = 0
        Dim theProject3D As Project3D_Deep = Project3D
        Dim myParent As Integer = GetMyDSparent(theProject3D.DesignSections, nSectionCur)
        Dim bas As New List(Of Integer)
        If theProject3D.DesignSections(myParent).GetNumberOfWalls > 0 Then
            bas = theProject3D.DesignSections(myParent).ListOfWallsAtX(Xcur, theProject3D.DesignSections(nSectionCur).StageCur)
            If bas.Count = 0 Then
                Return
            Else
                WallIndexL = bas(bas.Count - 1)
            End If
        End If
        MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, myParent))
        myNewForm = New FRM_LEVEL(theProject3D.DesignSections(nSectionCur).StageCur, 0, WallIndexL, myParent)
        Try
            myNewForm.Dispose()
        Catch ex As Exception

        End Try
        Try
            Recheck_Stages(theProject3D.DesignSections(myParent).ProjectInfo, theProject3D.DesignSections(myParent), Project3D)
        Catch ex As Exception

        End Try

        ExamineAllLinks(myParent, theProject3D.DesignSections)
        UpdateGenTreeNow = True
        UpdateTreeItem = 0
        Me.ParentForm.Invalidate()
        DrawRoutines123()

    End Sub
    ''' <summary>
    ''' Opens FRM_LEVEL with mode 2 and wall 0 without looking up a wall at Xcur. It therefore runs
    ''' even when no wall lies at the cursor.
    ''' </summary>
    Private Sub MNU_ResetGlb_Level_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MNU_ResetGlb_Level.Click
        Dim thetheProject3D As Project3D_Deep = Project3D
        Dim nparent As Integer = GetMyDSparent(thetheProject3D.DesignSections, nSectionCur)
        MyBackUp.BackUpProject(thetheProject3D, 1, nparent)
        Dim myNewForm As FRM_LEVEL = New FRM_LEVEL(thetheProject3D.DesignSections(nSectionCur).StageCur, 2, 0, nparent)
        Try
            myNewForm.Dispose()
        Catch ex As Exception

        End Try
        Try
            Recheck_Stages(thetheProject3D.DesignSections(nparent).ProjectInfo, thetheProject3D.DesignSections(nparent), Project3D)
        Catch ex As Exception

        End Try
        ExamineAllLinks(nparent, thetheProject3D.DesignSections)

        UpdateGenTreeNow = True
        UpdateTreeItem = 0
        Me.ParentForm.Invalidate()
        DrawRoutines123()
    End Sub

    ''' <summary>
    ''' Opens the quick wall dialog for CurrentWall in the parent section.
    ''' </summary>
    Private Sub MenuItem9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItem9.Click
        ' Starts as False. The result checks below run only if the FRM_QuickWall constructor takes
        ' it by reference and sets it to True.
        Dim wallChanged As Boolean
        Try
            Dim theProject3D As Project3D_Deep = Project3D
            Dim nSectionParent As Integer = GetMyDSparent(theProject3D.DesignSections, nSectionCur)
            Dim myNewForm As FRM_QuickWall = New FRM_QuickWall(nSectionParent, CurrentWall, wallChanged, False)

            If wallChanged Then
                ' Rechecks result conditions for the changed wall at the current stage, then
                ' propagates the change to linked sections.
                ExamineResultConditionsAndItems(nSectionParent, CurrentWall, theProject3D.DesignSections(nSectionCur).StageCur, "Right click on wall")
                ExamineAllLinks(nSectionParent, theProject3D.DesignSections)
            End If

        Catch ex As Exception

        End Try
        UpdateGenTreeNow = True
        UpdateTreeItem = 0
        ' Along with the other flags, requests a rebuild of the whole tree. The refresh runs even
        ' if the dialog threw.
        UpdateTreeAll = True
        Me.ParentForm.Invalidate()
        DrawRoutines123()

    End Sub


    ''' <summary>
    ''' Rebuilds the parent section's ground surface from the project's topography points through
    ''' GenerateSurfacePointsDSfromTopoLeft, for one stage or for all stages.
    ''' </summary>
    Private Sub MNU_SetLeftTopo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MNU_SetLeftTopo2.Click
        Dim IndexL As Integer = 0
        Dim theProject3D As Project3D_Deep = Project3D
        Dim myStage As Integer = theProject3D.DesignSections(nSectionCur).StageCur
        Dim myParent As Integer = GetMyDSparent(theProject3D.DesignSections, nSectionCur)

        Dim LL As String
        ' At least two topography points in Surfaces3D(0) are needed. Otherwise the user is told
        ' and nothing changes. In this handler the check comes before the wall lookup.
        If theProject3D.Surfaces3D(0).TopoPoints Is Nothing Then
            LL = "Topo points have not been defined from Google maps or other survey."
            MsgBox(LL, vbOKOnly, MyProgName + ": Missing data")
            Exit Sub
        End If
        If theProject3D.Surfaces3D(0).TopoPoints.Points.Count < 2 Then
            LL = "Insufficient topo points have beend defined from Google maps or other survey."
            MsgBox(LL, vbOKOnly, MyProgName + ": Missing data")
            Exit Sub
        End If
        Dim bas As New List(Of Integer)
        ' Finds the wall at Xcur as the other left-side handlers do. If walls exist but none lies
        ' at the cursor, the handler returns silently.
        If theProject3D.DesignSections(myParent).GetNumberOfWalls > 0 Then
            bas = theProject3D.DesignSections(myParent).ListOfWallsAtX(Xcur, theProject3D.DesignSections(nSectionCur).StageCur)
            If bas.Count = 0 Then
                Return
            Else
                IndexL = bas(bas.Count - 1)
            End If
        End If
        Dim m As Boolean
        ' By default only the current stage is rebuilt. Answering Yes sets the index to -1, which
        ' the prompt presents as applying to all stages.
        Dim myIndexR As Integer = myStage
        ' The question is asked only when the section has stages. Otherwise the current stage
        ' index is used without asking.
        If theProject3D.DesignSections(myParent).GetNumberOfStages > 0 Then
            LL = "Would you like to apply the surface change to all stages?"
            If MsgBox(LL, vbYesNo, MyProgName + ": Apply to all stages?") = vbYes Then
                m = True
                myIndexR = -1
            End If
        End If
        ' The stage choice is passed on together with the fixed arguments False and 0.
        Project3D_Deep.GenerateSurfacePointsDSfromTopoLeft(theProject3D.DesignSections(myParent), theProject3D, myIndexR, False, 0)

        Try
            Recheck_Stages(theProject3D.DesignSections(myParent).ProjectInfo, theProject3D.DesignSections(myParent), Project3D)
        Catch ex As Exception

        End Try
        ExamineAllLinks(myParent, theProject3D.DesignSections)
        UpdateGenTreeNow = True
        UpdateTreeItem = 0
        Me.ParentForm.Invalidate()
        DrawRoutines123()
    End Sub

    ''' <summary>
    ''' Right-side counterpart that calls GenerateSurfacePointsDSfromTopoRightNoExcavation with the
    ''' first wall at Xcur. Here the wall lookup runs before the topography checks.
    ''' </summary>
    Private Sub MNU_SetRightTopo_Click(ByVal sender As Object, ByVal e As EventArgs) Handles MNU_SetRightTopo2.Click
        Dim WallIndexR As Integer = 0
        Dim theProject3D As Project3D_Deep = Project3D

        Dim myParent As Integer = GetMyDSparent(theProject3D.DesignSections, nSectionCur)
        Dim myStage As Integer = theProject3D.DesignSections(nSectionCur).StageCur
        Dim bas As New List(Of Integer)
        If theProject3D.DesignSections(myParent).GetNumberOfWalls > 0 Then
            bas = theProject3D.DesignSections(myParent).ListOfWallsAtX(Xcur, theProject3D.DesignSections(nSectionCur).StageCur)
            If bas.Count = 0 Then
                Return
            Else
                WallIndexR = bas(0)
            End If
        End If
        Dim LL As String
        If theProject3D.Surfaces3D(0).TopoPoints Is Nothing Then
            LL = "Topo points have not been defined from Google maps or other survey."
            MsgBox(LL, vbOKOnly, MyProgName + ": Missing data")
            Exit Sub
        End If
        If theProject3D.Surfaces3D(0).TopoPoints.Points.Count < 2 Then
            LL = "Insufficient topo points have beend defined from Google maps or other survey."
            MsgBox(LL, vbOKOnly, MyProgName + ": Missing data")
            Exit Sub
        End If
        Dim m As Boolean
        Dim myIndexR As Integer = myStage
        If theProject3D.DesignSections(myParent).GetNumberOfStages > 0 Then
            LL = "Would you like to apply the surface change to all stages?"
            If MsgBox(LL, vbYesNo, MyProgName + ": Apply to all stages?") = vbYes Then
                m = True
                myIndexR = -1
            End If
        End If
        ' Unlike the left version, this call receives the wall index chosen above.
        Project3D_Deep.GenerateSurfacePointsDSfromTopoRightNoExcavation(theProject3D.DesignSections(myParent), theProject3D, myIndexR, WallIndexR)

        Try
            Recheck_Stages(theProject3D.DesignSections(myParent).ProjectInfo, theProject3D.DesignSections(myParent), Project3D)
        Catch ex As Exception

        End Try
        ExamineAllLinks(myParent, theProject3D.DesignSections)
        UpdateGenTreeNow = True
        UpdateTreeItem = 0
        Me.ParentForm.Invalidate()
        DrawRoutines123()

    End Sub

    ''' <summary>
    ''' Opens FRM_Bench with True and mode 2 for the last wall at Xcur. The slope handlers pass mode
    ''' 0, and the right-side handlers pass False.
    ''' </summary>
    Private Sub MNU_LeftBench_Click(sender As Object, e As EventArgs) Handles MNU_LeftBench.Click
        Dim WallIndexL As Integer = 0
        Dim theProject3D As Project3D_Deep = Project3D
        Dim myParent As Integer = GetMyDSparent(theProject3D.DesignSections, nSectionCur)
        Dim bas As New List(Of Integer)
        If theProject3D.DesignSections(myParent).GetNumberOfWalls > 0 Then
            bas = theProject3D.DesignSections(myParent).ListOfWallsAtX(Xcur, theProject3D.DesignSections(nSectionCur).StageCur)
            If bas.Count = 0 Then
                Return
            Else
                WallIndexL = bas(bas.Count - 1)
            End If
        End If
        ' Backs up every section linked to the parent before the dialog can change the shared
        ' data.
        MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, myParent))

        Dim myNewForm As FRM_Bench
        myNewForm = New FRM_Bench(True, 2, theProject3D.DesignSections(nSectionCur).StageCur, WallIndexL, myParent)

        Try
            Recheck_Stages(theProject3D.DesignSections(myParent).ProjectInfo, theProject3D.DesignSections(myParent), Project3D)
        Catch ex As Exception

        End Try

        ' Unlike the level handlers, this repaints with Me.Refresh and sets UpdateTreeAll. It does
        ' not call ExamineAllLinks or DrawRoutines123.
        Me.Refresh()

        UpdateGenTreeNow = True
        UpdateTreeItem = 0
        UpdateTreeAll = True
        Me.ParentForm.Invalidate()
    End Sub

    ''' <summary>
    ''' Right-side bench: first wall at Xcur, False and mode 2. When the section has no walls,
    ''' WallIndexR keeps its default of 0.
    ''' </summary>
    Private Sub MNU_RightBench_Click(sender As Object, e As EventArgs) Handles MNU_RightBench.Click
        Dim WallIndexR As Integer
        Dim theProject3D As Project3D_Deep = Project3D
        Dim myParent As Integer = GetMyDSparent(theProject3D.DesignSections, nSectionCur)
        Dim bas As New List(Of Integer)
        If theProject3D.DesignSections(myParent).GetNumberOfWalls > 0 Then
            bas = theProject3D.DesignSections(myParent).ListOfWallsAtX(Xcur, theProject3D.DesignSections(nSectionCur).StageCur)
            If bas.Count = 0 Then
                Return
            Else
                WallIndexR = bas(0)
            End If
        End If
        MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, myParent))

        Dim myNewForm As FRM_Bench = New FRM_Bench(False, 2, theProject3D.DesignSections(nSectionCur).StageCur, WallIndexR, myParent)

        Try
            Recheck_Stages(theProject3D.DesignSections(myParent).ProjectInfo, theProject3D.DesignSections(myParent), Project3D)
        Catch ex As Exception

        End Try
        Me.Refresh()
        UpdateGenTreeNow = True
        UpdateTreeItem = 0
        UpdateTreeAll = True
        Me.ParentForm.Invalidate()
    End Sub

    ''' <summary>
    ''' Left-side slope: FRM_Bench with True and mode 0 for the wall found at Xcur.
    ''' </summary>
    Private Sub MNU_LeftSlope_Click(sender As Object, e As EventArgs) Handles MNU_LeftSlope.Click
        Dim WallIndexL As Integer = 0
        Dim theProject3D As Project3D_Deep = Project3D
        Dim myParent As Integer = GetMyDSparent(theProject3D.DesignSections, nSectionCur)
        Dim bas As New List(Of Integer)
        If theProject3D.DesignSections(myParent).GetNumberOfWalls > 0 Then
            bas = theProject3D.DesignSections(myParent).ListOfWallsAtX(Xcur, theProject3D.DesignSections(nSectionCur).StageCur)
            If bas.Count = 0 Then
                Return
            Else
                WallIndexL = bas(bas.Count - 1)
                ' With exactly two walls at Xcur and the last one being wall 0, wall 1 is used
                ' instead. For example, bas = {1, 0} gives 1, while {0, 1} already gives 1.
                If WallIndexL = 0 And bas.Count = 2 Then WallIndexL = 1
            End If
        End If
        MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, myParent))
        Dim myNewForm As FRM_Bench = New FRM_Bench(True, 0, theProject3D.DesignSections(nSectionCur).StageCur, WallIndexL, myParent)
        Try
            Recheck_Stages(theProject3D.DesignSections(myParent).ProjectInfo, theProject3D.DesignSections(myParent), Project3D)
        Catch ex As Exception

        End Try
        Me.Refresh()
        UpdateGenTreeNow = True
        UpdateTreeItem = 0
        UpdateTreeAll = True
        Me.ParentForm.Invalidate()
    End Sub

    ''' <summary>
    ''' Right-side slope: FRM_Bench with False and mode 0 for the first wall at Xcur. The follow-up
    ''' steps are the same as for the benches.
    ''' </summary>
    Private Sub MNU_RightSlope_Click(sender As Object, e As EventArgs) Handles MNU_RightSlope.Click
        Dim WallIndexR As Integer
        Dim theProject3D As Project3D_Deep = Project3D
        Dim myParent As Integer = GetMyDSparent(theProject3D.DesignSections, nSectionCur)
        Dim bas As New List(Of Integer)
        If theProject3D.DesignSections(myParent).GetNumberOfWalls > 0 Then
            bas = theProject3D.DesignSections(myParent).ListOfWallsAtX(Xcur, theProject3D.DesignSections(nSectionCur).StageCur)
            If bas.Count = 0 Then
                Return
            Else
                WallIndexR = bas(0)
            End If
        End If
        MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, myParent))

        Dim myNewForm As FRM_Bench = New FRM_Bench(False, 0, theProject3D.DesignSections(nSectionCur).StageCur, WallIndexR, myParent)
        Try
            Recheck_Stages(theProject3D.DesignSections(myParent).ProjectInfo, theProject3D.DesignSections(myParent), Project3D)
        Catch ex As Exception

        End Try
        Me.Refresh()
        UpdateGenTreeNow = True
        UpdateTreeItem = 0
        UpdateTreeAll = True
        Me.ParentForm.Invalidate()
    End Sub


    ''' <summary>
    ''' Opens the stage coordinate table for the current section. With at most one wall it uses the
    ''' stage-based constructor; otherwise it uses the wall found at Xcur.
    ''' </summary>
    Private Sub MenuItem13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MNU_TableCoordinates.Click
        Dim WallIndex As Integer
        Dim theProject3D As Project3D_Deep = Project3D
        Dim nSectionParent As Integer = GetMyDSparent(theProject3D.DesignSections, nSectionCur)
        Dim bas As New List(Of Integer)
        Dim nn As Integer = theProject3D.DesignSections(nSectionParent).GetNumberOfWalls
        Dim StageR As Integer = theProject3D.DesignSections(nSectionCur).StageCur
        ' The backup runs before the wall lookup, so it is taken even when no wall lies at Xcur
        ' and the handler returns.
        MyBackUp.BackUpProject(Project3D, 1, DesignSection.ListOfLinkedDS(Project3D.DesignSections, nSectionParent))

        If nn <= 1 Then
            ' Passes the current stage twice, around the current section and the parent's stage
            ' count.
            Dim myNewForm As FRM_StageCoord = New FRM_StageCoord(StageR, nSectionCur, theProject3D.DesignSections(nSectionParent).GetNumberOfStages, StageR)
        Else
            bas = theProject3D.DesignSections(nSectionParent).ListOfWallsAtX(Xcur, StageR)
            If bas.Count = 0 Then
                Return
            Else
                ' With several walls, the first wall at Xcur is the one edited.
                WallIndex = bas(0)
            End If
            ' Either branch constructs the dialog with the wall, the stage and the current
            ' section.
            If WallIndex <= 1 Then
                Dim myNewForm As FRM_StageCoord = New FRM_StageCoord(WallIndex, StageR, nSectionCur)
            Else
                Dim myNewForm As FRM_StageCoord = New FRM_StageCoord(WallIndex, StageR, nSectionCur)
            End If
        End If
        Try
            ' Recomputes the parent's stages after the coordinate edit, ignoring errors so the
            ' repaint and tree flags still apply.
            Recheck_Stages(theProject3D.DesignSections(nSectionParent).ProjectInfo, theProject3D.DesignSections(nSectionParent), Project3D)
        Catch ex As Exception

        End Try
        Me.Refresh()
        UpdateGenTreeNow = True
        UpdateTreeItem = 0
        UpdateTreeAll = True
        Me.ParentForm.Invalidate()
    End Sub

End Class
End Namespace
