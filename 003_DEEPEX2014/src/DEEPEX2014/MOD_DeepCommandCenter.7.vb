' Edits a design section in response to parsed voice commands, and adds loads and ground elements
' to it. Water levels are set per wall and stage, with neighbouring walls kept in step. Later
' stages are clamped to the lowest ground point unless stage zero already has water above it.
' HandleEditItem and HandleAddSurchargeItems read reason codes from a MyVoiceCommandActionResult
' and send them to dialogs or to the surcharge builders. Each surcharge builder appends a new
' Surcharge to DS.Surcharges and fills its per-stage loads as inactive before ActivateSurcharge
' runs; the form variants then open an editor on the last list entry, which relies on that append.
' Train loads and stone columns are built with defaults, sized to the current stage count and
' added to the section.
Imports System.Runtime.CompilerServices
Imports DEEPEX2014.MODplotFEM

Namespace DEEPEX2014

    Partial Module MOD_DeepCommandCenter

        Partial Public Class DeepCommandCenters
            ''' <summary>
            ''' Sets the water elevation for wall iW at stage MyN on the side picked by IsSide: -1
            ''' writes Z, 0 and 1 write Zexc, and 2 writes both. The level is copied to the matching
            ''' side of the adjacent wall so shared water stays consistent. When IsDepthB is True,
            ''' val is a depth below the wall top and is turned into an elevation; because val is
            ''' ByRef, the caller sees the converted value, e.g. top 100 and depth 15 give 85. Any
            ''' other IsSide value changes nothing.
            ''' </summary>
            Public Sub SetWaterLevelMultWalls(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef IsSide As Integer, ByRef MyN As Integer, ByRef val As Double, ByRef IsDepthB As Boolean, ByRef iW As Integer)
                Select Case IsSide
                    Case -1
                        If IsDepthB Then val = DS.Staging(iW).MyWall.Top - val
                        DS.Water(iW, MyN).Z = val
                        ' The Z side of wall iW gets the same level as the Zexc side of wall iW-1;
                        ' the first wall (iW = 0) has no such neighbour.
                        If iW > 0 And DS.GetNumberOfWalls > 0 Then DS.Water(iW - 1, MyN).Zexc = val
                    Case 0
                        If IsDepthB Then val = DS.Staging(iW).MyWall.Top - val
                        DS.Water(iW, MyN).Zexc = val
                        ' Copies to the next wall's Z only when a right wall is used and iW is
                        ' below GetNumberOfWalls.
                        If DS.UseRightWall And iW < DS.GetNumberOfWalls Then DS.Water(iW + 1, MyN).Z = val

                    Case 1
                        If DS.UseRightWall Then
                            If IsDepthB Then val = DS.Staging(iW).MyWall.Top - val
                            DS.Water(iW, MyN).Zexc = val
                            If iW < DS.GetNumberOfWalls Then DS.Water(iW + 1, MyN).Z = val
                        Else
                            ' Without a right wall, only wall iW is set.
                            If IsDepthB Then val = DS.Staging(iW).MyWall.Top - val
                            DS.Water(iW, MyN).Zexc = val
                        End If
                    Case 2
                        If DS.UseRightWall Then

                            ' Case 2 gives one level to both sides of wall iW and, with a right
                            ' wall, to both sides of wall iW+1.
                            If IsDepthB Then val = DS.Staging(iW).MyWall.Top - val
                            DS.Water(iW, MyN).Zexc = val
                            DS.Water(iW, MyN).Z = val
                            If iW < DS.GetNumberOfWalls Then
                                DS.Water(iW + 1, MyN).Z = val
                                DS.Water(iW + 1, MyN).Zexc = val
                            End If

                        Else

                            If IsDepthB Then val = DS.Staging(iW).MyWall.Top - val
                            DS.Water(iW, MyN).Zexc = val
                            DS.Water(iW, MyN).Z = val


                        End If


                End Select
            End Sub

            ''' <summary>
            ''' Lowers the stage-MyN water level on the chosen side when it lies above the lowest
            ''' point of that side's ground surface. Example: surface Y values 12, 8 and 10 with
            ''' water at 9.5 bring the water down to 8; water at 7 is left alone.
            ''' </summary>
            Public Sub SetWaterLevelsIfNotDredge(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyN As Integer, ByRef isSide As Integer)

                ' Clamping is skipped entirely when stage 0 already has water above its surface
                ' minimum, so such a setup is kept as entered.
                If DredgeScenarioStageZero(DS, isSide) Then Exit Sub
                Select Case isSide
                    Case -1
                        If DS.Water(0, MyN).Z > FindMinElevForSurface(DS.Staging(0).S(MyN).SurfaceL) Then
                            DS.Water(0, MyN).Z = FindMinElevForSurface(DS.Staging(0).S(MyN).SurfaceL)
                        End If
                    Case 0
                        If DS.Water(0, MyN).Zexc > FindMinElevForSurface(DS.Staging(0).S(MyN).SurfaceR) Then
                            DS.Water(0, MyN).Zexc = FindMinElevForSurface(DS.Staging(0).S(MyN).SurfaceR)
                            ' With a right wall, wall 1's Z side shares this level, as in
                            ' SetWaterLevelMultWalls.
                            If DS.UseRightWall Then DS.Water(1, MyN).Z = DS.Water(0, MyN).Zexc
                        End If
                    Case 1
                        ' Side 1 means the right wall's Zexc side when a right wall exists;
                        ' otherwise it falls back to wall 0's Zexc side, like case 0 but without
                        ' copying to wall 1.
                        If DS.UseRightWall Then
                            If DS.Water(1, MyN).Zexc > FindMinElevForSurface(DS.Staging(1).S(MyN).SurfaceR) Then
                                DS.Water(1, MyN).Zexc = FindMinElevForSurface(DS.Staging(1).S(MyN).SurfaceR)
                            End If
                        Else
                            If DS.Water(0, MyN).Zexc > FindMinElevForSurface(DS.Staging(0).S(MyN).SurfaceR) Then
                                DS.Water(0, MyN).Zexc = FindMinElevForSurface(DS.Staging(0).S(MyN).SurfaceR)
                            End If
                        End If
                End Select

            End Sub
            ''' <summary>
            ''' Returns True when the stage-0 water level on the chosen side lies above the lowest
            ''' point of that side's surface. It mirrors the side and wall choice of
            ''' SetWaterLevelsIfNotDredge but always reads stage index 0. Other IsSide values return
            ''' False.
            ''' </summary>
            Public Function DredgeScenarioStageZero(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef IsSide As Integer) As Boolean
                DredgeScenarioStageZero = False

                Select Case IsSide
                    Case -1
                        If DS.Water(0, 0).Z > FindMinElevForSurface(DS.Staging(0).S(0).SurfaceL) Then
                            DredgeScenarioStageZero = True
                        End If
                    Case 0


                        If DS.Water(0, 0).Zexc > FindMinElevForSurface(DS.Staging(0).S(0).SurfaceR) Then
                            DredgeScenarioStageZero = True
                        End If
                    Case 1


                        If DS.UseRightWall Then
                            If DS.Water(1, 0).Zexc > FindMinElevForSurface(DS.Staging(1).S(0).SurfaceR) Then
                                DredgeScenarioStageZero = True
                            End If
                        Else
                            If DS.Water(0, 0).Zexc > FindMinElevForSurface(DS.Staging(0).S(0).SurfaceR) Then
                                DredgeScenarioStageZero = True
                            End If
                        End If
                End Select
            End Function
            ''' <summary>
            ''' Returns the smallest Y among the points by a linear scan seeded with D(0); a
            ''' one-point array returns that point's Y, and an empty array raises an index error.
            ''' </summary>
            Private Function FindMinElevForSurface(ByRef D() As Dpoint) As Double
                FindMinElevForSurface = D(0).Y
                For i = 1 To D.GetUpperBound(0)
                    FindMinElevForSurface = Math.Min(FindMinElevForSurface, D(i).Y)
                Next

            End Function


            ''' <summary>
            ''' Opens the editor that matches the reason codes of a voice command. Code 500 opens
            ''' SoilData and 502 opens LayerData. Otherwise a support or wall form is chosen by side
            ''' and by spoken order. When Lformshown is True after the support or wall form has been
            ''' built with it, the calculated results of the design sections are reset.
            ''' </summary>
            Public Sub HandleEditItem(ByRef MyVC As MOD_DeepSpeech.MyVoiceCommandActionResult, ByRef DS() As MOD_DesignSectionClass.DesignSection, ByRef DSindex As Integer, ByRef MyN As Integer)
                Dim Lformshown As Boolean
                Dim ShowForm As Boolean
                If Not MyVC.HasEditableItem Then Exit Sub

                If MyVC.MyReasonActs.Contains(500) Then
                    Dim FRM As New SoilData(DSindex, 1, False)
                    FRM.ShowDialog()

                ElseIf MyVC.MyReasonActs.Contains(502) Then
                    Dim FRM As New LayerData(DS(DSindex).BoringIndex, DSindex, ShowForm, True)
                    FRM.ShowDialog()

                    ' The 3D FEM view is refreshed only when the layer dialog returns values.
                    If FRM.GetVals Then
                        Project3D.update3DFEM(11)
                    End If
                Else


                    ' Side starts at -1 (none). Code 126 selects 1 and code 125 selects 0; because
                    ' 125 is tested second, it wins when both are present.
                    Dim MySide As Integer = -1
                    If MyVC.MyReasonActs.Contains(126) Then MySide = 1
                    If MyVC.MyReasonActs.Contains(125) Then MySide = 0

                    Dim configValueFromApp As Integer = -1

                    ' A non-negative support type sends the command to support editing; otherwise
                    ' the wall branch below is used.
                    configValueFromApp = MyVC.ReturnSupportType
                    'reset my index to -1
                    Dim MyGivenIndex As Integer
                    Dim MyList As New List(Of Integer)
                    MyList = MyVC.ReturnEditableItemList

                    MyGivenIndex = -1

                    If configValueFromApp >= 0 Then

                        If DS(DSindex).Supports.Count = 0 Then Exit Sub
                        Dim ItemLIstIndex As Integer = -1

                        If MyVC.MyOrder.Count > 0 Then
                            ' MyOrder holds a one-based spoken position, so "first" (1) becomes
                            ' list index 0.
                            ItemLIstIndex = MyVC.MyOrder(0) - 1
                        End If
                        Dim FiteredSupportIndex As New List(Of Integer)
                        Dim MyRow As Integer = -1
                        'this will set My side
                        If MyVC.HasSide Then
                            If MyVC.MyReasonActs.Contains(0) Then MySide = 0
                            If MyVC.MyReasonActs.Contains(1) Then MySide = 1
                        End If

                        ' Side is clamped to 0..Supports.Count-1, e.g. side 1 with a single
                        ' support becomes 0.
                        MySide = Math.Max(0, MySide)
                        MySide = Math.Min(MySide, DS(DSindex).Supports.Count() - 1)

                        ' Only the supports returned by GenerateOrderedSupportList for this side
                        ' and type are candidates, in that order; the spoken position indexes into
                        ' this list.
                        FiteredSupportIndex = GenerateOrderedSupportList(DS(DSindex), MySide, configValueFromApp)
                        MyGivenIndex = -1


                        ' A missing or out-of-range position leaves MyGivenIndex at -1, and no
                        ' form is opened.
                        If ItemLIstIndex >= 0 AndAlso ItemLIstIndex < FiteredSupportIndex.Count Then MyGivenIndex = FiteredSupportIndex(ItemLIstIndex)

                        If MyGivenIndex >= 0 Then
                            Dim R As New FRM_ModSupport(MyGivenIndex, MyN, DSindex, Lformshown)

                        End If

                    ElseIf MyGivenIndex >= 0 Then
                        ' do nothing for now
                    ElseIf MySide >= 0 Then

                        ' This wall branch is reached only when code 125 or 126 set a side; codes
                        ' 0 and 1 can then switch between the two.
                        If MyVC.HasSide Then
                            If MyVC.MyReasonActs.Contains(0) Then MySide = 0
                            If MyVC.MyReasonActs.Contains(1) Then MySide = 1
                        End If

                        MySide = Math.Max(0, MySide)
                        ' Side is clamped to 0..GetNumberOfWalls before the quick wall form is
                        ' built.
                        MySide = Math.Min(MySide, DS(DSindex).GetNumberOfWalls())


                        Dim frm As New FRM_QuickWall(DSindex, MySide, Lformshown, False)

                    End If

                End If
                ' need to handle walls, toes, soils


                If Lformshown Then
                    ' Results computed before the edit no longer match the section, so they are
                    ' cleared.
                    ResetCalculatedDesignSection(DS)

                End If

            End Sub
            ''' <summary>
            ''' Adds a surface surcharge for code 300 or, failing that, a wall surcharge for code
            ''' 302. With LaunchForm, the drawings are refreshed and the editor opens on the last
            ''' surcharge in the list, which is the one just added when either code matched.
            ''' </summary>
            Public Sub HandleAddSurchargeItems(ByRef P3 As Project3D_Deep, ByRef MyVC As MOD_DeepSpeech.MyVoiceCommandActionResult, ByRef DS() As MOD_DesignSectionClass.DesignSection, ByRef DSindex As Integer, ByRef MyN As Integer, Optional LaunchForm As Boolean = False)

                If MyVC.MyReasonActs.Contains(300) Then
                    HandleAddSurcharge(MyVC, DS(DSindex), MyN, P3)
                Else
                    If MyVC.MyReasonActs.Contains(302) Then
                        HandleAddWallSurcharge(MyVC, DS(DSindex), MyN)
                    End If
                End If
                'handle surcharge
                If LaunchForm Then
                    UpdateBitmapsNow(DS, False, DSindex)
                    If LaunchForm Then
                        Dim MyNewFrm As New FRM_EditSurfaceLoad(DS(DSindex).Surcharges.Count - 1, MyN, DSindex)
                    End If
                End If
            End Sub
            ''' <summary>
            ''' Places a default strip surcharge next to wall 0, or wall 1 for code 126, on the side
            ''' reported by DrivingSideBasic. The defaults q 0.6, width 30 and gap 2 are replaced
            ''' when UnitSystem is above 1. Then q becomes 1.5 times Water.g, rounded: 9.81 gives
            ''' 14.715 and so 15, with width 10 and gap 0.5.
            ''' </summary>
            Public Sub HandleAddSurcharge(ByRef MyVC As MOD_DeepSpeech.MyVoiceCommandActionResult, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyN As Integer, ByRef P3 As MOD_3D_Project.Project3D_Deep)
                Dim X1 As Double
                Dim X2 As Double
                Dim dx As Double = 30
                Dim q As Double = 0.6
                Dim Offset As Double = 2
                If DS.ProjectInfo.UnitSystem > 1 Then
                    q = Math.Round(DS.Staging(0).Water.g * 1.5, 0)
                    dx = 10
                    Offset = 0.5
                End If

                Dim MySide As Integer = 0
                If MyVC.MyReasonActs.Contains(126) Then MySide = 1
                ' returns -1 if on "driving side" Zero if at Wall and One if on resist side
                Dim DrivingSide As Integer = DrivingSideBasic(DS, MySide, MyN)

                Select Case MySide
                    Case 0
                        ' A DrivingSide of 0 matches no case, so X1 and X2 stay 0.
                        Select Case DrivingSide
                            Case -1

                                ' On the driving side the strip ends Offset before the wall and
                                ' extends dx away from it, e.g. a wall at 0 gives X2 = -2 and X1 =
                                ' -32.
                                X2 = DS.Staging(0).MyWall.X - Offset
                                X1 = X2 - dx


                            Case 1
                                ' On the resisting side the strip starts Offset beyond the first
                                ' point of the right surface; with a right wall, it is cut off at
                                ' that wall.
                                X1 = DS.Staging(0).S(MyN).SurfaceR(0).X + Offset
                                X2 = X1 + dx
                                If DS.UseRightWall Then X2 = Math.Min(X2, DS.Staging(1).MyWall.X)

                        End Select
                    Case 1
                        Select Case DrivingSide
                            Case -1

                                X2 = DS.Staging(1).MyWall.X - Offset
                                X1 = X2 - dx


                            Case 1
                                X1 = DS.Staging(1).S(MyN).SurfaceR(0).X + Offset
                                X2 = X1 + dx
                                ' For the right wall, the strip is limited to the project's right
                                ' boundary instead.
                                X2 = Math.Min(X2, DS.ProjectInfo.Right)

                        End Select
                End Select
                ' Ground elevations at both strip ends are taken from stage MyN.
                Dim Z1 As Double = Y_SurfaceGeneral(MyN, X1, DS, P3)
                Dim Z2 As Double = Y_SurfaceGeneral(MyN, X2, DS, P3)
                ' qx is passed as 0, so the default strip load is purely vertical.
                AddNewSurfaceSurcharge(DS.Surcharges, X1, Z1, X2, Z2, q, 0, DS, MyN)


            End Sub

            ''' <summary>
            ''' Adds a surface surcharge to section DS_Index and redraws it. It can then open the
            ''' editor on index Count-1, which is the surcharge just appended.
            ''' </summary>
            Public Sub AddNewSurfaceSurchargeWithForm(ByRef DS As MOD_DesignSectionClass.DesignSection(), ByVal DS_Index As Integer, MyX1 As Double, MyY1 As Double, MyX2 As Double, MyY2 As Double, MyQz As Double, MyQx As Double, ByRef StageCur As Integer, Optional LaunchForm As Boolean = False)
                AddNewSurfaceSurcharge(DS(DS_Index).Surcharges, MyX1, MyY1, MyX2, MyY2, MyQz, MyQx, DS(DS_Index), StageCur)
                UpdateBitmapsNow(DS, False, DS_Index)
                If LaunchForm Then
                    Dim FRM As New FRM_EditSurfaceLoad(DS(DS_Index).Surcharges.Count - 1, StageCur, DS_Index)
                End If
            End Sub
            ''' <summary>
            ''' Appends a surface surcharge between two X positions, named by its list index, with
            ''' uniform loads in every stage from 0 to GetNumberOfStages. The side flag and
            ''' keep-back distance are measured against wall 0 of stage 0. Every stage is set
            ''' inactive first, so only the final ActivateSurcharge call, given StageCur and the
            ''' last stage, decides which stages carry the load.
            ''' </summary>
            Public Sub AddNewSurfaceSurcharge(ByRef MySUR As List(Of Surcharge), MyX1 As Double, MyY1 As Double, MyX2 As Double, MyY2 As Double, MyQz As Double, MyQx As Double, ByRef DS As DesignSection, ByRef StageCur As Integer)
                ' Nstages is refreshed from the stage count so it matches the stage arrays sized
                ' below.
                DS.Nstages = DS.GetNumberOfStages()

                Dim LastMyStage As Integer = DS.Nstages

                Dim j As Integer
                MySUR.Add(New Surcharge)
                Dim icount As Integer = MySUR.Count - 1
                MySUR(icount).Name = icount


                Dim TempD As Double = MyX2
                ' The ends are swapped so that X1 is the smaller, e.g. 5 and -3 become -3 and 5.
                If MyX1 > MyX2 Then
                    TempD = MyX2
                    MyX2 = MyX1
                    MyX1 = TempD
                End If


                MySUR(icount).X1 = MyX1
                MySUR(icount).X2 = MyX2
                ' A strip that starts at or to the left of the wall counts as left, even if it
                ' reaches past the wall.
                If MyX1 <= DS.Staging(0).MyWall.X Then
                    MySUR(icount).IsAtLeft = True
                Else
                    MySUR(icount).IsAtLeft = False
                End If


                MySUR(icount).IsSurface = True
                MySUR(icount).IsElastic = True
                MySUR(icount).IsOnWall = False
                MySUR(icount).KeepBehindWall = False
                If MySUR(icount).IsAtLeft Then
                    ' Keep-back is the gap from the wall to the strip end nearest it: X2 for a
                    ' left strip, X1 for a right one. Example: strip -32..-2 with the wall at 0
                    ' gives 2.
                    MySUR(icount).XkeepBack = Math.Abs(DS.Staging(0).MyWall.X - MyX2)

                Else
                    MySUR(icount).XkeepBack = Math.Abs(DS.Staging(0).MyWall.X - MyX1)
                End If

                ' The loop below runs through LastMyStage inclusive, so the stage arrays are sized
                ' for that upper index first.
                MySUR(icount).RedimPreserveStages(LastMyStage)
                For j = 0 To LastMyStage
                    MySUR(icount).Q(j).qX1 = MyQx
                    MySUR(icount).Q(j).qX2 = MyQx
                    MySUR(icount).Q(j).qZ1 = MyQz
                    MySUR(icount).Q(j).qZ2 = MyQz
                    MySUR(icount).SetActive(j, False)
                    ' AdjustSurfaceSurcharge runs inside the loop, once per stage, with the same
                    ' surcharge and section.
                    AdjustSurfaceSurcharge(MySUR(icount), DS)
                Next
                ActivateSurcharge(MySUR(icount), True, StageCur, LastMyStage)

            End Sub

            ''' <summary>
            ''' Adds a two-segment horizontal pressure on wall MySide (0, or 1 for code 126). The
            ''' upper segment runs from the active wall top down by dx with q1, and the lower one a
            ''' further dx down with q2. Defaults are q1 0.24, q2 0.1 and dx 10. For UnitSystem
            ''' above 1 they become 1.1 and 0.5 times Water.g, rounded, and dx 3.5: 9.81 gives 11
            ''' and 5. Offset stays 2 in both cases.
            ''' </summary>
            Public Sub HandleAddWallSurcharge(ByRef MyVC As MOD_DeepSpeech.MyVoiceCommandActionResult, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyN As Integer)

                Dim X1 As Double
                Dim q1 As Double = 0.24
                Dim q2 As Double = 0.1
                Dim dx As Double = 10
                Dim IsTwo As Boolean = True
                Dim Offset As Double = 2
                If DS.ProjectInfo.UnitSystem > 1 Then
                    q1 = Math.Round(DS.Staging(0).Water.g * 1.1, 0)
                    q2 = Math.Round(DS.Staging(0).Water.g * 0.5, 0)
                    dx = 3.5
                End If

                Dim MySide As Integer = 0
                If MyVC.MyReasonActs.Contains(126) Then MySide = 1
                ' returns -1 if on "driving side" Zero if at Wall and One if on resist side
                Dim DrivingSide As Integer = DrivingSideBasic(DS, MySide, MyN)

                Dim Z1 As Double
                Dim Z2 As Double
                Dim Z3 As Double


                Z1 = DS.ReturnActiveWallTop(DS.MyWall(MySide), MyN, MySide, True)
                ' Example: a wall top of 20 with dx 10 gives segments from 20 to 10 and from 10 to
                ' 0.
                Z2 = Z1 - dx
                Z3 = Z2 - dx

                Select Case MySide
                    Case 0
                        Select Case DrivingSide
                            Case -1

                                X1 = DS.Staging(0).MyWall.X

                            Case 1
                                X1 = DS.Staging(0).S(MyN).SurfaceR(0).X + Offset
                                ' On the resisting side both loads are negated so they push the
                                ' other way. A DrivingSide of 0 leaves X1 at 0 and the signs
                                ' unchanged.
                                q1 *= -1.0
                                q2 *= -1.0


                        End Select
                    Case 1
                        Select Case DrivingSide
                            Case -1

                                ' For the right wall on the driving side, the load sits Offset
                                ' left of the wall rather than on it, unlike wall 0.
                                X1 = DS.Staging(1).MyWall.X - Offset

                            Case 1
                                X1 = DS.Staging(1).S(MyN).SurfaceR(0).X + Offset
                                q1 *= -1.0
                                q2 *= -1.0


                        End Select

                End Select


                ' The vertical load is 0 and q1 goes in as qx, so the load is horizontal; MySide
                ' becomes the wall index.
                AddNewWallSurcharge(DS, MyN, X1, Z1, X1, Z2, 0, q1, MySide)
                If IsTwo Then
                    AddNewWallSurcharge(DS, MyN, X1, Z2, X1, Z3, 0, q2, MySide)
                End If

            End Sub

            ''' <summary>
            ''' Wall counterpart of AddNewSurfaceSurchargeWithForm: adds through the section
            ''' overload, redraws, and can open the editor on the last surcharge.
            ''' </summary>
            Public Sub AddNewWallSurchargeWithForm(ByRef DS As MOD_DesignSectionClass.DesignSection(), ByVal DS_Index As Integer, MyX1 As Double, MyY1 As Double, MyX2 As Double, MyY2 As Double, MyQz As Double, MyQx As Double, ByRef StageCur As Integer, ByRef Windx As Integer, Optional LaunchForm As Boolean = False)
                AddNewWallSurcharge(DS(DS_Index), StageCur, MyX1, MyY1, MyX2, MyY2, MyQz, MyQx, Windx)
                UpdateBitmapsNow(DS, False, DS_Index)
                If LaunchForm Then
                    Dim FRM As New FRM_EditSurfaceLoad(DS(DS_Index).Surcharges.Count - 1, StageCur, DS_Index)
                End If
            End Sub
            ''' <summary>
            ''' Forwards to the list overload with the section's own Surcharges list; here StageCur
            ''' is the second argument, while in the list overload it comes after DS.
            ''' </summary>
            Public Sub AddNewWallSurcharge(ByRef DS As DesignSection, ByRef StageCur As Integer, MyX1 As Double, MyY1 As Double, MyX2 As Double, MyY2 As Double, MyQz As Double, MyQx As Double, Windx As Integer)

                AddNewWallSurcharge(DS.Surcharges, MyX1, MyY1, MyX2, MyY2, MyQz, MyQx, DS, StageCur, Windx)

            End Sub
            ''' <summary>
            ''' Appends a wall surcharge tied to wall Windx. It stores the same Z range and loads in
            ''' every stage from 0 to GetNumberOfStages, all inactive until ActivateSurcharge is
            ''' called with StageCur. Unlike the surface version, it does not call
            ''' AdjustSurfaceSurcharge.
            ''' </summary>
            Public Sub AddNewWallSurcharge(ByRef MySUR As List(Of Surcharge), MyX1 As Double, MyY1 As Double, MyX2 As Double, MyY2 As Double, MyQz As Double, MyQx As Double, ByRef DS As DesignSection, ByRef StageCur As Integer, ByRef Windx As Integer)

                DS.Nstages = DS.GetNumberOfStages()
                Dim LastMyStage As Integer = DS.Nstages

                Dim j As Integer
                MySUR.Add(New Surcharge)
                Dim icount As Integer = MySUR.Count - 1
                MySUR(icount).Name = icount


                Dim TempD As Double = MyX2
                ' The Y values are ordered so that Z1 is the upper end, e.g. 10 and 20 become 20
                ' and 10; equal values swap with no effect.
                If MyY1 <= MyY2 Then
                    TempD = MyY2
                    MyY2 = MyY1
                    MyY1 = TempD
                End If
                MySUR(icount).WallIndex = Windx
                MySUR(icount).X1 = MyX1
                MySUR(icount).X2 = MyX2
                ' Wall loads are marked as left, so keep-back is measured from wall 0 of stage 0
                ' to X2.
                MySUR(icount).IsAtLeft = True
                MySUR(icount).IsSurface = False
                MySUR(icount).IsElastic = True
                MySUR(icount).IsOnWall = True
                MySUR(icount).KeepBehindWall = False
                If MySUR(icount).IsAtLeft Then
                    MySUR(icount).XkeepBack = Math.Abs(DS.Staging(0).MyWall.X - MyX2)

                Else
                    MySUR(icount).XkeepBack = Math.Abs(DS.Staging(0).MyWall.X - MyX1)
                End If

                MySUR(icount).RedimPreserveStages(LastMyStage)
                For j = 0 To LastMyStage
                    MySUR(icount).Q(j).Z1 = MyY1
                    MySUR(icount).Q(j).Z2 = MyY2
                    MySUR(icount).Q(j).qX1 = MyQx
                    MySUR(icount).Q(j).qX2 = MyQx
                    MySUR(icount).Q(j).qZ1 = MyQz
                    MySUR(icount).Q(j).qZ2 = MyQz

                    MySUR(icount).SetActive(j, False)
                Next
                ActivateSurcharge(MySUR(icount), True, StageCur, LastMyStage)

            End Sub
            ''' <summary>
            ''' Adds a train load to the parent section of DS_Index, which GetMyDSparent finds, then
            ''' redraws the requested section. Embankment base points and section links are updated
            ''' after the optional form, so they use whatever the form left in the new train, the
            ''' last entry of Trains.
            ''' </summary>
            Public Sub AddNewTrainSurchargeWithForm(ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef DS As MOD_DesignSectionClass.DesignSection(), ByVal DS_Index As Integer, MyX1 As Double, ByRef StageCur As Integer, Optional LaunchForm As Boolean = False)
                Dim IndexParent As Integer = GetMyDSparent(DS, DS_Index)
                AddNewTrainLoad(DS(IndexParent), StageCur, MyX1, P3)
                UpdateBitmapsNow(DS, False, DS_Index)
                If LaunchForm Then
                    Dim FRM As New FRM_TrainForm(DS(IndexParent).Trains(DS(IndexParent).Trains.Count - 1), IndexParent)
                End If
                Dim IndexNew As Integer = DS(IndexParent).Trains.Count - 1
                DS(IndexParent).Trains(IndexNew).SetEmbankmentBasePTSallStages(DS(IndexParent), P3)
                ExamineAllLinks(IndexParent, DS)
            End Sub
            ''' <summary>
            ''' Builds a default double track with embankment at X. When the project has no train
            ''' section, it first creates a default one tagged TRAINSEC_0, so every train can refer
            ''' to TrainSections(0). The track elevation is the stage-StageCur ground at X plus 3,
            ''' or plus 0.9 when the general unit system is above 1; ground at 12 gives 15. Stages
            ''' are sized to the section's count and ActivateFrom is given StageCur.
            ''' </summary>
            Public Sub AddNewTrainLoad(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef StageCur As Integer, ByRef MyX1 As Double, ByRef P3 As MOD_3D_Project.Project3D_Deep)
                If P3.TrainSections.Count = 0 Then
                    Dim T5 As New MOD_TrainLoads.TrainSection(False)
                    T5.SetUSstandard(DS.ProjectInfo.UnitSystem)
                    T5.TAG = "TRAINSEC_0"
                    P3.TrainSections.Add(T5)
                End If
                Dim TL As New MOD_TrainLoads.TrainTrackLoad
                TL.HasEmbankment = True
                Dim dz As Double = 3
                If P3.GeneralInfo.UnitSystem > 1 Then dz = 0.9
                Dim EL As Double = Y_SurfaceGeneral(StageCur, MyX1, DS, P3) + dz
                TL.EL = EL
                TL.HasEmbankment = True
                TL.SetDefatultDoubleTrackWithEmbankment(DS.ProjectInfo)
                Dim nStages As Integer = DS.GetNumberOfStages()
                TL.SetNumberOfStages(nStages, False)
                TL.ActivateFrom(StageCur)
                TL.x = MyX1


                ' Each train in the default layout is pointed at the first train section.
                For i = 0 To TL.Trains.Count - 1
                    TL.Trains(i).TrainSectionTag = P3.TrainSections(0).TAG
                Next
                DS.Trains.Add(TL)

            End Sub
            ''' <summary>
            ''' Variant for a given number of tracks laid out symmetrically. The elevation is the
            ''' ground at X with no raise, and HasEmbankment ends True after first being set False.
            ''' </summary>
            Public Sub AddNewTrainLoad(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef StageCur As Integer, ByRef MyX1 As Double, ByRef P3 As MOD_3D_Project.Project3D_Deep, ByRef WidthMax As Double, ByRef nTracks As Integer)
                If P3.TrainSections.Count = 0 Then
                    Dim T5 As New MOD_TrainLoads.TrainSection(False)
                    T5.SetUSstandard(DS.ProjectInfo.UnitSystem)
                    T5.TAG = "TRAINSEC_0"
                    P3.TrainSections.Add(T5)
                End If
                Dim TL As New MOD_TrainLoads.TrainTrackLoad

                TL.HasEmbankment = False
                Dim dz As Double = 0.0
                If P3.GeneralInfo.UnitSystem > 1 Then dz = 0.0
                Dim EL As Double = Y_SurfaceGeneral(StageCur, MyX1, DS, P3) + dz
                TL.EL = EL
                TL.HasEmbankment = True
                ' The track layout comes from nTracks instead of the default double track of the
                ' other overload.
                TL.SetTracksForNumberTracksSymmetrical(DS.ProjectInfo, nTracks)
                Dim nStages As Integer = DS.GetNumberOfStages()
                TL.SetNumberOfStages(nStages, False)
                TL.ActivateFrom(StageCur)
                TL.x = MyX1


                For i = 0 To TL.Trains.Count - 1
                    TL.Trains(i).TrainSectionTag = P3.TrainSections(0).TAG
                Next
                DS.Trains.Add(TL)

            End Sub
            ''' <summary>
            ''' Creates a stone column at X whose top is Z1 and whose length is Z1 - Z2, e.g. Z1 10
            ''' and Z2 -5 give 15. Its zone is reset for the stage count and switched on with MyN,
            ''' and it gets one stage property for MyN with OCR 1 and soil index 1. When the form is
            ''' requested and returns no values, the column is discarded without being added.
            ''' </summary>
            Public Sub AddNewStoneColumn(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyX1 As Double, ByRef Z1 As Double, ByRef Z2 As Double, ByRef MyN As Integer, OptShowFRM As Boolean)
                Dim SC As New MOD_StoneColumn.StoneColumn
                SC.SetDefault(DS.ProjectInfo.UnitSystem)
                SC.x = MyX1
                SC.z = Z1
                SC.L = Z1 - Z2
                Dim NSTAG As Integer = DS.GetNumberOfStages()
                SC.MyZone.ResetActive(NSTAG)
                SC.MyZone.SetActive(True, MyN, NSTAG)
                ' Runs after x, z and L are assigned; copies made later call it again after their
                ' x changes.
                SC.ResetZonePoints()
                Dim MyZoneStageProp As New MOD_SoilZone.SoilZoneStageProperties
                MyZoneStageProp.MyStage = MyN
                MyZoneStageProp.OCR = 1.0
                MyZoneStageProp.SoilIndex = 1
                SC.MyZone.StageProperties.Add(MyZoneStageProp)
                If OptShowFRM Then
                    Dim FRM As New FRM_StoneColumn(SC, DS, MyN)
                    If Not FRM.GetVals Then Exit Sub
                End If
                DS.StoneColumns.Add(SC)
            End Sub
            ''' <summary>
            ''' Places a row of identical columns from the smaller X to the larger X at the given
            ''' spacing. If the form is shown it edits the first column, and every copy is cloned
            ''' from that column. Example: X 0 and 10 with spacing 3 give columns at 0, 3, 6 and 9;
            ''' the larger X gets a column only when the steps land on it exactly.
            ''' </summary>
            Public Sub AddNewStoneColumnGroup(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyX1 As Double, ByRef Z1 As Double, ByRef Z2 As Double, ByRef MyN As Integer, OptShowFRM As Boolean, ByRef Spacing As Double, ByRef MyX2 As Double)
                Dim SC As New MOD_StoneColumn.StoneColumn
                SC.SetDefault(DS.ProjectInfo.UnitSystem)
                SC.x = Math.Min(MyX1, MyX2)
                SC.z = Z1
                SC.L = Z1 - Z2
                Dim NSTAG As Integer = DS.GetNumberOfStages()
                SC.MyZone.ResetActive(NSTAG)
                SC.MyZone.SetActive(True, MyN, NSTAG)
                SC.ResetZonePoints()
                Dim MyZoneStageProp As New MOD_SoilZone.SoilZoneStageProperties
                MyZoneStageProp.MyStage = MyN
                MyZoneStageProp.OCR = 1.0
                MyZoneStageProp.SoilIndex = 1
                SC.MyZone.StageProperties.Add(MyZoneStageProp)
                If OptShowFRM Then
                    Dim FRM As New FRM_StoneColumn(SC, DS, MyN)
                    If Not FRM.GetVals Then Exit Sub
                End If
                DS.StoneColumns.Add(SC)
                ' The loop starts one spacing past the first column, which is already added.
                For i = Math.Min(MyX1, MyX2) + Spacing To Math.Max(MyX1, MyX2) Step Spacing
                    Dim SC2 As New MOD_StoneColumn.StoneColumn
                    SC2 = SC.clone
                    SC2.x = i
                    ' Each clone's zone points are reset after its x is moved.
                    SC2.ResetZonePoints()

                    DS.StoneColumns.Add(SC2)

                Next

            End Sub
            ''' <summary>
            ''' Like the other group overload, but copies its settings from oBase and steps from
            ''' MyX1 toward MyX2 in either direction. The soil index comes from oBase's first stage
            ''' property when there is one, else 1. Example: X1 10, X2 0 and spacing 4 give columns
            ''' at 10, 6 and 2.
            ''' </summary>
            Public Sub AddNewStoneColumnGroup(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyX1 As Double, ByRef Z1 As Double, ByRef Z2 As Double, ByRef MyN As Integer, OptShowFRM As Boolean, ByRef Spacing As Double, ByRef MyX2 As Double, ByRef oBase As StoneColumn)
                Dim SC As New MOD_StoneColumn.StoneColumn
                SC.SetDefault(DS.ProjectInfo.UnitSystem)
                ' The clone replaces the defaulted column, so the geometry and zone settings below
                ' are applied on top of oBase's values.
                SC = oBase.clone
                SC.x = MyX1
                SC.z = Z1
                SC.L = Z1 - Z2
                Dim NSTAG As Integer = DS.GetNumberOfStages()
                SC.MyZone.ResetActive(NSTAG)
                SC.MyZone.SetActive(True, MyN, NSTAG)
                SC.ResetZonePoints()
                Dim MyZoneStageProp As New MOD_SoilZone.SoilZoneStageProperties
                MyZoneStageProp.MyStage = MyN
                MyZoneStageProp.OCR = 1.0
                MyZoneStageProp.SoilIndex = 1
                If oBase.MyZone.StageProperties.Count > 0 Then MyZoneStageProp.SoilIndex = oBase.MyZone.StageProperties(0).SoilIndex
                SC.MyZone.StageProperties.Add(MyZoneStageProp)
                If OptShowFRM Then
                    Dim FRM As New FRM_StoneColumn(SC, DS, MyN)
                    If Not FRM.GetVals Then Exit Sub
                End If

                DS.StoneColumns.Add(SC)
                Dim TSpace As Double = Spacing
                ' The step is made negative when MyX2 is left of MyX1, so the For loop counts
                ' downward.
                If MyX2 < MyX1 Then TSpace *= -1.0
                For i = MyX1 + TSpace To MyX2 Step TSpace
                    Dim SC2 As New MOD_StoneColumn.StoneColumn
                    SC2 = SC.clone
                    SC2.x = i
                    SC2.ResetZonePoints()

                    DS.StoneColumns.Add(SC2)
                Next
            End Sub
        End Class

    End Module

End Namespace
