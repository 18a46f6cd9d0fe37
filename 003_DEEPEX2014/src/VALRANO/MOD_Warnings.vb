' Applies the recommended correction attached to one design warning to the project data, and can
' optionally open the matching editor form. FollowAction branches on W.BaseID. A branch writes
' W.ValueRec, or a fixed constant, into one of these targets: a wall, a soil layer, a staging
' stage, a water record, a tieback or a support. It then marks W.IsResolved. The warning's own
' indices pick the target: DSindex selects the design section, WLindex the wall, Index the soil,
' tieback or support, and StageNo the stage. In the staging branches a negative WLindex spreads
' the value to every wall of the section. Data is always written before any form is constructed,
' so a form is built on the updated data, while several branches only open a form or change
' nothing and leave IsResolved untouched.
Namespace DEEPEX2014
Partial Module MOD_Warnings

    Partial Class Warning

        ''' <summary>
        ''' DS is indexed by W.DSindex, SL and TB by W.Index, and LaunchFormB is checked in every
        ''' branch before a form is created, so passing False runs only the data writes.
        ''' tempBwallEdited is forwarded into the wall, support and quick-wall forms as given. The
        ''' method's other reference parameters are not read by any branch shown here.
        ''' </summary>
        Public Function FollowAction(ByRef W As Warning, ByVal DS As DesignSection(), ByRef SL As List(Of Soil), ByRef STR As Strut(), ByRef SLB As ConcreteSection(), ByRef TB As Tieback(), ByRef LaunchFormB As Boolean, ByRef tempBwallEdited As Boolean, ByRef P3 As Project3D_Deep) As Boolean

            ' Wall property index taken from a wall element; it is only filled in the BaseID 88 to
            ' 92 branch, and only when a form is launched.
            Dim WL As Integer
            ' Mesh spacing computed as wall length divided by element count, rounded to three
            ' decimals, in BaseIDs 71 to 73.
            Dim DH As Double
            Dim ind As Integer = 0
            ' ind2 keeps -1 as the marker for "apply to all walls" unless the warning names a real
            ' wall.
            Dim ind2 As Integer = -1

            ' ind is the staging slot written first and can never be negative, so a warning with
            ' WLindex -1 still writes slot 0. For example, WLindex -1 gives ind 0 and ind2 -1,
            ' while WLindex 2 gives ind 2 and ind2 2.
            ind = Math.Max(W.WLindex, 0)
            ' Only a non-negative WLindex replaces the -1 marker. The staging branches test ind2 <
            ' 0 to decide whether to copy the value into every wall's slot as well.
            If (W.WLindex >= 0) Then ind2 = W.WLindex

            ' Any BaseID without a Case here, such as 85 to 87 or 93 to 97, falls through with no
            ' data change and no change to IsResolved.
            Select Case W.BaseID

                ''WALLS

                Case 0
                    ' BaseIDs 0 to 3 write no data and leave IsResolved as it was. They only
                    ' construct a wall form for the wall found through MyWallIndex(W.WLindex) and
                    ' then dispose it. This uses the raw WLindex, not ind.
                    If LaunchFormB = True Then
                        Dim FRM_W As New FRM_Wall(False, DS(W.DSindex).MyWallIndex(W.WLindex), tempBwallEdited, True)
                        FRM_W.Dispose()
                    End If

                Case 1
                    If LaunchFormB = True Then
                        Dim FRM_W As New FRM_Wall(False, DS(W.DSindex).MyWallIndex(W.WLindex), tempBwallEdited, True)
                        FRM_W.Dispose()
                    End If

                Case 2
                    If LaunchFormB = True Then
                        Dim FRM_W As New FRM_Wall(False, DS(W.DSindex).MyWallIndex(W.WLindex), tempBwallEdited, True)
                        FRM_W.Dispose()
                    End If

                Case 3
                    If LaunchFormB = True Then
                        Dim FRM_W As New FRM_Wall(False, DS(W.DSindex).MyWallIndex(W.WLindex), tempBwallEdited, True)
                        FRM_W.Dispose()
                    End If

                Case 4

                    ' Builds the same wall form as BaseIDs 0 to 3, and again nothing in the
                    ' project data is changed.
                    If LaunchFormB = True Then
                        Dim FRM_W As New FRM_Wall(False, DS(W.DSindex).MyWallIndex(W.WLindex), tempBwallEdited, True)
                    End If

                Case 5

                    If LaunchFormB = True Then
                        Dim FRM_W As New FRM_Wall(False, DS(W.DSindex).MyWallIndex(W.WLindex), tempBwallEdited, True)
                    End If

                ''SUPPORTS

                Case 6
                    ' Support warnings 6 to 10 only construct and dispose the support editor for
                    ' support W.Index at stage W.StageNo of the section. They write no value and
                    ' do not set IsResolved.
                    If LaunchFormB = True Then
                        Dim FRM As New FRM_ModSupport(W.Index, W.StageNo, W.DSindex, tempBwallEdited)
                        FRM.Dispose()
                    End If

                Case 7
                    If LaunchFormB = True Then
                        Dim FRM As New FRM_ModSupport(W.Index, W.StageNo, W.DSindex, tempBwallEdited)
                        FRM.Dispose()
                    End If

                Case 8
                    If LaunchFormB = True Then
                        Dim FRM As New FRM_ModSupport(W.Index, W.StageNo, W.DSindex, tempBwallEdited)
                        FRM.Dispose()
                    End If

                Case 9

                    If LaunchFormB = True Then
                        Dim FRM As New FRM_ModSupport(W.Index, W.StageNo, W.DSindex, tempBwallEdited)
                        FRM.Dispose()
                    End If

                Case 10

                    If LaunchFormB = True Then
                        Dim FRM As New FRM_ModSupport(W.Index, W.StageNo, W.DSindex, tempBwallEdited)
                        FRM.Dispose()
                    End If

                ''ACTIVE SOIL THRUST PARAMETERS

                Case 11

                    ' Active thrust warnings 11 to 14 only construct and dispose the quick wall
                    ' form for wall W.WLindex of section W.DSindex. The form receives False as its
                    ' last argument, and the warning stays unresolved.
                    If LaunchFormB = True Then
                        Dim FRM_W As New FRM_QuickWall(W.DSindex, W.WLindex, tempBwallEdited, False)
                        FRM_W.Dispose()
                    End If

                Case 12

                    If LaunchFormB = True Then
                        Dim FRM_W As New FRM_QuickWall(W.DSindex, W.WLindex, tempBwallEdited, False)
                        FRM_W.Dispose()
                    End If

                Case 13

                    If LaunchFormB = True Then
                        Dim FRM_W As New FRM_QuickWall(W.DSindex, W.WLindex, tempBwallEdited, False)
                        FRM_W.Dispose()
                    End If

                Case 14

                    If LaunchFormB = True Then
                        Dim FRM_W As New FRM_QuickWall(W.DSindex, W.WLindex, tempBwallEdited, False)
                        FRM_W.Dispose()
                    End If

                Case 15

                Case 16

                Case 17
                    ' BaseIDs 15 and 16 match but run nothing. Here the recommended value is
                    ' written into the wall's DFRP before the form is constructed, so the dialog
                    ' below is created after the change. If ValueRec holds text that does not
                    ' parse as a number, CDbl throws.
                    DS(W.DSindex).MyWall(W.WLindex).DFRP = CDbl(W.ValueRec)

                    If LaunchFormB = True Then
                        Dim FRM_W As New FRM_QuickWall(W.DSindex, W.WLindex, tempBwallEdited, False)
                        ' Unlike BaseIDs 11 to 14, this branch shows the form modally.
                        ' FollowAction therefore waits until the user closes it before disposing
                        ' it and marking the warning resolved.
                        FRM_W.ShowDialog()
                        FRM_W.Dispose()
                    End If

                    ' IsResolved is set whether or not a form was shown, so with LaunchFormB False
                    ' the written value alone resolves the warning.
                    W.IsResolved = True

                Case 18
                    ' Same sequence as BaseID 17, but the value goes into the wall's DFR field.
                    DS(W.DSindex).MyWall(W.WLindex).DFR = CDbl(W.ValueRec)
                    If LaunchFormB = True Then
                        Dim FRM_W As New FRM_QuickWall(W.DSindex, W.WLindex, tempBwallEdited, False)
                        FRM_W.ShowDialog()
                        FRM_W.Dispose()
                    End If
                    W.IsResolved = True

                ''DESIGN SECTION SOIL PARAMETERS

                Case 19
                    ' Soil branches index the soil list by W.Index, not by the section. The
                    ' section index is only handed to the SoilData form. Here the converted value
                    ' becomes the soil's KpP.
                    SL(W.Index).KpP = CDbl(W.ValueRec)

                    If LaunchFormB = True Then
                        ' SoilData gets the section index, the soil index and True. ShowDialog
                        ' blocks until the form closes, and Dispose then releases it before the
                        ' warning is marked.
                        Dim FRM_PRESSCALC As New SoilData(W.DSindex, W.Index, True)
                        FRM_PRESSCALC.ShowDialog()
                        FRM_PRESSCALC.Dispose()
                    End If


                    W.IsResolved = True

                Case 20

                Case 21

                Case 22

                Case 23

                Case 24

                Case 25

                Case 26

                    ' BaseIDs 20 to 25 match but run nothing. BaseIDs 26, 27 and 29 all write the
                    ' same FR field of the chosen soil and differ only in which warning led here.
                    SL(W.Index).FR = CDbl(W.ValueRec)

                    If LaunchFormB = True Then
                        Dim FRM_PRESSCALC As New SoilData(W.DSindex, W.Index, True)
                        FRM_PRESSCALC.ShowDialog()
                        FRM_PRESSCALC.Dispose()
                    End If


                    W.IsResolved = True

                Case 27
                    SL(W.Index).FR = CDbl(W.ValueRec)
                    If LaunchFormB = True Then
                        Dim FRM_PRESSCALC As New SoilData(W.DSindex, W.Index, True)
                        FRM_PRESSCALC.ShowDialog()
                        FRM_PRESSCALC.Dispose()
                    End If


                    W.IsResolved = True

                Case 28
                    ' BaseID 28 writes no soil value. It may show the soil form, and it marks the
                    ' warning resolved even though no data changed.
                    If LaunchFormB = True Then
                        Dim FRM_PRESSCALC As New SoilData(W.DSindex, W.Index, True)
                        FRM_PRESSCALC.ShowDialog()
                        FRM_PRESSCALC.Dispose()
                    End If

                    W.IsResolved = True

                Case 29
                    SL(W.Index).FR = CDbl(W.ValueRec)
                    If LaunchFormB = True Then
                        Dim FRM_PRESSCALC As New SoilData(W.DSindex, W.Index, True)
                        FRM_PRESSCALC.ShowDialog()
                        FRM_PRESSCALC.Dispose()
                    End If

                    W.IsResolved = True

                Case 30
                    ' This branch copies the soil's own FRcv into FRpeak instead of reading
                    ' ValueRec, so whatever value the warning recommends is not used here.
                    SL(W.Index).FRpeak = CDbl(SL(W.Index).FRcv)

                    If LaunchFormB = True Then
                        Dim FRM_PRESSCALC As New SoilData(W.DSindex, W.Index, True)
                        FRM_PRESSCALC.ShowDialog()
                        FRM_PRESSCALC.Dispose()
                    End If


                    W.IsResolved = True

                Case 31
                    ' BaseIDs 31 and 32 both write the recommended value into the soil's c field.
                    SL(W.Index).c = CDbl(W.ValueRec)

                    If LaunchFormB = True Then
                        Dim FRM_PRESSCALC As New SoilData(W.DSindex, W.Index, True)
                        FRM_PRESSCALC.ShowDialog()
                        FRM_PRESSCALC.Dispose()
                    End If


                    W.IsResolved = True

                Case 32
                    SL(W.Index).c = CDbl(W.ValueRec)

                    If LaunchFormB = True Then
                        Dim FRM_PRESSCALC As New SoilData(W.DSindex, W.Index, True)
                        FRM_PRESSCALC.ShowDialog()
                        FRM_PRESSCALC.Dispose()
                    End If


                    W.IsResolved = True

                Case 33
                    ' BaseIDs 33 and 34 both write the recommended value into the soil's Su field.
                    SL(W.Index).Su = CDbl(W.ValueRec)

                    If LaunchFormB = True Then
                        Dim FRM_PRESSCALC As New SoilData(W.DSindex, W.Index, True)
                        FRM_PRESSCALC.ShowDialog()
                        FRM_PRESSCALC.Dispose()
                    End If

                    W.IsResolved = True

                Case 34
                    SL(W.Index).Su = CDbl(W.ValueRec)
                    If LaunchFormB = True Then
                        Dim FRM_PRESSCALC As New SoilData(W.DSindex, W.Index, True)
                        FRM_PRESSCALC.ShowDialog()
                        FRM_PRESSCALC.Dispose()
                    End If

                    W.IsResolved = True

                Case 35


                    ' BaseIDs 35 to 50 alternate between two fields. Every odd ID writes gt and
                    ' every even ID writes gd, each followed by the same soil form and resolution.
                    SL(W.Index).gt = CDbl(W.ValueRec)

                    If LaunchFormB = True Then
                        Dim FRM_PRESSCALC As New SoilData(W.DSindex, W.Index, True)
                        FRM_PRESSCALC.ShowDialog()
                        FRM_PRESSCALC.Dispose()

                    End If

                    W.IsResolved = True

                Case 36


                    SL(W.Index).gd = CDbl(W.ValueRec)

                    If LaunchFormB = True Then
                        Dim FRM_PRESSCALC As New SoilData(W.DSindex, W.Index, True)
                        FRM_PRESSCALC.ShowDialog()
                        FRM_PRESSCALC.Dispose()

                    End If


                    W.IsResolved = True

                Case 37


                    ' Same write of gt as BaseID 35, for a different warning ID.
                    SL(W.Index).gt = CDbl(W.ValueRec)

                    If LaunchFormB = True Then
                        Dim FRM_PRESSCALC As New SoilData(W.DSindex, W.Index, True)
                        FRM_PRESSCALC.ShowDialog()
                        FRM_PRESSCALC.Dispose()

                    End If


                    W.IsResolved = True

                Case 38


                    SL(W.Index).gd = CDbl(W.ValueRec)

                    If LaunchFormB = True Then
                        Dim FRM_PRESSCALC As New SoilData(W.DSindex, W.Index, True)
                        FRM_PRESSCALC.ShowDialog()
                        FRM_PRESSCALC.Dispose()


                    End If

                    W.IsResolved = True

                Case 39


                    SL(W.Index).gt = CDbl(W.ValueRec)

                    If LaunchFormB = True Then
                        Dim FRM_PRESSCALC As New SoilData(W.DSindex, W.Index, True)
                        FRM_PRESSCALC.ShowDialog()
                        FRM_PRESSCALC.Dispose()

                    End If


                    W.IsResolved = True

                Case 40


                    SL(W.Index).gd = CDbl(W.ValueRec)

                    If LaunchFormB = True Then
                        Dim FRM_PRESSCALC As New SoilData(W.DSindex, W.Index, True)
                        FRM_PRESSCALC.ShowDialog()
                        FRM_PRESSCALC.Dispose()
                    End If

                    W.IsResolved = True

                Case 41
                    ' The odd/even pattern continues here: 41, 43, 45, 47 and 49 write gt, and 42,
                    ' 44, 46, 48 and 50 write gd.
                    SL(W.Index).gt = CDbl(W.ValueRec)

                    If LaunchFormB = True Then
                        Dim FRM_PRESSCALC As New SoilData(W.DSindex, W.Index, True)
                        FRM_PRESSCALC.ShowDialog()
                        FRM_PRESSCALC.Dispose()
                    End If

                    W.IsResolved = True

                Case 42
                    SL(W.Index).gd = CDbl(W.ValueRec)

                    If LaunchFormB = True Then
                        Dim FRM_PRESSCALC As New SoilData(W.DSindex, W.Index, True)
                        FRM_PRESSCALC.ShowDialog()
                        FRM_PRESSCALC.Dispose()
                    End If

                    W.IsResolved = True


                Case 43
                    SL(W.Index).gt = CDbl(W.ValueRec)

                    If LaunchFormB = True Then
                        Dim FRM_PRESSCALC As New SoilData(W.DSindex, W.Index, True)
                        FRM_PRESSCALC.ShowDialog()
                        FRM_PRESSCALC.Dispose()
                    End If

                    W.IsResolved = True

                Case 44
                    SL(W.Index).gd = CDbl(W.ValueRec)

                    If LaunchFormB = True Then
                        Dim FRM_PRESSCALC As New SoilData(W.DSindex, W.Index, True)
                        FRM_PRESSCALC.ShowDialog()
                        FRM_PRESSCALC.Dispose()

                    End If


                    W.IsResolved = True

                Case 45
                    SL(W.Index).gt = CDbl(W.ValueRec)

                    If LaunchFormB = True Then
                        Dim FRM_PRESSCALC As New SoilData(W.DSindex, W.Index, True)
                        FRM_PRESSCALC.ShowDialog()
                        FRM_PRESSCALC.Dispose()
                    End If


                    W.IsResolved = True

                Case 46
                    SL(W.Index).gd = CDbl(W.ValueRec)

                    If LaunchFormB = True Then
                        Dim FRM_PRESSCALC As New SoilData(W.DSindex, W.Index, True)
                        FRM_PRESSCALC.ShowDialog()
                        FRM_PRESSCALC.Dispose()
                    End If

                    W.IsResolved = True

                Case 47
                    SL(W.Index).gt = CDbl(W.ValueRec)

                    If LaunchFormB = True Then
                        Dim FRM_PRESSCALC As New SoilData(W.DSindex, W.Index, True)
                        FRM_PRESSCALC.ShowDialog()
                        FRM_PRESSCALC.Dispose()

                    End If


                    W.IsResolved = True

                Case 48
                    SL(W.Index).gd = CDbl(W.ValueRec)

                    If LaunchFormB = True Then
                        Dim FRM_PRESSCALC As New SoilData(W.DSindex, W.Index, True)
                        FRM_PRESSCALC.ShowDialog()
                        FRM_PRESSCALC.Dispose()
                    End If


                    W.IsResolved = True

                Case 49


                    SL(W.Index).gt = CDbl(W.ValueRec)

                    If LaunchFormB = True Then
                        Dim FRM_PRESSCALC As New SoilData(W.DSindex, W.Index, True)
                        FRM_PRESSCALC.ShowDialog()
                        FRM_PRESSCALC.Dispose()
                    End If

                    W.IsResolved = True

                Case 50


                    SL(W.Index).gd = CDbl(W.ValueRec)

                    If LaunchFormB = True Then
                        Dim FRM_PRESSCALC As New SoilData(W.DSindex, W.Index, True)
                        FRM_PRESSCALC.ShowDialog()
                        FRM_PRESSCALC.Dispose()
                    End If

                    W.IsResolved = True
                Case 51

                    ' BaseID 51 writes the recommended value into the soil's MinSh field and
                    ' follows the same form and resolution steps as the other soil branches.
                    SL(W.Index).MinSh = CDbl(W.ValueRec)
                    If LaunchFormB = True Then
                        Dim FRM_PRESSCALC As New SoilData(W.DSindex, W.Index, True)
                        FRM_PRESSCALC.ShowDialog()
                        FRM_PRESSCALC.Dispose()
                    End If

                    W.IsResolved = True

                ''STRUTS

                Case 52



                ''DRIVE CALCS

                Case 53
                    ' Drive and resist staging values live at Staging(wall).S(stage). This first
                    ' write targets slot ind at the warning's stage, so a named wall changes
                    ' alone.
                    DS(W.DSindex).Staging(ind).S(W.StageNo).Drive_Ka_Mult = CDbl(W.ValueRec)
                    ' With ind2 < 0 the loop rewrites slots 0 through GetNumberOfWalls inclusive,
                    ' and slot 0 simply receives the same value twice. For example,
                    ' GetNumberOfWalls = 1 writes slots 0 and 1.
                    If ind2 < 0 Then
                        For i As Integer = 0 To DS(W.DSindex).GetNumberOfWalls
                            DS(W.DSindex).Staging(i).S(W.StageNo).Drive_Ka_Mult = CDbl(W.ValueRec)
                        Next
                    End If

                    If LaunchFormB = True Then
                        ' The mode passed to FRM_QuickCalcOptions is 0 for BaseIDs 53 to 56 and
                        ' 60, 2 for 57 and 58, and 4 for 63 and 64. Only the constructor is called
                        ' in this branch.
                        Dim MM = 0
                        ' Wrapping W.WLindex in parentheses makes Visual Basic pass a copy, so
                        ' even a ByRef parameter in the form cannot change the warning's wall
                        ' index.
                        Dim FRM As New FRM_QuickCalcOptions(W.StageNo, (W.WLindex), W.DSindex, MM)
                    End If

                    W.IsResolved = True

                Case 54
                    ' BaseID 54 repeats BaseID 53 exactly, writing Drive_Ka_Mult for one wall or
                    ' all walls and using mode 0.
                    DS(W.DSindex).Staging(ind).S(W.StageNo).Drive_Ka_Mult = CDbl(W.ValueRec)
                    If ind2 < 0 Then
                        For i As Integer = 0 To DS(W.DSindex).GetNumberOfWalls
                            DS(W.DSindex).Staging(i).S(W.StageNo).Drive_Ka_Mult = CDbl(W.ValueRec)
                        Next
                    End If

                    If LaunchFormB = True Then
                        Dim MM = 0
                        Dim FRM As New FRM_QuickCalcOptions(W.StageNo, (W.WLindex), W.DSindex, MM)
                    End If

                    W.IsResolved = True

                Case 55
                    ' BaseID 55 writes Drive_Ka_Htri with the same single-wall or all-walls rule
                    ' as the multiplier branches.
                    DS(W.DSindex).Staging(ind).S(W.StageNo).Drive_Ka_Htri = CDbl(W.ValueRec)
                    If ind2 < 0 Then
                        For i As Integer = 0 To DS(W.DSindex).GetNumberOfWalls
                            DS(W.DSindex).Staging(i).S(W.StageNo).Drive_Ka_Htri = CDbl(W.ValueRec)
                        Next
                    End If

                    If LaunchFormB = True Then
                        Dim MM = 0
                        Dim FRM As New FRM_QuickCalcOptions(W.StageNo, (W.WLindex), W.DSindex, MM)
                    End If

                    W.IsResolved = True

                Case 56
                    ' BaseID 56 writes Drive_Ka_HtriBot with the same single-wall or all-walls
                    ' rule.
                    DS(W.DSindex).Staging(ind).S(W.StageNo).Drive_Ka_HtriBot = CDbl(W.ValueRec)
                    If ind2 < 0 Then
                        For i As Integer = 0 To DS(W.DSindex).GetNumberOfWalls
                            DS(W.DSindex).Staging(i).S(W.StageNo).Drive_Ka_HtriBot = CDbl(W.ValueRec)
                        Next
                    End If

                    If LaunchFormB = True Then
                        Dim MM = 0
                        Dim FRM As New FRM_QuickCalcOptions(W.StageNo, (W.WLindex), W.DSindex, MM)

                    End If



                    W.IsResolved = True

                Case 57
                    ' BaseIDs 57 and 58 write the same Drive_Ka_Mult field as 53 and 54. They
                    ' differ only in passing mode 2 to the options form.
                    DS(W.DSindex).Staging(ind).S(W.StageNo).Drive_Ka_Mult = CDbl(W.ValueRec)
                    If ind2 < 0 Then
                        For i As Integer = 0 To DS(W.DSindex).GetNumberOfWalls
                            DS(W.DSindex).Staging(i).S(W.StageNo).Drive_Ka_Mult = CDbl(W.ValueRec)
                        Next
                    End If
                    If LaunchFormB = True Then
                        Dim MM = 2
                        Dim FRM As New FRM_QuickCalcOptions(W.StageNo, (W.WLindex), W.DSindex, MM)
                    End If


                    W.IsResolved = True

                Case 58
                    DS(W.DSindex).Staging(ind).S(W.StageNo).Drive_Ka_Mult = CDbl(W.ValueRec)
                    If ind2 < 0 Then
                        For i As Integer = 0 To DS(W.DSindex).GetNumberOfWalls
                            DS(W.DSindex).Staging(i).S(W.StageNo).Drive_Ka_Mult = CDbl(W.ValueRec)
                        Next
                    End If

                    If LaunchFormB = True Then
                        Dim MM = 2
                        Dim FRM As New FRM_QuickCalcOptions(W.StageNo, (W.WLindex), W.DSindex, MM)
                    End If


                    W.IsResolved = True

                Case 59

                Case 60 ''USE CALC
                    ' BaseID 59 matches but does nothing. BaseID 60 writes the constant 3 into
                    ' Drive_PressureMethod rather than any value from the warning, for one wall or
                    ' all walls.
                    DS(W.DSindex).Staging(ind).S(W.StageNo).Drive_PressureMethod = 3
                    If ind2 < 0 Then
                        For i As Integer = 0 To DS(W.DSindex).GetNumberOfWalls
                            DS(W.DSindex).Staging(i).S(W.StageNo).Drive_PressureMethod = 3
                        Next
                    End If

                    If LaunchFormB = True Then
                        Dim MM = 0
                        Dim FRM As New FRM_QuickCalcOptions(W.StageNo, (W.WLindex), W.DSindex, MM)
                    End If


                    W.IsResolved = True

                Case 61

                Case 62
                    ' BaseID 61 matches but does nothing. BaseID 62 resets
                    ' DriveType_PressuresBelowGrade to 0 for one wall or all walls, opens no form,
                    ' and marks the warning resolved.
                    DS(W.DSindex).Staging(ind).S(W.StageNo).DriveType_PressuresBelowGrade = 0
                    If ind2 < 0 Then
                        For i As Integer = 0 To DS(W.DSindex).GetNumberOfWalls
                            DS(W.DSindex).Staging(i).S(W.StageNo).DriveType_PressuresBelowGrade = 0
                        Next
                    End If
                    W.IsResolved = True


                ''RESIST CALCS

                Case 63
                    ' Resist branches use the same staging slots and all-walls rule; BaseID 63
                    ' writes Resist_Ko_M.
                    DS(W.DSindex).Staging(ind).S(W.StageNo).Resist_Ko_M = CDbl(W.ValueRec)
                    If ind2 < 0 Then
                        For i As Integer = 0 To DS(W.DSindex).GetNumberOfWalls
                            DS(W.DSindex).Staging(i).S(W.StageNo).Resist_Ko_M = CDbl(W.ValueRec)
                        Next
                    End If

                    If LaunchFormB = True Then
                        Dim MM = 4
                        Dim FRM As New FRM_QuickCalcOptions(W.StageNo, (W.WLindex), W.DSindex, MM)
                    End If


                    W.IsResolved = True

                Case 64
                    ' BaseID 64 writes Resist_KpDIV for one wall or all walls and then may build
                    ' the options form in mode 4.
                    DS(W.DSindex).Staging(ind).S(W.StageNo).Resist_KpDIV = CDbl(W.ValueRec)
                    If ind2 < 0 Then
                        For i As Integer = 0 To DS(W.DSindex).GetNumberOfWalls
                            DS(W.DSindex).Staging(i).S(W.StageNo).Resist_KpDIV = CDbl(W.ValueRec)
                        Next
                    End If

                    If LaunchFormB = True Then
                        Dim MM = 4
                        Dim FRM As New FRM_QuickCalcOptions(W.StageNo, (W.WLindex), W.DSindex, MM)
                    End If


                    W.IsResolved = True

                ''WATER SYSTEMS

                Case 65
                    ' Water is indexed as Water(wall, stage). Slot 0 is set first and the loop
                    ' starts at 1, so a section reporting zero walls changes only slot 0. With
                    ' GetNumberOfWalls = 2, slots 0, 1 and 2 get Mode 3.
                    DS(W.DSindex).Water(0, W.StageNo).Mode = 3
                    If DS(W.DSindex).GetNumberOfWalls > 0 Then
                        For i = 1 To DS(W.DSindex).GetNumberOfWalls
                            DS(W.DSindex).Water(i, W.StageNo).Mode = 3
                        Next
                    End If

                    If LaunchFormB = True Then
                        Dim MM = 4
                        ' WaterData receives False, the warning's wall, section and stage, and
                        ' MyMainForm, which is not declared in this method. The local MM above is
                        ' not passed to it.
                        Dim FRM As New WaterData(False, W.WLindex, W.DSindex, W.StageNo, MyMainForm)
                    End If


                    W.IsResolved = True

                ''Paratie Specific

                Case 66
                    ' BaseID 66 turns on Clough_Factors at the warning's stage for one wall or all
                    ' walls, opens no form, and resolves the warning.
                    DS(W.DSindex).Staging(ind).S(W.StageNo).Clough_Factors = True
                    If ind2 < 0 Then
                        For i As Integer = 0 To DS(W.DSindex).GetNumberOfWalls
                            DS(W.DSindex).Staging(i).S(W.StageNo).Clough_Factors = True
                        Next
                    End If
                    W.IsResolved = True

                Case 67
                    ' BaseID 67 sets a flag for the whole section but does not set IsResolved.
                    ' BaseID 68 matches and does nothing.
                    DS(W.DSindex).UseSlopeFSforClough = True

                Case 68

                Case 69

                    ' CInt rounds half to even, so a recommended 40.5 becomes 40 elements and 40.6
                    ' becomes 41. BaseIDs 69 and 70 write that count into the wall's Nd field.
                    DS(W.DSindex).MyWall(W.WLindex).Nd = CInt(W.ValueRec)

                    If LaunchFormB = True Then
                        Dim FRM_W As New FRM_QuickWall(W.DSindex, W.WLindex, tempBwallEdited, False)
                    End If


                    W.IsResolved = True

                Case 70
                    ' Same Nd write as BaseID 69; this branch also disposes the quick wall form
                    ' after constructing it.
                    DS(W.DSindex).MyWall(W.WLindex).Nd = CInt(W.ValueRec)
                    If LaunchFormB = True Then
                        Dim FRM_W As New FRM_QuickWall(W.DSindex, W.WLindex, tempBwallEdited, False)
                        FRM_W.Dispose()
                    End If

                    W.IsResolved = True

                Case 71
                    ' Math.Max(W.WLindex, 0) sends a warning with WLindex -1 to wall 0, matching
                    ' the ind rule used by the staging branches.
                    DS(W.DSindex).MyWall(Math.Max(W.WLindex, 0)).Nd = CInt(W.ValueRec)

                    ' The spacing is the wall length over the new element count, rounded to three
                    ' decimals. For example, L = 12 with Nd = 40 gives 0.3, and L = 10 with Nd = 3
                    ' gives 3.333.
                    DH = Math.Round(DS(W.DSindex).MyWall(Math.Max(W.WLindex, 0)).L / DS(W.DSindex).MyWall(Math.Max(W.WLindex, 0)).Nd, 3)
                    ' PARATIE_Mesh belongs to the whole section, so this wall's spacing replaces
                    ' any earlier value.
                    DS(W.DSindex).PARATIE_Mesh = DH

                    If LaunchFormB = True Then
                        Dim FRM_W As New FRM_QuickWall(W.DSindex, W.WLindex, tempBwallEdited, False)
                        FRM_W.Dispose()
                    End If

                    W.IsResolved = True

                Case 72
                    ' BaseIDs 72 and 73 write Nd through Staging(0).MyWall, and through
                    ' Staging(1).MyWall only when UseRightWall is True.
                    DS(W.DSindex).Staging(0).MyWall.Nd = CInt(W.ValueRec)
                    If DS(W.DSindex).UseRightWall = True Then
                        DS(W.DSindex).Staging(1).MyWall.Nd = CInt(W.ValueRec)
                    End If

                    ' After the element count is written, the spacing is recomputed from MyWall's
                    ' length and Nd with the same arithmetic as BaseID 71, and stored as the
                    ' section mesh.
                    DH = Math.Round(DS(W.DSindex).MyWall(Math.Max(W.WLindex, 0)).L / DS(W.DSindex).MyWall(Math.Max(W.WLindex, 0)).Nd, 3)
                    DS(W.DSindex).PARATIE_Mesh = DH


                    W.IsResolved = True

                Case 73
                    ' BaseID 73 repeats BaseID 72 step for step: same Nd writes, same right-wall
                    ' check and same mesh update.
                    DS(W.DSindex).Staging(0).MyWall.Nd = CInt(W.ValueRec)
                    If DS(W.DSindex).UseRightWall = True Then
                        DS(W.DSindex).Staging(1).MyWall.Nd = CInt(W.ValueRec)
                    End If

                    DH = Math.Round(DS(W.DSindex).MyWall(Math.Max(W.WLindex, 0)).L / DS(W.DSindex).MyWall(Math.Max(W.WLindex, 0)).Nd, 3)
                    DS(W.DSindex).PARATIE_Mesh = DH


                    W.IsResolved = True

                Case 74
                    ' BaseIDs 74 to 77 assign ValueRec without an explicit CDbl; Visual Basic's
                    ' assignment rules handle any conversion to the field's type. Here the value
                    ' goes into KpCV.
                    SL(W.Index).KpCV = W.ValueRec


                    If LaunchFormB = True Then
                        Dim FRM_PRESSCALC As New SoilData(W.DSindex, W.Index, True)
                        FRM_PRESSCALC.ShowDialog()
                        FRM_PRESSCALC.Dispose()
                    End If


                    W.IsResolved = True

                Case 75
                    ' BaseID 75 writes the soil's KpP field, as BaseID 19 does, and then may show
                    ' the soil form.
                    SL(W.Index).KpP = W.ValueRec
                    If LaunchFormB = True Then
                        Dim FRM_PRESSCALC As New SoilData(W.DSindex, W.Index, True)
                        FRM_PRESSCALC.ShowDialog()
                        FRM_PRESSCALC.Dispose()


                    End If

                    W.IsResolved = True

                Case 76
                    ' BaseID 76 writes the soil's KaCV field and then follows the usual soil form
                    ' and resolution steps.
                    SL(W.Index).KaCV = W.ValueRec

                    If LaunchFormB = True Then
                        Dim FRM_PRESSCALC As New SoilData(W.DSindex, W.Index, True)
                        FRM_PRESSCALC.ShowDialog()
                        FRM_PRESSCALC.Dispose()
                    End If


                    W.IsResolved = True
                Case 77

                    ' BaseID 77 writes the soil's KaP field and then follows the usual soil form
                    ' and resolution steps.
                    SL(W.Index).KaP = W.ValueRec

                    If LaunchFormB = True Then
                        Dim FRM_PRESSCALC As New SoilData(W.DSindex, W.Index, True)
                        FRM_PRESSCALC.ShowDialog()
                        FRM_PRESSCALC.Dispose()
                    End If


                    W.IsResolved = True

                ''Tieback Specific

                Case 78

                    ' Tieback branches index TB by W.Index. BaseIDs 78 and 79 write Dfix.
                    ' FRM_Tiebacks gets 0, the section and the tieback index, and only its
                    ' constructor is called.
                    TB(W.Index).Dfix = W.ValueRec

                    If LaunchFormB = True Then
                        Dim FRM_TIE As New FRM_Tiebacks(0, W.DSindex, W.Index)
                    End If


                    W.IsResolved = True


                Case 79

                    TB(W.Index).Dfix = W.ValueRec

                    If LaunchFormB = True Then
                        Dim FRM_TIE As New FRM_Tiebacks(0, W.DSindex, W.Index)
                    End If


                    W.IsResolved = True

                Case 80

                    ' BaseIDs 80 and 81 write the tieback's FSgeo field and may construct the
                    ' tieback form.
                    TB(W.Index).FSgeo = W.ValueRec

                    If LaunchFormB = True Then
                        Dim FRM_TIE As New FRM_Tiebacks(0, W.DSindex, W.Index)
                    End If

                    W.IsResolved = True


                Case 81

                    TB(W.Index).FSgeo = W.ValueRec

                    If LaunchFormB = True Then
                        Dim FRM_TIE As New FRM_Tiebacks(0, W.DSindex, W.Index)
                    End If


                    W.IsResolved = True

                Case 82


                    ' BaseIDs 82 and 83 write the tieback's AllSTR field and may construct the
                    ' tieback form.
                    TB(W.Index).AllSTR = W.ValueRec

                    If LaunchFormB = True Then
                        Dim FRM_TIE As New FRM_Tiebacks(0, W.DSindex, W.Index)
                    End If


                    W.IsResolved = True

                Case 83

                    TB(W.Index).AllSTR = W.ValueRec

                    If LaunchFormB = True Then
                        Dim FRM_TIE As New FRM_Tiebacks(0, W.DSindex, W.Index)
                    End If

                    W.IsResolved = True

                Case 84
                    ' BaseID 84 reaches the support through DS(W.DSindex).Supports(W.Index) rather
                    ' than through the STR array passed into the method, and writes its Lfree.
                    DS(W.DSindex).Supports(W.Index).Lfree = W.ValueRec


                    If LaunchFormB = True Then
                        Dim FRM_SUPPORT As New FRM_ModSupport(W.Index, W.StageNo, W.DSindex, tempBwallEdited)

                    End If

                    W.IsResolved = True


                ''3D Deep Specific / future use

                Case 88, 89, 90, 91, 92
                    If LaunchFormB = True Then
                        ' For BaseIDs 88 to 92, WallElements(W.Index).WallProperty(W.StageNo)
                        ' gives the wall index for that element at that stage. It is read only
                        ' when a form is wanted; no data changes, and IsResolved is not set.
                        WL = DS(W.DSindex).WallElements(W.Index).WallProperty(W.StageNo)
                        Dim FRM_W As New FRM_Wall(False, WL, tempBwallEdited, True)
                    End If

                Case 98
                    ' BaseID 98 ignores the warning's stage and wall. It sets UseWallAxial for
                    ' every stage from 0 to GetNumberOfStages inclusive and every wall slot, and
                    ' does not set IsResolved.
                    Dim PhaseC = DS(W.DSindex).GetNumberOfStages
                    For istage = 0 To PhaseC
                        ' The wall count is read again for each stage; the same inclusive bound
                        ' covers every wall slot.
                        Dim WallC = DS(W.DSindex).GetNumberOfWalls
                        For iwall = 0 To WallC
                            DS(W.DSindex).Staging(iwall).S(istage).UseWallAxial = True


                        Next
                    Next

                Case 99
                    Dim PhaseC = DS(W.DSindex).GetNumberOfStages
                    For istage = 0 To PhaseC
                        Dim WallC = DS(W.DSindex).GetNumberOfWalls
                        For iwall = 0 To WallC
                            ' BaseID 99 sets WallBeamAnalysisType to 3 and
                            ' WallBeam_NegativeMomentPercent to 20 for every wall at every stage.
                            ' Like BaseID 98, it does not mark the warning resolved.
                            DS(W.DSindex).Staging(iwall).S(istage).WallBeamAnalysisType = 3
                            DS(W.DSindex).Staging(iwall).S(istage).WallBeam_NegativeMomentPercent = 20

                        Next
                    Next


            End Select
        End Function
    End Class

End Module
End Namespace
