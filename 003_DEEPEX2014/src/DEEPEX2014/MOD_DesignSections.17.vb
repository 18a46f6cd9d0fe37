' Fills a string grid that summarizes the results of one design section stage by stage, for an
' extended summary table. Each column is a stage and each row is a fixed result: row 0 holds the
' stage name, row 1 the solve status, rows 2 to 24 the wall, support, pile and toe checks, and
' rows 25 to 34 the hydraulic, seepage, slope, cost, hoop, wedge and finite element results. Most
' values are reduced across every wall of the section (indices 0 to GetNumberOfWalls). When the
' caller asks for it, they are also merged with wall element results through
' WallElement_ReturnCriticalValues. Rows with no value still get a placeholder such as "N/A",
' "N/C" or "No supports", so every calculated stage advances rowIndex to exactly 34.
Option Explicit On
Imports DEEPEX2014.Utility
Imports System.Math

Namespace DEEPEX2014
Partial Module MOD_DesignSections

    ''' <summary>
    ''' S is rebuilt here and returned through ByRef. OptionIncludeWallElementsB switches the wall
    ''' element merge on or off for every maximum below. P3 supplies the unit system, and RoundF for
    ''' the hoop rows.
    ''' </summary>
    Public Sub CreateSummaryTableAllDesignSectionsExtendedViewOneDS(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef S(,) As String, ByRef OptionIncludeWallElementsB As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep)

        Dim NumberOfStages As Integer = DS.GetNumberOfStages
        ' The array has 35 rows (0 to 34) and NumberOfStages + 1 columns. Row 34 is the last one
        ' written for a calculated stage, so adding a result row means enlarging the first bound
        ' too. Any array the caller passed in is replaced.
        S = New String(34, NumberOfStages) {}

        Dim i, WallIndex, SupportIndex As Integer, Value, Value2 As Double
        Dim Comment As String
        Dim rowIndex As Integer
        Dim UseMeters As Boolean
        Dim FoundB As Boolean
        ' RoundFact keeps its default of 0 unless the project is International. Displacements are
        ' rounded to RoundFact + 2 decimals, which gives 4 decimals in International units and 2
        ' otherwise.
        Dim RoundFact As Integer
        Dim Mmax, Vmax, SigmaMax, STRmax, Safety As Double
        Dim FMax, Fym, Fxm, FxMax, Bmax, FSm, FSMax, FSmin, FShydro, Hoopme, HoopMax, Qwaterflow, FScircular, FSwedge, FSdeltaTphi As Double


        'Staging

        If P3.GeneralInfo.UnitSystem = UnitSystemEnum.International Then
            RoundFact = 2
        End If

        ' The loop runs to NumberOfStages inclusive, which matches the second bound of S, so
        ' column i is stage i.
        For i = 0 To NumberOfStages

            ' The stage name comes from wall 0's staging. It is written before the calculated
            ' check, so sections that were not analyzed still get their header row.
            S(0, i) = DS.Staging(0).S(i).Name

            Dim j As Integer

            ' A section that was never calculated skips every result below and gets "Not analyzed"
            ' in rows 1 to 34.
            If DS.IsCalculated Then 'Design Section Calculated

                'Message
                rowIndex = 1
                ' If anything in the status lookup throws, row 1 is left unassigned and the method
                ' moves on to the results.
                Try
                    Comment = "N/A"
                    If DS.Staging(0).S(i).IsCalculated Then
                        ' LangNumber 1 selects the Italian texts, and every other value selects
                        ' the English ones.
                        If (LangNumber = 1) Then
                            Comment = "Risolto con successo"
                        Else
                            Comment = "Calculated"
                        End If
                    Else
                        If (LangNumber = 1) Then
                            Comment = "Convergenza non raggiunta"
                        Else
                            Comment = "Not converged"
                        End If
                    End If

                    ' With springs, the spring solution status replaces the ordinary one, so row 1
                    ' reports only SpringIsCalculated.
                    If DS.UseSprings Then
                        If DS.Staging(0).S(i).SpringIsCalculated Then
                            If (LangNumber = 1) Then
                                Comment = "Risolto con successo"
                            Else
                                Comment = "Calculated"
                            End If
                        Else
                            If (LangNumber = 1) Then
                                Comment = "Convergenza non raggiunta"
                            Else
                                Comment = "Not converged"
                            End If
                        End If
                    End If

                    S(rowIndex, i) = Comment
                Catch ex As Exception

                End Try
                'Sono attivi i muri.
                If Not DS.BaseWallIsActive(0, i) Then
                    ' When the base wall is inactive at this stage, all wall-dependent rows 2 to
                    ' 24 become "N/A" in one block.
                    For rowIndex = 2 To 24
                        S(rowIndex, i) = "N/A"
                    Next
                    ' The For loop leaves rowIndex at 25. It is set back to 24 because each later
                    ' section increments before it writes, and the next write must land on row 25.
                    rowIndex = 24

                Else

                    'max displacement one stage
                    rowIndex += 1
                    ' The loop keeps the signed value with the largest magnitude over every wall
                    ' and node. For example, dx values 0.012 and -0.015 give -0.015, so the sign
                    ' of the governing displacement survives.
                    FxMax = 0 'Spostamento massimo
                    For WallIndex = 0 To DS.GetNumberOfWalls()
                        ' dx is indexed by node and stage, so the upper bound of dimension 0 is
                        ' the last node.
                        For j = 0 To DS.Staging(WallIndex).Wres.dx.GetUpperBound(0)
                            If System.Math.Abs(DS.Staging(WallIndex).Wres.dx(j, i)) > System.Math.Abs(FxMax) Then
                                FxMax = DS.Staging(WallIndex).Wres.dx(j, i)
                            End If
                        Next
                    Next
                    FxMax = Round(FxMax, RoundFact + 2)
                    S(rowIndex, i) = CStr(FxMax)


                    rowIndex += 1
                    'Max Settlements
                    Comment = "N/A"
                    ' -1000 is a sentinel that no real settlement is expected to reach. It
                    ' survives rounding unchanged, so the test below detects that no wall had a
                    ' calculated settlement.
                    Value = -1000.0
                    For WallIndex = 0 To DS.GetNumberOfWalls()
                        ' A wall counts only when settlement is both requested and calculated.
                        ' Both flags are read because And does not short-circuit.
                        If DS.Staging(WallIndex).S(i).SETTL_Calc And DS.Staging(WallIndex).S(i).SETTL_Calculated Then
                            Value = Max(Value, DS.Staging(WallIndex).S(i).SETTL_Max)
                        End If
                    Next

                    Value = Round(Value, 2)

                    If Value <> -1000.0 Then
                        Comment = CStr(Value)
                    End If

                    S(rowIndex, i) = Comment

                    'MAX MOMENT

                    rowIndex += 1
                    ' This row scales the wall 0 moment by the wall's S value, except for RT
                    ' walls, which use a divisor of 1. For example, MmaxST 120, MminST -150 and S
                    ' 2 give 75.
                    SigmaMax = DS.Staging(0).MyWall.S
                    If DS.Staging(0).MyWall.UseRT_Wall Then SigmaMax = 1

                    Mmax = Max(Abs(DS.Staging(0).Wres.RES.MmaxST(i)), Abs(DS.Staging(0).Wres.RES.MminST(i))) / SigmaMax

                    Value = 0
                    ' With wall elements included, the call receives the running maximum as its
                    ' second argument and type code 1. Afterwards the larger of the maximum and
                    ' |Value| is kept. Value is zeroed first so a skipped call adds nothing.
                    If OptionIncludeWallElementsB Then Call WallElement_ReturnCriticalValues(Value, Mmax, 1, i, DS.WallElements, 0, False, False, False, False, False, P3)
                    Mmax = Max(Mmax, Abs(Value))

                    ' Walls 1 to GetNumberOfWalls repeat the same scaling with their own S and RT
                    ' flag, then take part in the same maximum.
                    If DS.GetNumberOfWalls > 0 Then

                        For WallIndex = 1 To DS.GetNumberOfWalls
                            SigmaMax = DS.Staging(WallIndex).MyWall.S
                            If DS.Staging(WallIndex).MyWall.UseRT_Wall Then SigmaMax = 1

                            Value = Max(Abs(DS.Staging(WallIndex).Wres.RES.MmaxST(i)), Abs(DS.Staging(WallIndex).Wres.RES.MminST(i))) / SigmaMax

                            Mmax = Max(Mmax, Value)


                            If OptionIncludeWallElementsB Then
                                Call WallElement_ReturnCriticalValues(Value, Mmax, 1, i, DS.WallElements, WallIndex, False, False, False, False, False, P3)
                                Mmax = Max(Mmax, Abs(Value))
                            End If
                        Next
                    End If


                    Mmax = Round(Mmax, 2)

                    S(rowIndex, i) = CStr(Mmax)

                    rowIndex += 1
                    ' This second moment row is the unscaled envelope of MmaxST and MminST. It
                    ' differs from the row above only by the missing divisor and by the final True
                    ' argument to the wall element call.
                    Mmax = Max(Abs(DS.Staging(0).Wres.RES.MmaxST(i)), Abs(DS.Staging(0).Wres.RES.MminST(i)))

                    Value = 0
                    If OptionIncludeWallElementsB Then Call WallElement_ReturnCriticalValues(Value, Mmax, 1, i, DS.WallElements, 0, False, False, False, False, True, P3)
                    Mmax = Max(Mmax, Abs(Value))

                    If DS.GetNumberOfWalls > 0 Then

                        For WallIndex = 1 To DS.GetNumberOfWalls
                            Value = Max(Abs(DS.Staging(WallIndex).Wres.RES.MmaxST(i)), Abs(DS.Staging(WallIndex).Wres.RES.MminST(i)))
                            Mmax = Max(Mmax, Value)
                            If OptionIncludeWallElementsB Then
                                Call WallElement_ReturnCriticalValues(Value, Mmax, 1, i, DS.WallElements, WallIndex, False, False, False, False, True, P3)
                                Mmax = Max(Mmax, Abs(Value))
                            End If
                        Next
                    End If

                    Mmax = Round(Mmax, 2)

                    S(rowIndex, i) = CStr(Mmax)

                    'max shear
                    rowIndex += 1
                    Value = 0
                    Comment = CStr(DS.Staging(0).MyWall.S)
                    SigmaMax = DS.Staging(0).MyWall.S
                    If DS.Staging(0).MyWall.UseRT_Wall Then SigmaMax = 1
                    ' The shear rows mirror the moment rows: the first uses VmaxST and VminST
                    ' scaled by S (or 1 for RT walls), the second is unscaled, and type code 2 is
                    ' passed to the wall element call.
                    Vmax = Max(Abs(DS.Staging(0).Wres.RES.VmaxST(i)), Abs(DS.Staging(0).Wres.RES.VminST(i))) / SigmaMax

                    If OptionIncludeWallElementsB Then Call WallElement_ReturnCriticalValues(Value, Vmax, 2, i, DS.WallElements, 0, False, False, False, False, False, P3)
                    Vmax = Max(Vmax, Abs(Value))
                    If DS.GetNumberOfWalls > 0 Then

                        For WallIndex = 1 To DS.GetNumberOfWalls
                            SigmaMax = DS.Staging(WallIndex).MyWall.S
                            If DS.Staging(WallIndex).MyWall.UseRT_Wall Then SigmaMax = 1
                            Value = Max(Abs(DS.Staging(WallIndex).Wres.RES.VmaxST(i)), Abs(DS.Staging(WallIndex).Wres.RES.VminST(i))) / SigmaMax

                            Vmax = Max(Vmax, Value)
                            If OptionIncludeWallElementsB Then
                                Call WallElement_ReturnCriticalValues(Value, Vmax, 2, i, DS.WallElements, WallIndex, False, False, False, False, False, P3)
                                Vmax = Max(Vmax, Abs(Value))
                            End If
                        Next
                    End If

                    Vmax = Round(Vmax, 2)
                    S(rowIndex, i) = CStr(Vmax)

                    rowIndex += 1
                    Vmax = Max(Abs(DS.Staging(0).Wres.RES.VmaxST(i)), Abs(DS.Staging(0).Wres.RES.VminST(i)))

                    Value = 0
                    If OptionIncludeWallElementsB Then Call WallElement_ReturnCriticalValues(Value, Vmax, 2, i, DS.WallElements, 0, False, False, False, False, True, P3)
                    Vmax = Max(Vmax, Abs(Value))

                    If DS.GetNumberOfWalls > 0 Then

                        For WallIndex = 1 To DS.GetNumberOfWalls
                            Value = Max(Abs(DS.Staging(WallIndex).Wres.RES.VmaxST(i)), Abs(DS.Staging(WallIndex).Wres.RES.VminST(i)))
                            Vmax = Max(Vmax, Value)
                            If OptionIncludeWallElementsB Then
                                Call WallElement_ReturnCriticalValues(Value, Vmax, 2, i, DS.WallElements, WallIndex, False, False, False, False, True, P3)
                                Vmax = Max(Vmax, Abs(Value))
                            End If
                        Next
                    End If

                    Vmax = Round(Vmax, 2)

                    S(rowIndex, i) = CStr(Vmax)

                    'Max Stress on wall
                    rowIndex += 1
                    ' Rows 8 to 12 (bending stress, safety ratio, shear stress and two service
                    ' stresses) are filled only when structural design is performed. Otherwise the
                    ' Else branch writes five "N/A" cells so the row count stays aligned.
                    If Not DS.DoNotPerformStructuralDesign Then

                        SigmaMax = 0
                        ' The maximum starts at 0, so a stage whose stress checks are all zero or
                        ' negative shows 0.
                        For j = 0 To DS.Staging(0).Wres.RES.StressCheck.GetUpperBound(0)
                            If DS.Staging(0).Wres.RES.StressCheck(j, i) > SigmaMax Then
                                SigmaMax = DS.Staging(0).Wres.RES.StressCheck(j, i)
                            End If
                        Next


                        ' Type code 30 is used here, with the running maximum as the second
                        ' argument. Unlike the moment and shear rows, no Max with Value follows
                        ' the call.
                        If OptionIncludeWallElementsB Then Call WallElement_ReturnCriticalValues(Value, SigmaMax, 30, i, DS.WallElements, 0, False, True, False, False, True, P3)


                        If DS.GetNumberOfWalls > 0 Then

                            For WallIndex = 1 To DS.GetNumberOfWalls
                                For j = 0 To DS.Staging(WallIndex).Wres.RES.StressCheck.GetUpperBound(0)
                                    If DS.Staging(WallIndex).Wres.RES.StressCheck(j, i) > SigmaMax Then
                                        SigmaMax = DS.Staging(WallIndex).Wres.RES.StressCheck(j, i)
                                    End If
                                Next

                                If OptionIncludeWallElementsB Then Call WallElement_ReturnCriticalValues(Value, SigmaMax, 30, i, DS.WallElements, WallIndex, False, True, False, False, True, P3)

                            Next

                        End If

                        SigmaMax = Round(SigmaMax, 3)
                        S(rowIndex, i) = CStr(SigmaMax)

                        'Max Safety
                        rowIndex += 1
                        Safety = 0

                        ' wallTop holds Top minus L, the lower end of the elevation band. Only
                        ' nodes with EL between wallTop and Top take part in the safety ratio.
                        Dim wallTop As Double = DS.Staging(0).MyWall.Top - DS.Staging(0).MyWall.L

                        For j = 0 To DS.Staging(0).Wres.RES.M.GetUpperBound(0)
                            If DS.Staging(0).Wres.RES.EL(j) <= DS.Staging(0).MyWall.Top And DS.Staging(0).Wres.RES.EL(j) >= wallTop Then

                                Try
                                    ' The sign of the moment selects the capacity used. A moment
                                    ' at or below zero is divided by MultR, and a positive one by
                                    ' MultL. For example, M = -80 with MultR = 200 gives 0.4.
                                    If DS.Staging(0).Wres.RES.M(j, i) <= 0 Then
                                        Value = Abs(DS.Staging(0).Wres.RES.M(j, i) / DS.Staging(0).Wres.RES.MultR(j, i))
                                    Else
                                        Value = Abs(DS.Staging(0).Wres.RES.M(j, i) / DS.Staging(0).Wres.RES.MultL(j, i))

                                    End If

                                Catch ex As Exception
                                    ' Any exception while reading these arrays counts the node as
                                    ' 100. That value then governs the maximum unless a larger
                                    ' ratio exists.
                                    Value = 100
                                End Try
                                Safety = Max(Safety, Value)
                            End If
                        Next


                        ' Wall element merge for the safety row uses type code 31, with the same
                        ' argument pattern as the stress row.
                        If OptionIncludeWallElementsB Then Call WallElement_ReturnCriticalValues(Value, Safety, 31, i, DS.WallElements, 0, False, True, False, False, True, P3)
                        If DS.GetNumberOfWalls > 0 Then

                            For WallIndex = 1 To DS.GetNumberOfWalls
                                wallTop = DS.Staging(WallIndex).MyWall.Top - DS.Staging(WallIndex).MyWall.L
                                For j = 0 To DS.Staging(WallIndex).Wres.RES.M.GetUpperBound(0)
                                    If DS.Staging(WallIndex).Wres.RES.EL(j) <= DS.Staging(WallIndex).MyWall.Top And DS.Staging(WallIndex).Wres.RES.EL(j) >= wallTop Then
                                        Try
                                            If DS.Staging(WallIndex).Wres.RES.M(j, i) <= 0 Then
                                                Value = Abs(DS.Staging(WallIndex).Wres.RES.M(j, i) / DS.Staging(WallIndex).Wres.RES.MultR(j, i))
                                            Else
                                                Value = Abs(DS.Staging(WallIndex).Wres.RES.M(j, i) / DS.Staging(WallIndex).Wres.RES.MultL(j, i))
                                            End If
                                        Catch ex As Exception
                                            Value = 100
                                        End Try
                                        Safety = Max(Safety, Value)

                                    End If
                                Next


                                If OptionIncludeWallElementsB Then Call WallElement_ReturnCriticalValues(Value, Safety, 31, i, DS.WallElements, WallIndex, False, True, False, False, True, P3)
                            Next
                        End If

                        Safety = Round(Safety, 3)
                        S(rowIndex, i) = CStr(Safety)
                        ' Safety is reset once its row is written, so it carries nothing into
                        ' later rows.
                        Safety = 0

                        'Max Shear Stress
                        rowIndex += 1

                        STRmax = 0
                        ' The shear stress row takes the maximum of StressCheckV over all nodes
                        ' and walls, starting at 0. Wall elements are merged with type code 32.
                        For j = 0 To DS.Staging(0).Wres.RES.StressCheckV.GetUpperBound(0)
                            If DS.Staging(0).Wres.RES.StressCheckV(j, i) > STRmax Then STRmax = DS.Staging(0).Wres.RES.StressCheckV(j, i)
                        Next


                        If OptionIncludeWallElementsB Then Call WallElement_ReturnCriticalValues(Value, STRmax, 32, i, DS.WallElements, 0, False, True, False, False, True, P3)

                        If DS.GetNumberOfWalls > 0 Then

                            For WallIndex = 1 To DS.GetNumberOfWalls

                                For j = 0 To DS.Staging(WallIndex).Wres.RES.StressCheckV.GetUpperBound(0)
                                    If DS.Staging(WallIndex).Wres.RES.StressCheckV(j, i) > STRmax Then
                                        STRmax = DS.Staging(WallIndex).Wres.RES.StressCheckV(j, i)
                                    End If
                                Next

                                If OptionIncludeWallElementsB Then Call WallElement_ReturnCriticalValues(Value, STRmax, 32, i, DS.WallElements, WallIndex, False, True, False, False, True, P3)
                            Next
                        End If
                        STRmax = Round(STRmax, 3)
                        S(rowIndex, i) = CStr(STRmax)

                        'Service Stresses
                        rowIndex += 1

                        ' -1 marks that no service stresses exist. Walls without
                        ' ServiceStressesExistB are skipped, and wall elements are merged with
                        ' type code 50 (and code 51 for the FIS row).
                        FMax = -1
                        If DS.Staging(0).Wres.RES.ServiceStressesExistB Then FMax = DS.Staging(0).Wres.RES.FICmaxST(i)

                        If OptionIncludeWallElementsB Then Call WallElement_ReturnCriticalValues(Value, FMax, 50, i, DS.WallElements, 0, False, True, False, False, True, P3)

                        If DS.GetNumberOfWalls > 0 Then
                            For WallIndex = 1 To DS.GetNumberOfWalls
                                If DS.Staging(WallIndex).Wres.RES.ServiceStressesExistB Then
                                    FMax = Max(FMax, DS.Staging(WallIndex).Wres.RES.FICmaxST(i))
                                End If
                                If OptionIncludeWallElementsB Then Call WallElement_ReturnCriticalValues(Value, FMax, 50, i, DS.WallElements, WallIndex, False, True, False, False, True, P3)
                            Next
                        End If
                        ' A sentinel of -1 stays -1 after rounding, so the row shows "N/A" unless
                        ' some wall or element produced a value of zero or more.
                        FMax = Round(FMax, 3)
                        Comment = "N/A"
                        If FMax >= 0 Then Comment = CStr(FMax)

                        S(rowIndex, i) = Comment

                        rowIndex += 1

                        FMax = -1
                        If DS.Staging(0).Wres.RES.ServiceStressesExistB Then FMax = DS.Staging(0).Wres.RES.FISmaxST(i)

                        If OptionIncludeWallElementsB Then Call WallElement_ReturnCriticalValues(Value, FMax, 51, i, DS.WallElements, 0, False, True, False, False, True, P3)
                        If DS.GetNumberOfWalls > 0 Then
                            For WallIndex = 1 To DS.GetNumberOfWalls
                                If DS.Staging(WallIndex).Wres.RES.ServiceStressesExistB Then
                                    FMax = Max(FMax, DS.Staging(WallIndex).Wres.RES.FISmaxST(i))
                                End If
                                If OptionIncludeWallElementsB Then Call WallElement_ReturnCriticalValues(Value, FMax, 51, i, DS.WallElements, WallIndex, False, True, False, False, True, P3)
                            Next
                        End If
                        FMax = Round(FMax, 3)

                        Comment = "N/A"
                        If FMax >= 0 Then Comment = CStr(FMax)

                        S(rowIndex, i) = Comment


                    Else

                        ' With structural design off, rows 8 to 12 are filled with "N/A" here. The
                        ' last write leaves rowIndex at 12, the same as the other branch.
                        S(rowIndex, i) = "N/A"
                        rowIndex += 1
                        S(rowIndex, i) = "N/A"
                        rowIndex += 1
                        S(rowIndex, i) = "N/A"
                        rowIndex += 1
                        S(rowIndex, i) = "N/A"
                        rowIndex += 1
                        S(rowIndex, i) = "N/A"

                    End If

                    'max strut load
                    Bmax = 0
                    ' Row 13 holds the largest support force divided by the support's S. For
                    ' example, Fx -300 with S 2.5 gives 120. An empty support list shows "0"
                    ' because the loop never runs and nothing throws.
                    rowIndex += 1
                    Try

                        For j = 0 To DS.Supports.Count - 1
                            Bmax = Max(Bmax, Abs(DS.Supports(j).Fx(i) / DS.Supports(j).S))
                        Next
                        S(rowIndex, i) = CStr(Round(Bmax, 2))
                    Catch ex As Exception
                        S(rowIndex, i) = "No supports"
                    End Try

                    'max strut load
                    Bmax = 0
                    ' Row 14 is the same maximum without dividing by S.
                    rowIndex += 1
                    Try

                        For j = 0 To DS.Supports.Count - 1
                            Bmax = Max(Bmax, Abs(DS.Supports(j).Fx(i)))
                        Next
                        S(rowIndex, i) = CStr(Round(Bmax, 2))
                    Catch ex As Exception
                        S(rowIndex, i) = "No supports"
                    End Try

                    'Supports structural check
                    Mmax = -1
                    rowIndex += 1
                    Try

                        For j = 0 To DS.Supports.Count - 1
                            ' The structural check of row 15 considers only support types up to 3,
                            ' type 6 and type 7. Other types never raise the maximum.
                            If DS.Supports(j).Type <= 3 Or DS.Supports(j).Type = 6 Or DS.Supports(j).Type = 7 Then
                                Mmax = Max(Mmax, DS.Supports(j).StressCheck(i))
                            End If
                        Next
                        ' If no support qualifies, including an empty list, Mmax stays at -1 and
                        ' the row reads "N/A". "No supports" appears only when reading a support
                        ' throws.
                        If Mmax >= 0 Then

                            S(rowIndex, i) = CStr(Round(Mmax, 3))
                        Else

                            S(rowIndex, i) = "N/A"
                        End If
                    Catch ex As Exception
                        S(rowIndex, i) = "No supports"
                    End Try

                    'max pile check str 
                    Try

                        ' Pile checks are written into the same row 15, since rowIndex is not
                        ' advanced. Only walls using an RT wall with GeneralType 2 and at least
                        ' one pile contribute. When one does, the row is overwritten with the
                        ' larger of the support and pile maxima, even if it said "No supports".
                        Dim MaxPileCheck As Double = -1

                        For j = 0 To DS.GetNumberOfWalls

                            If DS.UseRT_Wall(j) Then
                                If DS.Staging(j).RT_Wal.GeneralType = 2 And DS.Staging(j).RT_Wal.Piles.Count > 0 Then
                                    MaxPileCheck = Max(MaxPileCheck, DS.Staging(j).RT_Wal.ReturnMaxPileCheck)
                                End If
                            End If

                        Next

                        ' If no pile check was found, the support result written above is left as
                        ' it is. Exceptions in this block are swallowed with the same effect.
                        If MaxPileCheck >= 0 Then

                            Mmax = Max(Mmax, MaxPileCheck)
                            If Mmax >= 0 Then
                                S(rowIndex, i) = CStr(Round(Mmax, 3))
                            Else
                                S(rowIndex, i) = "N/A"
                            End If
                        End If

                    Catch ex As Exception

                    End Try

                    'Supports structural check
                    Mmax = -1
                    rowIndex += 1
                    Try

                        ' An empty support list is turned into an exception on purpose, so row 16
                        ' reads "No supports" rather than "N/A". This differs from row 15.
                        If DS.Supports.Count - 1 < 0 Then Throw New Exception

                        For j = 0 To DS.Supports.Count - 1
                            If DS.Supports(j).Type <= 3 Or DS.Supports(j).Type = 6 Or DS.Supports(j).Type = 7 Then
                                Mmax = Max(Mmax, DS.Supports(j).StressCheckSTR(i))
                            End If
                        Next
                        If Mmax >= 0 Then
                            S(rowIndex, i) = CStr(Round(Mmax, 3))
                        Else
                            S(rowIndex, i) = "N/A"
                        End If
                    Catch ex As Exception
                        S(rowIndex, i) = "No supports"
                    End Try

                    'Piles str
                    Try

                        ' The pile STR maximum overwrites row 16 the same way the pile check
                        ' overwrites row 15.
                        Dim MaxPileCheck As Double = -1

                        For j = 0 To DS.GetNumberOfWalls

                            If DS.UseRT_Wall(j) Then
                                If DS.Staging(j).RT_Wal.GeneralType = 2 And DS.Staging(j).RT_Wal.Piles.Count > 0 Then
                                    MaxPileCheck = Max(MaxPileCheck, DS.Staging(j).RT_Wal.ReturnMaxPileCheckSTR)
                                End If
                            End If

                        Next

                        If MaxPileCheck >= 0 Then

                            Mmax = Max(Mmax, MaxPileCheck)
                            If Mmax >= 0 Then
                                S(rowIndex, i) = CStr(Round(Mmax, 3))
                            Else
                                S(rowIndex, i) = "N/A"
                            End If
                        End If

                    Catch ex As Exception

                    End Try


                    'Supports geo check
                    Mmax = -1
                    rowIndex += 1
                    Try
                        ' Row 17 uses the same empty-list rule as row 16.
                        If DS.Supports.Count - 1 < 0 Then Throw New Exception

                        For j = 0 To DS.Supports.Count - 1
                            ' For the geotechnical check, only types 0 and 7 count, plus type 2
                            ' when it is connected to a heel block.
                            If DS.Supports(j).Type = 0 Or DS.Supports(j).Type = 7 Then Mmax = Max(Mmax, DS.Supports(j).StressCheckGEO(i))
                            If DS.Supports(j).Type = 2 And DS.Supports(j).IsConnectedToHeelBlock Then Mmax = Max(Mmax, DS.Supports(j).StressCheckGEO(i))

                        Next


                        If Mmax >= 0 Then
                            S(rowIndex, i) = CStr(Round(Mmax, 3))
                        Else
                            S(rowIndex, i) = "N/A"
                        End If
                    Catch ex As Exception
                        S(rowIndex, i) = "No supports"
                    End Try


                    'PILE GEO

                    Try

                        ' The pile GEO maximum overwrites row 17 the same way the pile checks
                        ' overwrite rows 15 and 16.
                        Dim MaxPileCheck As Double = -1

                        For j = 0 To DS.GetNumberOfWalls

                            If DS.UseRT_Wall(j) Then
                                If DS.Staging(j).RT_Wal.GeneralType = 2 And DS.Staging(j).RT_Wal.Piles.Count > 0 Then
                                    MaxPileCheck = Max(MaxPileCheck, DS.Staging(j).RT_Wal.ReturnMaxPileCheckGEO)
                                End If
                            End If

                        Next

                        If MaxPileCheck >= 0 Then

                            Mmax = Max(Mmax, MaxPileCheck)
                            If Mmax >= 0 Then
                                S(rowIndex, i) = CStr(Round(Mmax, 3))
                            Else
                                S(rowIndex, i) = "N/A"
                            End If
                        End If

                    Catch ex As Exception

                    End Try

                    'Stability
                    Try

                        ' Row 18 uses 1001.101 as a "nothing found" sentinel for a minimum. The
                        ' lowest basal stability factor among walls that requested and calculated
                        ' it is shown. Otherwise the row stays "N/A".
                        Value = 1001.101
                        rowIndex += 1

                        S(rowIndex, i) = "N/A"

                        For j = 0 To DS.GetNumberOfWalls

                            If DS.Staging(j).S(i).Calculate_BasalFS And DS.Staging(j).S(i).FS_BasalIsCalculated Then
                                ' NaN factors are skipped, because Min with NaN would return NaN
                                ' and hide the real values.
                                If Not Double.IsNaN(DS.Staging(j).S(i).FS_BasalStability) Then Value = Min(Value, DS.Staging(j).S(i).FS_BasalStability)
                            End If
                        Next


                        If Value <> 1001.101 Then S(rowIndex, i) = CStr(Round(Value, 3))
                    Catch ex As Exception
                        S(rowIndex, i) = "N/A"

                    End Try


                    ' Rows 19 to 21 hold the toe safety factors for passive, rotation and
                    ' embedment checks. Each is the minimum over walls that enabled that check,
                    ' with the same sentinel and NaN handling as row 18.
                    If DS.UseConventional Then

                        'FS Man Max Foots
                        Try

                            Value = 1001.101
                            rowIndex += 1

                            S(rowIndex, i) = "N/A"

                            For j = 0 To DS.GetNumberOfWalls

                                If DS.Staging(j).S(i).Use_FS_PAS Then
                                    If Not Double.IsNaN(DS.Staging(j).S(i).ToeFSpas) Then Value = Min(Value, DS.Staging(j).S(i).ToeFSpas)
                                End If
                            Next


                            If Value <> 1001.101 Then S(rowIndex, i) = CStr(Round(Value, 3))
                        Catch ex As Exception
                            S(rowIndex, i) = "N/A"

                        End Try

                        'FS Rotation
                        Try

                            Value = 1001.101
                            rowIndex += 1

                            S(rowIndex, i) = "N/A"

                            For j = 0 To DS.GetNumberOfWalls

                                If DS.Staging(j).S(i).Use_FS_ROT Then
                                    If Not Double.IsNaN(DS.Staging(j).S(i).ToeFSrot) Then Value = Min(Value, DS.Staging(j).S(i).ToeFSrot)
                                End If
                            Next

                            If Value <> 1001.101 Then S(rowIndex, i) = CStr(Round(Value, 3))
                        Catch ex As Exception
                            S(rowIndex, i) = "N/A"

                        End Try

                        'FS Embed

                        Try

                            Value = 1001.101
                            rowIndex += 1

                            S(rowIndex, i) = "N/A"

                            For j = 0 To DS.GetNumberOfWalls

                                If DS.Staging(j).S(i).Use_FS_Embed Then
                                    If Not Double.IsNaN(DS.Staging(j).S(i).ToeFSembed) Then Value = Min(Value, DS.Staging(j).S(i).ToeFSembed)
                                End If
                            Next

                            If Value <> 1001.101 Then S(rowIndex, i) = CStr(Round(Value, 3))
                        Catch ex As Exception
                            S(rowIndex, i) = "N/A"

                        End Try

                    Else

                        ' Without the conventional method, the three toe rows 19 to 21 are filled
                        ' with "N/A" to keep the later rows in place.
                        rowIndex += 1
                        S(rowIndex, i) = "N/A"
                        rowIndex += 1
                        S(rowIndex, i) = "N/A"
                        rowIndex += 1
                        S(rowIndex, i) = "N/A"

                    End If

                    'UseSprings
                    If DS.UseSprings Then

                        ' Row 22 starts as "N/A" and gets a number only when the spring solution
                        ' is calculated and Use_Zcut is set on wall 0.
                        rowIndex += 1
                        S(rowIndex, i) = "N/A"

                        ' The elevation starts at wall 0's Top minus L. It is raised to Zcut and,
                        ' with a second wall, to wall 1's Top minus L, so the highest of these is
                        ' shown. For example, a bottom at -12 with Zcut -10 gives -10.
                        Value = DS.Staging(0).MyWall.Top - DS.Staging(0).MyWall.L

                        FoundB = False
                        If DS.Staging(0).S(i).SpringIsCalculated Then
                            If DS.Staging(0).S(i).Use_Zcut Then
                                Value = Max(Value, DS.Staging(0).S(i).Zcut)
                                FoundB = True
                                ' Only wall 1 is compared here, even when the section has more
                                ' walls.
                                If (DS.GetNumberOfWalls() > 0) Then Value = Max(Value, DS.Staging(1).MyWall.Top - DS.Staging(1).MyWall.L)
                            End If
                        End If

                        If FoundB Then

                            S(rowIndex, i) = CStr(Round(Value, 3))
                        End If

                        'Mobilisation Factor
                        Try

                            Value = 1001.101
                            rowIndex += 1

                            S(rowIndex, i) = "N/A"

                            ' Row 23 is the lowest mobilisation factor of walls 0 and 1, read only
                            ' when the spring solution is calculated. NaN values are ignored.
                            If DS.Staging(0).S(i).SpringIsCalculated Then

                                If Not Double.IsNaN(DS.Staging(0).S(i).ToeFS_Mob) Then Value = Min(Value, DS.Staging(0).S(i).ToeFS_Mob)
                                If DS.GetNumberOfWalls() > 0 Then
                                    If Not Double.IsNaN(DS.Staging(1).S(i).ToeFS_Mob) Then Value = Min(Value, DS.Staging(1).S(i).ToeFS_Mob)
                                End If

                            End If

                            If Value <> 1001.101 Then
                                S(rowIndex, i) = CStr(Round(Value, 3))
                            End If

                        Catch ex As Exception
                            S(rowIndex, i) = "N/A"

                        End Try
                        'FS Active
                        Try

                            Value = 1001.101
                            rowIndex += 1

                            S(rowIndex, i) = "N/A"

                            ' Row 24 is the lowest FS_Active of walls 0 and 1, with the same
                            ' conditions and NaN handling as row 23.
                            If DS.Staging(0).S(i).SpringIsCalculated Then

                                If Not Double.IsNaN(DS.Staging(0).S(i).FS_Active) Then Value = Min(Value, DS.Staging(0).S(i).FS_Active)
                                If DS.GetNumberOfWalls() > 0 Then
                                    If Not Double.IsNaN(DS.Staging(1).S(i).FS_Active) Then Value = Min(Value, DS.Staging(1).S(i).FS_Active)
                                End If

                            End If

                            If Value <> 1001.101 Then
                                S(rowIndex, i) = CStr(Round(Value, 3))

                            End If
                            ' A minimum of exactly -1 replaces the number just written with a
                            ' failure text.
                            If Value = -1 Then S(rowIndex, i) = "Calc. failed at one stage"

                        Catch ex As Exception
                            S(rowIndex, i) = "N/A"

                        End Try

                    Else

                        ' Without springs, rows 22 to 24 are filled with "N/A".
                        rowIndex += 1
                        S(rowIndex, i) = "N/A"
                        rowIndex += 1
                        S(rowIndex, i) = "N/A"
                        rowIndex += 1
                        S(rowIndex, i) = "N/A"

                    End If

                End If

                'FS Hydraulic uplift

                Try

                    ' The rows from here on are written whether or not the base wall is active.
                    ' Both branches above leave rowIndex at 24, so the hydraulic uplift factor
                    ' lands on row 25.
                    Value = 1001.101
                    rowIndex += 1

                    S(rowIndex, i) = "N/A"

                    For j = 0 To DS.GetNumberOfWalls

                        ' Every wall is gated by wall 0's FShydIsCalculated flag rather than its
                        ' own. Negative and NaN factors are skipped, and the lowest remaining
                        ' factor is shown.
                        If DS.Staging(0).S(i).FShydIsCalculated Then
                            If Not Double.IsNaN(DS.Staging(j).S(i).FShyd) Then
                                If DS.Staging(j).S(i).FShyd >= 0 Then Value = Min(Value, DS.Staging(j).S(i).FShyd)
                            End If
                        End If
                    Next


                    If Value <> 1001.101 Then S(rowIndex, i) = CStr(Round(Value, 3))
                Catch ex As Exception
                    S(rowIndex, i) = "N/A"

                End Try

                'Qwater
                Try
                    rowIndex += 1


                    ' Row 26 shows the water flow of wall 0 only when it is positive. Zero or
                    ' negative flow reads "N/A".
                    If DS.Staging(0).S(i).QwaterFlow > 0 Then
                        S(rowIndex, i) = CStr(Round(DS.Staging(0).S(i).QwaterFlow, 3))
                    Else
                        S(rowIndex, i) = "N/A"
                    End If
                Catch ex As Exception
                    S(rowIndex, i) = "N/A"

                End Try

                Try
                    rowIndex += 1
                    ' Row 27 shows the rotational safety factor of the critical slope surface, or
                    ' "N/C" when slope stability was not calculated or reading it throws.
                    If DS.Staging(0).S(i).SlopeStabIsCalculated Then
                        S(rowIndex, i) = CStr(Round(DS.Staging(0).S(i).SLPcrit.FSrot, 3))
                    Else
                        S(rowIndex, i) = "N/C"

                    End If
                Catch ex As Exception
                    S(rowIndex, i) = "N/C"

                End Try


                'COST
                Try
                    rowIndex += 1
                    If DS.Staging(0).S(i).CostIsCalculated Then
                        ' Row 28 holds the total cost rounded to whole units, or "N/C" when cost
                        ' is not calculated.
                        S(rowIndex, i) = CStr(Round(DS.Staging(0).S(i).Cost_S.C_Total, 0))
                    Else
                        S(rowIndex, i) = "N/C"
                    End If
                Catch ex As Exception
                    S(rowIndex, i) = "N/C"
                End Try

                'FSbuckling circular structure

                If DS.ShapeType = 2 And DS.UseSprings Then
                    ' Rows 29 to 31 apply only to circular sections (ShapeType 2) solved with
                    ' springs. They hold the hoop buckling factor, the governing hoop force and
                    ' its stress. Otherwise the Else branch writes "N/C" to all three rows.
                    rowIndex += 1
                    S(rowIndex, i) = "N/C"

                    If DS.Staging(0).S(i).SpringIsCalculated Then

                        S(rowIndex, i) = CStr(Round(DS.Staging(0).S(i).FS_BucklingHoop, 3))
                    End If

                    rowIndex += 1
                    ' The hoop extreme with the larger magnitude is shown with its sign. For
                    ' example, HoopMax 40 and HoopMin -55 select -55. A tie falls to the HoopMin
                    ' branch.
                    If Abs(DS.Staging(0).Wres.RES.HoopMax(i)) > Abs(DS.Staging(0).Wres.RES.HoopMin(i)) Then
                        ' Hoop values use the project's RoundF, not RoundFact. The stress gets two
                        ' more decimals than the force.
                        S(rowIndex, i) = CStr(Round(DS.Staging(0).Wres.RES.HoopMax(i), P3.GeneralInfo.RoundF))
                        rowIndex += 1

                        S(rowIndex, i) = CStr(Round(DS.Staging(0).Wres.RES.HoopMaxSigma(i), P3.GeneralInfo.RoundF + 2))
                    Else

                        S(rowIndex, i) = CStr(Round(DS.Staging(0).Wres.RES.HoopMin(i), P3.GeneralInfo.RoundF))
                        rowIndex += 1
                        S(rowIndex, i) = CStr(Round(DS.Staging(0).Wres.RES.HoopMinSigma(i), P3.GeneralInfo.RoundF + 2))
                    End If
                Else
                    rowIndex += 1
                    S(rowIndex, i) = "N/C"
                    rowIndex += 1
                    S(rowIndex, i) = "N/C"
                    rowIndex += 1
                    S(rowIndex, i) = "N/C"
                End If

                ' circular as FS 
                ' wedge as FS
                rowIndex += 1
                ' Row 32 shows the critical circular safety factor for this stage. A negative
                ' return value reads "N/A".
                FScircular = DS.ReturnCriticalDS_FScircular(i)

                If FScircular >= 0 Then
                    S(rowIndex, i) = CStr(Round(FScircular, 3))
                Else
                    S(rowIndex, i) = "N/A"
                End If

                rowIndex += 1
                ' Row 33 shows the tip wedge factor, with the same negative-means-"N/A" rule.
                FSwedge = DS.ReturnCriticalDS_FStipWedge(i)
                If FSwedge >= 0 Then
                    S(rowIndex, i) = CStr(Round(FSwedge, 3))
                Else
                    S(rowIndex, i) = "N/A"
                End If

                ' Row 34 shows the finite element strength-reduction factor. It appears only when
                ' the section uses FE, this stage's analysis type is FiniteElement and that stage
                ' was calculated.
                rowIndex += 1
                S(rowIndex, i) = "N/A"

                If DS.UseFE Then
                    If DS.Stages(i).AnalysisType = AnalysisTypeEnum.FiniteElement Then
                        If DS.Stages(i).FEM_IsCalculated Then
                            S(rowIndex, i) = CStr(Round(DS.Stages(i).FS_FEM_C_PHI, 3))
                        End If
                    End If
                End If


                'NOT CALCULATED
            Else
                ' For a section that was not calculated, every row except the name row reads "Not
                ' analyzed". Using the array's upper bound keeps this in step with its size.
                For j = 1 To S.GetUpperBound(0)
                    S(j, i) = "Not analyzed"
                Next
            End If

        Next


    End Sub

End Module
End Namespace
