' Computes load–settlement curves for a pile carrying helical plates. It does this by imposing a
' base displacement and accumulating resistance upward through plate springs, shaft friction
' springs and elastic shaft shortening. The shaft-spring builders pick a segment perimeter and
' integrate stress-point friction into an ultimate load. PassPtoPYresponse lays out the load
' ordinates of a curve, which SetPYresponse_ShaftFriction then fills. The settlement iterators
' read those curves through ReturnPatY, walking the shaft from bottom to top so that each spring
' sees the load already collected below it. Helper formulas give average soil moduli,
' circular-footing settlement and hyperbolic-style strain estimates.
Imports System.Math


Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MODsoils

Namespace DEEPEX2014
Partial Module MOD_PileSettlementAnalysis
    Partial Public Class PileAnalysisCalculator

        ''' <summary>
        ''' Each entry of yInput from index 1 up is a trial base displacement, and PY receives one
        ''' (y, P) pair per entry. PYplates(0) is the base plate, and higher plates must be in
        ''' rising POS order to match the one-way walk over PYshaft. kShaft(i) pairs with
        ''' PYshaft(i). With PerformCheckAbovePlates set, the curve can be prefixed with points from
        ''' a shaft-only mechanism above the top plate.
        ''' </summary>
        Public Sub IterateSettlementsDetailedMethod(ByRef PY As MOD_HelicalPileResults.PYresponse,
                                                    ByRef PYplates() As MOD_HelicalPileResults.PYresponse,
                                                    ByRef PYshaft() As MOD_HelicalPileResults.PYresponse,
                                                    ByRef kShaft() As Double,
                                                    ByRef kfree As Double,
                                                    ByRef yInput() As Double,
                                                    Optional ByVal PerformCheckAbovePlates As Boolean = False,
                                                    Optional nDivsAbove As Integer = 25 _
                                                    )

            ' The upper bound of yInput is the number of load steps, because index 0 is kept as
            ' the origin.
            Dim nMID As Integer = yInput.GetUpperBound(0)
            Dim nPL As Integer = PYplates.GetUpperBound(0)
            ' The reallocation clears both arrays, so any earlier curve in PY is discarded before
            ' it is refilled.
            ResizePYresponse(PY, nMID)
            Dim nSHAFT As Integer = PYshaft.GetUpperBound(0)

            PY.y(0) = 0
            PY.P(0) = 0

            Dim yIN As Double
            Dim yOUT As Double
            Dim Pbot As Double

            Dim i1 As Integer
            Dim i2 As Integer

            For i As Integer = 1 To nMID

                Dim Ptop As Double

                Dim s As Integer

                i1 = 0
                i2 = 0
                s = 0

                yIN = yInput(i)

                ' The base plate alone carries the load at the imposed displacement, and this load
                ' starts the upward accumulation.
                Pbot = ReturnPatY(PYplates(0), yIN)

                If nPL > 0 Then
                    For s = 1 To nPL
                        ' i2 advances to the shaft spring at the plate's elevation. The walk stops
                        ' early on a match to three decimals, on the first spring above the plate,
                        ' or at the last shaft spring. Because i2 is never reset, the plates are
                        ' met in order and no shaft spring is counted twice.
                        Do While PYshaft(i2).POS <= PYplates(s).POS
                            If Math.Round(PYplates(s).POS, 3) = Math.Round(PYshaft(i2).POS, 3) Then
                                Exit Do
                            End If
                            i2 = i2 + 1
                            If i2 = nSHAFT Then
                                Exit Do
                            End If
                        Loop

                        ' The shaft segment below plate s takes the accumulated load as its bottom
                        ' load and returns the load and displacement at its top. These become the
                        ' starting values for the plate.
                        Ptop = IterateShaftSprings_P(Pbot, yIN, PYshaft, kShaft, i1, i2, yOUT)
                        Pbot = Ptop
                        yIN = yOUT
                        ' The next segment starts just above the spring that ended this one.
                        i1 = i2 + 1

                        ' Plate s resists at the displacement reached at its elevation, and its
                        ' load adds to what the shaft below delivered.
                        Ptop = ReturnPatY(PYplates(s), yIN)
                        Pbot = Pbot + Ptop
                    Next
                End If

                ' Any shaft springs above the top plate, or the whole shaft when there is a single
                ' plate, are integrated up to the pile head.
                If i1 <= nSHAFT Then
                    i2 = nSHAFT
                    Ptop = IterateShaftSprings_P(Pbot, yIN, PYshaft, kShaft, i1, i2, yOUT)
                    Pbot = Ptop
                    yIN = yOUT
                End If

                'Add in the p/ k free spring
                If kfree > 0 Then
                    Dim Pfree As Double
                    ' The free spring adds shortening under the full head load, so the head moves
                    ' more without any change to the head load.
                    Pfree = DX_Spring(Pbot, kfree)
                    yIN = yIN + Pfree

                End If

                PY.y(i) = yIN
                PY.P(i) = Pbot

            Next


            'Check for mays above....
            If PerformCheckAbovePlates = True Then
                ' iTOP becomes the first shaft spring above the top plate. If no spring lies above
                ' it, iTOP stays 0.
                Dim iTOP As Integer = 0
                For kk As Integer = 0 To nSHAFT
                    If PYshaft(kk).POS > PYplates(nPL).POS Then
                        iTOP = kk
                        Exit For
                    End If
                Next

                ' The check runs only when more than three times nDivsAbove springs lie above the
                ' top plate. For example, with nSHAFT=120, iTOP=20 and nDivsAbove=25, 100 springs
                ' exceed 75, so nPDIV becomes 100/25=4.
                If nSHAFT - iTOP > nDivsAbove * 3 Then
                    Dim nPDIV As Integer = nSHAFT - iTOP
                    ' The division yields a Double that is rounded back into the Integer.
                    nPDIV = nPDIV / nDivsAbove

                    Dim PYa As MOD_HelicalPileResults.PYresponse
                    ReDim PYa.P(nDivsAbove)
                    ReDim PYa.y(nDivsAbove)

                    For kk As Integer = 1 To nDivsAbove
                        yOUT = 0
                        ' Each trial moves i1 down by nPDIV more springs, while the integration
                        ' always runs up to nSHAFT. The mechanism therefore grows from the top.
                        ' With the numbers above, trial 1 spans 116..120 and trial 25 spans
                        ' 20..120.
                        i2 = nSHAFT - (kk - 1) * nPDIV
                        i1 = i2 - nPDIV
                        ' A trial that would reach below the first spring above the top plate ends
                        ' the series, and the arrays are trimmed to the trials already done.
                        If i1 < iTOP Then
                            ReDim Preserve PYa.P(kk - 1)
                            ReDim Preserve PYa.y(kk - 1)
                            Exit For
                        End If

                        Pbot = 0
                        ' Each trial starts from zero bottom load at the first step's
                        ' displacement, so it measures the segment's friction alone.
                        yIN = yInput(1)

                        ' PYa index 0 stays zero as the origin.
                        PYa.P(kk) = IterateShaftSprings_P(Pbot, yIN, PYshaft, kShaft, i1, nSHAFT, yOUT)
                        PYa.y(kk) = yOUT

                    Next

                    'get first divison from top down that is less than base
                    Dim imode As Integer = -1
                    ' The search runs from the deepest trial toward the shortest one. It keeps the
                    ' first trial whose load and displacement are both below the first point of
                    ' the full curve, because such a point can sit ahead of that curve.
                    For kk As Integer = PYa.P.GetUpperBound(0) To 1 Step -1
                        If PYa.P(kk) < PY.P(1) And PYa.y(kk) < PY.y(1) Then
                            imode = kk
                            Exit For
                        End If
                    Next

                    If imode < 1 Then
                    Else
                        ' The retained trial points become the start of the merged curve, and
                        ' every point of the full curve except its origin is appended after them.
                        ReDim Preserve PYa.y(imode)
                        ReDim Preserve PYa.P(imode)

                        For kk As Integer = 1 To PY.P.GetUpperBound(0)
                            imode = imode + 1
                            ReDim Preserve PYa.y(imode)
                            ReDim Preserve PYa.P(imode)
                            PYa.y(imode) = PY.y(kk)
                            PYa.P(imode) = PY.P(kk)

                        Next

                        ' The merged arrays are passed to Array_Copy with PY as the target,
                        ' replacing the plate-based curve.
                        Array_Copy(PYa.P, PY.P, -1)
                        Array_Copy(PYa.y, PY.y, -1)

                    End If

                End If

            End If


        End Sub
        ''' <summary>
        ''' The stepping matches IterateSettlementsDetailedMethod without the check above the top
        ''' plate. Each trial displacement climbs from the base plate through the shaft springs and
        ''' upper plates to the head, plus free-spring shortening.
        ''' </summary>
        Public Sub IterateSettlementsDetailedMethod_TENSION(ByRef PY As MOD_HelicalPileResults.PYresponse,
                                                        ByRef PYplates() As MOD_HelicalPileResults.PYresponse,
                                                        ByRef PYshaft() As MOD_HelicalPileResults.PYresponse,
                                                        ByRef kShaft() As Double,
                                                        ByRef kfree As Double,
                                                        ByRef yInput() As Double
                                                        )

            Dim nMID As Integer = yInput.GetUpperBound(0)
            Dim nPL As Integer = PYplates.GetUpperBound(0)
            ResizePYresponse(PY, nMID)
            Dim nSHAFT As Integer = PYshaft.GetUpperBound(0)

            PY.y(0) = 0
            PY.P(0) = 0

            For i As Integer = 1 To nMID

                Dim yIN As Double
                Dim yOUT As Double
                Dim Pbot As Double
                Dim Ptop As Double

                Dim i1 As Integer
                Dim i2 As Integer

                Dim s As Integer

                i1 = 0
                i2 = 0
                s = 0

                yIN = yInput(i)

                Pbot = ReturnPatY(PYplates(0), yIN)

                If nPL > 0 Then
                    For s = 1 To nPL
                        Do While PYshaft(i2).POS <= PYplates(s).POS
                            If Math.Round(PYplates(s).POS, 3) = Math.Round(PYshaft(i2).POS, 3) Then
                                Exit Do
                            End If
                            i2 = i2 + 1
                            If i2 = nSHAFT Then
                                Exit Do
                            End If
                        Loop

                        Ptop = IterateShaftSprings_P(Pbot, yIN, PYshaft, kShaft, i1, i2, yOUT)
                        Pbot = Ptop
                        yIN = yOUT
                        i1 = i2 + 1

                        Ptop = ReturnPatY(PYplates(s), yIN)
                        Pbot = Pbot + Ptop
                    Next
                End If

                If i1 <= nSHAFT Then
                    i2 = nSHAFT
                    Ptop = IterateShaftSprings_P(Pbot, yIN, PYshaft, kShaft, i1, i2, yOUT)
                    Pbot = Ptop
                    yIN = yOUT
                End If

                'Add in the p/ k free spring
                If kfree > 0 Then
                    Dim Pfree As Double
                    Pfree = DX_Spring(Pbot, kfree)
                    yIN = yIN + Pfree

                End If

                PY.y(i) = yIN
                PY.P(i) = Pbot

            Next


        End Sub


        ''' <summary>
        ''' Integrates springs i1..i2 upward. For each spring, the shaft shortening from DX_Spring
        ''' under the load carried so far is added first, then the friction at the resulting
        ''' displacement is added. The load seen by each spring therefore includes all friction
        ''' below it. Springs whose kShaft is not positive add no shortening, and springs whose
        ''' curve has a non-positive second y add no friction. Pbot and yBot are read only; the head
        ''' displacement comes back through yTop.
        ''' </summary>
        Public Function IterateShaftSprings_P(ByRef Pbot As Double, ByRef yBot As Double, ByRef PYshaft() As MOD_HelicalPileResults.PYresponse, ByRef kShaft() As Double, ByRef i1 As Integer, ByRef i2 As Integer, ByRef yTop As Double) As Double

            Dim ptop As Double = Pbot
            Dim Pshaft As Double
            Dim Pk As Double

            Dim yCurrent As Double = yBot
            Dim Yspring(i2) As Double

            For i As Integer = i1 To i2

                ' The shortening uses the load from below, before this spring's own friction is
                ' added.
                If kShaft(i) > 0 Then
                    Pk = DX_Spring(ptop, kShaft(i))
                    Yspring(i) = Pk
                    yCurrent = yCurrent + Pk
                End If

                ' A curve whose second displacement is zero or negative is treated as carrying no
                ' friction.
                If PYshaft(i).y(1) > 0 Then

                    Pshaft = ReturnPatY(PYshaft(i), yCurrent)
                    ptop = ptop + Pshaft

                End If

            Next


            yTop = yCurrent
            Return ptop
        End Function


        ''' <summary>
        ''' Averages E over all soil points of stress line MyN, and also G=E/(2(1+v)) per point,
        ''' returned through Gave. For example, E=10000 with v=0.3 gives G≈3846. With no stress
        ''' points, Gave is set to 0 and the Double result is 0.
        ''' </summary>
        Public Function ReturnAverageE(ByRef MyN As Integer, ByRef Gave As Double, ByRef IsForSideB As Boolean, ByRef HRES As MOD_HelicalPileResults.HelicalPileResults) As Double

            If HRES.StressPoints Is Nothing Then
                Gave = 0
                Return Nothing
            End If

            Dim iB As Integer = HRES.StressPoints(MyN).SL.GetUpperBound(0)
            Dim myE() As Double
            Dim Etot As Double
            Dim myG() As Double
            Dim Gtot As Double

            ReDim myE(iB)
            ReDim myG(iB)
            For k As Integer = 0 To iB

                myE(k) = SoilModel_ReturnE(HRES.StressPoints(MyN).SL(k), HRES.StressPoints(MyN).SVeff(k), IsForSideB)
                myG(k) = myE(k) / (2 * (1 + HRES.StressPoints(MyN).SL(k).v))

                Etot = Etot + myE(k)
                Gtot = Gtot + myG(k)
            Next

            ' A plain arithmetic mean over the iB+1 points, with no weighting by depth or
            ' thickness.
            Dim Eave As Double = Etot / (1 + iB)
            Gave = Gtot / (1 + iB)

            Return Eave
        End Function
        ''' <summary>
        ''' Settlement of a rigid circular footing: π/4·q/E·D·(1−v²)·0.85. For example, q=200,
        ''' E=20000, D=1 and v=0.3 give about 0.00608. A zero modulus returns 0 instead of dividing.
        ''' </summary>
        Public Function CircularFooting_Settlement(ByRef qA As Double, ByRef Eb As Double, ByRef Dbase As Double, ByRef v As Double)
            Dim OneMinusV2 As Double = 0.85
            Dim Cirr_Fact As Double
            If Not Eb = 0 Then
                Cirr_Fact = PI / 4 * (qA / Eb) * Dbase * (1 - (v ^ 2)) * OneMinusV2
            Else
                Cirr_Fact = 0
            End If


            Return Cirr_Fact
        End Function
        ''' <summary>
        ''' Strain = qf/(2·E50)·(Δσ/(qf−Δσ))^exp, with qf=qa/rF. When Δσ is half of qf the ratio is
        ''' 1, giving the 50% strain qf/(2E50). For example, qa=100, rF=1, E50=5000 and Δσ=50 give
        ''' 0.01. Strain grows without limit as Δσ approaches qf.
        ''' </summary>
        Public Function ExponentialModel_Strain(ByRef E50 As Double, ByRef rF As Double, ByRef s1 As Double, ByRef s3 As Double, ByRef qa As Double, ByRef exp As Double) As Double


            'g passed in qa... increases untill e/eMax = 0.5
            Dim fstrain As Double = qa / rF / (2.0# * E50) * ((s1 - s3) / (qa / rF - (s1 - s3))) ^ exp


            Return fstrain


        End Function


        ''' <summary>
        ''' Secant-style modulus from the stress left below qa divided by the strain. A non-positive
        ''' strain returns 0.
        ''' </summary>
        Public Function ExponentialModel_EquivalentE(ByRef qa As Double, ByRef s1 As Double, ByRef s3 As Double, ByRef e1 As Double) As Double


            Dim EqE As Double
            If e1 > 0 Then
                EqE = ((qa - (s1 - s3))) / e1
            End If


            Return EqE

        End Function
        ''' <summary>
        ''' Spring displacement = ln(RATj)·τ/(2G)·Ds·(load ratio)^MyEXP. Compression (type 0) uses τ
        ''' from the ultimate load Us over PER·DL and the ratio Ps/Us. For example, Us=100,
        ''' PER=DL=1, G=5000, ln(RATj)=3, Ds=0.5, Ps=50 and MyEXP=1 give 0.0075. Every other type
        ''' uses τ from the current load Ps and the ratio Ps/(Us−Ps).
        ''' </summary>
        Public Function VerticalSoilSpringSettlement(ByRef PER As Double, ByRef Ps As Double, ByRef Ds As Double, ByRef Us As Double, ByRef G As Double, ByRef DL As Double, ByRef MyI As ProjectInformation, ByRef RATj As Double, ByRef MyEXP As Double, ByRef SpringType As Integer) As Double
            Dim yP As Double
            Dim lnRAT As Double = Math.Log(RATj)

            If SpringType = 0 Then 'compression
                Dim tp As Double = Us / (PER * DL)
                Dim g_gp As Double = lnRAT * (tp / (2 * G))

                yP = g_gp * Ds * (Ps / Us) ^ MyEXP

            ElseIf SpringType = 2 Then 'tension

                Dim tp As Double = Ps / (PER * DL)
                Dim g_gp As Double = lnRAT * (tp / (2 * G))

                yP = g_gp * Ds * (Ps / (Us - Ps)) ^ MyEXP
            Else
                Dim tp As Double = Ps / (PER * DL)
                Dim g_gp As Double = lnRAT * (tp / (2 * G))

                yP = g_gp * Ds * (Ps / (Us - Ps)) ^ MyEXP

            End If


            Return yP
        End Function

        'Detailed Method                **************************************************************

        Private Sub ResizePYresponse(ByRef PY As MOD_HelicalPileResults.PYresponse, ByRef n As Integer)
            ' Both arrays run from 0 to n and are cleared to zero.
            ReDim PY.y(n)
            ReDim PY.P(n)
        End Sub
        ''' <summary>
        ''' Sets only the load ordinates of a curve with nDIV+13 points. Index 0 is zero. Indices
        ''' 1..9 are small fractions of the first regular step, giving fine resolution near the
        ''' origin. Indices 10..nDIV+9 are equal steps Pult·k/(nDIV+1). Then come the midpoint to
        ''' Pult, PmaxPercent·Pult, and Pult itself. For example, nDIV=9 and Pult=100 give 10..90,
        ''' then 95, 99 (with 0.99) and 100. y stays zero here.
        ''' </summary>
        Private Sub PassPtoPYresponse(ByRef PY As MOD_HelicalPileResults.PYresponse, ByRef myPult As Double, ByRef nDIV As Integer, ByRef PmaxPercent As Double, ByRef OptConsiderOCR As Boolean, ByRef PPastMax As Double)
            Dim nAbove As Integer = 10

            ResizePYresponse(PY, nDIV + nAbove + 2)

            For kk As Integer = nAbove To nDIV + nAbove - 1
                PY.P(kk) = myPult * (kk - nAbove + 1) / (nDIV + 1)
            Next

            ' These ratios shrink toward the origin, so the points stay in ascending order below
            ' P(10).
            PY.P(1) = PY.P(nAbove) / 100000000.0#
            PY.P(2) = PY.P(nAbove) / 10000000.0#
            PY.P(3) = PY.P(nAbove) / 1000000.0#
            PY.P(4) = PY.P(nAbove) / 500000
            PY.P(5) = PY.P(nAbove) / 1000.0#
            PY.P(6) = PY.P(nAbove) / 100.0#
            PY.P(7) = PY.P(nAbove) / 50.0
            PY.P(8) = PY.P(nAbove) / 10.0#
            PY.P(9) = PY.P(nAbove) / 4.0#

            PY.P(nDIV + nAbove) = 0.5 * (myPult + PY.P(nDIV + nAbove - 1))

            ' PmaxPercent must place this point above the midpoint value for the loads to keep
            ' rising.
            PY.P(nDIV + nAbove + 1) = PmaxPercent * myPult
            PY.P(nDIV + nAbove + 2) = myPult


            'Check if have OCR... past max
            If OptConsiderOCR = True Then
                ' The extra load is inserted into the sequence. When the call returns an index of
                ' zero or more, y is reallocated to P's new length, which clears it.
                Dim imode As Integer = Array_InsertSequenceValue(PY.P, PPastMax)
                If imode < 0 Then
                Else
                    ReDim PY.y(PY.P.GetUpperBound(0))
                End If
            End If

        End Sub
        ''' <summary>
        ''' Turns a curve into a peak-and-soften shape. The curve is scaled so its load at
        ''' yPeak=ePeak·Rshear equals myPult and truncated at the peak. Then nDIVs points fall along
        ''' a half-cosine to the residual load myPult·(1−ResidualRedRat), followed by a plateau out
        ''' to the original last displacement. If the peak cannot be interpolated or its load is not
        ''' positive, the curve is left unchanged.
        ''' </summary>
        Private Sub AdjustPYresponseSoftening(ByRef PY As MOD_HelicalPileResults.PYresponse, ByRef myPult As Double, ByRef ResidualRedRat As Double, ByRef ePeak As Double, ByRef eFinal As Double, ByRef Rshear As Double, ByRef nDIVs As Integer)

            Dim PPeak As Double
            Dim yPeak As Double = ePeak * Rshear
            Dim iSearch As Integer = 0
            If Not Find_VALatX(PY.y, PY.P, yPeak, PPeak, iSearch) Then
                Exit Sub
            End If

            If PPeak <= 0 Then
                Exit Sub
            End If

            Dim iSTART As Integer = Find_StartPointInX(PY.y, yPeak)
            ' Ladj is the ratio that brings the load at yPeak up to myPult, and MultiplyPY applies
            ' it to the curve.
            Dim Ladj As Double = myPult / PPeak
            MultiplyPY(PY, Ladj)


            Dim ymax As Double = PY.y(PY.y.GetUpperBound(0))

            Dim iSTART_Softening As Integer = iSTART
            ' An exact hit keeps the matched index as the peak point. Otherwise the peak goes into
            ' the next slot.
            If PY.y(iSTART) = yPeak Then
                iSTART_Softening = iSTART
            Else
                iSTART_Softening = iSTART + 1
            End If
            ReDim Preserve PY.P(iSTART_Softening)
            ReDim Preserve PY.y(iSTART_Softening)

            PY.P(iSTART_Softening) = myPult
            PY.y(iSTART_Softening) = yPeak
            Dim ymin As Double = eFinal * Rshear
            Dim expREL As Double = 1
            Dim iEND As Integer = iSTART_Softening + nDIVs

            ReDim Preserve PY.P(iEND + 1)
            ReDim Preserve PY.y(iEND + 1)

            Dim iii As Integer
            Dim theta As Double
            Dim Rat As Double
            Dim Cos_Theta As Double

            ' Worked example: with nDIVs=4, ResidualRedRat=0.4 and myPult=100, i=2 gives
            ' cos(π/2)=0, so P=80, and i=4 gives P=60. Displacement moves by Rat^(1+Rat), which is
            ' about 0.354 of the way from yPeak to ymin at i=2.
            For i As Integer = 1 To nDIVs
                iii = iSTART + i
                theta = PI * i / nDIVs
                Rat = i / nDIVs
                Cos_Theta = Cos(theta)
                PY.y(iii) = yPeak + (ymin - yPeak) * (Rat) ^ (expREL + Rat)
                PY.P(iii) = myPult * (1 - (0.5 * ResidualRedRat) + (0.5 * ResidualRedRat * Cos_Theta))
            Next

            'Post stall Branch:
            PY.y(iEND) = 0.5 * (ymin + ymax)
            ' The post-peak plateau keeps the load of the point before iEND at the midpoint of
            ' ymin and ymax.
            PY.P(iEND) = PY.P(iEND - 1)

            'make S curve down:
            PY.y(iEND + 1) = ymax
            ' The last point carries the same load out to the displacement the curve reached
            ' before it was cut.
            PY.P(iEND + 1) = PY.P(iEND - 1)

        End Sub


        ''' <summary>
        ''' Interpolates load at displacement y on the curve. Beyond the last displacement, the last
        ''' load is held as a plateau.
        ''' </summary>
        Private Function ReturnPatY(ByRef PY As MOD_HelicalPileResults.PYresponse, ByRef y As Double) As Double

            Dim p As Double
            Dim ymax As Double = PY.y(PY.y.GetUpperBound(0))

            If y <= ymax Then
                Dim iSearch As Integer = 0
                Find_VALatX(PY.y, PY.P, y, p, iSearch)
            Else
                p = PY.P(PY.P.GetUpperBound(0))
            End If


            Return p

        End Function
        ''' <summary>
        ''' The inverse of ReturnPatY: interpolates displacement at load p, and returns the last
        ''' displacement when p exceeds the last load.
        ''' </summary>
        Private Function ReturnYatP(ByRef PY As MOD_HelicalPileResults.PYresponse, ByRef p As Double) As Double

            Dim y As Double
            Dim pmax As Double = PY.P(PY.P.GetUpperBound(0))

            If p <= pmax Then
                Dim iSearch As Integer = 0
                Find_VALatX(PY.P, PY.y, p, y, iSearch)
            Else
                y = PY.y(PY.P.GetUpperBound(0))
            End If


            Return y

        End Function

        ''' <summary>
        ''' Trapezoidal friction over one segment: 0.5·DL·PER·(tf1+tf2). For example, DL=0.5,
        ''' PER=0.3 and tf of 20 and 40 give 4.5. DL is returned as the straight X–Z distance
        ''' between the two points.
        ''' </summary>
        Private Function IntegrateStressPointsShaftFriction(ByRef STRP As MOD_HelicalPileResults.StressPoint, ByRef i1 As Integer, ByRef i2 As Integer, ByRef PER As Double, ByRef DL As Double) As Double

            Dim A As Double
            DL = Math.Sqrt((STRP.X(i1) - STRP.X(i2)) ^ 2 + (STRP.Z(i1) - STRP.Z(i2)) ^ 2)
            A = 1 / 2 * DL * PER * (STRP.tf_shaft(i1) + STRP.tf_shaft(i2))

            Return A

        End Function
        ''' <summary>
        ''' The perimeter comes from the mean cylinder diameter, π·(D1+D2)/2, converted by ConvDX.
        ''' </summary>
        Private Function IntegrateStressPointsCylinderFriction(ByRef STRP As MOD_HelicalPileResults.StressPoint, ByRef i1 As Integer, ByRef i2 As Integer, ByRef DL As Double, ByRef MyI As ProjectInformation) As Double

            Dim A As Double

            DL = Math.Sqrt((STRP.X(i1) - STRP.X(i2)) ^ 2 + (STRP.Z(i1) - STRP.Z(i2)) ^ 2)

            'check for taper
            Dim MyPER As Double = (PI / 2) * (STRP.D_Cylinder(i1) + STRP.D_Cylinder(i2)) * MyI.ConvDX
            ' For a tapered cylinder, the half-difference in diameter over the length gives the
            ' taper angle, and the friction is reduced by its cosine.
            Dim CylAngle As Double = Math.Atan((STRP.D_Cylinder(i1) - STRP.D_Cylinder(i2)) * MyI.ConvDX * 0.5 / DL)

            A = 1 / 2 * DL * MyPER * (STRP.tf_cylinder(i1) + STRP.tf_cylinder(i2)) * Cos(CylAngle)

            Return A

        End Function

#Disable Warning IDE1006 ' Naming Styles
        ''' <summary>
        ''' Builds the friction spring for stress points i1..i2 of a non-helical section. The
        ''' perimeter at each end comes from whichever HP.Li segment contains the distance from
        ''' stress point 0. If no segment matches, the earlier myIndex is kept. Friction over the
        ''' averaged perimeter gives the ultimate load A. A nonzero A yields a curve from
        ''' PassPtoPYresponse and SetPYresponse_ShaftFriction; a zero A yields a zero spring. With
        ''' OptCreateReverse the one-sided curve is mirrored into a symmetric tension–compression
        ''' curve.
        ''' </summary>
        Public Sub SetPYshaftSpringNH(ByRef MyN As Integer, ByRef i1 As Integer, ByRef i2 As Integer, ByRef H As MOD_Helical.Helical_Anchor, ByRef DS1 As DesignSection, ByRef nDIV As Integer, ByRef PYshaft As MOD_HelicalPileResults.PYresponse, ByRef OptCreateReverse As Boolean, ByRef OptIsCylinder As Boolean, ByRef yDIRmult As Integer, ByRef HP As MOD_PILE_DEEPFND.Helical_Pile, ByRef HA As MOD_HelicalPileAnalysisSettings.Helical_Analysis_Settings, ByRef HRES As MOD_HelicalPileResults.HelicalPileResults, ByRef NonHelicalSections As List(Of Object))

            Dim A As Double
            Dim PER As Double
            Dim PER2 As Double
            Dim DL As Double

            Dim E_shaft_EXP As Double = HA.Settlement_Shaft_EXP
            Dim E_shaft_RM As Double = HA.Settlement_Shaft_RM

            Dim TypeofPYshaft As Integer = 3

            Dim myIndex As Integer
            Dim X As Object

            ' This is the distance along the stress line from its first point to point i1, in X–Z.
            X = Sqrt((HRES.StressPoints(MyN).X(i1) - HRES.StressPoints(MyN).X(0)) ^ 2 +
                             (HRES.StressPoints(MyN).Z(i1) - HRES.StressPoints(MyN).Z(0)) ^ 2)

            For kkk As Integer = 1 To HP.Li.Count
                If HP.Li(kkk - 1).isWithIn(X) Then
                    myIndex = kkk - 1
                    Exit For
                End If
            Next
            PER = NonHelicalSections(HP.Li(myIndex).NonHelicalIndex).getPerimeter * DS1.ProjectInfo.ConvDX


            X = Sqrt((HRES.StressPoints(MyN).X(i2) - HRES.StressPoints(MyN).X(0)) ^ 2 +
                             (HRES.StressPoints(MyN).Z(i2) - HRES.StressPoints(MyN).Z(0)) ^ 2)

            For kkk As Integer = 1 To HP.Li.Count
                If HP.Li(kkk - 1).isWithIn(X) Then
                    myIndex = kkk - 1
                    Exit For
                End If
            Next


            PER2 = NonHelicalSections(HP.Li(myIndex).NonHelicalIndex).getPerimeter * DS1.ProjectInfo.ConvDX


            Dim PERaverage As Double = (PER + PER2) / 2
            A = IntegrateStressPointsShaftFriction(HRES.StressPoints(MyN), i1, i2, PERaverage, DL)


            If OptCreateReverse = False Then
                If Not A = 0 Then
                    ' The ultimate load A sets the load ordinates before
                    ' SetPYresponse_ShaftFriction computes the displacements.
                    PassPtoPYresponse(PYshaft, A, nDIV, 0.99, False, 0.0#)

                    ' Soil stiffness at the upper point i2 is turned into a shear modulus with
                    ' G=E/(2(1+v)).
                    Dim E As Double = SoilModel_ReturnE(HRES.StressPoints(MyN).SL(i2), HRES.StressPoints(MyN).SVeff(i2), True)
                    Dim Gshear As Double = E / (2 * (1 + HRES.StressPoints(MyN).SL(i2).v))
                    Dim laH As Double = PER2 / DS1.ProjectInfo.ConvDX

                    ' This call passes a fixed 1e-8 where the reverse branch and SetPYshaftSpring
                    ' pass the first plate's diameter.
                    SetPYresponse_ShaftFriction(PYshaft, Gshear, PERaverage, laH, TypeofPYshaft, A, DL, DS1.ProjectInfo, 0.00000001, E_shaft_EXP, E_shaft_RM, HRES.StressPoints(MyN).SL(i2).Model, HRES.StressPoints(MyN).SL(i2).UseStrainSoftening, HRES.StressPoints(MyN).SL(i2), laH)

                Else
                    SetPYresponzeZeroSpring(PYshaft, PERaverage)
                End If
                If Not yDIRmult = 1 Then
                    'This routine may move the splines down or up depending on yDIRmult
                    MultiplyPY(PYshaft, yDIRmult, yDIRmult)
                End If
            Else
                Dim PYshaft_REV As MOD_HelicalPileResults.PYresponse

                If Not A = 0 Then
                    PassPtoPYresponse(PYshaft_REV, A, nDIV, 0.99, False, 0.0#)

                    Dim E As Double = SoilModel_ReturnE(HRES.StressPoints(MyN).SL(i2), HRES.StressPoints(MyN).SVeff(i2), True)
                    Dim Gshear As Double = E / (2 * (1 + HRES.StressPoints(MyN).SL(i2).v))
                    Dim laH As Double = PER2 / DS1.ProjectInfo.ConvDX

                    SetPYresponse_ShaftFriction(PYshaft_REV, Gshear, PERaverage, laH, TypeofPYshaft, A, DL, DS1.ProjectInfo, HP.MyPlates(0).D, E_shaft_EXP, E_shaft_RM, HRES.StressPoints(0).SL(i2).Model, HRES.StressPoints(MyN).SL(i2).UseStrainSoftening, HRES.StressPoints(MyN).SL(i2), laH)

                Else
                    SetPYresponzeZeroSpring(PYshaft_REV, PERaverage)
                End If
                ' Mirroring gives 2·ni+1 points, with the origin in the middle. For example, ni=3
                ' gives −P3, −P2, −P1, P0, P1, P2, P3. yDIRmult is not applied in this branch.
                Dim ni As Integer = PYshaft_REV.P.GetUpperBound(0)
                Dim ns As Integer = 2 * ni
                Dim iii As Integer = -1

                ReDim PYshaft.P(ns)
                ReDim PYshaft.y(ns)

                'fill negative
                For kk As Integer = ni To 1 Step -1
                    iii += 1
                    ' Walking kk downward keeps the negative half in ascending order from the most
                    ' negative point.
                    PYshaft.P(iii) = -PYshaft_REV.P(kk)
                    PYshaft.y(iii) = -PYshaft_REV.y(kk)
                Next

                'fill positive
                For kk As Integer = 0 To ni
                    iii += 1
                    PYshaft.P(iii) = PYshaft_REV.P(kk)
                    PYshaft.y(iii) = PYshaft_REV.y(kk)
                Next

            End If

        End Sub
        ''' <summary>
        ''' Same flow as SetPYshaftSpringNH, except that the end perimeters come from
        ''' Return_ShaftGroutPerimeterAtPoint. With OptIsCylinder, A comes from the tapered-cylinder
        ''' integral, and the perimeter passed on is π times the diameter at i2. E here uses the
        ''' layer at i2 but the effective stress at i1.
        ''' </summary>
        Public Sub SetPYshaftSpring(ByRef MyN As Integer, ByRef i1 As Integer, ByRef i2 As Integer, ByRef H As MOD_Helical.Helical_Anchor, ByRef DS1 As DesignSection, ByRef nDIV As Integer, ByRef PYshaft As MOD_HelicalPileResults.PYresponse, ByRef OptCreateReverse As Boolean, ByRef OptIsCylinder As Boolean, ByRef yDIRmult As Integer, ByRef HP As MOD_PILE_DEEPFND.Helical_Pile, ByRef HA As MOD_HelicalPileAnalysisSettings.Helical_Analysis_Settings, ByRef HRES As MOD_HelicalPileResults.HelicalPileResults)

            Dim A As Double
            Dim PER As Double
            Dim PER2 As Double
            Dim DL As Double

            Dim E_shaft_EXP As Double = HA.Settlement_Shaft_EXP
            Dim E_shaft_RM As Double = HA.Settlement_Shaft_RM

            Dim TypeofPYshaft As Integer = 3

            PER = Return_ShaftGroutPerimeterAtPoint(HRES.StressPoints(MyN), i1, H, DS1, HP)
            PER2 = Return_ShaftGroutPerimeterAtPoint(HRES.StressPoints(MyN), i2, H, DS1, HP)

            Dim PERaverage As Double = (PER + PER2) / 2
            If OptIsCylinder Then
                A = IntegrateStressPointsCylinderFriction(HRES.StressPoints(MyN), i1, i2, DL, DS1.ProjectInfo)
                PERaverage = PI * HRES.StressPoints(MyN).D_Cylinder(i2) * DS1.ProjectInfo.ConvDX
            Else
                A = IntegrateStressPointsShaftFriction(HRES.StressPoints(MyN), i1, i2, PERaverage, DL)
            End If


            If OptCreateReverse = False Then
                If Not A = 0 Then
                    PassPtoPYresponse(PYshaft, A, nDIV, 0.99, False, 0.0#)

                    ' The modulus uses the layer at i2 with the effective vertical stress at i1,
                    ' unlike the non-helical routine, which uses i2 for both.
                    Dim E As Double = SoilModel_ReturnE(HRES.StressPoints(MyN).SL(i2), HRES.StressPoints(MyN).SVeff(i1), True)
                    Dim Gshear As Double = E / (2 * (1 + HRES.StressPoints(MyN).SL(i2).v))
                    Dim laH As Double = PER2 / DS1.ProjectInfo.ConvDX

                    SetPYresponse_ShaftFriction(PYshaft, Gshear, PERaverage, laH, TypeofPYshaft, A, DL, DS1.ProjectInfo, HP.MyPlates(0).D, E_shaft_EXP, E_shaft_RM, HRES.StressPoints(0).SL(i2).Model, HRES.StressPoints(MyN).SL(i2).UseStrainSoftening, HRES.StressPoints(MyN).SL(i2), laH)

                Else
                    SetPYresponzeZeroSpring(PYshaft, PERaverage)
                End If
                If Not yDIRmult = 1 Then
                    'This routine may move the splines down or up depending on yDIRmult
                    MultiplyPY(PYshaft, yDIRmult, yDIRmult)
                End If
            Else
                Dim PYshaft_REV As MOD_HelicalPileResults.PYresponse

                If Not A = 0 Then
                    PassPtoPYresponse(PYshaft_REV, A, nDIV, 0.99, False, 0.0#)

                    Dim E As Double = SoilModel_ReturnE(HRES.StressPoints(MyN).SL(i2), HRES.StressPoints(MyN).SVeff(i1), True)
                    Dim Gshear As Double = E / (2 * (1 + HRES.StressPoints(MyN).SL(i2).v))
                    Dim laH As Double = PER2 / DS1.ProjectInfo.ConvDX

                    SetPYresponse_ShaftFriction(PYshaft_REV, Gshear, PERaverage, laH, TypeofPYshaft, A, DL, DS1.ProjectInfo, HP.MyPlates(0).D, E_shaft_EXP, E_shaft_RM, HRES.StressPoints(0).SL(i2).Model, HRES.StressPoints(MyN).SL(i2).UseStrainSoftening, HRES.StressPoints(MyN).SL(i2), laH)

                Else
                    SetPYresponzeZeroSpring(PYshaft_REV, PERaverage)
                End If
                Dim ni As Integer = PYshaft_REV.P.GetUpperBound(0)
                Dim ns As Integer = 2 * ni
                Dim iii As Integer = -1

                ReDim PYshaft.P(ns)
                ReDim PYshaft.y(ns)

                'fill negative
                For kk As Integer = ni To 1 Step -1
                    iii += 1
                    PYshaft.P(iii) = -PYshaft_REV.P(kk)
                    PYshaft.y(iii) = -PYshaft_REV.y(kk)
                Next

                'fill positive
                For kk As Integer = 0 To ni
                    iii += 1
                    PYshaft.P(iii) = PYshaft_REV.P(kk)
                    PYshaft.y(iii) = PYshaft_REV.y(kk)
                Next

            End If

        End Sub

#Enable Warning IDE1006 ' Naming Styles

    End Class
End Module
End Namespace
