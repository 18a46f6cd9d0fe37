' Adds 3D anchors, wale-and-strut configurations and strut splay configurations to a
' Project3D_Deep from clicks in the plan view. Each handler works in two clicks, using the shared
' ClickIs counter. On the first click, a wale segment or wall perimeter must be hit, and a
' temporary object (tempAnchor3D, tempWaleSeg or tempStrut3D) is partly filled. On the second
' click, the project is backed up through MyBackUp, the item is added for the stages from the
' selected tab to the last tab, and the 3D FEM data and tree are refreshed. Clicked model
' coordinates and hit indices are carried between clicks in MyClickedX, MyClickedY and
' MyClickedItem.
Imports DEEPEX2014.FRM_DrawPlanNew
Imports DEEPEX2014.FRM_Solution
Imports DEEPEX2014.FRM_projection

Imports System.Drawing.Drawing2D

Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.MOD_EXCAVATIONTYPES
Imports DEEPEX2014.MODgraphs
Imports DEEPEX2014.MOD_UNDO
Imports DEEPEX2014.MOD_COLORS
Imports DEEPEX2014.FRM_3DAnchors
Imports DEEPEX2014.FRM_3DStrutsWalesSeg
Imports DEEPEX2014.MOD_Wales3D
Imports DEEPEX2014.MOD_Anchors3D
Imports DEEPEX2014.MOD_Struts3D
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_3D_Project.Project3D_Utilities
Imports DEEPEX2014.MOD_NodeClass
Namespace DEEPEX2014
Partial Public Class FRM_DrawPlanNew
    Inherits UserControl

    'misc variables
    ''' <summary>
    ''' Item codes passed to MyBackUp.BackUpProject when saving undo state.
    ''' </summary>
    Public Const SEL_ITEM_UTILITYLINE As Integer = 25
    ''' <summary>
    ''' Handle_Add_Anchor3D passes this code to MyBackUp.BackUpProject in both of its completion
    ''' branches.
    ''' </summary>
    Public Const SEL_ITEM_WALLPERIMETER As Integer = 28

    ''' <summary>
    ''' The first click must hit a wale segment. A second click on a different wale gives an anchor
    ''' attached at both ends. A second click away from any wale gives a free anchor whose direction
    ''' and length come from the two clicks. Any runtime error jumps to label 1 and returns without
    ''' raising.
    ''' </summary>
    Private Sub Handle_Add_Anchor3D(ByVal myXcur As Double, ByVal myYcur As Double, ByRef P3 As Project3D_Deep)
        On Error GoTo 1
        Dim i As Integer
        Dim N1, N2 As Integer
        Dim DeployNotAllowed As Boolean
        ' SelectedIndex is -1 when no tab is selected; detection uses this raw value, while the
        ' add calls below clamp it to 0.
        Dim CurrentStage As Integer = TBC_Stages.SelectedIndex

        Dim WI As List(Of Integer)
        If ClickIs = 0 Then
            N1 = MouseCur.X
            N2 = MouseCur.Y
            ' Hit testing uses the integer MouseCur screen position, while offsets are measured
            ' from the model coordinates myXcur and myYcur. Only the first hit index WI(0) is
            ' used.
            WI = P3.DetectWaleSegments3D(P3.WaleSegments, N1, N2, DeployNotAllowed, False, CurrentStage, P3.D3_CurrentLevel)
            If WI.Count > 0 Then
                ClickIs += 1
                ' ReDim without Preserve shrinks the arrays to one slot, discarding any earlier
                ' click.
                ReDim MyClickedX(0)
                ReDim MyClickedY(0)
                ReDim MyClickedItem(0)
                MyClickedX(0) = myXcur
                MyClickedY(0) = myYcur
                i = WI(0)
                MyClickedItem(0) = i
                tempAnchor3D.IsActive = New Boolean() {True}
                ' The start is attached to the hit wale (type 1), while the end stays unattached
                ' (type 0) until the second click decides it.
                tempAnchor3D.ConnectedAtStartType = 1
                tempAnchor3D.WS_Index1 = i
                tempAnchor3D.StartWalerTag = P3.WaleSegments(i).Tag
                tempAnchor3D.N1 = P3.WaleSegments(i).N1()
                ' The offset along the wale is rounded to 3 decimals and stored as Xoff1.
                Dim myOffset As Double = P3.WaleSegments(i).DistanceFromPoint(myXcur, myYcur, True, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, True, P3.WaleSegments)
                tempAnchor3D.Xoff1 = Math.Round(myOffset, 3)
                tempAnchor3D.Xoff2 = 0
                tempAnchor3D.ConnectedAtEndType = 0
            End If
        ElseIf ClickIs = 1 Then
            Dim N3 As Integer
            Dim currentWis As List(Of Integer) = P3.DetectWaleSegments3D(P3.WaleSegments, MouseCur.X, MouseCur.Y, False, False, CurrentStage, P3.D3_CurrentLevel)
            WI = currentWis
            If WI.Count > 0 Then
                Dim wall_id As Integer = WI(0)
                ' Clicking the start wale again is ignored; ClickIs stays 1, so the user can still
                ' pick a different end.
                If wall_id = MyClickedItem(0) Then
                    Exit Sub
                End If
                ClickIs = 0
                ReDim Preserve MyClickedX(1)
                ReDim Preserve MyClickedY(1)
                ReDim Preserve MyClickedItem(1)
                MyClickedX(1) = myXcur
                MyClickedY(1) = myYcur
                MyClickedItem(1) = WI(0)
                ' The add command ends after one anchor is placed.
                DeepCommandManager.ResetAllCommand()
                Dim index As Integer
                Dim myOffset1, myOffset2 As Double
                Dim eccentricity As Double
                index = WI(0)
                myOffset2 = P3.WaleSegments(index).DistanceFromPoint(myXcur, myYcur, True, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, True, P3.WaleSegments)
                eccentricity = P3.WaleSegments(index).DistanceFromPoint(myXcur, myYcur, False, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, True, P3.WaleSegments)
                tempAnchor3D.ConnectedAtEndType = 1
                tempAnchor3D.WS_Index2 = index
                tempAnchor3D.N2 = P3.WaleSegments(index).N1()
                tempAnchor3D.Xoff2 = Math.Round(myOffset2, 3)
                tempAnchor3D.AutoAngle = True
                tempAnchor3D.AutoGEN = False
                ' When the end sits on a wale, the vertical angle defaults to 20, and AutoAngle is
                ' left on.
                tempAnchor3D.angleZ = 20
                tempAnchor3D.AutoAngle = True

                tempAnchor3D.EndWalerTag = P3.WaleSegments(index).Tag
                Dim iiE, Ic As Integer
                ' Ic is clamped to 0, so no selected tab maps to the first stage; iiE is the index
                ' of the last stage tab.
                iiE = TBC_Stages.TabPages.Count - 1
                Ic = TBC_Stages.SelectedIndex
                Ic = Math.Max(Ic, 0)
                tempAnchor3D.X_START.Z = P3.WaleSegments(index).Z
                ' The backup is taken before Add_NewAnchor3D, so an undo restores the project
                ' without the new anchor.
                MyBackUp.BackUpProject(Project3D, SEL_ITEM_WALLPERIMETER)
                tempAnchor3D.Add_NewAnchor3D(P3.Anchors3D, Ic, iiE, P3)
                ' The new anchor is taken to be the last entry of Anchors3D after the add.
                Dim aIndex As Integer = P3.Anchors3D.Count - 1

                Dim frmAnc As FRM_3DAnchors
                frmAnc = New FRM_3DAnchors(aIndex, P3.Anchors3D)
                Project3D.GenerateListOf3DviewItemsLimits(Ic, myG)
                Project3D.update3DFEM(6)
                UpdateGenTreeNow3D = True
                Me.ParentForm.Invalidate()
            Else
                ClickIs = 0
                DeepCommandManager.ResetAllCommand()
                ReDim Preserve MyClickedX(1)
                ReDim Preserve MyClickedY(1)
                ReDim Preserve MyClickedItem(1)
                MyClickedX(1) = myXcur
                MyClickedY(1) = myYcur
                Dim startWale, startNode1, startNode2 As Integer
                Dim waleAngle, clickAngle, planAngle As Double
                startWale = tempAnchor3D.WS_Index1
                startNode1 = P3.WaleSegments(startWale).N1()
                startNode2 = P3.WaleSegments(startWale).N2()
                ' Adding 90° to the wale's direction gives its normal. planAngle is the normal
                ' angle minus the direction of the line from the first to the second click,
                ' converted to degrees, rounded and negated. For example, a click direction 30°
                ' (0.5236 rad) below the normal gives 0.5236 rad, then 30°, then angleB = -30.
                waleAngle = FindAnglefromX(P3.NODES(startNode2).X, P3.NODES(startNode2).Y, P3.NODES(startNode1).X, P3.NODES(startNode1).Y)
                waleAngle = waleAngle + Math.PI / 2
                clickAngle = FindAnglefromX(MyClickedX(1), MyClickedY(1), MyClickedX(0), MyClickedY(0))
                planAngle = waleAngle - clickAngle
                planAngle = planAngle * (180 / Math.PI)
                planAngle = -Math.Round(planAngle, 0)
                tempAnchor3D.AutoAngle = True
                tempAnchor3D.angleZ = 20
                tempAnchor3D.angleB = planAngle
                tempAnchor3D.AutoAngle = True
                tempAnchor3D.ConnectedAtEndType = 0
                ' The distance between the clicks is split into one third fixed length and two
                ' thirds free length, each rounded to 0.1. Lfix must be computed before Lfree is
                ' overwritten. For example, clicks at (0,0) and (6,8) give a distance of 10, so
                ' Lfix = 3.3 and Lfree = 6.7.
                tempAnchor3D.Lfree = Math.Sqrt((MyClickedX(1) - MyClickedX(0)) ^ 2 + (MyClickedY(1) - MyClickedY(0)) ^ 2)
                ' The end is not attached to any wale, so no end tag is kept.
                tempAnchor3D.EndWalerTag = ""
                tempAnchor3D.Lfix = Math.Round(tempAnchor3D.Lfree / 3, 1)
                tempAnchor3D.Lfree = Math.Round(tempAnchor3D.Lfree * 2 / 3, 1)
                Dim freeE, freeIc As Integer
                freeE = TBC_Stages.TabPages.Count - 1
                freeIc = TBC_Stages.SelectedIndex
                freeIc = Math.Max(freeIc, 0)
                MyBackUp.BackUpProject(P3, SEL_ITEM_WALLPERIMETER)
                tempAnchor3D.Add_NewAnchor3D(P3.Anchors3D, freeIc, freeE, P3)
                Dim freeIndex As Integer = P3.Anchors3D.Count - 1

                Dim frmFree As FRM_3DAnchors
                frmFree = New FRM_3DAnchors(freeIndex, P3.Anchors3D)
                Project3D.update3DFEM(6)
                Project3D.GenerateListOf3DviewItemsLimits(freeIc, myG)
                UpdateGenTreeNow3D = True
                Me.ParentForm.Invalidate()
            End If
        End If
1:

    End Sub

    ''' <summary>
    ''' The first click must hit a bracing line on a wall perimeter. It builds a temporary wale
    ''' segment of length L centred on the click. The second click picks a second bracing line, with
    ''' an optional snap to the normal of the first wale. The distances and tags gathered in
    ''' WaleStrutAddConfiguration over both clicks then feed
    ''' AddWaleSegmentsWithStrutsToTwoBracingLines.
    ''' </summary>
    Private Sub Handle_Add_WaleStrutConfig3D(ByVal MyXcur As Double, ByRef myYcur As Double, ByRef MyN As Integer,
                                             ByVal MyCurrentLevel As Integer, ByRef P3 As Project3D_Deep)
        Dim N1, N2 As Integer
        Dim IsZFixed As Boolean

        Dim WI As List(Of Integer)
        If ClickIs = 0 Then
            N1 = MouseCur.X
            N2 = MouseCur.Y
            WI = P3.DetectWallPerimeters3D(P3.WallPerimeters, N1, N2, IsZFixed, True)
            If WI.Count = 0 Then Exit Sub
            Dim mytestZ As Double = 0.5
            ' The elevation of the lowest level for MyN and the current level is used to find
            ' which bracing line on the wall was clicked.
            Dim mylevelZ As Double = Project3D_Deep.Return_3D_LowestLevel(MyN, P3.WaleSegments, MyCurrentLevel, P3)
            Dim B_TAG As String = P3.WallPerimeters(WI(0)).ReturnDetectedBraceLineTagAtElevation(mylevelZ, mytestZ, N1, N2, IsZFixed, MyXcur, myYcur, P3)
            ' An empty tag means no bracing line was found at that point; nothing changes and
            ' ClickIs stays 0.
            If Not B_TAG = "" Then

                ' Both slots are kept, but only slot 0 is filled on this click.
                ReDim Preserve MyClickedX(1)
                ReDim Preserve MyClickedY(1)
                ReDim Preserve MyClickedItem(1)
                MyClickedX(0) = MyXcur
                MyClickedY(0) = myYcur

                'Determine SEGMENT INDEX
                Dim List_Segment_Indexes As List(Of Integer)
                List_Segment_Indexes = MOD_WallPerimeters.DetectWallSegments3D(P3.WallPerimeters(WI(0)).SEGS, N1, N2, IsZFixed)
                ' A Nothing result aborts the click with ClickIs still 0.
                If List_Segment_Indexes Is Nothing Then Exit Sub
                WaleStrutAddConfiguration.LX1 = P3.WallPerimeters(WI(0)).SEGS(List_Segment_Indexes(0)).DistanceFromStartAtProjection(MyXcur, myYcur, P3.NODES, P3.NODES_VAR)
                ' Int floors the distance to a multiple of RoundDL. For example, LX1 = 3.47 with
                ' RoundDL = 0.25 gives Int(13.88) = 13, so LX1 = 3.25.
                If WaleStrutAddConfiguration.RoundDistances = True Then WaleStrutAddConfiguration.LX1 = Int(WaleStrutAddConfiguration.LX1 / WaleStrutAddConfiguration.RoundDL) * WaleStrutAddConfiguration.RoundDL
                WaleStrutAddConfiguration.WALETAG1 = B_TAG
                Dim BL_Index1, BL_Index2 As Integer
                Dim BL As MOD_BracingLine3D.BracingLine3D = Project3D.GetBracingLineByTag(WaleStrutAddConfiguration.WALETAG1, BL_Index1, BL_Index2)
                Dim LX11, LX12 As Double
                ' The temporary wale spans L centred on LX1. For example, LX1 = 3.25 and L = 2
                ' give a span from 2.25 to 4.25 along the wall segment.
                LX11 = Math.Round(WaleStrutAddConfiguration.LX1 - WaleStrutAddConfiguration.L / 2, 3)
                LX12 = Math.Round(WaleStrutAddConfiguration.LX1 + WaleStrutAddConfiguration.L / 2, 3)

                tempWaleSeg = WaleSegmentToBracingLine.CreateWaleSegmentToBracingLine(P3, BL,
                                                          P3.WallPerimeters(WI(0)).SEGS(List_Segment_Indexes(0)),
                                                          LX11, LX12, WI(0), List_Segment_Indexes(0), 0, 0,
                                                          WaleStrutAddConfiguration.WaleSecIndx, False)

                ' ClickIs advances only after the temporary segment exists, so an early exit
                ' leaves the command waiting for a valid first click.
                ClickIs += 1
            End If


        ElseIf ClickIs = 1 Then
            N1 = MouseCur.X
            N2 = MouseCur.Y
            Dim currentWis As List(Of Integer) = P3.DetectWallPerimeters3D(P3.WallPerimeters, N1, N2, IsZFixed, True)

            WI = currentWis
            If WI.Count = 0 Then Exit Sub
            Dim mytestZ As Double = 0.5
            Dim mylevelZ As Double = Project3D_Deep.Return_3D_LowestLevel(MyN, P3.WaleSegments, MyCurrentLevel, P3)

            Dim newNode As New NODE(False)
            Dim wAng As Double
            Dim uX1, uY1 As Double

            ' S_F_Nodes holds the start and end nodes of the temporary wale. Their midpoint and
            ' direction drive the optional snap below.
            Dim S_F_Nodes As List(Of NODE) = tempWaleSeg.GetStartEndNodes(P3.NODES, P3.NODES_VAR, P3.WallPerimeters, P3.WaleSegments, False)
            wAng = FindAnglefromX(S_F_Nodes(1), S_F_Nodes(0))
            ' The second point comes from the form's Xcur and Ycur, not from the MyXcur and myYcur
            ' parameters.
            newNode.X = Xcur
            newNode.Y = Ycur

            Dim midPoint As New NODE(False)
            midPoint.X = 0.5 * (S_F_Nodes(0).X + S_F_Nodes(1).X)
            midPoint.Y = 0.5 * (S_F_Nodes(0).Y + S_F_Nodes(1).Y)

            Dim myAngle As Double = FindAngle_From3Points(midPoint.X, midPoint.Y, S_F_Nodes(1).X, S_F_Nodes(1).Y, newNode.X, newNode.Y)
            If WaleStrutAddConfiguration.KeepNormal = True Then
                ' The snap applies when |sin| of the angle at the midpoint is at least 0.9,
                ' meaning the click lies within about 25.8° of the wale's normal. The point is
                ' then projected onto the line through the midpoint at wAng - 90°.
                If Math.Abs(Math.Sin(myAngle)) >= 0.9 Then
                    myAngle = wAng - Math.PI / 2
                    FindProjectionPointToLine(midPoint.Y, midPoint.X, myAngle, Xcur, Ycur, newNode.X, newNode.Y)
                End If
            End If

            ' Bracing-line detection uses the possibly snapped point, while N1 and N2 remain the
            ' raw mouse position.
            Dim b_tag As String = P3.WallPerimeters(WI(0)).ReturnDetectedBraceLineTagAtElevation(mylevelZ, mytestZ, N1, N2, IsZFixed, newNode.X, newNode.Y, P3)


            If Not b_tag = "" Then
                ' The backup is taken before LX2 is set and the items are added, so an undo
                ' restores the state from before this configuration.
                MyBackUp.BackUpProject(P3, SEL_ITEM_UTILITYLINE)
                Dim List_Segment_Indexes As List(Of Integer)
                List_Segment_Indexes = MOD_WallPerimeters.DetectWallSegments3D(P3.WallPerimeters(WI(0)).SEGS, N1, N2, IsZFixed)
                If List_Segment_Indexes Is Nothing Then Exit Sub
                WaleStrutAddConfiguration.LX2 = P3.WallPerimeters(WI(0)).SEGS(List_Segment_Indexes(0)).DistanceFromStartAtProjection(newNode.X, newNode.Y, P3.NODES, P3.NODES_VAR)
                ' LX2 is rounded down in the same way as LX1 on the first click.
                If WaleStrutAddConfiguration.RoundDistances = True Then WaleStrutAddConfiguration.LX2 = Int(WaleStrutAddConfiguration.LX2 / WaleStrutAddConfiguration.RoundDL) * WaleStrutAddConfiguration.RoundDL
                WaleStrutAddConfiguration.WALETAG2 = b_tag
                ' ClickIs is reset before the add, so the next click starts a new configuration.
                ClickIs = 0
                WaleSegmentToBracingLine.AddWaleSegmentsWithStrutsToTwoBracingLines(P3.WaleSegments, Project3D.Struts3D,
                                                           TBC_Stages.TabCount - 1, TBC_Stages.SelectedIndex, P3)
                ' With OptAddMult set, the command stays active so further configurations can be
                ' drawn.
                If WaleStrutAddConfiguration.OptAddMult = False Then
                    DeepCommandManager.ResetAllCommand()
                End If
                UpdateGenTreeNow3D = True
                Project3D.update3DFEM(0)
                Me.ParentForm.Invalidate()
            Else
                ' No bracing line was hit; ClickIs stays 1 and the view is only redrawn.
                UpdateGenTreeNow3D = True
                Me.ParentForm.Invalidate()

            End If


        End If
    End Sub

    ''' <summary>
    ''' Two clicks on different wale segments define a strut whose ends attach to the nearer end
    ''' node of each wale. After the add, the user may choose section and splay values, and splays
    ''' are generated on the new strut. Any runtime error jumps to label 1 and returns without
    ''' raising.
    ''' </summary>
    Private Sub Handle_Add_StrutSplayConfig3D(ByVal MyXcur As Double, ByRef myYcur As Double, ByRef MyN As Integer, ByVal MyCurrentLevel As Integer, ByRef P3 As Project3D_Deep)
        On Error GoTo 1
        Dim N1, N2 As Integer
        Dim IsZFixed As Boolean
        Dim KeepNormal As Boolean

        Dim WI As List(Of Integer) = New List(Of Integer)
        Dim WI1 As List(Of Integer) = New List(Of Integer)
        Dim WI2 As List(Of Integer) = New List(Of Integer)
        If ClickIs = 0 Then
            N1 = MouseCur.X
            N2 = MouseCur.Y
            ' In this handler, MyN is passed to detection where the anchor handler passes the
            ' selected stage.
            WI = P3.DetectWaleSegments3D(P3.WaleSegments, N1, N2, IsZFixed, KeepNormal, MyN, P3.D3_CurrentLevel)
            If WI.Count > 0 Then
                tempStrut3D.GENERALTYPE = 0
                ClickIs = ClickIs + 1
                ReDim MyClickedX(0)
                ReDim MyClickedY(0)
                ReDim MyClickedItem(0)
                MyClickedX(0) = MyXcur
                MyClickedY(0) = myYcur
                MyClickedItem(0) = WI(0)
                tempStrut3D.IsActive = New Boolean() {True}

                Dim myOffset1, myOffset2 As Double

                myOffset1 = P3.WaleSegments(WI(0)).DistanceFromPoint(MyXcur, myYcur, True, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, True, P3.WaleSegments)
                myOffset2 = P3.WaleSegments(WI(0)).DistanceFromPoint(MyXcur, myYcur, False, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, True, P3.WaleSegments)


                'Determine the MINIMUM distance Normal from First 
                If myOffset1 <= myOffset2 Then
                    tempStrut3D.UseWaleN1 = True
                    tempStrut3D.WL1_Index = WI(0)
                    tempStrut3D.N1 = P3.WaleSegments(WI(0)).N1()

                    tempStrut3D.OFFset1 = Math.Round(myOffset1, 3)
                    tempStrut3D.OFFset2 = 0
                Else
                    tempStrut3D.UseWaleN1 = True
                    tempStrut3D.WL1_Index = WI(0)
                    tempStrut3D.N1 = P3.WaleSegments(WI(0)).N2()

                    tempStrut3D.OFFset1 = Math.Round(myOffset2, 3)
                    tempStrut3D.OFFset2 = 0
                End If


                ' The strut's end is not yet on a wale, and both connection tags are "-1" until it
                ' is added.
                tempStrut3D.UseWaleN2 = False

                tempStrut3D.StartConnectionItemTag = "-1"
                tempStrut3D.EndConnectionItemTag = "-1"

            End If
        ElseIf ClickIs = 1 Then
            Dim currentWis As List(Of Integer) = P3.DetectWaleSegments3D(P3.WaleSegments, MouseCur.X, MouseCur.Y, False, False, MyN, P3.D3_CurrentLevel)
            WI = currentWis
            If WI.Count > 0 Then

                ' Clicking the start wale again is ignored and the command keeps waiting.
                If WI(0) = MyClickedItem(0) Then
                    Exit Sub
                End If

                ClickIs = 0
                ReDim Preserve MyClickedX(1)
                ReDim Preserve MyClickedY(1)
                ReDim Preserve MyClickedItem(1)
                MyClickedX(1) = MyXcur
                MyClickedY(1) = myYcur
                MyClickedItem(1) = WI(0)
                DeepCommandManager.ResetAllCommand()

                Dim index As Integer
                Dim myOffset1, myOffset2 As Double

                index = WI(0)



                ' The same nearest-end rule is applied to the end wale: the smaller distance picks
                ' N1 or N2 and sets OFFset2.
                myOffset2 = P3.WaleSegments(index).DistanceFromPoint(MyXcur, myYcur, True, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, True, P3.WaleSegments)
                myOffset1 = P3.WaleSegments(index).DistanceFromPoint(MyXcur, myYcur, False, P3.NODES, P3.NODES_VAR, P3.WallPerimeters, True, P3.WaleSegments)


                tempStrut3D.GENERALTYPE = 0

                'Select the minimum distance for N2!!!!!!
                If myOffset2 <= myOffset1 Then
                    tempStrut3D.UseWaleN2 = True
                    tempStrut3D.WL2_Index = index
                    tempStrut3D.N2 = P3.WaleSegments(index).N1()
                    tempStrut3D.OFFset2 = Math.Round(myOffset2, 3)

                Else
                    tempStrut3D.UseWaleN2 = True
                    tempStrut3D.WL2_Index = index
                    tempStrut3D.N2 = P3.WaleSegments(index).N2()
                    tempStrut3D.OFFset2 = Math.Round(myOffset1, 3)

                End If


                Dim addE, Ic As Integer
                ' addE is the last stage tab index, and Ic is the selected stage clamped to 0.
                addE = TBC_Stages.TabPages.Count - 1
                Ic = TBC_Stages.SelectedIndex
                Ic = Math.Max(Ic, 0)

                ' The backup is taken before the strut is added, so an undo removes both the strut
                ' and its splays.
                MyBackUp.BackUpProject(P3, 34)
                ' The default splay offset is 12.5, or 4 when UnitSystem is above 1. The wizard
                ' can replace it.
                Dim SectionIndex As Double = 12.5
                If P3.GeneralInfo.UnitSystem > 1 Then
                    SectionIndex = 4
                End If

                Dim SplayIndex As Integer = 0
                Dim Mymessage = "Would you like to edit the sections and dimensions for the strut splay configuration?"
                Dim sstyle As Integer = 0
                ' Answering No, or the wizard's GetVals returning False, keeps the defaults: strut
                ' section 0, splay section 0 and the offset above.
                If MsgBox(Mymessage, MsgBoxStyle.YesNo, MyProgName & ": Edit configuration") = MsgBoxResult.Yes Then
                    Dim frmVals As FRM_SplayWiz
                    frmVals = New FRM_SplayWiz()
                    If frmVals.GetVals = True Then
                        SectionIndex = frmVals.SplayOffset
                        sstyle = frmVals.StrutSection
                        SplayIndex = frmVals.SplaySection
                    End If

                End If


                ' SP_Index is set only for this add and reset to 0 afterwards, so later struts
                ' built from tempStrut3D start with section 0.
                tempStrut3D.SP_Index = sstyle

                tempStrut3D.Add_NewStrut3D(Project3D.Struts3D, Ic, addE, Project3D)
                tempStrut3D.SP_Index = 0
                Dim sindex As Integer = Project3D.Struts3D.Count - 1
                Dim frmSta As FRM_3DStruts
                frmSta = New FRM_3DStruts(sindex, P3.Struts3D, P3)

                Dim sindex1 As Integer = Project3D.Struts3D.Count - 1
                ' Splays are generated only if the strut count did not change after the form was
                ' created, so the last entry is still the new strut. The returned struts are
                ' appended to Struts3D.
                If sindex1 = sindex Then
                    Dim tempStrut = MOD_3D_Wizard.WizardDeepEX3D.GenerateSplaysOnStrut(SectionIndex, Project3D.Struts3D(sindex1), P3, SplayIndex)
                    If Not tempStrut Is Nothing Then
                        P3.Struts3D.AddRange(tempStrut)
                    End If
                End If

                ' The FEM data is refreshed after the splays are added, so they are included.
                Project3D.update3DFEM(2)
                UpdateGenTreeNow3D = True
                Me.ParentForm.Invalidate()
            End If

        End If
1:
    End Sub

End Class
End Namespace
