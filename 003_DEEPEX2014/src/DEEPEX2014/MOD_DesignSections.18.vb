' Fills a string grid that summarises one design section's results for one wall, with one column
' per construction stage and thirty-five fixed rows. The caller passes the grid by reference, and
' the routine reallocates it. For each stage it reads the staging data for wall index iW and the
' section's supports. Where asked, it also merges critical values from the section's wall
' elements. Every row is filled in a fixed order, including with placeholder text, so each row
' index always holds the same quantity whichever options are active.
Namespace DEEPEX2014
Partial Module MOD_DesignSections

#Region "subTables"


    ''' <summary>
    ''' Rebuilds S as rows 0 to 34 by columns 0 to GetNumberOfStages, which gives one more column
    ''' than that count. Row 0 holds the stage name and row 1 the convergence status. Rows 2 to 24
    ''' hold wall results and support checks, rows 25 to 31 hold hydraulic, flow, slope, cost and
    ''' hoop values, and rows 32 to 34 hold the critical circular, tip-wedge and finite-element
    ''' factors. Numeric results go into the String array through implicit conversion, so their text
    ''' follows the current culture's number format.
    ''' </summary>
    Public Sub CreateSummaryTableAllDesignSectionsExtendedViewOneDS(ByRef DS As MOD_DesignSectionClass.DesignSection,
                                                                    ByRef S(,) As String,
                                                                    ByRef OptionIncludeWallElementsB As Boolean,
                                                                     ByRef iW As Integer,
                                                                     ByRef P3 As MOD_3D_Project.Project3D_Deep)
        Dim NS As Integer

        NS = DS.GetNumberOfStages
        ' ReDim without Preserve discards whatever the caller's array held, so every cell not
        ' written below stays Nothing.
        ReDim S(0 To 34, 0 To NS)

        Dim i, j, k, p, q As Integer, d As Double, m As Double, f As Double, txt As String, c As Integer
        Dim Bu As Boolean, p2 As Double, p3r As Double, p4 As Double, p5 As Double, p6 As Double, p7, p8, p9, p10, p11, p12, p13, p14 As Double


        ' Each pass writes one stage column j, moving the row cursor i through the rows strictly
        ' in order. Every branch must advance i by the same number of rows, or later rows would
        ' land in the wrong place.
        For j = 0 To NS

            ' The stage name is taken from staging 0 whatever iW is, so the header row is the same
            ' for every wall.
            S(0, j) = DS.Staging(0).S(j).Name
            ' When the section as a whole is not calculated, the Else branch at the end marks rows
            ' 1 onwards as "Not analyzed".
            If DS.IsCalculated Then
                p2 = 0 : p3r = 0
                Dim tmpDouble1, tmpDouble2 As Double

                i = 1
                '-----------------------------------------------------------------------------------
                Try
                    ' Row 1 reports staging 0's convergence flag. If the section uses springs, the
                    ' spring-calculation flag replaces it. If reading either flag throws, the cell
                    ' is left unset.
                    txt = "N/A"
                    If DS.Staging(0).S(j).IsCalculated Then
                        txt = "Calculated"
                    Else
                        txt = "Not converged"
                    End If
                    If DS.UseSprings Then
                        If DS.Staging(0).S(j).SpringIsCalculated Then
                            txt = "Calculated"
                        Else
                            txt = "Not converged"
                        End If
                    End If
                    S(i, j) = txt
                Catch ex As Exception
                End Try
                '-----------------------------------------------------------------------------------
                If Not DS.BaseWallIsActive(0, j) Then
                    ' With the base wall inactive for this stage, rows 2 to 24 become "N/A".
                    ' Setting i to 24 afterwards lines the cursor up with where the active branch
                    ' ends, so row 25 onwards is written identically in both cases.
                    For i = 2 To 24
                        S(i, j) = "N/A"
                    Next
                    i = 24
                Else
                    '---------------------------------------------
                    i = i + 1
                    ' Keeps the signed displacement with the largest magnitude across all points.
                    ' For example, values 0.8, -1.3 and 1.1 give -1.3, so the sign of the worst
                    ' movement is preserved.
                    m = 0
                    For c = 0 To DS.Staging(iW).Wres.dx.GetUpperBound(0)
                        If Math.Abs(DS.Staging(iW).Wres.dx(c, j)) > Math.Abs(m) Then
                            m = DS.Staging(iW).Wres.dx(c, j)
                        End If
                    Next
                    m = Math.Round(m, 2)
                    S(i, j) = m
                    '---------------------------------------------
                    '---------------------------------------------
                    i = i + 1
                    txt = "N/A"
                    ' -1000 acts as a "no value" marker. The settlement is shown only when it is
                    ' both requested and calculated; otherwise the row stays "N/A".
                    p6 = -1000.0
                    If DS.Staging(iW).S(j).SETTL_Calc And DS.Staging(iW).S(j).SETTL_Calculated Then
                        p6 = Math.Max(p6, DS.Staging(iW).S(j).SETTL_Max)
                    End If

                    p6 = Math.Round(p6, 2)
                    If p6 <> -1000.0 Then
                        txt = p6
                    End If
                    S(i, j) = txt
                    '---------------------------------------------
                    i = i + 1
                    ' Row 4 is the larger magnitude of the stage's maximum and minimum moment,
                    ' divided by the wall's S value. Row 5 below repeats the moment undivided. The
                    ' two wall-element calls differ only in their last Boolean argument.
                    p2 = Math.Max(Math.Abs(DS.Staging(iW).Wres.RES.MmaxST(j)), Math.Abs(DS.Staging(iW).Wres.RES.MminST(j)))
                    p2 = p2 / DS.Staging(iW).MyWall.S

                    d = 0 'critical base element value
                    If OptionIncludeWallElementsB Then
                        ' Quantity code 1 asks the wall-element routine for a critical moment in
                        ' d. The table value becomes the larger of the wall result and the
                        ' absolute element value.
                        MOD_WallElements.WallElement_ReturnCriticalValues(d, p2, 1, j, DS.WallElements, iW, False, True, False, False, False, P3)
                        p2 = Math.Max(p2, Math.Abs(d))
                    End If
                    p2 = Math.Round(p2, 2)
                    S(i, j) = p2
                    '---------------------------------------------
                    i = i + 1
                    ' The same moment envelope as row 4, but without dividing by MyWall.S, with
                    ' the element query made with its final flag set to True.
                    p2 = Math.Max(Math.Abs(DS.Staging(iW).Wres.RES.MmaxST(j)), Math.Abs(DS.Staging(iW).Wres.RES.MminST(j)))
                    d = 0 ' critical base element value
                    If OptionIncludeWallElementsB Then
                        MOD_WallElements.WallElement_ReturnCriticalValues(d, p2, 1, j, DS.WallElements, iW, False, True, False, False, True, P3)
                        p2 = Math.Max(p2, Math.Abs(d))
                    End If

                    p2 = Math.Round(p2, 2)
                    S(i, j) = p2
                    '---------------------------------------------

                    i = i + 1
                    d = 0
                    ' Rows 6 and 7 follow the same pattern as rows 4 and 5, using the shear
                    ' envelope and quantity code 2 for the element query.
                    p2 = Math.Max(Math.Abs(DS.Staging(iW).Wres.RES.VmaxST(j)), Math.Abs(DS.Staging(iW).Wres.RES.VminST(j)))
                    p2 = p2 / DS.Staging(iW).MyWall.S
                    If OptionIncludeWallElementsB Then
                        'criitcal element value
                        MOD_WallElements.WallElement_ReturnCriticalValues(d, p2, 2, j, DS.WallElements, iW, False, True, False, False, False, P3)
                        p2 = Math.Max(p2, Math.Abs(d))
                    End If
                    p2 = Math.Round(p2, 2)
                    S(i, j) = p2
                    '---------------------------------------------

                    i = i + 1
                    d = 0
                    p2 = Math.Max(Math.Abs(DS.Staging(iW).Wres.RES.VmaxST(j)), Math.Abs(DS.Staging(iW).Wres.RES.VminST(j)))
                    If OptionIncludeWallElementsB Then
                        'criitcal element value
                        MOD_WallElements.WallElement_ReturnCriticalValues(d, p2, 2, j, DS.WallElements, iW, False, True, False, False, True, P3)
                        p2 = Math.Max(p2, Math.Abs(d))
                    End If
                    p2 = Math.Round(p2, 2)
                    S(i, j) = p2
                    '---------------------------------------------
                    i = i + 1
                    p2 = 0
                    ' Rows 8 to 12 hold the structural design checks. When structural design is
                    ' switched off, the Else branch fills the same five rows with "N/A".
                    If Not DS.DoNotPerformStructuralDesign Then
                        '---------------------------------------------

                        For c = 0 To DS.Staging(iW).Wres.RES.StressCheck.GetUpperBound(0)
                            ' Takes the largest stress-check ratio at any point for this stage.
                            ' Starting from 0 means negative ratios never show.
                            If DS.Staging(iW).Wres.RES.StressCheck(c, j) > p2 Then
                                p2 = DS.Staging(iW).Wres.RES.StressCheck(c, j)
                            End If
                        Next
                        If OptionIncludeWallElementsB Then
                            'criitcal element value
                            MOD_WallElements.WallElement_ReturnCriticalValues(d, p2, 30, j, DS.WallElements, iW, False, True, False, False, True, P3)
                        End If
                        p2 = Math.Round(p2, 3)
                        S(i, j) = p2
                        '---------------------------------------------
                        i = i + 1
                        p3r = 0
                        Dim topH As Double


                        ' Only points with elevation at or below staging 0's wall top and strictly
                        ' above this wall's top minus its length count. For example, Top 0 and L
                        ' 12 give the range -12 < EL <= 0.
                        topH = DS.Staging(iW).MyWall.Top - DS.Staging(iW).MyWall.L
                        For c = 0 To DS.Staging(iW).Wres.RES.M.GetUpperBound(0)
                            If DS.Staging(iW).Wres.RES.EL(c) <= DS.Staging(0).MyWall.Top And DS.Staging(iW).Wres.RES.EL(c) > topH Then
                                Try
                                    ' Non-positive moments are compared with the MultR capacity
                                    ' and positive ones with MultL. For example, M = -150 with
                                    ' MultR = 300 gives a ratio of 0.5.
                                    If DS.Staging(iW).Wres.RES.M(c, j) <= 0 Then
                                        d = Math.Abs(DS.Staging(iW).Wres.RES.M(c, j) / DS.Staging(iW).Wres.RES.MultR(c, j))
                                    Else
                                        d = Math.Abs(DS.Staging(iW).Wres.RES.M(c, j) / DS.Staging(iW).Wres.RES.MultL(c, j))
                                    End If
                                Catch ex As Exception
                                    ' Any exception in the ratio, including a missing capacity
                                    ' entry, scores the point as 100, so a failed lookup dominates
                                    ' the maximum.
                                    d = 100
                                End Try
                                p3r = Math.Max(p3r, d)
                            End If
                        Next
                        If OptionIncludeWallElementsB Then

                            MOD_WallElements.WallElement_ReturnCriticalValues(d, p3r, 31, j, DS.WallElements, iW, False, True, False, False, True, P3)
                        End If

                        ' Unlike the neighbouring rows, this ratio is stored unrounded, and p3r is
                        ' cleared afterwards.
                        S(i, j) = p3r
                        p3r = 0
                        '---------------------------------------------

                        i = i + 1
                        p4 = 0
                        For c = 0 To DS.Staging(iW).Wres.RES.StressCheckV.GetUpperBound(0)
                            If DS.Staging(iW).Wres.RES.StressCheckV(c, j) > p4 Then
                                p4 = DS.Staging(iW).Wres.RES.StressCheckV(c, j)
                            End If
                        Next
                        If OptionIncludeWallElementsB Then
                            'criitcal element value
                            MOD_WallElements.WallElement_ReturnCriticalValues(d, p4, 32, j, DS.WallElements, iW, False, True, False, False, True, P3)
                        End If

                        p4 = Math.Round(p4, 3)
                        S(i, j) = p4
                        '---------------------------------------------
                        i = i + 1
                        p5 = -1
                        ' -1 stands for "no service stresses". The cell shows "N/A" unless the
                        ' final value is zero or more; row 12 repeats this for the FISmaxST
                        ' values.
                        If DS.Staging(iW).Wres.RES.ServiceStressesExistB Then p5 = DS.Staging(iW).Wres.RES.FICmaxST(j)
                        If OptionIncludeWallElementsB Then
                            'criitcal element value
                            MOD_WallElements.WallElement_ReturnCriticalValues(d, p5, 50, j, DS.WallElements, iW, False, True, False, False, True, P3)
                        End If

                        p5 = Math.Round(p5, 3)
                        txt = "N/A"
                        ' A non-negative value replaces the "N/A" text. A value that is still -1
                        ' after the element query keeps "N/A".
                        If p5 >= 0 Then txt = p5
                        S(i, j) = txt
                        '---------------------------------------------
                        i = i + 1
                        p6 = -1
                        If DS.Staging(iW).Wres.RES.ServiceStressesExistB Then p6 = DS.Staging(iW).Wres.RES.FISmaxST(j)
                        If OptionIncludeWallElementsB Then
                            'criitcal element value
                            MOD_WallElements.WallElement_ReturnCriticalValues(d, p6, 51, j, DS.WallElements, iW, False, True, False, False, True, P3)
                        End If

                        p6 = Math.Round(p6, 3)
                        txt = "N/A"
                        If p6 >= 0 Then txt = p6
                        S(i, j) = txt
                        '---------------------------------------------
                    Else
                        ' Five placeholders matching rows 8 to 12, so i ends at 12 exactly as in
                        ' the design branch.
                        S(i, j) = "N/A"
                        i = i + 1
                        S(i, j) = "N/A"
                        i = i + 1
                        S(i, j) = "N/A"
                        i = i + 1
                        S(i, j) = "N/A"
                        i = i + 1
                        S(i, j) = "N/A"
                    End If
                    '---------------------------------------------
                    p8 = 0

                    ' Row 13 is the largest absolute support force Fx divided by each support's
                    ' own S, over supports whose start or end wall index equals iW. Row 14 repeats
                    ' this without the division.
                    i = i + 1
                    k = -1
                    Try
                        q = DS.Supports.Count - 1
                        ' An empty support list is turned into an exception so that the Catch
                        ' writes "No supports". Any other error inside the block produces the same
                        ' text.
                        If q < 0 Then Throw New Exception
                        For c = 0 To q
                            ' k counts the supports that touch this wall. If none match, k stays
                            ' -1 and the cell names the wall instead of showing a number.
                            If DS.Supports(c).WallIndex = iW Or DS.Supports(c).WallIndexEnd = iW Then
                                k = k + 1
                                p8 = Math.Max(p8, Math.Abs(DS.Supports(c).Fx(j) / DS.Supports(c).S))
                            End If
                        Next
                        If k >= 0 Then
                            S(i, j) = Math.Round(p8, 2)
                        Else
                            S(i, j) = "No supports on wall " & iW
                        End If
                    Catch ex As Exception
                        S(i, j) = "No supports"
                    End Try
                    '---------------------------------------------
                    p8 = 0
                    ' k must be reset here because row 14 repeats the wall-membership count on its
                    ' own.
                    k = -1
                    i = i + 1
                    Try
                        q = DS.Supports.Count - 1
                        If q < 0 Then Throw New Exception
                        For c = 0 To q
                            If DS.Supports(c).WallIndex = iW Or DS.Supports(c).WallIndexEnd = iW Then
                                k = k + 1
                                p8 = Math.Max(p8, Math.Abs(DS.Supports(c).Fx(j)))
                            End If
                        Next
                        If k >= 0 Then
                            S(i, j) = Math.Round(p8, 2)
                        Else
                            S(i, j) = "No supports on wall " & iW
                        End If
                    Catch ex As Exception
                        S(i, j) = "No supports"
                    End Try
                    '---------------------------------------------
                    p8 = -1
                    '---------------------------------------------
                    i = i + 1
                    ' Rows 15 to 17 start p8 at -1, so "N/A" appears when no support of a
                    ' qualifying type is attached. Rows 15 and 16 consider types up to 3 and type
                    ' 6; row 17 considers only type 0.
                    k = -1
                    Try
                        q = DS.Supports.Count - 1
                        If q < 0 Then Throw New Exception
                        For c = 0 To q
                            If DS.Supports(c).WallIndex = iW Or DS.Supports(c).WallIndexEnd = iW Then
                                If DS.Supports(c).Type <= 3 Or DS.Supports(c).Type = 6 Then
                                    p8 = Math.Max(p8, DS.Supports(c).StressCheck(j))
                                End If
                            End If
                        Next
                        ' A list with supports but no qualifying type leaves p8 at -1 and yields
                        ' "N/A" rather than "No supports".
                        If p8 >= 0 Then
                            S(i, j) = Math.Round(p8, 3)
                        Else
                            S(i, j) = "N/A"
                        End If
                    Catch ex As Exception
                        S(i, j) = "No supports"
                    End Try

                    ' Pile checks from the wall's RT_Wal data join the row only when UseRT_Wall is
                    ' set for index iW, GeneralType is 2 and at least one pile exists. p8 carries
                    ' over from the support loop, so the cell shows the larger of the two.
                    Try
                        p7 = -1
                        c = iW
                        If DS.UseRT_Wall(c) Then
                            If DS.Staging(c).RT_Wal.GeneralType = 2 And DS.Staging(c).RT_Wal.Piles.Count > 0 Then
                                p7 = Math.Max(p7, DS.Staging(c).RT_Wal.ReturnMaxPileCheck)
                            End If
                        End If
                        ' With no pile value, p7 stays -1 and the cell keeps whatever the support
                        ' loop wrote, including "No supports". Any exception in this block is
                        ' swallowed for the same reason.
                        If p7 >= 0 Then
                            p8 = Math.Max(p8, p7)
                            If p8 >= 0 Then
                                S(i, j) = Math.Round(p8, 3)
                            Else
                                S(i, j) = "N/A"
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                    '--------------------------------------------------
                    p8 = -1
                    '---------------------------------------------
                    i = i + 1

                    ' Row 16 repeats row 15's logic with StressCheckSTR and the pile
                    ' ReturnMaxPileCheckSTR result.
                    Try
                        q = DS.Supports.Count - 1
                        If q < 0 Then Throw New Exception
                        For c = 0 To q
                            If DS.Supports(c).WallIndex = iW Or DS.Supports(c).WallIndexEnd = iW Then
                                If DS.Supports(c).Type <= 3 Or DS.Supports(c).Type = 6 Then
                                    p8 = Math.Max(p8, DS.Supports(c).StressCheckSTR(j))
                                End If
                            End If
                        Next
                        If p8 >= 0 Then
                            S(i, j) = Math.Round(p8, 3)
                        Else
                            S(i, j) = "N/A"
                        End If
                    Catch ex As Exception
                        S(i, j) = "No supports"
                    End Try

                    Try
                        p7 = -1
                        c = iW
                        If DS.UseRT_Wall(c) Then
                            If DS.Staging(c).RT_Wal.GeneralType = 2 And DS.Staging(c).RT_Wal.Piles.Count > 0 Then
                                p7 = Math.Max(p7, DS.Staging(c).RT_Wal.ReturnMaxPileCheckSTR)
                            End If
                        End If
                        If p7 >= 0 Then
                            p8 = Math.Max(p8, p7)
                            If p8 >= 0 Then
                                S(i, j) = Math.Round(p8, 3)
                            Else
                                S(i, j) = "N/A"
                            End If
                        End If
                    Catch ex As Exception

                    End Try
                    '----------------------------------------------------------
                    p8 = -1
                    '---------------------------------------------
                    i = i + 1
                    ' Row 17 repeats the pattern with StressCheckGEO, but only type-0 supports
                    ' take part, followed by the pile GEO check.
                    Try
                        q = DS.Supports.Count - 1
                        If q < 0 Then Throw New Exception
                        For c = 0 To q
                            If DS.Supports(c).WallIndex = iW Or DS.Supports(c).WallIndexEnd = iW Then
                                If DS.Supports(c).Type = 0 Then
                                    p8 = Math.Max(p8, DS.Supports(c).StressCheckGEO(j))

                                End If
                            End If
                        Next
                        If p8 >= 0 Then
                            S(i, j) = Math.Round(p8, 3)
                        Else
                            S(i, j) = "N/A"
                        End If
                    Catch ex As Exception
                        S(i, j) = "No supports"
                    End Try

                    Try
                        p7 = -1
                        c = iW
                        If DS.UseRT_Wall(c) Then
                            If DS.Staging(c).RT_Wal.GeneralType = 2 And DS.Staging(c).RT_Wal.Piles.Count > 0 Then
                                p7 = Math.Max(p7, DS.Staging(c).RT_Wal.ReturnMaxPileCheckGEO)
                            End If
                        End If
                        If p7 >= 0 Then
                            p8 = Math.Max(p8, p7)
                            If p8 >= 0 Then
                                S(i, j) = Math.Round(p8, 3)
                            Else
                                S(i, j) = "N/A"
                            End If
                        End If
                    Catch ex As Exception


                    End Try

                    '----------------------------------------------------------
                    '----------------------------------------------------------
                    Try
                        ' 1001.101 marks "no factor found". A factor is shown only if it is
                        ' calculated, not NaN and below that marker. A real factor of 1001.101 or
                        ' more would therefore display as "N/A".
                        p9 = 1001.101

                        i = i + 1
                        S(i, j) = "N/A"
                        ' Both flags must be set: the basal check has to be requested and also
                        ' calculated for this stage.
                        If DS.Staging(iW).S(j).Calculate_BasalFS And DS.Staging(iW).S(j).FS_BasalIsCalculated Then
                            If Not Double.IsNaN(DS.Staging(iW).S(j).FS_BasalStability) Then
                                p9 = Math.Min(p9, DS.Staging(iW).S(j).FS_BasalStability)
                            End If
                        End If

                        If p9 <> 1001.101 Then
                            S(i, j) = Math.Round(p9, 3)
                        End If
                    Catch ex As Exception
                        S(i, j) = "N/A"
                    End Try
                    '----------------------------------------------------------conventional
                    If DS.UseConventional Then
                        ' Rows 19 to 21 hold the passive, rotational and embedment toe factors,
                        ' each taken only when its own Use_ flag is on. Without the conventional
                        ' option all three become "N/A", so i still ends at 21.
                        Try
                            p9 = 1001.101

                            i = i + 1
                            S(i, j) = "N/A"
                            If DS.Staging(iW).S(j).Use_FS_PAS Then
                                If Not Double.IsNaN(DS.Staging(iW).S(j).ToeFSpas) Then
                                    p9 = Math.Min(p9, DS.Staging(iW).S(j).ToeFSpas)
                                End If
                            End If

                            If p9 <> 1001.101 Then
                                S(i, j) = Math.Round(p9, 3)
                            End If
                        Catch ex As Exception
                            S(i, j) = "N/A"
                        End Try
                        '----------------------------------------------------------
                        Try
                            p9 = 1001.101

                            i = i + 1
                            S(i, j) = "N/A"
                            If DS.Staging(iW).S(j).Use_FS_ROT Then
                                If Not Double.IsNaN(DS.Staging(iW).S(j).ToeFSrot) Then
                                    p9 = Math.Min(p9, DS.Staging(iW).S(j).ToeFSrot)
                                End If
                            End If

                            If p9 <> 1001.101 Then
                                S(i, j) = Math.Round(p9, 3)
                            End If
                        Catch ex As Exception
                            S(i, j) = "N/A"
                        End Try
                        '----------------------------------------------------------
                        Try
                            p9 = 1001.101

                            i = i + 1
                            S(i, j) = "N/A"
                            If DS.Staging(iW).S(j).Use_FS_Embed Then
                                If Not Double.IsNaN(DS.Staging(iW).S(j).ToeFSembed) Then
                                    p9 = Math.Min(p9, DS.Staging(iW).S(j).ToeFSembed)
                                End If
                            End If

                            If p9 <> 1001.101 Then
                                S(i, j) = Math.Round(p9, 3)
                            End If
                        Catch ex As Exception
                            S(i, j) = "N/A"
                        End Try
                    Else
                        ' Three placeholders stand in for rows 19 to 21 and keep the row cursor
                        ' aligned.
                        i = i + 1
                        S(i, j) = "N/A"
                        i = i + 1
                        S(i, j) = "N/A"
                        i = i + 1
                        S(i, j) = "N/A"
                    End If
                    '----------------------------------------------------------
                    If DS.UseSprings Then
                        ' Row 22 is an elevation, not a factor. It starts as the wall tip (Top
                        ' minus L), is raised to Zcut when staging 0 reports a calculated spring
                        ' solution using Zcut, and is shown only then.
                        i = i + 1
                        S(i, j) = "N/A"
                        If iW = 0 Then
                            ' Only iW values 0 and 1 are handled. Both read the spring status and
                            ' Zcut from staging 0, but each uses its own wall's tip.
                            p2 = DS.Staging(0).MyWall.Top - DS.Staging(0).MyWall.L
                            Bu = False
                            If DS.Staging(0).S(j).SpringIsCalculated Then
                                If DS.Staging(0).S(j).Use_Zcut Then
                                    p2 = Math.Max(p2, DS.Staging(0).S(j).Zcut)
                                    Bu = True
                                End If
                            End If

                        End If
                        If iW = 1 Then
                            p2 = DS.Staging(1).MyWall.Top - DS.Staging(1).MyWall.L
                            Bu = False
                            If DS.Staging(0).S(j).SpringIsCalculated Then
                                If DS.Staging(0).S(j).Use_Zcut Then
                                    p2 = Math.Max(p2, DS.Staging(0).S(j).Zcut)
                                    Bu = True
                                End If

                            End If
                        End If
                        ' Bu is declared once for the whole routine and is set only inside the iW
                        ' 0 and 1 branches, so its value at this test depends on the path taken
                        ' through those branches.
                        If Bu Then
                            S(i, j) = Math.Round(p2, 3)
                        End If
                        '......................................................
                        Try
                            p9 = 1001.101

                            i = i + 1
                            S(i, j) = "N/A"
                            ' Row 23 is the mobilised toe factor. For iW 1 it is taken from
                            ' staging 1 only when UseRightWall is set, and in both cases it is
                            ' gated by staging 0's spring flag.
                            If DS.Staging(0).S(j).SpringIsCalculated Then
                                If iW = 0 Then

                                    If Not Double.IsNaN(DS.Staging(0).S(j).ToeFS_Mob) Then
                                        p9 = Math.Min(p9, DS.Staging(0).S(j).ToeFS_Mob)
                                    End If
                                End If

                                If iW = 1 Then
                                    If DS.UseRightWall Then
                                        If Not Double.IsNaN(DS.Staging(1).S(j).ToeFS_Mob) Then
                                            p9 = Math.Min(p9, DS.Staging(1).S(j).ToeFS_Mob)
                                        End If
                                    End If
                                End If
                            End If

                            If p9 <> 1001.101 Then
                                S(i, j) = Math.Round(p9, 3)
                            End If
                        Catch ex As Exception
                            S(i, j) = "N/A"
                        End Try

                        '----------------------------------------------------------
                        Try
                            p9 = 1001.101

                            i = i + 1
                            S(i, j) = "N/A"
                            ' Row 24 gathers FS_Active under the same rules as row 23.
                            If DS.Staging(0).S(j).SpringIsCalculated Then
                                If iW = 0 Then

                                    If Not Double.IsNaN(DS.Staging(0).S(j).FS_Active) Then
                                        p9 = Math.Min(p9, DS.Staging(0).S(j).FS_Active)
                                    End If
                                End If

                                If iW = 1 Then
                                    If DS.UseRightWall Then
                                        If Not Double.IsNaN(DS.Staging(1).S(j).FS_Active) Then
                                            p9 = Math.Min(p9, DS.Staging(1).S(j).FS_Active)
                                        End If
                                    End If
                                End If
                            End If

                            If p9 <> 1001.101 Then
                                S(i, j) = Math.Round(p9, 3)
                            End If
                            ' A factor of exactly -1 is reported as a failed calculation instead
                            ' of a number. This text overwrites the rounded value written just
                            ' above.
                            If p9 = -1 Then
                                S(i, j) = "Calc. failed at one stage"
                            End If
                        Catch ex As Exception
                            S(i, j) = "N/A"
                        End Try
                    Else
                        ' Three placeholders keep rows 22 to 24 filled when springs are off, so i
                        ' reaches 24 on every path.
                        i = i + 1
                        S(i, j) = "N/A"
                        i = i + 1
                        S(i, j) = "N/A"
                        i = i + 1
                        S(i, j) = "N/A"
                    End If
                End If
                '-----------------------------------------------------------    
                Try
                    ' Row 25 is the hydraulic factor for wall iW. It is written for both active
                    ' and inactive base walls, using the same marker rule as the other factors.
                    p9 = 1001.101

                    i = i + 1
                    S(i, j) = "N/A"
                    If DS.Staging(iW).S(j).FShydIsCalculated Then
                        If Not Double.IsNaN(DS.Staging(iW).S(j).FShyd) Then
                            p9 = Math.Min(p9, DS.Staging(iW).S(j).FShyd)
                        End If
                    End If

                    If p9 <> 1001.101 Then
                        S(i, j) = Math.Round(p9, 3)
                    End If
                Catch ex As Exception
                    S(i, j) = "N/A"
                End Try

                Try
                    i = i + 1
                    ' Row 26 shows flow only when it is strictly positive; zero or negative flow
                    ' gives "N/A".
                    If DS.Staging(0).S(j).QwaterFlow > 0 Then
                        S(i, j) = Math.Round(DS.Staging(0).S(j).QwaterFlow, 3)
                    Else
                        S(i, j) = "N/A"
                    End If

                Catch ex As Exception
                    S(i, j) = "N/A"
                End Try

                Try
                    i = i + 1
                    ' Row 27 is the rotational factor of staging 0's critical slip surface, or
                    ' "N/C" when not calculated or on any error.
                    If DS.Staging(0).S(j).SlopeStabIsCalculated Then
                        S(i, j) = Math.Round(DS.Staging(0).S(j).SLPcrit.FSrot, 3)
                    Else
                        S(i, j) = "N/C"
                    End If

                Catch ex As Exception
                    S(i, j) = "N/C"
                End Try

                Try
                    i = i + 1
                    If DS.Staging(0).S(j).CostIsCalculated Then
                        ' Row 28 is the total cost rounded to a whole number. A failure to read
                        ' the cost also gives "N/C".
                        S(i, j) = Math.Round(DS.Staging(0).S(j).Cost_S.C_Total, 0)
                    Else
                        S(i, j) = "N/C"
                    End If

                Catch ex As Exception
                    S(i, j) = "N/C"
                End Try
                ' Rows 29 to 31 are filled only for ShapeType 2 with springs. Otherwise the Else
                ' branch writes three "N/C" cells, so the cursor reaches 31 either way.
                If DS.ShapeType = 2 And DS.UseSprings Then
                    i = i + 1
                    S(i, j) = "N/C"
                    If DS.Staging(0).S(j).SpringIsCalculated Then

                        ' The buckling factor replaces "N/C" only when staging 0's spring solution
                        ' is calculated.
                        S(i, j) = Math.Round(DS.Staging(0).S(j).FS_BucklingHoop, 3)


                    End If


                    ' Picks whichever hoop extreme has the larger magnitude and keeps its sign.
                    ' For example, max 40 and min -55 reports -55 together with the HoopMinSigma
                    ' value.
                    If Math.Abs(DS.Staging(iW).Wres.RES.HoopMax(j)) > Math.Abs(DS.Staging(iW).Wres.RES.HoopMin(j)) Then


                        i = i + 1
                        ' The force is rounded to the project's RoundF digits and the stress to
                        ' two more. For example, RoundF 2 gives 2 and 4 decimals.
                        S(i, j) = Math.Round(DS.Staging(iW).Wres.RES.HoopMax(j), P3.GeneralInfo.RoundF)
                        i = i + 1
                        S(i, j) = Math.Round(DS.Staging(iW).Wres.RES.HoopMaxSigma(j), P3.GeneralInfo.RoundF + 2)
                    Else

                        i = i + 1
                        S(i, j) = Math.Round(DS.Staging(iW).Wres.RES.HoopMin(j), P3.GeneralInfo.RoundF)
                        i = i + 1
                        S(i, j) = Math.Round(DS.Staging(iW).Wres.RES.HoopMinSigma(j), P3.GeneralInfo.RoundF + 2)

                    End If
                Else

                    i = i + 1
                    S(i, j) = "N/C"
                    i = i + 1
                    S(i, j) = "N/C"
                    i = i + 1
                    S(i, j) = "N/C"
                End If
                '___________________________________________
                i = i + 1
                ' Row 32 uses the section's critical circular factor for this stage and wall. A
                ' negative return means none, which shows as "N/A".
                p10 = DS.ReturnCriticalDS_FScircular(j, iW)

                If p10 >= 0 Then
                    S(i, j) = Math.Round(p10, 3)
                Else
                    S(i, j) = "N/A"
                End If
                '_-------------------------------1
                i = i + 1
                ' Row 33 applies the same rule to the critical tip-wedge factor.
                p11 = DS.ReturnCriticalDS_FStipWedge(j, iW)

                If p11 >= 0 Then
                    S(i, j) = Math.Round(p11, 3)
                Else
                    S(i, j) = "N/A"
                End If
                '_-------------------------------
                i = i + 1
                ' Row 34 is the finite-element C-phi factor. It is shown only when FE is used, the
                ' stage's analysis type is 2 and the FEM solution is calculated; otherwise it
                ' stays "N/A".
                S(i, j) = "N/A"
                If DS.UseFE Then
                    If DS.Stages(j).AnalysisType = 2 Then
                        If DS.Stages(j).FEM_IsCalculated Then
                            S(i, j) = Math.Round(DS.Stages(j).FS_FEM_C_PHI, 3)
                        End If
                    End If
                End If
                '---------------------------------------------
            Else
                ' Marks every row except the name row, using the array's row bound of 34 rather
                ' than a literal.
                For c = 1 To (S.GetUpperBound(0))
                    S(c, j) = "Not analyzed"
                Next
            End If
        Next
    End Sub

#End Region

End Module
End Namespace
