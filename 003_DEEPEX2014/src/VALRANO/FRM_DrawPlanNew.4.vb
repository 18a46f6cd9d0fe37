' Handles plan-view mouse commands that add model elements to a 3D deep-excavation project: a pin
' pile placed on a strut, deck beams spanning two picked wall segments, and basement walls between
' stacked slabs along a surface line. The pin-pile and deck-beam handlers share the form-level
' click counter ClickIs, and the deck-beam handler also shares the stored first pick SEL_i/Sel_j;
' each resets ClickIs to 0 once its element is created. Pin-pile placement copies the form's
' tempPILE template into the new element. Basement-wall generation uses ListOfDetectedSLabs3D to
' find slabs under the line's first point, sorted lowest first. It then passes each consecutive
' lower/upper pair to GenerateBasementWallsForLine.
Namespace DEEPEX2014
Partial Public Class FRM_DrawPlanNew
    Inherits UserControl


    ''' <summary>
    ''' Builds a pin pile where the click lands on a strut and adds it to the first category-1
    ''' support group. It returns without adding anything if no strut is hit, the projected distance
    ''' is negative, or no strut lies near the projected node.
    ''' </summary>
    Private Sub Handle_DrawPinPile(myXcur As Double, myYcur As Double, ByVal P3 As Project3D_Deep, ByRef MyP As Point)

        tempPILE.MyPile.MyPile.X = myXcur
        tempPILE.MyPile.MyPile.Y = myYcur
        ' SelectedIndex is -1 when no tab is selected, so it is clamped to stage 0.
        Dim iSTG = Math.Max(TBC_Stages.SelectedIndex, 0)
        ' Strut detection uses the screen point MyP, while the pile position uses the model
        ' coordinates myXcur/myYcur; only the first detected strut is used.
        Dim ID = P3.DetectStrut3D(P3.Struts3D, MyP.X, MyP.Y, False, False, iSTG, P3.D3_CurrentLevel, True)
        If ID Is Nothing Then Exit Sub
        If ID.Count = 0 Then Exit Sub
        Dim myStr = P3.Struts3D(ID(0))
        Dim PX As NODE = New NODE(False)
        PX.X = myXcur
        PX.Y = myYcur
        Dim PXR As NODE = New NODE(False)
        ' Returns the distance along the strut from its start node and fills PXR with the
        ' projected node; a negative result ends the command.
        Dim Xd = myStr.ReturnDistanceFromStartNode(PX, P3, iSTG, PXR)
        If Xd < 0 Then Exit Sub
        Dim myWALL As SupportElement = New SupportElement
        myWALL.Type = ModelTypes3D.PinPile

        tempPILE.Copy(myWALL.MyPile)
        ' Name example: strut "S1" at Xd = 2.34567 gives "Pin-Pile-S1/2.346".
        myWALL.Name = "Pin-Pile-" & myStr.Name & "/" & Math.Round(Xd, 3)
        ' The pile is sized for every stage tab and made active from stage 0 through the last one.
        Dim mySTG = TBC_Stages.TabPages.Count - 1
        myWALL.SetStages(mySTG)
        myWALL.SetActive(0, mySTG, True)
        myWALL.LOff1 = Xd
        myWALL.Lfree = 1
        ' Fixed (embedded) length default is 30, or 10 when UnitSystem is above 1.
        Dim fLfix As Double = 30
        If P3.GeneralInfo.UnitSystem > 1 Then fLfix = 10

        myWALL.Lfix = fLfix
        ' Ground surface elevation at the projected node, one value per stage, so the deepest
        ' excavation level can be found.
        Dim SUR(mySTG) As Double
        For K As Integer = 0 To mySTG
            SUR(K) = P3.GetSurfaceElevation(PXR.X, PXR.Y, K)
        Next
        Dim STR_PILE_Top As Double = SUR(0)
        myWALL.MyPile.MyPile.MyPile.Z = Math.Max(SUR(0), myWALL.MyPile.MyPile.MyPile.Z)
        Dim STR_PILE_Bot As Double = Mod_Math.Array_FindMin(SUR)
        ' Fixed length covers the depth from the stage-0 surface to the lowest surface, less the
        ' free length, plus the default embedment; e.g. SUR = {100, 95, 88}, Lfree = 1, fLfix = 30
        ' gives max(100 − 88 − 1, 0) + 30 = 41.
        myWALL.Lfix = Math.Max(STR_PILE_Top - STR_PILE_Bot - myWALL.Lfree, 0) + fLfix
        myWALL.MyPile.MyPile.MyPile.Lfix = myWALL.Lfix
        myWALL.MyPile.MyPile.MyPile.Lfree = myWALL.Lfree

        myWALL.MyPile.MyPile.MyPile.Angle = 90
        myWALL.Angle = 90
        ' Final pile coordinates come from the projected node PXR, including its Z.
        myWALL.MyPile.MyPile.MyPile.X = PXR.X
        myWALL.MyPile.MyPile.MyPile.Y = PXR.Y
        myWALL.MyPile.MyPile.MyPile.Z = PXR.Z
        myWALL.ConnectionTypeStart = -1
        myWALL.ConnectionTypeEnd = -1
        myWALL.ConnectStartItemTag = ""
        myWALL.ConnectEndItemTag = ""
        ' The first pile segment spans the full pile length (Lfix + Lfree) as a single increment.
        myWALL.MyPile.MyPile.MyPile.Li(0).Lf = myWALL.Lfix + myWALL.Lfree
        myWALL.MyPile.MyPile.MyPile.Li(0).dL = myWALL.MyPile.MyPile.MyPile.Li(0).Lf
        ' Pin piles live in the first group with category 1; if none exists, one is created and
        ' added to the project before any later early exit.
        Dim SG As List(Of SupportElementGroup) = SupportElementGroup.ReturnListFromCategoryMatch(P3.SupportElementGroups, 1)
        Dim SG0 As SupportElementGroup
        Dim bAdd As Boolean = False
        If SG Is Nothing Then
            bAdd = True
        Else
            If SG.Count = 0 Then bAdd = True
        End If
        If bAdd Then
            SG0 = New SupportElementGroup(False)
            SG0.Name = "Pin piles group"
            SG0.CATEGORY = 1
            P3.SupportElementGroups.Add(SG0)
        Else
            SG0 = SG(0)
        End If

        ' Each item of Type 4 already in the group overwrites Lfree and the first pile segment, so
        ' the last such item decides the values taken.
        If SG0.Items.Count > 0 Then
            For Each EXTR In SG0.Items
                If EXTR.Type = 4 Then
                    myWALL.Lfree = EXTR.Lfree
                    myWALL.Lfix = myWALL.Lfix
                    myWALL.MyPile.MyPile.MyPile.Li(0) = EXTR.MyPile.MyPile.MyPile.Li(0).clone
                End If
            Next
        End If
        ' Struts whose plan position lies within 0.1 of the projected node at the last stage get a
        ' connector to the pile; if none are found the pile is not added.
        Dim STRS = Strut3DD.ListWithinDistanceFromNodePlan(PXR, P3, mySTG, 0.1)
        If STRS Is Nothing Then Exit Sub
        If STRS.Count = 0 Then Exit Sub
        Dim myCON As List(Of ElementConnector) = New List(Of ElementConnector)
        For Each STK In STRS
            Dim myStrXXX = P3.Struts3D(STK)
            Dim myConXXX As ElementConnector = New ElementConnector
            myConXXX.TYPE = 0
            myConXXX.ConnectedItemType = 123
            myConXXX.ConnectionItemTag = myStrXXX.Tag
            ' PXR is refilled for each strut, and its Z is taken as the connector's position along
            ' that strut.
            Xd = myStrXXX.ReturnDistanceFromStartNode(PX, P3, iSTG, PXR)
            myConXXX.PositionAlongElement = PXR.Z
            myCON.Add(myConXXX)
        Next
        myWALL.MyConnections.AddRange(myCON)
        ' Coordinates are checked, then supports and active stages are set before the element form
        ' is launched and the pile is added to the group.
        myWALL.CheckCoordinates3D(P3)
        myWALL.SetSupport()
        myWALL.ResetPileActiveStages()
        myWALL.HandleFormLaunch(0, iSTG, False, P3.DesignSections(0), True)
        SG0.Items.Add(myWALL)
        SG0.SetDrawLimits()
        ' Resets the shared click counter for the next command.
        ClickIs = 0

    End Sub

    ''' <summary>
    ''' Two-click command: the first click stores a wall-perimeter segment; the second picks another
    ''' segment and runs the deck-beam wizards between the two. ClickIs holds the click state
    ''' between calls.
    ''' </summary>
    Private Sub handleGenDeckBeamsBetweenWallSegs(ByRef o As DetectionCollection, myXcur As Double, myYcur As Double, ByRef P3 As Project3D_Deep, MouseCur As Point)
        ' First click: records which perimeter and segment were hit and advances to the second
        ' click only if a segment was found.
        If ClickIs = 0 Then
            If Not o.valDETwallperimeter3D Is Nothing Then
                If o.valDETwallperimeter3D.Count > 0 Then
                    Dim IDper As Integer = o.valDETwallperimeter3D(0)
                    Dim BackSete As Boolean
                    Dim ID = MOD_WallPerimeters.DetectWallSegments3D(P3.WallPerimeters(IDper).SEGS, MouseCur.X, MouseCur.Y, BackSete)
                    If Not ID Is Nothing Then
                        If ID.Count > 0 Then
                            ' SEL_i/Sel_j keep the first pick for use on the second click.
                            SEL_i = IDper
                            Sel_j = ID(0)
                            ClickIs += 1
                        End If
                    End If
                End If
            End If
        ElseIf ClickIs = 1 Then
            ' Second click: the second segment may belong to a different perimeter (IDper), which
            ' is passed alongside the stored one.
            If Not o.valDETwallperimeter3D Is Nothing Then
                If o.valDETwallperimeter3D.Count > 0 Then
                    Dim IDper As Integer = o.valDETwallperimeter3D(0)
                    Dim BackSete As Boolean
                    Dim ID = MOD_WallPerimeters.DetectWallSegments3D(P3.WallPerimeters(IDper).SEGS, MouseCur.X, MouseCur.Y, BackSete)
                    If Not ID Is Nothing Then
                        If ID.Count > 0 Then
                            Dim myS = "Would you like to run an initial sizing of the deck beams?"
                            ' Default beam spacing is 5, or 1.5 when UnitSystem is above 1.
                            Dim fSpacing As Double = 5
                            If P3.GeneralInfo.UnitSystem > 1 Then fSpacing = 1.5
                            Dim MyID As Integer = -1
                            ' Default deck pressure 0.5 is converted to the project stress unit
                            ' and rounded to one more decimal than RoundF when UnitSystem is above
                            ' 1.
                            Dim MyDeckLoad As Double = 0.5
                            If P3.GeneralInfo.UnitSystem > 1 Then
                                MyDeckLoad *= DetermineUnitConvertorStress(1, P3.GeneralInfo.UnitS)
                                MyDeckLoad = Math.Round(MyDeckLoad, P3.GeneralInfo.RoundF + 1)
                            End If

                            ' Preliminary sizing runs only on Yes; otherwise MyID stays -1 and the
                            ' bracket wizard gets no preselected section.
                            If MsgBox(myS, MsgBoxStyle.YesNo, ModMain.MyProgName & ": Deck beams") = MsgBoxResult.Yes Then
                                Dim FRM As FRM_GenericInput
                                Dim MyVal As String
                                FRM = New FRM_GenericInput("Enter general deck parameters", "Load pressure (deck load + live) " & P3.GeneralInfo.UnitS, MyDeckLoad, "Beam spacing " & P3.GeneralInfo.UnitL, fSpacing)
                                MyVal = FRM.getValue
                                ' An empty return means the input was cancelled, so the default
                                ' load and spacing are kept.
                                If MyVal = "" Then
                                Else
                                    MyDeckLoad = FRM.getValue
                                    fSpacing = FRM.getValue2
                                End If
                                MyID = WizardDeepEX3D.FindOrGeneratePrelimDeckBeam(P3, SEL_i, Sel_j, IDper, ID(0), fSpacing, MyDeckLoad)

                            End If
                            ' The bracket wizard's spacing and section override the earlier values
                            ' before the beams are generated.
                            Dim WR2 As FRM_BracketWizard = New FRM_BracketWizard(MyID, fSpacing)
                            If WR2.GetVals Then
                                fSpacing = WR2.Spacing
                                MyID = WR2.STRsec
                                Dim newParentStr As Boolean = False
                                ' Strut count before and after generation; the indices I0+1 to I1
                                ' are the struts just added, used for slab and bracing ranges.
                                Dim I0 = P3.Struts3D.Count - 1
                                WizardDeepEX3D.GenerateDeckBeams(P3, SEL_i, Sel_j, IDper, ID(0), fSpacing, newParentStr, P3.StageNumber, MyID)
                                Dim I1 = P3.Struts3D.Count - 1
                                If I1 - I0 >= 2 Then 'THERE IS A NEW STRUT
                                    Dim msg = "Would you like to add a slab to the deck beams?"
                                    Dim SlbIDX As Integer = -1
                                    If MsgBox(msg, MsgBoxStyle.YesNo, MyProgName & ": Generate slab?") = MsgBoxResult.Yes Then
                                        ' The thickness prompt defaults to the first slab
                                        ' section's thickness.
                                        Dim SLAB As New FRM_GenericInput("Enter slab thickness", "Thickness (" & P3.GeneralInfo.UnitD & ")", P3.Slabs(0).H)
                                        SLAB.ShowDialog()
                                        Dim MyThick As Double
                                        If SLAB.getValue <> "" Then
                                            MyThick = SLAB.getValue
                                            ' An existing slab section is reused only on an exact
                                            ' thickness match; otherwise a new "Deck slab" section
                                            ' is appended and used.
                                            For IDI As Integer = 0 To P3.Slabs.GetUpperBound(0)
                                                If P3.Slabs(IDI).H = MyThick Then
                                                    SlbIDX = IDI
                                                    Exit For
                                                End If
                                            Next
                                            If SlbIDX < 0 Then
                                                P3.AddNewSlabSection(MyThick)
                                                SlbIDX = P3.Slabs.GetUpperBound(0)
                                                P3.Slabs(SlbIDX).Name = "Deck slab"
                                            End If
                                            Dim myMatSlabT As Integer = 0
                                            ' Slab wizard defaults are depth 8 and load 0.5, or
                                            ' depth 2.5 and load 15 (converted) when UnitSystem is
                                            ' above 1.
                                            Dim valSlabDepth As Double = 8
                                            Dim valSlabLoad As Double = 0.5
                                            If P3.GeneralInfo.UnitSystem > 1 Then
                                                valSlabDepth = 2.5
                                                valSlabLoad = 15
                                                valSlabLoad *= DetermineUnitConvertorStress(1, P3.GeneralInfo.UnitSystem)
                                            End If


                                            Dim FSL As FRM_SlabWizard = New FRM_SlabWizard(valSlabDepth, valSlabLoad)
                                            myMatSlabT = FSL.TYPE
                                            valSlabDepth = FSL.val
                                            valSlabLoad = FSL.valQ
                                            ' Type 0 builds one unified slab and type 1 a block
                                            ' slab that also uses the depth; any other type adds
                                            ' no slab.
                                            Select Case myMatSlabT
                                                Case 0
                                                    WizardDeepEX3D.GenerateUnifiedDeckSlab(P3.StageNumber, I0 + 1, I1, P3, SlbIDX, valSlabLoad)
                                                Case 1
                                                    WizardDeepEX3D.GenerateBlockDeckSlabGeneral(P3.StageNumber, I0 + 1, I1, P3, SlbIDX, valSlabDepth, valSlabLoad)
                                            End Select
                                            msg = "Would you like to add lateral bracing for buckling on the newly generated deck beams?"
                                            If MsgBox(msg, MsgBoxStyle.YesNo, MyProgName & ": Generate buckling bracing?") = MsgBoxResult.Yes Then
                                                ' SlbIDX is reused here to hold the bracing section
                                                ' index chosen in the selection form.
                                                SlbIDX = 0
                                                Dim SECSEL As FRM_StrutSelectGen = New FRM_StrutSelectGen(valSlabDepth)
                                                If SECSEL.GetVals Then
                                                    SlbIDX = SECSEL.SECindex
                                                    Dim ConfigType As Integer = SECSEL.ConfigType
                                                    WizardDeepEX3D.GenerateLateralBracingBetweenStrutRange3D(P3.StageNumber, I0 + 1, I1, P3, SlbIDX, valSlabDepth, ConfigType)
                                                End If
                                            End If
                                        End If
                                    End If

                                End If
                                ' Flags the model tree for rebuild, clears the active command and
                                ' repaints the parent form.
                                UpdateGenTreeNow3D = True
                                DeepCommandManager.ResetAllCommand()
                                ParentForm.Invalidate()

                            End If
                            ' Reached only when the second segment was found; a second click that
                            ' misses leaves ClickIs at 1 so the user can click again.
                            ClickIs = 0
                        Else

                        End If
                    Else

                    End If
                Else


                End If
            Else

            End If
        End If
    End Sub

    ''' <summary>
    ''' Generates basement walls along surface line s between slabs detected under its first point.
    ''' With exactly two slabs one pair is built directly; otherwise the user chooses all
    ''' consecutive pairs or one base slab.
    ''' </summary>
    Private Sub Handle_CompleteBasementWallGen(ByRef P3 As Project3D_Deep, ByRef s As SurfaceLine, ByRef MyN As Integer)
        ' The returned indices are sorted by slab center elevation, lowest first.
        Dim A0 = ListOfDetectedSLabs3D(s.PT(0), P3, False, 0)
        If A0.Count = 0 Then Exit Sub
        Dim eLABVALS As List(Of Double) = New List(Of Double)
        Dim eLABNAMES As List(Of String) = New List(Of String)
        For Kk = 0 To A0.Count - 1
            eLABVALS.Add(P3.Slabs3D(A0(Kk)).GetCenterElevation(P3.Surfaces3D, P3))
            eLABNAMES.Add("Slab: " & P3.Slabs3D(A0(Kk)).Name & " center EL. " & Math.Round(eLABVALS(Kk), 3))

        Next

        Dim mySel As Integer = -1
        ' With two slabs there is only one pair, so the all-levels branch is taken without asking.
        If A0.Count = 2 Then
            mySel = 0
        Else
            Dim msg = "Multiple slabs have been detected. Would you like to automatically generate basement walls for all levels?"
            If MsgBox(msg, MsgBoxStyle.YesNo, MyProgName & ": Basement wall options") = MsgBoxResult.Yes Then
                mySel = 0
            Else
                mySel = 1
            End If
        End If
        ' With a single slab, case 0 loops zero times and case 1 always exits, so no walls are
        ' made.
        Select Case mySel
            Case 0
                Dim PreFi As String = "A"
                For JS = 0 To A0.Count - 2
                    ' Prefix letter counts down from the bottom pair; e.g. three slabs give 'D'
                    ' for pair 0–1 and 'C' for pair 1–2.
                    PreFi = Chr(65 + A0.Count - JS)
                    ' Walls activate at the first active stage of the upper slab of the pair.
                    Dim upActiveStage = P3.Slabs3D(A0(JS + 1)).GetFirstActive
                    Dim mylist As List(Of BasementWall) = GenerateBasementWallsForLine(s, P3.Slabs3D(A0(JS)), P3.Slabs3D(A0(JS + 1)), P3, PreFi, upActiveStage)
                    P3.BasementWalls.AddRange(mylist)
                Next
            Case 1
                Dim FRM = New FRM_SelectFromList(eLABNAMES, 0, "Select base slab to generate basement walls")
                ' The chosen slab must have a slab above it, so the topmost entry or a cancelled
                ' choice exits.
                If FRM.val < 0 OrElse FRM.val >= A0.Count - 1 Then Exit Sub
                Dim SlabID As Integer = A0(FRM.val)
                Dim SlabID2 As Integer = A0(FRM.val + 1)
                Dim upActiveStage = P3.Slabs3D(SlabID2).GetFirstActive
                Dim PreFi As String = Chr(65 + A0.Count - FRM.val)
                Dim mylist As List(Of BasementWall) = GenerateBasementWallsForLine(s, P3.Slabs3D(SlabID), P3.Slabs3D(SlabID2), P3, PreFi, upActiveStage)
                P3.BasementWalls.AddRange(mylist)

        End Select


    End Sub

    ''' <summary>
    ''' Returns one wall per segment of s, spanning plan points JAK to JAK+1, connected at the
    ''' bottom to slab s1 and at the top to slab s2, and chained end to start. It returns an empty
    ''' list when s has a single point.
    ''' </summary>
    Private Function GenerateBasementWallsForLine(ByRef s As SurfaceLine, ByRef s1 As Slab3D, ByRef s2 As Slab3D, ByRef P3 As Project3D_Deep, ByVal Prefix As String, ByRef MyN As Integer) As List(Of BasementWall)
        Dim myList As List(Of BasementWall) = New List(Of BasementWall)
        ' Index of the last existing basement wall, used only in the generated names.
        Dim IDVAL As Integer = P3.BasementWalls.Count - 1
        Dim ELVSoil1 As Double = s1.GetCenterElevation(P3.Surfaces3D, P3)
        Dim ELVSoil2 As Double = s2.GetCenterElevation(P3.Surfaces3D, P3)
        Dim myThick As Double = 1
        ' Wall thickness default is 1, or 0.3 when UnitSystem is above 1.
        If P3.GeneralInfo.UnitSystem > 1 Then myThick = 0.3
        For JAK = 0 To s.PT.GetUpperBound(0) - 1
            Dim myBasWall As New BasementWall
            myBasWall.NAME = Prefix & "_" & IDVAL & "_" & JAK

            With myBasWall
                .TAG = P3.GetNextBasementWallTemplateTag
                .ConnectionTypeGeneral = 1
                .ConnectionBot.ConnectionItemType = ModelTypes3D.Slab3D
                .ConnectionBot.ConnectionItemTag = s1.Tag
                .ConnectionTop.ConnectionItemType = ModelTypes3D.Slab3D
                .ConnectionTop.ConnectionItemTag = s2.Tag
                .THICK = myThick
                .N1.X = s.PT(JAK).X
                .N1.Y = s.PT(JAK).Y
                ' N1 takes the lower slab's center elevation and N2 the upper slab's.
                .N1.Z = ELVSoil1
                .N2.X = s.PT(JAK + 1).X
                .N2.Y = s.PT(JAK + 1).Y
                .N2.Z = ELVSoil2
                .StageActivate = MyN
            End With
            myList.Add(myBasWall)
        Next
        If s.PT.GetUpperBound(0) > 0 Then
            ' Consecutive walls reference each other by tag: wall I1's end links to wall I1+1 and
            ' wall I1+1's start links back.
            For I1 = 0 To myList.Count - 2
                myList(I1).ConnectionEnd.ConnectionItemType = ModelTypes3D.BasementWall
                myList(I1).ConnectionEnd.ConnectionItemTag = myList(I1 + 1).TAG
                myList(I1).ConnectionEnd.FixityType = 0
                myList(I1 + 1).ConnectionStart.ConnectionItemType = ModelTypes3D.BasementWall
                myList(I1 + 1).ConnectionStart.ConnectionItemTag = myList(I1).TAG
                myList(I1 + 1).ConnectionEnd.FixityType = 0
            Next
            ' When the line's first and last points coincide in plan, the loop is closed: the last
            ' wall's end is snapped to the first wall's start and the two are linked; e.g. five
            ' points with a closed loop give four walls, wall 3 joined to wall 0.
            If Mod_Math.NodesMatchPlan(s.PT(0), s.PT(s.PT.GetUpperBound(0)), True) Then
                IDVAL = myList.Count - 1
                myList(IDVAL).N2.X = myList(0).N1.X
                myList(IDVAL).N2.Y = myList(0).N1.Y
                myList(0).ConnectionStart.ConnectionItemType = ModelTypes3D.BasementWall
                myList(0).ConnectionStart.ConnectionItemTag = myList(IDVAL).TAG
                myList(0).ConnectionEnd.FixityType = 0
                myList(IDVAL).ConnectionEnd.ConnectionItemType = ModelTypes3D.BasementWall
                myList(IDVAL).ConnectionEnd.ConnectionItemTag = myList(0).TAG
                myList(IDVAL).ConnectionEnd.FixityType = 0
            End If
        Else

        End If
        Return myList
    End Function


    ''' <summary>
    ''' Returns indices of slabs whose perimeter contains P in plan, filtered to those active at
    ''' stage MyN when MyN is 0 or more. They are ordered by ascending center elevation.
    ''' </summary>
    Private Function ListOfDetectedSLabs3D(ByRef P As Dpoint, ByRef P3 As Project3D_Deep, ByRef LookAtElevation As Boolean, ByRef zREF As Double, Optional ByRef MyN As Integer = -1) As List(Of Integer)
        Dim ID As List(Of Integer) = New List(Of Integer)
        Dim QQ As Integer = -1
        For Each pER In P3.Slabs3D
            QQ += 1
            ' A slab whose perimeter lookup or point test throws is skipped rather than ending the
            ' search.
            Try
                Dim pER3d = P3.Perimeters3D(pER.PER_Index)
                If pER3d.PointIsWithinPerimeter(P3.NODES, P3.NODES_VAR, P.X, P.Y) Then
                    If MyN >= 0 Then
                        If pER.ReturnActive(MyN) Then
                            ID.Add(QQ)
                        End If
                    Else
                        ID.Add(QQ)
                    End If
                End If
            Catch ex As Exception

            End Try
        Next
        ' Exchange sort on the elevations, swapping ID in step so each index keeps its elevation;
        ' e.g. elevations {-3, -10, 0} reorder the indices to the slab at -10 first.
        If ID.Count > 0 Then
            Dim TH As List(Of Double) = New List(Of Double)
            For QQ = 0 To ID.Count - 1
                TH.Add(P3.Slabs3D(ID(QQ)).GetCenterElevation(P3.Surfaces3D, P3))
            Next
            For JI = 0 To ID.Count - 2
                For JB = JI + 1 To ID.Count - 1
                    If TH(JI) > TH(JB) Then
                        Mod_Math.SwapValues(TH(JI), TH(JB))
                        Mod_Math.SwapValues(ID(JI), ID(JB))
                    End If
                Next
            Next
        End If

        Return ID
    End Function


End Class
End Namespace
