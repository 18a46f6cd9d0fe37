' Gathers per-stage member results of wall elements into envelopes and capacity ratios, and keeps
' their stage-indexed arrays in step with the stage list. Calculate_ResultEnvelope reads
' per-element, per-stage moments, shears, axial forces, service stresses and hoop values from a
' wall. It writes envelopes, per-stage extremes, moment and shear capacity ratios and their
' critical locations back onto that wall, and raises the section's STRmax. SetEnvelopes runs it
' for every wall; SetInitialGlobalEnvelope then copies the result into the global fields, and
' SetGlobalEnvelope folds a second wall's envelope into them, so the copy must come first. The
' stage methods grow, shrink or insert entries in IsActive and WallProperty, with list overloads
' applying one call per wall.
Namespace DEEPEX2014
Partial Module MOD_WallElements

    Partial Public Class WallElement


        ''' <summary>
        ''' Works only through MyW and DS, not the instance it is called on, and OptRecordXML is not
        ''' read. Capacity ratios are demand over capacity, with 100 standing in when a nonzero
        ''' demand meets a zero capacity (or, for moments, a capacity that is not positive).
        ''' </summary>
        Public Sub Calculate_ResultEnvelope(ByRef MyW As WallElement, ByRef DS As DesignSection, ByRef OptRecordXML As Boolean, ByRef OptCrossCheckMomentWithCombined As Boolean)
            Dim DispError As Boolean = True
            Dim i As Integer
            Dim imax As Integer = MyW.EL.GetUpperBound(0) 'max idex in this wall
            Dim iST As Integer
            Dim n As Integer = DS.GetNumberOfStages() 'maximum stage index
            Dim a As Double
            Dim b As Double
            Dim VmaxI As Double
            Dim VmaxJ As Double
            Dim L1 As Double
            Dim R1 As Double
            Dim MultL1 As Double
            Dim MultR1 As Double
            Dim VultL1 As Double
            Dim VultR1 As Double
            Dim asc As Double
            Dim bsc As Double
            Dim Csc As Double
            Dim csv As Double
            Dim i1 As Integer
            Dim iST1 As Integer
            Dim i2 As Integer
            Dim iST2 As Integer
            Dim csc1 As Double
            Dim csv1 As Double
            Dim aV As Double
            Dim bV As Double
            Dim VcapL1 As Double
            Dim VcapR1 As Double
            Dim iV1 As Integer
            Dim iSTV1 As Integer
            Dim iV2 As Integer
            Dim iSTV2 As Integer

            ' Every summary field starts at 0, so the positive maxima below can never fall under 0
            ' and the negative minima never rise above 0.
            MyW.iMaxN = 0
            MyW.iMaxP = 0
            MyW.MmaxP = 0
            MyW.MmaxN = 0
            MyW.iST_MMaxN = 0
            MyW.iST_MMaxP = 0
            MyW.McapCritL = 0
            MyW.McapCritR = 0
            MyW.VcapCritL = 0
            MyW.VcapCritR = 0
            MyW.VmaxN = 0
            MyW.VmaxP = 0
            MyW.STRmax = 0
            MyW.STRmaxM = 0
            MyW.STRmaxV = 0
            MyW.iST_STRmax = 0
            MyW.iST_STRmaxM = 0
            MyW.iST_STRmaxV = 0
            MyW.i_STRmax = 0
            MyW.i_STRmaxM = 0
            MyW.i_STRmaxV = 0
            MyW.Pmin = 0
            MyW.Pmax = 0
            MyW.FICmaxENV = 0
            MyW.FISmaxENV = 0
            MyW.HoopMaxALL = 0
            MyW.HoopMinALL = 0
            imax = MyW.EL.GetUpperBound(0)

            'resize enevelope arrays
            ReDim MyW.MenvP(imax), MyW.MenvN(imax), MyW.VIenvP(imax), MyW.VJenvP(imax), MyW.VIenvN(imax), MyW.VJenvN(imax) 'these get reset for each stage
            ' ReDim without Preserve zeroes these per-stage arrays (indices 0..n), which is the
            ' starting value each max and min below grows from.
            ReDim MyW.MmaxST(n), MyW.MminST(n), MyW.VmaxST(n), MyW.VminST(n), MyW.PmaxST(n), MyW.PminST(n), MyW.FICmaxST(n), MyW.FISmaxST(n), MyW.STRmaxST(n), MyW.STRmaxMST(n), MyW.STRmaxVST(n)
            ReDim MyW.HoopMax(n), MyW.HoopMin(n), MyW.HasFS_Buckling_Hoop(n), MyW.FS_HoopBuck(n)

            For iST = 0 To n
                If DS.STAT_Use Then
                    ' With statistics and springs both on, a failed stage skips the element loop.
                    ' Its per-stage arrays stay 0, and it still reaches STAGE_SKIPPED, so it
                    ' contributes 0 to Pmax and Pmin.
                    If DS.UseSprings And DS.Staging(0).S(iST).HasFailed Then
                        GoTo STAGE_SKIPPED
                    End If
                    If DS.Staging(0).S(iST).HasFailed = False AndAlso DS.UseSprings Then
                        i = i 'THIS IS A STAGE WITH YIELDED SPRINGS
                    End If
                End If
                ' The bound is the smaller of the result rows and the envelope size taken from EL,
                ' so the envelope arrays are never indexed past their end.
                For i = 0 To Math.Min(MyW.MI.GetUpperBound(0), MyW.MenvP.GetUpperBound(0))
                    Try
                        MyW.MenvP(i) = Math.Max(MyW.MenvP(i), MyW.MI(i, iST))
                        ' MmaxN stores the largest positive envelope moment negated, and MmaxP
                        ' stores the magnitude of the most negative one. For example, with MI
                        ' values 3 and -5 at an element, MenvP=3 gives MmaxN=-3 and MenvN=-5 gives
                        ' MmaxP=5.
                        If MyW.MenvP(i) > Math.Abs(MyW.MmaxN) Then
                            MyW.iMaxN = i
                            MyW.MmaxN = -MyW.MenvP(i)
                            MyW.iST_MMaxN = iST
                        End If

                        MyW.MenvN(i) = Math.Min(MyW.MenvN(i), MyW.MI(i, iST))
                        If MyW.MenvN(i) < -MyW.MmaxP Then
                            MyW.MmaxP = -MyW.MenvN(i)
                            MyW.iMaxP = i
                            MyW.iST_MMaxP = iST
                        End If
                        ' The per-stage extremes flip the sign of MI and MJ: with the same 3 and
                        ' -5, MmaxST becomes 5 and MminST becomes -3.
                        If MyW.MmaxST(iST) < -MyW.MI(i, iST) Then
                            MyW.MmaxST(iST) = -MyW.MI(i, iST)
                        End If
                        If MyW.MminST(iST) > -MyW.MI(i, iST) Then
                            MyW.MminST(iST) = -MyW.MI(i, iST)
                        End If

                        MyW.MenvP(i) = Math.Max(MyW.MenvP(i), MyW.MJ(i, iST))
                        If MyW.MenvP(i) > Math.Abs(MyW.MmaxN) Then
                            MyW.iMaxN = i
                            MyW.MmaxN = -MyW.MenvP(i)
                            MyW.iST_MMaxN = iST
                        End If

                        MyW.MenvN(i) = Math.Min(MyW.MenvN(i), MyW.MJ(i, iST))
                        If MyW.MenvN(i) < -MyW.MmaxP Then
                            MyW.MmaxP = -MyW.MenvN(i)
                            MyW.iMaxP = i
                            MyW.iST_MMaxP = iST
                        End If
                        If MyW.MmaxST(iST) < -MyW.MJ(i, iST) Then
                            MyW.MmaxST(iST) = -MyW.MJ(i, iST)
                        End If
                        If MyW.MminST(iST) > -MyW.MJ(i, iST) Then
                            MyW.MminST(iST) = -MyW.MJ(i, iST)
                        End If

                        MyW.VIenvP(i) = Math.Max(MyW.VIenvP(i), MyW.VI(i, iST))
                        MyW.VJenvP(i) = Math.Max(MyW.VJenvP(i), MyW.VJ(i, iST))

                        ' VmaxP tracks the largest positive end shear and VmaxN the most negative,
                        ' over all elements and stages so far. The per-stage VmaxST and VminST
                        ' keep the raw sign.
                        If MyW.VmaxP < MyW.VIenvP(i) Or MyW.VmaxP < MyW.VJenvP(i) Then
                            MyW.VmaxP = Math.Max(MyW.VmaxP, MyW.VJenvP(i))
                            MyW.VmaxP = Math.Max(MyW.VmaxP, MyW.VIenvP(i))
                        End If
                        MyW.VIenvN(i) = Math.Min(MyW.VIenvN(i), MyW.VI(i, iST))
                        MyW.VJenvN(i) = Math.Min(MyW.VJenvN(i), MyW.VJ(i, iST))

                        If MyW.VmaxN > MyW.VIenvN(i) Or MyW.VmaxN > MyW.VJenvN(i) Then
                            MyW.VmaxN = Math.Min(MyW.VmaxN, MyW.VJenvN(i))
                            MyW.VmaxN = Math.Min(MyW.VmaxN, MyW.VIenvN(i))
                        End If
                        MyW.VmaxST(iST) = Math.Max(MyW.VI(i, iST), MyW.VmaxST(iST))
                        MyW.VmaxST(iST) = Math.Max(MyW.VJ(i, iST), MyW.VmaxST(iST))
                        MyW.VminST(iST) = Math.Min(MyW.VI(i, iST), MyW.VminST(iST))
                        MyW.VminST(iST) = Math.Min(MyW.VJ(i, iST), MyW.VminST(iST))

                    Catch ex As Exception
                        ' DispError is always True here, so any indexing or arithmetic failure
                        ' shows a message box and the loop carries on with the next block.
                        If DispError Then MsgBox(ex.ToString, , "ERROR: Error in Menvelope calculations for wall element")
                    End Try

                    Try

                        MyW.PmaxST(iST) = Math.Max(MyW.P(i, iST), MyW.PmaxST(iST))
                        MyW.PminST(iST) = Math.Min(MyW.P(i, iST), MyW.PminST(iST))
                        ' Service stresses are only enveloped for stages flagged in
                        ' ServiceStressesExistB; the same flag gates the whole-wall totals after
                        ' STAGE_SKIPPED.
                        If MyW.ServiceStressesExistB(iST) Then
                            MyW.FICmaxST(iST) = Math.Max(MyW.FICmaxST(iST), MyW.FIC(i, iST))
                            MyW.FISmaxST(iST) = Math.Max(MyW.FISmaxST(iST), MyW.FIS(i, iST))
                        End If
                    Catch ex As Exception
                        If DispError Then
                            MsgBox(ex.ToString, , "ERROR: Error in Menvelope calculations for wall element")
                        End If
                    End Try

                    'hoop analysis
                    Try
                        MyW.HoopMax(iST) = Math.Max(MyW.HoopMax(iST), Math.Max(MyW.HoopI(i, iST), MyW.HoopJ(i, iST)))
                        MyW.HoopMin(iST) = Math.Min(MyW.HoopMin(iST), Math.Min(MyW.HoopI(i, iST), MyW.HoopJ(i, iST)))
                    Catch ex2 As Exception
                        If DispError Then
                            MsgBox(ex2.ToString, , "ERROR: Error in Hoop_envelope calculations for wall element")
                        End If
                    End Try

                Next
STAGE_SKIPPED:
                MyW.Pmax = Math.Max(MyW.Pmax, MyW.PmaxST(iST))
                MyW.Pmin = Math.Min(MyW.Pmin, MyW.PminST(iST))
                If MyW.ServiceStressesExistB(iST) Then
                    MyW.FICmaxENV = Math.Max(MyW.FICmaxST(iST), MyW.FICmaxENV)
                    MyW.FISmaxENV = Math.Max(MyW.FISmaxST(iST), MyW.FISmaxENV)
                End If
            Next
            i = i

            ' This second pass runs over all stages, including skipped ones, and turns moments
            ' into capacity ratios. The variables a and b keep the largest left and right ratios
            ' with their element and stage, and strict greater-than keeps the first location on
            ' ties.
            For iST = 0 To n
                Try
                    MyW.HoopMaxALL = Math.Max(MyW.HoopMaxALL, MyW.HoopMax(iST))
                    MyW.HoopMinALL = Math.Min(MyW.HoopMinALL, MyW.HoopMin(iST))
                Catch ex As Exception

                End Try

                For i = 0 To MyW.MI.GetUpperBound(0)
                    ' asc is the larger positive end moment and bsc the larger negative one as a
                    ' magnitude, each 0 if absent. For example, MI=-20 and MJ=30 with MultL=60 and
                    ' MultR=40 give asc=30, bsc=20, Csc=0.5 and csc1=0.5.
                    asc = Math.Max(MyW.MI(i, iST), 0) 'positive design moment
                    bsc = Math.Max(-MyW.MI(i, iST), 0) 'negative design moment
                    asc = Math.Max(MyW.MJ(i, iST), asc) 'positive design moment
                    bsc = Math.Max(-MyW.MJ(i, iST), bsc) 'negative design moment
                    L1 = MyW.MultL(i, iST)
                    R1 = MyW.MultR(i, iST)

                    If asc <> 0 Then
                        If L1 > 0 Then
                            Csc = asc / L1
                        Else
                            Csc = 100
                        End If
                    Else
                        Csc = 0
                    End If
                    If Csc > a Then
                        MultL1 = L1
                        a = Csc
                        i1 = i
                        iST1 = iST
                    End If
                    'stress check for right (-ve moment)
                    If bsc <> 0 Then
                        If R1 > 0 Then
                            csc1 = bsc / R1
                        Else
                            csc1 = 100
                        End If
                    Else
                        csc1 = 0
                    End If
                    If csc1 > b Then
                        MultR1 = R1
                        b = csc1
                        i2 = i
                        iST2 = iST
                    End If

                    Try
                        MyW.StressCheckM(i, iST) = Math.Max(Math.Abs(Csc), Math.Abs(csc1))
                        ' When enabled (SetEnvelopes passes True), the combined check is raised to
                        ' at least the moment-only ratio, so STRmaxST and STRmax below reflect
                        ' both.
                        If OptCrossCheckMomentWithCombined Then
                            If MyW.StressCheckM(i, iST) > MyW.StressCheck(i, iST) Then
                                MyW.StressCheck(i, iST) = MyW.StressCheckM(i, iST)
                            End If
                        End If
                    Catch ex As Exception

                    End Try

                    ' Exceptions in these accumulations are swallowed, leaving the running maximum
                    ' unchanged for that element.
                    Try
                        MyW.STRmaxMST(iST) = Math.Max(MyW.STRmaxMST(iST), MyW.StressCheckM(i, iST))
                    Catch ex As Exception

                    End Try

                    Try
                        MyW.STRmaxST(iST) = Math.Max(MyW.STRmaxST(iST), MyW.StressCheck(i, iST))
                    Catch ex As Exception

                    End Try

                    Try
                        MyW.STRmax = Math.Max(MyW.StressCheck(i, iST), MyW.STRmax)
                    Catch ex As Exception
                        iST = iST
                    End Try
                Next i
            Next iST
            ' Ties between the left and right ratios report the right-side location.
            MyW.STRmaxM = Math.Max(Math.Abs(b), Math.Abs(a))
            If Math.Abs(b) < Math.Abs(a) Then
                MyW.iST_STRmaxM = iST1
                MyW.i_STRmaxM = i1
            Else
                MyW.iST_STRmaxM = iST2
                MyW.i_STRmaxM = i2
            End If
            ' If no negative moment was ever seen, the reported right capacity falls back to MultR
            ' of the last element of the last stage; the left side falls back the same way.
            If b = 0 Then
                MultR1 = R1
            End If
            If a = 0 Then
                MultL1 = L1
            End If
            MyW.McapCritL = MultL1
            MyW.McapCritR = MultR1


            'STRESS CHECK SHEAR CAPACITY AREA
            For iST = 0 To n
                If iST = 5 Then
                    i = i
                End If
                For i = 0 To MyW.MI.GetUpperBound(0)

                    ' VmaxI is the most negative end shear clamped to at most 0, and VmaxJ is the
                    ' most positive clamped to at least 0. Negative shear is checked against VultL
                    ' and positive shear against VultR. For example, VI=-12, VJ=8, VultL=24 and
                    ' VultR=16 give csv=0.5 and csv1=0.5.
                    VmaxI = Math.Min(MyW.VI(i, iST), MyW.VJ(i, iST))
                    VmaxJ = Math.Max(MyW.VI(i, iST), MyW.VJ(i, iST))
                    VmaxI = Math.Min(0, VmaxI)
                    VmaxJ = Math.Max(0, VmaxJ)
                    ' Math.Min and Math.Max pass NaN through, so this check after clamping still
                    ' catches it. The NaN shear is also overwritten with 0 in VI or VJ.
                    If Double.IsNaN(VmaxI) Then
                        VmaxI = 0
                        MyW.VI(i, iST) = 0
                    End If
                    If Double.IsNaN(VmaxJ) Then
                        VmaxJ = 0
                        MyW.VJ(i, iST) = 0
                    End If
                    VultL1 = MyW.VultL(i, iST)
                    VultR1 = MyW.VultR(i, iST)
                    csv = 0
                    csv1 = 0

                    If VmaxI <> 0 Then
                        If VultL1 <> 0 Then
                            csv = Math.Abs(VmaxI / VultL1)
                        Else
                            csv = 100
                        End If
                    End If
                    If csv > aV Then
                        VcapL1 = VultL1
                        aV = csv
                        iV1 = i
                        iSTV1 = iST
                    End If

                    If VmaxJ <> 0 Then
                        If VultR1 <> 0 Then
                            csv1 = Math.Abs(VmaxJ / VultR1)
                        Else
                            csv1 = 100
                        End If
                    End If
                    If csv1 > bV Then
                        VcapR1 = VultR1
                        bV = csv1
                        iV2 = i
                        iSTV2 = iST
                    End If

                    Try
                        MyW.StressCheckV(i, iST) = Math.Max(csv, csv1)
                    Catch ex As Exception
                        ' A failed write records 100, the same value used for a zero capacity.
                        MyW.StressCheckV(i, iST) = 100
                    End Try

                    Try
                        MyW.STRmaxVST(iST) = Math.Max(MyW.STRmaxVST(iST), MyW.StressCheckV(i, iST))
                    Catch ex As Exception

                    End Try

                Next i
            Next iST
            ' Location and capacity fallback follow the same rules as for moments: ties pick the
            ' right side, and a side never loaded reports the last element's capacity.
            MyW.STRmaxV = Math.Max(Math.Abs(aV), Math.Abs(bV))
            If Math.Abs(bV) < Math.Abs(aV) Then
                MyW.iST_STRmaxV = iSTV1
                MyW.i_STRmaxV = iV1
            Else
                MyW.iST_STRmaxV = iSTV2
                MyW.i_STRmaxV = iV2
            End If
            If bV = 0 Then
                VcapR1 = VultR1
            End If
            If aV = 0 Then
                VcapL1 = VultL1
            End If
            MyW.VcapCritL = VcapL1
            MyW.VcapCritR = VcapR1

            ' Only the moment ratio feeds the section maximum, and it is never lowered here, so
            ' DS.STRmax accumulates across every wall processed.
            DS.STRmax = Math.Max(DS.STRmax, MyW.STRmaxM)
        End Sub

        ''' <summary>
        ''' Recomputes each wall's envelope with moment cross-checking on; an empty list does
        ''' nothing.
        ''' </summary>
        Public Sub SetEnvelopes(ByRef MyW As List(Of WallElement), ByRef DS As DesignSection)
            If MyW.Count = 0 Then Exit Sub
            For i = 0 To MyW.Count - 1
                Calculate_ResultEnvelope(MyW(i), DS, False, True)
            Next
        End Sub
        ''' <summary>
        ''' Seeds the global envelopes from the current envelope, so it must follow
        ''' Calculate_ResultEnvelope and precede SetGlobalEnvelope. The global arrays are not
        ''' resized here and need at least as many entries as EL.
        ''' </summary>
        Public Sub SetInitialGlobalEnvelope(ByRef WEL As WallElement)
            Dim imax As Integer = WEL.EL.GetUpperBound(0)
            Dim i As Integer
            For i = 0 To imax
                WEL.MenvPglobal(i) = WEL.MenvP(i)
                WEL.MenvNglobal(i) = WEL.MenvN(i)
                WEL.VIenvGlobalP(i) = WEL.VIenvP(i)
                WEL.VIenvGlobalN(i) = WEL.VIenvN(i)
                WEL.VJenvGlobalP(i) = WEL.VJenvP(i)
                WEL.VJenvGlobalN(i) = WEL.VJenvN(i)
            Next
            WEL.MmaxNglobal = WEL.MmaxN
            WEL.MmaxPglobal = WEL.MmaxP
            WEL.VmaxGlobal = WEL.VmaxP
            WEL.VminGlobal = WEL.VmaxN
        End Sub
        ''' <summary>
        ''' Walls are paired by index. If WEL2 has fewer walls, the out-of-range access ends the
        ''' loop silently and the remaining walls are left unmerged.
        ''' </summary>
        Public Sub SetGlobalEnvelope(ByRef WEL1 As List(Of WallElement), ByRef WEL2 As List(Of WallElement))
            If WEL1.Count = 0 Then Exit Sub
            Try
                For i = 0 To WEL1.Count - 1
                    WEL1(i).SetGlobalEnvelope(WEL1(i), WEL2(i))
                Next
            Catch ex As Exception
            End Try
        End Sub
        Public Sub SetInitialGlobalEnvelope(ByRef WEL As List(Of WallElement))
            If WEL.Count = 0 Then Exit Sub
            Try
                For i = 0 To WEL.Count - 1
                    WEL(i).SetInitialGlobalEnvelope(WEL(i))
                Next
            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Folds WEL2's current envelopes into WEL1's global ones over the elements both walls
        ''' share. Because MmaxN and MmaxNglobal hold positive peaks negated, Min keeps the larger
        ''' peak: -30 and -45 give -45. Any failure is swallowed, and elements already updated stay
        ''' updated.
        ''' </summary>
        Public Sub SetGlobalEnvelope(ByRef WEL1 As WallElement, ByRef WEL2 As WallElement)
            Try
                Dim imax As Integer = WEL1.EL.GetUpperBound(0)
                Dim imax2 As Integer = WEL2.EL.GetUpperBound(0)
                imax = Math.Min(imax, imax2)
                For i = 0 To imax
                    WEL1.MenvPglobal(i) = Math.Max(WEL1.MenvPglobal(i), WEL2.MenvP(i))
                    WEL1.MenvNglobal(i) = Math.Min(WEL1.MenvNglobal(i), WEL2.MenvN(i))
                    WEL1.VIenvGlobalP(i) = Math.Max(WEL1.VIenvGlobalP(i), WEL2.VIenvP(i))
                    WEL1.VIenvGlobalN(i) = Math.Min(WEL1.VIenvGlobalN(i), WEL2.VIenvN(i))
                    WEL1.VJenvGlobalP(i) = Math.Max(WEL1.VJenvGlobalP(i), WEL2.VJenvP(i))
                    WEL1.VJenvGlobalN(i) = Math.Min(WEL1.VJenvGlobalN(i), WEL2.VJenvN(i))
                Next
                WEL1.MmaxNglobal = Math.Min(WEL1.MmaxNglobal, WEL2.MmaxN)
                WEL1.MmaxPglobal = Math.Max(WEL1.MmaxPglobal, WEL2.MmaxP)
                WEL1.VmaxGlobal = Math.Max(WEL1.VmaxGlobal, WEL2.VmaxP)
                WEL1.VminGlobal = Math.Min(WEL1.VminGlobal, WEL2.VmaxN)

            Catch ex As Exception
            End Try
        End Sub
        ''' <summary>
        ''' Scales every length field by U.L first and only then rounds to U.rL decimals, so
        ''' rounding applies to the converted value.
        ''' </summary>
        Public Sub ModifyUnits(ByRef U As UnitConversion, ByRef DoRound As Boolean)
            'WallElement
            X *= (U.L)
            Top *= (U.L)
            Bottom *= (U.L)
            L *= (U.L)
            Xoff *= U.L
            If DoRound Then
                X = Math.Round(X, U.rL)
                Top = Math.Round(Top, U.rL)
                Bottom = Math.Round(Bottom, U.rL)
                L = Math.Round(L, U.rL)
                Xoff = Math.Round(Xoff, U.rL)
            End If
        End Sub
        ''' <summary>
        ''' Appends one stage to both arrays, sized from IsActive's bound, and copies the previous
        ''' last stage's values into it.
        ''' </summary>
        Public Sub AddStage()
            Dim NewL As Integer = IsActive.GetUpperBound(0) 'current stage lenth before adding
            NewL += 1
            ReDim Preserve IsActive(NewL), WallProperty(NewL)
            IsActive(NewL) = IsActive(NewL - 1)
            WallProperty(NewL) = WallProperty(NewL - 1)
        End Sub

        Public Sub DeleteStage(ByRef iST As Integer)
            Dim GL As Integer = IsActive.GetUpperBound(0)
            ' A wall keeps at least one stage, because removal only runs when more than one
            ' exists; failures are ignored.
            If GL > 0 Then
                Try
                    Array_RemoveItem(IsActive, iST)
                    Array_RemoveItem(WallProperty, iST)
                Catch ex As Exception

                End Try
            End If
        End Sub
        ''' <summary>
        ''' iST has no declared type. The existing entries at iST are passed to Array_InsertPoint
        ''' along with the position, and an exception, such as from an out-of-range iST, is ignored.
        ''' </summary>
        Public Sub InsertStage(ByRef iST)
            Try
                Array_InsertPoint(IsActive, IsActive(iST), iST)
                Array_InsertPoint(WallProperty, WallProperty(iST), iST)
            Catch ex As Exception

            End Try
        End Sub
        ''' <summary>
        ''' The list overloads apply the same stage change to every wall, so all walls' stage arrays
        ''' stay the same length.
        ''' </summary>
        Public Sub AddStage(ByRef WE As List(Of WallElement))
            If WE.Count = 0 Then Exit Sub
            For i = 0 To WE.Count - 1
                WE(i).AddStage()
            Next
        End Sub
        Public Sub DeleteStage(ByRef iST As Integer, ByRef WE As List(Of WallElement))
            If WE.Count = 0 Then Exit Sub
            For i = 0 To WE.Count - 1
                WE(i).DeleteStage(iST)
            Next
        End Sub
        Public Sub InsertStage(ByRef iST As Integer, ByRef WE As List(Of WallElement))
            If WE.Count = 0 Then Exit Sub
            For i = 0 To WE.Count - 1
                WE(i).InsertStage(iST)
            Next
        End Sub

    End Class
End Module
End Namespace
