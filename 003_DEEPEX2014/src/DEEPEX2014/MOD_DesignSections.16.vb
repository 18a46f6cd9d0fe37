' Builds a text table that summarises every design section side by side: one column per section
' and one row per reported quantity, as strings for display. For each section the single routine
' walks a fixed sequence of blocks, and each block advances a shared row counter by one and writes
' one cell. Forces and displacements take the largest magnitude over the main wall and any extra
' walls. Safety factors take the smallest value across stages, with sentinel starting values. The
' row order is therefore the table's contract: any block added, removed or reordered shifts every
' later row.
Imports DEEPEX2014.MOD_DesignSectionClass
Imports Deepex
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports DeepEx2014.MOD_3D_Project
Imports System.Math
Imports DeepEx2014.MOD_WallElements

Namespace DEEPEX2014
Partial Module MOD_DesignSections

    ''' <summary>
    ''' Fills S(row, column) with one column per entry of DS and 35 rows (0 to 34): row 0 is the
    ''' section name, row 1 the analysis status, and rows 2 to 34 results. With
    ''' OptionIncludeWallElementsB set, many rows also call WallElement_ReturnCriticalValues with
    ''' DS(J).WallElements, the wall index and P3, and fold in what it leaves in Value or TempV.
    ''' Numeric results are assigned straight into the String array, so Visual Basic's implicit
    ''' conversion decides their text form. Cells not written by a branch stay Nothing.
    ''' </summary>
    Public Sub CreateSummaryTableAllDesignSectionsExtendedView(ByRef DS() As DesignSection, ByRef S(,) As String, ByRef OptionIncludeWallElementsB As Boolean, ByRef P3 As Project3D_Deep)
        Dim J, I, II, K As Integer
        Dim LUB As Integer = DS.GetUpperBound(0)
        Dim TempV As Double
        Dim Value As Double
        Dim Spacing As Double
        Dim S_OK As String

        ' ReDim discards any previous content of the caller's array; 35 rows match exactly the 35
        ' cells a calculated section with an active wall writes (row 0 to row 34).
        ReDim S(34, LUB)

        Dim DoOnce As Boolean = False

        ' Nothing for an Integer is 0, so displacements round to 2 decimals by default and to 4
        ' when the unit system code is 6.
        Dim Xoffset As Integer = Nothing
        If P3.GeneralInfo.UnitSystem = 6 Then Xoffset = 2


        For J = 0 To LUB
            S(0, J) = DS(J).Name

            ' Sections not calculated skip every block and get the "not analyzed" text in rows 1
            ' to 34 at the bottom of the loop.
            If DS(J).IsCalculated Then
                ' II is the row cursor for this column; every later block increments it before
                ' writing, so this first value places the status in row 1.
                II = 1

                'ANALYSIS STATUS
                Try
                    ' Pre-set so a CalculationState not matched by any Case still yields "N/A";
                    ' the Try keeps any failure from stopping the other sections.
                    S_OK = "N/A"
                    Select Case DS(J).CalculationState
                        Case DeepEx2ModelState.iNotAnalyzed
                            If LangNumber = 1 Then S_OK = "Non analizzato" Else S_OK = "Not analyzed"
                        Case DeepEx2ModelState.iAnalyzed_Ok
                            If LangNumber = 1 Then S_OK = "Risolto con successo" Else S_OK = "Calculation successful"
                        Case DeepEx2ModelState.iAnalyzed_NotOK
                            If LangNumber = 1 Then S_OK = "Risolto. Alcune verifiche non soddisfatte" Else S_OK = "Calculation successful, however items may be unsafe"
                        Case DeepEx2ModelState.iAnalyzed_Failed
                            If LangNumber = 1 Then S_OK = "Convergenza non raggiunta o collasso della paratia" Else S_OK = "Analysis did not converge or model collapses"
                        Case DeepEx2ModelState.iSection_AnalyzedBut_Notsafe
                            If LangNumber = 1 Then S_OK = "Risolto.Alcune verifiche non soddisfatte" Else S_OK = "Calculation successful, however some non-critical items may required review"
                    End Select

                    ' The structural-design note is appended to whichever status text was chosen,
                    ' including "N/A".
                    If DS(J).DoNotPerformStructuralDesign Then
                        If LangNumber = 1 Then
                            S_OK &= ".Verifiche della paratia non eseguite."
                        Else
                            S_OK &= ". Wall STR design not performed."
                        End If
                    End If

                    S(II, J) = S_OK
                Catch ex As Exception
                End Try

                ' When no wall is active, rows 2 to 24 are filled with "N/A" and II is left at 24,
                ' so the hydraulic heave block further down still lands on row 25 just as it does
                ' after the full wall branch.
                DoOnce = DS(J).Check_If_A_Wall_Is_Active_OneDS

                If Not DoOnce Then
                    For II = 2 To 24
                        S(II, J) = "N/A"
                    Next
                    II = 24
                Else


                    'DISPLACEMENTS VALUES
                    II = II + 1
                    ' Largest absolute horizontal displacement of the main wall (Staging(0)), then
                    ' of each extra wall 1 to GetNumberOfWalls. Example: DXmax 0.0123 and DXmin
                    ' -0.0357 give 0.0357, written as 0.04 with 2 decimals or 0.0357 with 4.
                    TempV = Max(Math.Abs(DS(J).Staging(0).Wres.DXmax), Math.Abs(DS(J).Staging(0).Wres.DXmin))
                    If DS(J).GetNumberOfWalls > 0 Then
                        For I = 1 To DS(J).GetNumberOfWalls
                            Value = Max(Math.Abs(DS(J).Staging(I).Wres.DXmax), Math.Abs(DS(J).Staging(I).Wres.DXmin))
                            TempV = Max(TempV, Value)
                        Next
                    End If
                    TempV = Math.Round(TempV, 2 + Xoffset)
                    S(II, J) = TempV

                    'SETTLEMENT
                    II = II + 1
                    ' -1000 is a sentinel: if no stage has settlement both requested and
                    ' calculated it survives and the cell stays "N/A". Only Staging(0) and, when
                    ' extra walls exist, Staging(1) are scanned here. Rounding inside the loop
                    ' leaves the sentinel unchanged (Round(-1000, 2) = -1000).
                    S_OK = "N/A"
                    TempV = -1000
                    For I = 0 To DS(J).GetNumberOfStages
                        If DS(J).Staging(0).S(I).SETTL_Calc And DS(J).Staging(0).S(I).SETTL_Calculated Then
                            TempV = Max(TempV, DS(J).Staging(0).S(I).SETTL_Max)
                        End If
                        If DS(J).GetNumberOfWalls > 0 Then
                            If DS(J).Staging(1).S(I).SETTL_Calc And DS(J).Staging(1).S(I).SETTL_Calculated Then
                                TempV = Max(TempV, DS(J).Staging(1).S(I).SETTL_Max)
                            End If
                        End If
                        TempV = Math.Round(TempV, 2)
                    Next
                    If TempV <> -1000 Then S_OK = TempV
                    S(II, J) = S_OK

                    'BENDING MOMENT - ULS
                    II = II + 1
                    ' Spacing is set here and reused by the shear row below, so this block must
                    ' stay ahead of it. When the wall uses an RT_Wall the divisor is forced to 1.
                    Spacing = DS(J).Staging(0).MyWall.S
                    If DS(J).Staging(0).MyWall.UseRT_Wall Then Spacing = 1

                    ' Peak moment magnitude of the main wall divided by its spacing. Example:
                    ' MmaxN -300, MmaxP 180, S 2 gives 150.
                    TempV = Max(Math.Abs(DS(J).Staging(0).Wres.RES.MmaxN), Math.Abs(DS(J).Staging(0).Wres.RES.MmaxP)) / Spacing
                    Value = 0
                    ' Value is reset to 0 so a stale result from the displacement block is not
                    ' folded in; after the call its magnitude competes with the wall result.
                    If OptionIncludeWallElementsB Then
                        WallElement_ReturnCriticalValues(Value, TempV, 1, 0, DS(J).WallElements, 0, True, True, False, False, False, P3)
                        TempV = Math.Max(TempV, Math.Abs(Value))
                    End If

                    If DS(J).GetNumberOfWalls > 0 Then
                        For I = 1 To DS(J).GetNumberOfWalls
                            ' Extra walls divide by their own MyWall.S, with no RT_Wall override.
                            Value = Max(Math.Abs(DS(J).Staging(I).Wres.RES.MmaxN), Math.Abs(DS(J).Staging(I).Wres.RES.MmaxP)) / DS(J).Staging(I).MyWall.S
                            TempV = Max(TempV, Value)
                            If OptionIncludeWallElementsB Then
                                WallElement_ReturnCriticalValues(Value, TempV, 1, 0, DS(J).WallElements, I, True, True, False, False, False, P3)
                                TempV = Max(TempV, Math.Abs(Value))
                            End If
                        Next
                    End If

                    TempV = Math.Round(TempV, 2)
                    S(II, J) = TempV

                    'BENDING MOMENT ULS - ALONG THE PILE AXIS
                    II = II + 1
                    ' Same moment envelope as the previous row but not divided by spacing; the
                    ' wall-element calls differ only in their last flag, which is True here.
                    TempV = Max(Math.Abs(DS(J).Staging(0).Wres.RES.MmaxN), Math.Abs(DS(J).Staging(0).Wres.RES.MmaxP))

                    If OptionIncludeWallElementsB Then
                        Value = 0

                        WallElement_ReturnCriticalValues(Value, TempV, 1, 0, DS(J).WallElements, 0, True, True, False, False, True, P3)
                        TempV = Max(TempV, Math.Abs(Value))
                    End If

                    If DS(J).GetNumberOfWalls > 0 Then
                        For I = 1 To DS(J).GetNumberOfWalls
                            Value = Max(Math.Abs(DS(J).Staging(I).Wres.RES.MmaxN), Math.Abs(DS(J).Staging(I).Wres.RES.MmaxP))
                            TempV = Max(TempV, Value)

                            If OptionIncludeWallElementsB Then
                                WallElement_ReturnCriticalValues(Value, TempV, 1, 0, DS(J).WallElements, I, True, True, False, False, True, P3)
                                TempV = Max(TempV, Math.Abs(Value))
                            End If
                        Next
                    End If

                    TempV = Math.Round(TempV, 2)
                    S(II, J) = TempV

                    'SHEAR ULS
                    II = II + 1
                    Value = 0
                    ' Shear counterpart of the spacing-divided moment row, using selector 2 and
                    ' the Spacing chosen in the moment block. Example: VmaxN 90, VmaxP -120, S 2
                    ' gives 60.
                    TempV = Max(Math.Abs(DS(J).Staging(0).Wres.RES.VmaxN), Math.Abs(DS(J).Staging(0).Wres.RES.VmaxP)) / Spacing
                    If OptionIncludeWallElementsB Then
                        WallElement_ReturnCriticalValues(Value, TempV, 2, 0, DS(J).WallElements, 0, True, True, False, False, False, P3)
                        TempV = Max(TempV, Math.Abs(Value))
                    End If
                    If DS(J).GetNumberOfWalls > 0 Then
                        For I = 1 To DS(J).GetNumberOfWalls
                            Value = Max(Math.Abs(DS(J).Staging(I).Wres.RES.VmaxN), Math.Abs(DS(J).Staging(I).Wres.RES.VmaxP)) / DS(J).Staging(I).MyWall.S
                            TempV = Max(TempV, Value)
                            If OptionIncludeWallElementsB Then
                                WallElement_ReturnCriticalValues(Value, TempV, 2, 0, DS(J).WallElements, I, True, True, False, False, False, P3)
                                TempV = Max(TempV, Math.Abs(Value))
                            End If
                        Next
                    End If

                    TempV = Math.Round(TempV, 2)
                    S(II, J) = TempV

                    'SHEAR VALUE - PILE AXIS
                    II = II + 1
                    ' Shear envelope without the spacing division, again matching the
                    ' spacing-divided row except for the last call flag.
                    TempV = Max(Math.Abs(DS(J).Staging(0).Wres.RES.VmaxN), Math.Abs(DS(J).Staging(0).Wres.RES.VmaxP))
                    If OptionIncludeWallElementsB Then
                        Value = 0

                        WallElement_ReturnCriticalValues(Value, TempV, 2, 0, DS(J).WallElements, 0, True, True, False, False, True, P3)
                        TempV = Max(TempV, Math.Abs(Value))
                    End If

                    If DS(J).GetNumberOfWalls > 0 Then
                        For I = 1 To DS(J).GetNumberOfWalls
                            Value = Max(Math.Abs(DS(J).Staging(I).Wres.RES.VmaxN), Math.Abs(DS(J).Staging(I).Wres.RES.VmaxP))
                            TempV = Max(TempV, Value)

                            If OptionIncludeWallElementsB Then
                                WallElement_ReturnCriticalValues(Value, TempV, 2, 0, DS(J).WallElements, I, True, True, False, False, True, P3)
                                TempV = Max(TempV, Math.Abs(Value))
                            End If
                        Next
                    End If

                    TempV = Math.Round(TempV, 2)
                    S(II, J) = TempV

                    'SHEAR STRENGTH CHECK VALUE
                    II = II + 1
                    Value = 0
                    ' Strength checks are taken as signed values, not magnitudes, and rounded to 3
                    ' decimals. Unlike the force rows, Value is not folded in after the
                    ' wall-element call; only TempV as it stands after the call is used.
                    TempV = DS(J).Staging(0).Wres.RES.STRmax
                    ' With structural design switched off the row reads "N/A" even though TempV
                    ' was already read above.
                    If Not DS(J).DoNotPerformStructuralDesign Then
                        If OptionIncludeWallElementsB Then
                            WallElement_ReturnCriticalValues(Value, TempV, 30, 0, DS(J).WallElements, 0, True, True, False, False, True, P3)
                        End If

                        If DS(J).GetNumberOfWalls > 0 Then
                            For I = 1 To DS(J).GetNumberOfWalls
                                TempV = Max(TempV, DS(J).Staging(I).Wres.RES.STRmax)
                                If OptionIncludeWallElementsB Then
                                    WallElement_ReturnCriticalValues(Value, TempV, 30, 0, DS(J).WallElements, I, True, True, False, False, True, P3)
                                End If
                            Next
                        End If

                        TempV = Math.Round(TempV, 3)
                        S(II, J) = TempV
                    Else
                        S(II, J) = "N/A"
                    End If


                    'BENDING STRENGTH CHECK VALUE
                    II = II + 1
                    Value = 0
                    ' Same pattern as the shear strength row, reading STRmaxM with selector 31.
                    TempV = DS(J).Staging(0).Wres.RES.STRmaxM
                    If Not DS(J).DoNotPerformStructuralDesign Then
                        If OptionIncludeWallElementsB Then
                            WallElement_ReturnCriticalValues(Value, TempV, 31, 0, DS(J).WallElements, 0, True, True, False, False, True, P3)
                        End If

                        If DS(J).GetNumberOfWalls > 0 Then
                            For I = 1 To DS(J).GetNumberOfWalls
                                TempV = Max(TempV, DS(J).Staging(I).Wres.RES.STRmaxM)
                                If OptionIncludeWallElementsB Then
                                    WallElement_ReturnCriticalValues(Value, TempV, 31, 0, DS(J).WallElements, I, True, True, False, False, True, P3)
                                End If
                            Next
                        End If

                        TempV = Math.Round(TempV, 3)
                        S(II, J) = TempV
                    Else
                        S(II, J) = "N/A"
                    End If


                    'PILE AXIS BENDING STRENGTH CHECK VALUE
                    II = II + 1
                    Value = 0
                    If Not DS(J).DoNotPerformStructuralDesign Then
                        ' Same pattern with STRmaxV and selector 32. Here the main-wall value is
                        ' read only when structural design is performed.
                        TempV = DS(J).Staging(0).Wres.RES.STRmaxV
                        If OptionIncludeWallElementsB Then
                            WallElement_ReturnCriticalValues(Value, TempV, 32, 0, DS(J).WallElements, 0, True, True, False, False, True, P3)
                        End If

                        If DS(J).GetNumberOfWalls > 0 Then
                            For I = 1 To DS(J).GetNumberOfWalls
                                TempV = Max(TempV, DS(J).Staging(I).Wres.RES.STRmaxV)
                                If OptionIncludeWallElementsB Then
                                    WallElement_ReturnCriticalValues(Value, TempV, 32, 0, DS(J).WallElements, I, True, True, False, False, True, P3)
                                End If
                            Next
                        End If

                        TempV = Math.Round(TempV, 3)
                        S(II, J) = TempV
                    Else
                        S(II, J) = "N/A"
                    End If

                    'SERVICE STRESSES ENVELOP BENDING
                    II = II + 1
                    Value = 0

                    ' -1 marks "no service stresses found": a wall contributes only when
                    ' ServiceStressesExistB is set. If the result is still negative after
                    ' rounding, "N/A" is written.
                    TempV = -1
                    If Not DS(J).DoNotPerformStructuralDesign Then
                        If DS(J).Staging(0).Wres.RES.ServiceStressesExistB Then TempV = DS(J).Staging(0).Wres.RES.FICmaxENV

                        If OptionIncludeWallElementsB Then
                            WallElement_ReturnCriticalValues(Value, TempV, 50, 0, DS(J).WallElements, 0, True, True, False, False, True, P3)
                        End If

                        If DS(J).GetNumberOfWalls > 0 Then
                            For I = 1 To DS(J).GetNumberOfWalls
                                If DS(J).Staging(I).Wres.RES.ServiceStressesExistB Then TempV = Max(TempV, DS(J).Staging(I).Wres.RES.FICmaxENV)

                                If OptionIncludeWallElementsB Then
                                    WallElement_ReturnCriticalValues(Value, TempV, 50, 0, DS(J).WallElements, I, True, True, False, False, True, P3)
                                End If
                            Next
                        End If

                        TempV = Math.Round(TempV, 3)
                        S_OK = "N/A"
                        If TempV >= 0 Then S_OK = TempV
                        S(II, J) = S_OK
                    Else
                        S(II, J) = "N/A"
                    End If

                    'SERVICE STRESSES ENVELOP SHEAR
                    II = II + 1
                    Value = 0

                    ' Shear counterpart of the service bending row, reading FISmaxENV with
                    ' selector 51.
                    TempV = -1
                    If Not DS(J).DoNotPerformStructuralDesign Then
                        If DS(J).Staging(0).Wres.RES.ServiceStressesExistB Then TempV = DS(J).Staging(0).Wres.RES.FISmaxENV

                        If OptionIncludeWallElementsB Then
                            WallElement_ReturnCriticalValues(Value, TempV, 51, 0, DS(J).WallElements, 0, True, True, False, False, True, P3)
                        End If

                        If DS(J).GetNumberOfWalls > 0 Then
                            For I = 1 To DS(J).GetNumberOfWalls
                                If DS(J).Staging(I).Wres.RES.ServiceStressesExistB Then TempV = Max(TempV, DS(J).Staging(I).Wres.RES.FISmaxENV)

                                If OptionIncludeWallElementsB Then
                                    WallElement_ReturnCriticalValues(Value, TempV, 51, 0, DS(J).WallElements, I, True, True, False, False, True, P3)
                                End If
                            Next
                        End If

                        TempV = Math.Round(TempV, 3)
                        S_OK = "N/A"
                        If TempV >= 0 Then S_OK = TempV
                        S(II, J) = S_OK
                    Else
                        S(II, J) = "N/A"
                    End If

                    'MAX SPRING FORCE
                    TempV = 0
                    II = II + 1
                    Try
                        ' Throwing on an empty support list routes to the Catch, which writes the
                        ' "no supports" text. Any other exception in the loop lands there too.
                        K = DS(J).Supports.Count - 1
                        If K < 0 Then Throw New Exception
                        For I = 0 To K
                            ' Reactions are divided by each support's own S before comparing
                            ' magnitudes. Example: Rmax 120, Rmin -40, S 2 gives 60.
                            TempV = Max(TempV, Math.Abs(DS(J).Supports(I).Rmax / DS(J).Supports(I).S))
                            TempV = Max(TempV, Math.Abs(DS(J).Supports(I).Rmin / DS(J).Supports(I).S))
                        Next
                        S(II, J) = Math.Round(TempV, 2)
                    Catch ex As Exception
                        If LangNumber = 1 Then
                            S(II, J) = "Nessun vincolo"
                        Else
                            S(II, J) = "No supports"
                        End If
                    End Try

                    'MAX SPRING  FORCE
                    TempV = 0
                    II = II + 1
                    Try
                        ' Second spring-force row: same scan as above but with raw reactions,
                        ' without dividing by S.
                        K = DS(J).Supports.Count - 1
                        If K < 0 Then Throw New Exception
                        For I = 0 To K
                            TempV = Max(TempV, Math.Abs(DS(J).Supports(I).Rmax))
                            TempV = Max(TempV, Math.Abs(DS(J).Supports(I).Rmin))
                        Next
                        S(II, J) = Math.Round(TempV, 2)
                    Catch ex As Exception
                        If LangNumber = 1 Then
                            S(II, J) = "Nessun vincolo"
                        Else
                            S(II, J) = "No supports"
                        End If
                    End Try

                    'Max Pile Util used in ULS design
                    TempV = -1
                    II = II + 1
                    Try
                        K = DS(J).Supports.Count - 1
                        If K < 0 Then Throw New Exception
                        For I = 0 To K
                            ' Only support types 0 to 3, 6 and 7 contribute a StressCheckMax; if
                            ' none qualifies, TempV stays -1 and the cell reads "N/A".
                            If DS(J).Supports(I).Type <= 3 Or DS(J).Supports(I).Type = 6 Or DS(J).Supports(I).Type = 7 Then
                                TempV = Math.Max(TempV, DS(J).Supports(I).StressCheckMax)
                            End If
                        Next

                        If TempV >= 0 Then
                            S(II, J) = Math.Round(TempV, 3)
                        Else
                            S(II, J) = "N/A"
                        End If
                    Catch ex As Exception
                        If LangNumber = 1 Then
                            S(II, J) = "Nessun vincolo"
                        Else
                            S(II, J) = "No supports"
                        End If
                    End Try

                    ' Pile checks of RT pile walls (main wall and each extra wall) may overwrite
                    ' the support-based cell with the larger of the two. Example: supports 0.82
                    ' and pile wall 0.91 give 0.91. If no pile wall yields a non-negative value,
                    ' or anything throws, the cell written above is kept.
                    Try
                        Dim TempVR As Double = -1

                        For IH = 0 To DS(J).GetNumberOfWalls
                            If DS(J).UseRT_Wall(IH) Then
                                ' Both conditions are evaluated because And does not
                                ' short-circuit, so the Piles count is read even for non-pile
                                ' walls; a failure there is swallowed by the empty Catch.
                                If DS(J).Staging(IH).RT_Wal.GeneralType = RT_Wall.EN_TypeOfRT_Wall.PileWall And DS(J).Staging(IH).RT_Wal.Piles.Count > 0 Then
                                    TempVR = Max(TempVR, DS(J).Staging(IH).RT_Wal.ReturnMaxPileCheck)
                                End If
                            End If
                        Next

                        If TempVR >= 0 Then
                            TempV = Max(TempV, TempVR)

                            If TempV >= 0 Then
                                S(II, J) = Math.Round(TempV, 3)
                            Else
                                S(II, J) = "N/A"
                            End If
                        End If
                    Catch ex As Exception

                    End Try


                    'MAX STRUCTURAL UTIL
                    TempV = -1
                    II = II + 1
                    Try
                        K = DS(J).Supports.Count - 1
                        If K < 0 Then Throw New Exception
                        For I = 0 To K
                            If DS(J).Supports(I).Type <= 3 Or DS(J).Supports(I).Type = 6 Or DS(J).Supports(I).Type = 7 Then
                                ' Same support filter as the pile utilisation row, reading
                                ' StressCheckMaxSTR, followed by the same RT pile wall override
                                ' using ReturnMaxPileCheckSTR.
                                TempV = Math.Max(TempV, DS(J).Supports(I).StressCheckMaxSTR)
                            End If
                        Next

                        If TempV >= 0 Then
                            S(II, J) = Math.Round(TempV, 3)
                        Else
                            S(II, J) = "N/A"
                        End If
                    Catch ex As Exception
                        If LangNumber = 1 Then
                            S(II, J) = "Nessun vincolo"
                        Else
                            S(II, J) = "No supports"
                        End If
                    End Try

                    Try
                        Dim TempVR As Double = -1

                        For IH = 0 To DS(J).GetNumberOfWalls
                            If DS(J).UseRT_Wall(IH) Then
                                If DS(J).Staging(IH).RT_Wal.GeneralType = RT_Wall.EN_TypeOfRT_Wall.PileWall And DS(J).Staging(IH).RT_Wal.Piles.Count > 0 Then
                                    TempVR = Max(TempVR, DS(J).Staging(IH).RT_Wal.ReturnMaxPileCheckSTR)
                                End If
                            End If
                        Next

                        If TempVR >= 0 Then
                            TempV = Max(TempV, TempVR)

                            If TempV >= 0 Then
                                S(II, J) = Math.Round(TempV, 3)
                            Else
                                S(II, J) = "N/A"
                            End If
                        End If
                    Catch ex As Exception

                    End Try

                    'Geo
                    TempV = -1
                    II = II + 1
                    Try
                        K = DS(J).Supports.Count - 1
                        If K < 0 Then Throw New Exception
                        For I = 0 To K
                            ' The geotechnical check uses a different filter: types 0 and 7
                            ' always, and type 2 only when IsConnectedToHeelBlock is set.
                            If DS(J).Supports(I).Type = 0 Or DS(J).Supports(I).Type = 7 Then
                                TempV = Math.Max(TempV, DS(J).Supports(I).StressCheckMaxGEO)
                            End If

                            If DS(J).Supports(I).Type = 2 And DS(J).Supports(I).IsConnectedToHeelBlock Then
                                TempV = Math.Max(TempV, DS(J).Supports(I).StressCheckMaxGEO)
                            End If
                        Next
                        If TempV >= 0 Then
                            S(II, J) = Math.Round(TempV, 3)
                        Else
                            S(II, J) = "N/A"
                        End If
                    Catch ex As Exception
                        If LangNumber = 1 Then
                            S(II, J) = "Nessun vincolo"
                        Else
                            S(II, J) = "No supports"
                        End If
                    End Try

                    ' RT pile wall override for the geotechnical row, with the same
                    ' keep-if-negative behaviour as the two rows above.
                    Try
                        Dim TempVR As Double = -1

                        For IH = 0 To DS(J).GetNumberOfWalls
                            If DS(J).UseRT_Wall(IH) Then
                                If DS(J).Staging(IH).RT_Wal.GeneralType = RT_Wall.EN_TypeOfRT_Wall.PileWall And DS(J).Staging(IH).RT_Wal.Piles.Count > 0 Then
                                    TempVR = Max(TempVR, DS(J).Staging(IH).RT_Wal.ReturnMaxPileCheckGEO)
                                End If
                            End If
                        Next

                        If TempVR >= 0 Then
                            TempV = Max(TempV, TempVR)

                            If TempV >= 0 Then
                                S(II, J) = Math.Round(TempV, 3)
                            Else
                                S(II, J) = "N/A"
                            End If
                        End If
                    Catch ex As Exception

                    End Try

                    'FS BASAL STABILITY
                    Try
                        ' Safety factors are minima, so the search starts at the sentinel
                        ' 1001.101. The cell is pre-set to "N/A" so that neither a stage set
                        ' without a qualifying value nor an exception can leave it empty. II is
                        ' advanced inside the Try before anything that can throw, which keeps
                        ' later rows aligned.
                        TempV = 1001.101
                        II = II + 1
                        S(II, J) = "N/A"


                        ' Every stage (0 to GetNumberOfStages inclusive) of every wall (0 to
                        ' GetNumberOfWalls) is scanned. A stage counts only if basal FS was both
                        ' requested and calculated, and NaN results are skipped.
                        For I = 0 To DS(J).GetNumberOfStages
                            For IH = 0 To DS(J).GetNumberOfWalls
                                If DS(J).Staging(IH).S(I).Calculate_BasalFS And DS(J).Staging(IH).S(I).FS_BasalIsCalculated Then
                                    If Not Double.IsNaN(DS(J).Staging(IH).S(I).FS_BasalStability) Then TempV = Min(TempV, DS(J).Staging(IH).S(I).FS_BasalStability)
                                End If
                            Next
                        Next

                        If TempV <> 1001.101 Then S(II, J) = Math.Round(TempV, 3)
                    Catch ex As Exception
                        S(II, J) = "N/A"
                    End Try

                    ' Conventional analysis always owns three rows (toe sliding, rotation,
                    ' embedment); without it the same three rows are filled with "N/A" so the row
                    ' count stays fixed.
                    If DS(J).UseConventional Then
                        'FS_OVER_TOE SLIDING 
                        Try
                            TempV = 1001.101
                            II = II + 1
                            S(II, J) = "N/A"

                            For I = 0 To DS(J).GetNumberOfStages
                                For IH = 0 To DS(J).GetNumberOfWalls
                                    ' Only the Use_FS_PAS flag gates this row; there is no
                                    ' separate "calculated" flag, so NaN is the sole filter on the
                                    ' value.
                                    If DS(J).Staging(IH).S(I).Use_FS_PAS Then
                                        If Not Double.IsNaN(DS(J).Staging(IH).S(I).ToeFSpas) Then TempV = Min(TempV, DS(J).Staging(IH).S(I).ToeFSpas)
                                    End If
                                Next
                            Next

                            If TempV <> 1001.101 Then S(II, J) = Math.Round(TempV, 3)
                        Catch ex As Exception
                            S(II, J) = "N/A"
                        End Try

                        'FS_OVER_TOE ROTATION
                        Try
                            TempV = 1001.101
                            II = II + 1
                            S(II, J) = "N/A"

                            For I = 0 To DS(J).GetNumberOfStages
                                For IH = 0 To DS(J).GetNumberOfWalls
                                    ' Rotation factor gated by Use_FS_ROT, scanned over all stages
                                    ' and walls like the sliding row.
                                    If DS(J).Staging(IH).S(I).Use_FS_ROT Then
                                        If Not Double.IsNaN(DS(J).Staging(IH).S(I).ToeFSrot) Then TempV = Min(TempV, DS(J).Staging(IH).S(I).ToeFSrot)
                                    End If
                                Next
                            Next

                            If TempV <> 1001.101 Then S(II, J) = Math.Round(TempV, 3)
                        Catch ex As Exception
                            S(II, J) = "N/A"
                        End Try

                        'FS_OVER_TOE EMEDMNET
                        Try
                            TempV = 1001.101
                            II = II + 1
                            S(II, J) = "N/A"

                            For I = 0 To DS(J).GetNumberOfStages
                                For IH = 0 To DS(J).GetNumberOfWalls
                                    ' Embedment factor gated by Use_FS_Embed, with the same
                                    ' sentinel and NaN handling.
                                    If DS(J).Staging(IH).S(I).Use_FS_Embed Then
                                        If Not Double.IsNaN(DS(J).Staging(IH).S(I).ToeFSembed) Then TempV = Min(TempV, DS(J).Staging(IH).S(I).ToeFSembed)
                                    End If
                                Next
                            Next

                            If TempV <> 1001.101 Then S(II, J) = Math.Round(TempV, 3)
                        Catch ex As Exception
                            S(II, J) = "N/A"
                        End Try
                    Else
                        II = II + 1
                        S(II, J) = "N/A"
                        II = II + 1
                        S(II, J) = "N/A"
                        II = II + 1
                        S(II, J) = "N/A"
                    End If

                    ' The spring analysis also owns three rows (spring cut, mobilization,
                    ' FS_Active), replaced by three "N/A" cells when UseSprings is off.
                    If DS(J).UseSprings Then
                        II = II + 1
                        S(II, J) = "N/A"

                        'MIN SPRING CUT
                        Value = DS(J).Staging(0).MyWall.Top - DS(J).Staging(0).MyWall.L
                        Dim SettlFound As Boolean = False
                        For I = 0 To DS(J).GetNumberOfStages
                            If DS(J).Staging(0).S(I).SpringIsCalculated Then
                                If DS(J).Staging(0).S(I).Use_Zcut Then
                                    Value = Max(Value, DS(J).Staging(0).S(I).Zcut)
                                    SettlFound = True

                                    If DS(J).GetNumberOfWalls > 0 Then
                                        Value = Max(Value, DS(J).Staging(1).MyWall.Top - DS(J).Staging(1).MyWall.L)
                                    End If
                                End If
                            End If
                        Next
                        If SettlFound Then S(II, J) = Math.Round(Value, 3)

                        'FS_OVER MOBILIZATION
                        Try
                            ' Minimum ToeFS_Mob over spring-calculated stages of Staging(0) and,
                            ' when extra walls exist, Staging(1), with NaN skipped.
                            TempV = 1001.101
                            II = II + 1
                            S(II, J) = "N/A"

                            For I = 0 To DS(J).GetNumberOfStages
                                If DS(J).Staging(0).S(I).SpringIsCalculated Then
                                    If Not Double.IsNaN(DS(J).Staging(0).S(I).ToeFS_Mob) Then TempV = Min(TempV, DS(J).Staging(0).S(I).ToeFS_Mob)
                                    If DS(J).GetNumberOfWalls > 0 Then
                                        If Not Double.IsNaN(DS(J).Staging(1).S(I).ToeFS_Mob) Then TempV = Min(TempV, DS(J).Staging(1).S(I).ToeFS_Mob)
                                    End If
                                End If
                            Next

                            If TempV <> 1001.101 Then S(II, J) = Math.Round(TempV, 3)
                        Catch ex As Exception
                            S(II, J) = "N/A"
                        End Try

                        'FS_OVER Rest V
                        Try
                            TempV = 1001.101
                            II = II + 1
                            S(II, J) = "N/A"

                            ' Same scan for FS_Active. A minimum of exactly -1 replaces the number
                            ' with the "calculation failed at one stage" text, so -1 carries that
                            ' meaning in this row only.
                            For I = 0 To DS(J).GetNumberOfStages
                                If DS(J).Staging(0).S(I).SpringIsCalculated Then
                                    If Not Double.IsNaN(DS(J).Staging(0).S(I).FS_Active) Then TempV = Min(TempV, DS(J).Staging(0).S(I).FS_Active)
                                    If DS(J).GetNumberOfWalls > 0 Then
                                        If Not Double.IsNaN(DS(J).Staging(1).S(I).FS_Active) Then TempV = Min(TempV, DS(J).Staging(1).S(I).FS_Active)
                                    End If
                                End If
                            Next

                            If TempV <> 1001.101 Then S(II, J) = Math.Round(TempV, 3)

                            If TempV = -1 Then
                                If LangNumber = 1 Then S(II, J) = "Convergenza non raggiunta in una fase" Else S(II, J) = "Calc. failed at one stage"
                            End If
                        Catch ex As Exception
                            S(II, J) = "N/A"
                        End Try
                    Else
                        II = II + 1
                        S(II, J) = "N/A"
                        II = II + 1
                        S(II, J) = "N/A"
                        II = II + 1
                        S(II, J) = "N/A"

                    End If
                End If
                'HYDRAULIC HEAVE

                Try
                    ' Hydraulic heave and the rows after it are written whether or not a wall was
                    ' active, starting from the II left by either branch above (24 in both cases).
                    TempV = 1001.101
                    II = II + 1
                    S(II, J) = "N/A"

                    For I = 0 To DS(J).GetNumberOfStages
                        For IH = 0 To DS(J).GetNumberOfWalls
                            If DS(J).Staging(IH).S(I).FShydIsCalculated Then
                                If Not Double.IsNaN(DS(J).Staging(IH).S(I).FShyd) Then TempV = Min(TempV, DS(J).Staging(IH).S(I).FShyd)
                            End If
                        Next
                    Next
                    If TempV <> 1001.101 Then S(II, J) = Math.Round(TempV, 3)
                Catch ex As Exception
                    S(II, J) = "N/A"
                End Try

                'INFLOW    
                Try
                    ' Largest positive inflow of the main wall across stages, rounded to 8
                    ' decimals; zero or negative flows are ignored, and "N/A" is written when none
                    ' is positive.
                    TempV = -1
                    II = II + 1
                    For I = 0 To DS(J).GetNumberOfStages
                        If DS(J).Staging(0).S(I).QwaterFlow > 0 Then TempV = Math.Max(TempV, DS(J).Staging(0).S(I).QwaterFlow)
                    Next
                    If TempV > 0 Then
                        S(II, J) = Math.Round(TempV, 8)
                    Else
                        S(II, J) = "N/A"
                    End If
                Catch ex As Exception
                    S(II, J) = "N/A"
                End Try

                'STABILITY
                Try
                    II = II + 1
                    ' Uses its own sentinel 1011.11 rather than 1001.101. A failure here writes
                    ' "N/C", not "N/A".
                    TempV = 1011.11
                    For I = 0 To DS(J).GetNumberOfStages
                        If DS(J).Staging(0).S(I).SlopeStabIsCalculated Then
                            TempV = Min(TempV, DS(J).Staging(0).S(I).SLPcrit.FSrot)
                        End If
                    Next
                    If TempV <> 1011.11 Then
                        S(II, J) = Math.Round(TempV, 3)
                    Else
                        S(II, J) = "N/A"
                    End If
                Catch ex As Exception
                    S(II, J) = "N/C"
                End Try

                'Cost
                Try
                    II = II + 1
                    ' Cost is read only from the last stage (index GetNumberOfStages) of the main
                    ' wall and rounded to a whole number.
                    If DS(J).Staging(0).S(DS(J).GetNumberOfStages).CostIsCalculated Then
                        S(II, J) = Math.Round(DS(J).Staging(0).S(DS(J).GetNumberOfStages).Cost_S.C_Total, 0)
                    Else
                        S(II, J) = "N/C"
                    End If
                Catch ex As Exception
                    S(II, J) = "N/C"
                End Try

                ' Circular column sections analysed with springs get three hoop rows (buckling
                ' factor, hoop value, hoop stress); all other sections get three "N/C" cells in
                ' the same positions.
                If DS(J).ShapeType = enSectionShape.CircleWallColumn And DS(J).UseSprings Then
                    'HOOP UTILIZATION
                    II = II + 1
                    ' Starts at 100 and keeps the smallest FS_BucklingHoop. The cell is rewritten
                    ' at each qualifying stage, so it ends with the running minimum, or "N/C" when
                    ' no stage qualifies.
                    TempV = 100
                    S(II, J) = "N/C"
                    For I = 0 To DS(J).GetNumberOfStages
                        If DS(J).Staging(0).S(I).SpringIsCalculated Then
                            If DS(J).Staging(0).S(I).HasFS_Buckling_Hoop Then
                                TempV = Min(TempV, DS(J).Staging(0).S(I).FS_BucklingHoop)
                                S(II, J) = Math.Round(TempV, 3)
                            End If
                        End If
                    Next
                    'HOOP STRESS
                    II = II + 1
                    Dim Val As Double
                    ' Chooses whichever of HoopMaxALL and HoopMinAll has the larger magnitude,
                    ' keeping its sign. Example: max 250 and min -310 select -310. The matching
                    ' sigma value goes in the next row with two extra decimals beyond RoundF.
                    If Math.Abs(DS(J).Staging(0).Wres.RES.HoopMaxALL) > Math.Abs(DS(J).Staging(0).Wres.RES.HoopMinAll) Then
                        'Use max value
                        Val = DS(J).Staging(0).Wres.RES.HoopMaxALL

                        ' Value is not read after this call; only Val as it stands after the call
                        ' is rounded and written.
                        If OptionIncludeWallElementsB Then WallElement_ReturnCriticalValues(Value, Val, 62, 0, DS(J).WallElements, 0, True, True, False, False, True, P3)
                        S(II, J) = Math.Round(Val, P3.GeneralInfo.RoundF)

                        II = II + 1
                        S(II, J) = Math.Round(DS(J).Staging(0).Wres.RES.HoopMaxSigmaALL, P3.GeneralInfo.RoundF + 2)
                    Else
                        'Use min value
                        Val = DS(J).Staging(0).Wres.RES.HoopMinAll

                        If OptionIncludeWallElementsB Then WallElement_ReturnCriticalValues(Value, Val, 62, 0, DS(J).WallElements, 0, True, True, False, False, True, P3)
                        S(II, J) = Math.Round(Val, P3.GeneralInfo.RoundF)

                        II = II + 1
                        S(II, J) = Math.Round(DS(J).Staging(0).Wres.RES.HoopMinSigmaAll, P3.GeneralInfo.RoundF + 2)
                    End If

                Else
                    'HOOP UTILIZATION
                    II = II + 1
                    S(II, J) = "N/C"
                    II = II + 1
                    S(II, J) = "N/C"
                    II = II + 1
                    S(II, J) = "N/C"
                End If

                'CIRCULAR FS SINGLE ANCHORAGE
                II = II + 1
                ' A negative result from ReturnCriticalDS_FScircular is shown as "N/A"; otherwise
                ' it is rounded to 3 decimals.
                TempV = DS(J).ReturnCriticalDS_FScircular
                If TempV >= 0 Then
                    S(II, J) = Math.Round(TempV, 3)
                Else
                    S(II, J) = "N/A"
                End If

                'WEDGE
                II = II + 1
                ' Same negative-means-"N/A" rule for the wedge factor from
                ' ReturnCriticalDS_FStipWedge.
                TempV = DS(J).ReturnCriticalDS_FStipWedge
                If TempV >= 0 Then
                    S(II, J) = Math.Round(TempV, 3)
                Else
                    S(II, J) = "N/A"
                End If
                'LATERAL FEM CU - PHI STRENGTH
                II = II + 1
                ' The last row is written only for sections using FE. It reads the final stage and
                ' reports FS_FEM_C_PHI only when that stage's AnalysisType is 2; otherwise the
                ' cell is "N/A".
                If DS(J).UseFE Then
                    I = DS(J).GetNumberOfStages
                    If DS(J).Stages(I).AnalysisType = 2 Then
                        S(II, J) = Math.Round(DS(J).Stages(I).FS_FEM_C_PHI, 3)
                    Else
                        S(II, J) = "N/A"
                    End If
                End If


            Else
                'NUMBERS OF PARAMETERS
                For I = 1 To S.GetUpperBound(0)
                    ' Row 0 keeps the section name; every other row, up to the array's upper bound
                    ' of 34, gets the "not analyzed" text in the selected language.
                    If LangNumber = 1 Then S(I, J) = "Non analizzato" Else S(I, J) = "Not analyzed"
                Next

            End If
        Next

    End Sub

End Module
End Namespace
