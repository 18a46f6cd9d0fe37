' Searches for the failure surface that gives the largest horizontal thrust for one stage of a
' design section. It either evaluates a user-defined surface directly or runs a multi-phase
' automatic search. The automatic search first picks a starting line from a set of trial custom
' and wedge surfaces between the left and right bound ranges in SL. It then sweeps pairs of
' left/right endpoints, and finally moves the line's nodes one at a time, keeping moves that raise
' the force and undoing the rest. The best state is copied into SF, and the result is written to
' FX, with the seismic share split into FX_EQ and FXnoEQ when OptUseEQK is set.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math

Namespace DEEPEX2014
Partial Module MOD_SlopeActivePassive

    Partial Public Class CriticalFailureSearch
        Inherits SlidingSurface
        ''' <summary>
        ''' SL supplies the bounds, step settings and tolerances for the search. The sign of DR_Side
        ''' picks the tension-crack flag and which end of the line the node sweep is anchored at.
        ''' The results are left in FX, FXcalc, FXnoEQ, FX_EQ and SF. If trial-surface generation
        ''' fails, the method returns early with Calc_Message set and without setting FX or
        ''' ThrustIsCalculated.
        ''' </summary>
        Public Sub AnalyzeActiveSurfaceAutoIterationFull(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef tempUserCode As General_SoilCode, ByRef DR_Side As Integer, ByRef MyB As Boring, ByRef MySoils As List(Of Soil),
                                                               ByRef Windex As Integer, ByRef SF As SlidingSurface, ByRef TXT_Up As Windows.Forms.TextBox,
                                                               ByRef UserSoilCase1 As Integer, ByRef UseCustomLineMode As Boolean, ByRef Xground() As Double, ByRef Zground() As Double, ByRef UseSlopeCodeB As Boolean, ByRef y3Dmin As Double, ByRef y3Dmax As Double,
                                                               ByRef MyFRM As FormMainNew, ByRef OptAllowTensionCrack As Boolean, ByRef OptRefreshForm As Boolean, ByRef OptUseEQK As Boolean, ByRef OptUseCustomSurface As Boolean, ByRef SLL As SurfaceLine, ByRef MyScratch As ScratchWriter, ByRef OptRecordScratch As Boolean,
                                                               ByRef P3 As Project3D_Deep, Optional IncludeSurchargesY As Boolean = False, Optional IncludeSurchargesX As Boolean = False)


            '-------------------------------------------------------------------------------------
            '   This module examines the existing best FXmin search surface and it's critical failure surface 
            '   to see if any incremental variations will increase the horizontal force.
            '-------------------------------------------------------------------------------------
            Dim UseActiveTC, UsePassiveTC As Boolean
            Dim FXfailed, EQKmin As Double
            Dim CanGetTrial, CanCalcActive, CanCalculateActive, useRot, didAnalyzeKA As Boolean
            Dim SLmin As SlopePoint
            Dim DidCalculateFOStrench, Do3 As Boolean
            Dim Seg1 As Integer
            Dim DXii, DZZi, ratiochk As Double
            Dim MyPTnew As Dpoint

            ' Labels the kind of search that produced this surface.
            TypeDescribe = "Automatic-MonteCarlo search"
            Dim CanRound As Boolean = True
            Dim P As Double = 0.0#

            ' A positive DR_Side turns on the active tension-crack flag and zero or negative turns
            ' on the passive one. UseActiveTC goes to every force evaluation, and both flags go to
            ' AUTO_MovePoints.
            If DR_Side > 0 Then
                UseActiveTC = True
            Else
                UsePassiveTC = True
            End If

            ' Every force evaluation below gets this factor. For example, RC_Side = 0.25 gives
            ' Efactor = 0.75.
            Dim Efactor As Double = 1 - RC_Side
            Dim PassFx As Boolean = True

            ' Counts accepted progress messages. Once more than MaxRefreshTrialLine (10) have been
            ' written, the text box is emptied and the count restarts, so at most eleven lines
            ' pile up between clears.
            Dim RefreshTrialLine As Integer = 0
            Dim MaxRefreshTrialLine As Integer = 10
            Dim FXcalc As Double = 0.0
            Dim ActiveFx As Double = 0.0
            Dim FXmin As Double
            Dim k1, LIM, k2, nPs, nP As Integer
            Dim dstr As String
            Dim xleft1, Xright1, Ybot, Ytop, X1 As Double
            Dim myLineTmp As SurfaceLine = New SurfaceLine
            ' Large starting values so that any real force computed later replaces them.
            Dim FXinit As Double = 10 ^ 6
            Dim FXminAuto As Double = 10 ^ 6
            Dim DXL, DZZ As Double
            ' Both areas are passed by reference to ExamineSlidingSurfaceToExistingAutoActive
            ' during the endpoint sweeps.
            Dim AC As Double = SL.A_act 'active area 
            Dim AP As Double = SL.A_pas 'Passive area  

            Me.DR_Side = DR_Side
            k2 = 0
            nPs = 0
            nP = SL.nR

            ' Builds a box from SL's origin and extents. For example, Xc = 5 and DXX = 20 give a
            ' box from 5 to 25.
            xleft1 = SL.Xc
            Xright1 = xleft1 + SL.DXX
            Ybot = SL.Yc
            Ytop = Ybot + SL.DZZ

            ' Cell sizes of that box. DXX = 20 with nX = 10 gives DXL = 2. A zero count makes the
            ' Double division give Infinity or NaN rather than throwing.
            DXL = (Xright1 - xleft1) / SL.nX
            DZZ = (Ytop - Ybot) / SL.nY

            k2 = 0
            nPs = 0

            Dim PT1, PT2 As Dpoint
            PT1 = New Dpoint
            PT2 = New Dpoint
            Dim PC As Dpoint
            PC = New Dpoint
            ' Copies the base-line endpoints so that PT1 is always the left one. If BL_PT2 lies
            ' left of BL_PT1, the two are swapped.
            PT1.X = SL.BL_PT1.X
            PT1.Y = SL.BL_PT1.Y
            PT2.X = SL.BL_PT2.X
            PT2.Y = SL.BL_PT2.Y
            If SL.BL_PT2.X < SL.BL_PT1.X Then
                PT2.X = SL.BL_PT1.X
                PT2.Y = SL.BL_PT1.Y
                PT1.X = SL.BL_PT2.X
                PT1.Y = SL.BL_PT2.Y
            End If

            ' Degrees to radians; for example, 30 becomes about 0.5236.
            Dim ROT As Double = SL.Rotation * Math.PI / 180.0#
            ' Clears the stage's calculated flag before searching, so an earlier result is not
            ' taken as current if the search stops early.
            DS.Staging(0).S(MyN).SlopeStabIsCalculated = False
            FXinit = 10 ^ 6

            nP = SL.BL_Ndiv
            nP = Math.Max(nP, 0)
            Dim PL1, PL2 As Dpoint
            PL1 = New Dpoint
            PL2 = New Dpoint
            Dim nPmin As Integer
            Dim i0 As Integer = -1

            FXminAuto = 10 ^ 6
            Dim dx2, dY2 As Double
            dx2 = PT2.X - PT1.X
            dY2 = PT2.Y - PT1.Y
            Dim myline, myline00, MyC2 As SurfaceLine
            myline = New SurfaceLine
            myline00 = New SurfaceLine
            MyC2 = New SurfaceLine
            Dim xLB, xRB As Double
            Dim Ftol As Double
            ' Converts the percent tolerance to a fraction with a floor of 0.001. For example, 5
            ' becomes 0.05, while 0.05 becomes 0.0005 and is raised to 0.001.
            Ftol = SL.ForceTolerance / 100 'Acceptable FX tolerance [max % deviation from tightest FS]
            Ftol = Math.Max(Ftol, 0.001)
            ' The grid loops run k1 = 0 to 8, so each grid pass makes nine trials.
            Dim nTrialSteps As Integer = 8
            Dim AutoXLdiff, AutoXRdiff, FX1min As Double
            Dim FX1RM As Double = 1000
            ' The left bound walks from AUTO_XLmin up to AUTO_XLmax while the right bound walks
            ' from AUTO_XRmax toward AUTO_XRmin. With XL 0..8 and XR 24..40, the steps are +1 and
            ' -2, so k1 = 0 gives (0, 40) and k1 = 8 gives (8, 24).
            AutoXLdiff = (SL.AUTO_XLmax - SL.AUTO_XLmin) / nTrialSteps
            AutoXRdiff = (SL.AUTO_XRmin - SL.AUTO_XRmax) / nTrialSteps

            ' Both branches start the bounds at the midpoints of their ranges; the search loops
            ' below assign their own bounds.
            If DR_Side <= 0 Then
                xLB = 0.5 * (SL.AUTO_XLmin + SL.AUTO_XLmax)
                xRB = 0.5 * (SL.AUTO_XRmin + SL.AUTO_XRmax)
            Else
                xLB = 0.5 * (SL.AUTO_XLmin + SL.AUTO_XLmax)
                xRB = 0.5 * (SL.AUTO_XRmin + SL.AUTO_XRmax)
            End If

            ' With a user-defined surface, SLL is evaluated once and no search runs. A zero slice
            ' width first takes the design section's first slope DX.
            If OptUseCustomSurface Then
                If SL.DX = 0.0 Then
                    SL.DX = DS.SlopeSR(0).DX
                End If
                FXcalc = CustomSurface_HorizontalForce(UseActiveTC, True, P, MyN, DS, tempUserCode, MyB, MySoils, SL, SLmin, EQKmin, Windex, UserSoilCase1,
                                                    Xground, Zground, UseCustomLineMode, SLL, UseSlopeCodeB, y3Dmin, y3Dmax, OptUseEQK, IncludeSurchargesY, IncludeSurchargesX, 0.0, 0.0, 0.0, CanRound, True,
                                                    Is3D, Width3D, UseSVE3DLimit, SVE3Dmax, Efactor, IncludeNailsInRes, P3)
                ' The seismic share is the difference between the force with seismic loading and
                ' the same surface evaluated with the seismic option off.
                If OptUseEQK Then
                    FXnoEQ = CustomSurface_HorizontalForce(UseActiveTC, True, P, MyN, DS, tempUserCode, MyB, MySoils, SL, SLmin, EQKmin, Windex, UserSoilCase1,
                                                    Xground, Zground, UseCustomLineMode, SLL, UseSlopeCodeB, y3Dmin, y3Dmax, False, IncludeSurchargesY, IncludeSurchargesX, 0.0, 0.0, 0.0, CanRound, True,
                                                    Is3D, Width3D, UseSVE3DLimit, SVE3Dmax, Efactor, IncludeNailsInRes, P3)
                    FX_EQ = FXcalc - FXnoEQ
                End If
            Else
                ' FXmin10 starts at -1000, but a trial is kept only when its force is also above
                ' zero. So no positive trial means no starting line.
                Dim FXmin2, FXmin10 As Double
                FXmin2 = -1000
                FXmin10 = FXmin2
                Dim mylineWedge As SurfaceLine
                mylineWedge = New SurfaceLine

                ' Type 0 spaces the nine trial bound pairs evenly, and type 1 spaces them
                ' geometrically. Any other value runs neither, which leaves DidCalculateFOStrench
                ' False and sends the code to the fallback pass.
                Select Case InitialIncrementType
                    Case 0
                        '   INITIAL GRID-TYPE SEARCH
                        For k1 = 0 To nTrialSteps
                            xLB = SL.AUTO_XLmin + AutoXLdiff * k1
                            xRB = SL.AUTO_XRmax + AutoXRdiff * k1
                            ' A single trial that cannot be generated aborts the whole
                            ' calculation, not just that trial.
                            CanGetTrial = GenerateReasonableTrialCustomSurface(MyN, DS, xLB, xRB, myline, SL.AUTO_nP, DR_Side, tempUserCode, MyB, MySoils, SL, OptAllowTensionCrack, P3)
                            If CanGetTrial = False Then
                                dstr = "Stage " & MyN & ": Slip surface K => Automatic failure surface initial surface generation failed. Aborting calculations." & vbCrLf
                                Calc_Message = dstr
                                FXminAuto = FXfailed
                                Update_TXTbox(TXT_Up, dstr)
                                Return
                            End If

                            '   GET INITIAL MINIMUM BY VARYING THE WEDGE        
                            FXmin2 = CustomSurface_HorizontalForce(UseActiveTC, True, P, MyN, DS, tempUserCode, MyB, MySoils, SL, SLmin, EQKmin, Windex, UserSoilCase1, Xground, Zground, UseCustomLineMode, myline, UseSlopeCodeB, y3Dmin, y3Dmax, OptUseEQK, False, False, 0.0, 0.0, 0.0, CanRound, True, Is3D, Width3D, UseSVE3DLimit, SVE3Dmax, Efactor, IncludeNailsInRes, P3)
                            ' NaN forces are ignored. A trial replaces the starting line only when
                            ' its force beats the best so far and is positive.
                            If Not Double.IsNaN(FXmin2) Then
                                If FXmin2 > FXmin10 And FXmin2 > 0.0 Then
                                    ' Keeps this trial custom surface in myline00 as the best
                                    ' starting line.
                                    myline.Copy(myline, myline00)
                                    FXmin10 = FXmin2
                                    DidCalculateFOStrench = True
                                End If
                            End If

                            ' The same bound pair is also tried as a wedge-shaped surface, and the
                            ' wedge can replace the custom trial if its force is higher.
                            If GenerateReasonableTrialSurfaceWedge(MyN, DS, xLB, xRB, mylineWedge, SL.AUTO_nP, DR_Side, tempUserCode, MyB, MySoils, SL, OptAllowTensionCrack, P3) Then
                                FXmin2 = CustomSurface_HorizontalForce(UseActiveTC, True, P, MyN, DS, tempUserCode, MyB, MySoils, SL, SLmin, EQKmin, Windex, UserSoilCase1, Xground, Zground, UseCustomLineMode, mylineWedge, UseSlopeCodeB, y3Dmin, y3Dmax, OptUseEQK, False, False, 0.0, 0.0, 0.0, CanRound, True, Is3D, Width3D, UseSVE3DLimit, SVE3Dmax, Efactor, IncludeNailsInRes, P3)
                                If Not Double.IsNaN(FXmin2) Then
                                    If FXmin2 > FXmin10 And FXmin2 > 0.0 Then
                                        myline.Copy(mylineWedge, myline00)
                                        FXmin10 = FXmin2
                                        DidCalculateFOStrench = True
                                    End If
                                End If
                            End If
                        Next
                    Case 1
                        '   GEOMETRIC INCREMENT TYPE - STEP 0  
                        Dim L0array As List(Of Double) = New List(Of Double)
                        Dim R0array As List(Of Double) = New List(Of Double)
                        Dim XLi, XRj, ExpFact As Double
                        ' Geometric spacing. The first offset is ExpFact times the bound range,
                        ' and each later offset is multiplied by StepIncrement. With XLi = 0.5 and
                        ' StepIncrement = 2, the left bound drops from AUTO_XLmax by 0.5, 1, 2, 4,
                        ' … while the right bound stays at AUTO_XRmax.
                        ExpFact = ExponentialSegmentFactorLength(nTrialSteps, StepIncrement)
                        If DR_Side <= 0 Then
                            XLi = ExpFact * (SL.AUTO_XLmax - SL.AUTO_XLmin)
                            X1 = XLi
                            L0array.Add(SL.AUTO_XLmax)
                            R0array.Add(SL.AUTO_XRmax)
                            For k1 = 1 To nTrialSteps
                                X1 = XLi * StepIncrement ^ (k1 - 1)
                                L0array.Add(L0array(k1 - 1) - X1)
                                R0array.Add(SL.AUTO_XRmax)
                            Next
                        Else
                            ' For DR_Side > 0 the roles swap: the right bound grows from
                            ' AUTO_XRmin by the geometric offsets and the left bound stays at
                            ' AUTO_XLmin.
                            XRj = ExpFact * (SL.AUTO_XRmax - SL.AUTO_XRmin)
                            X1 = XRj
                            L0array.Add(SL.AUTO_XLmin)
                            R0array.Add(SL.AUTO_XRmin)
                            For k1 = 1 To nTrialSteps
                                X1 = XRj * StepIncrement ^ (k1 - 1)
                                R0array.Add(R0array(k1 - 1) + X1)
                                L0array.Add(SL.AUTO_XLmin)
                            Next
                        End If

                        ' Each list holds 1 + nTrialSteps entries, so nine pairs are tried, each
                        ' as a custom and a wedge surface.
                        For k1 = 0 To L0array.Count - 1
                            xLB = L0array(k1)
                            xRB = R0array(k1)
                            CanGetTrial = GenerateReasonableTrialCustomSurface(MyN, DS, xLB, xRB, myline, SL.AUTO_nP, DR_Side, tempUserCode, MyB, MySoils, SL, OptAllowTensionCrack, P3)
                            If CanGetTrial = False Then
                                dstr = "Stage " & MyN & ": Slip surface K => Automatic failure surface initial surface generation failed. Aborting calculations." & vbCrLf
                                Calc_Message = dstr
                                FXminAuto = FXfailed
                                Update_TXTbox(TXT_Up, dstr)
                                Return
                            End If

                            '   GET INITIAL MINIMUM BY VARYING THE WEDGE        
                            FXmin2 = CustomSurface_HorizontalForce(UseActiveTC, True, P, MyN, DS, tempUserCode, MyB, MySoils, SL, SLmin, EQKmin, Windex, UserSoilCase1, Xground, Zground, UseCustomLineMode, myline, UseSlopeCodeB, y3Dmin, y3Dmax, OptUseEQK, False, False, 0.0, 0.0, 0.0, CanRound, True, Is3D, Width3D, UseSVE3DLimit, SVE3Dmax, Efactor, IncludeNailsInRes, P3)
                            If Not Double.IsNaN(FXmin2) Then
                                If FXmin2 > FXmin10 And FXmin2 > 0.0 Then
                                    myline.Copy(myline, myline00)
                                    FXmin10 = FXmin2
                                    DidCalculateFOStrench = True
                                End If
                            End If

                            If GenerateReasonableTrialSurfaceWedge(MyN, DS, xLB, xRB, mylineWedge, SL.AUTO_nP, DR_Side, tempUserCode, MyB, MySoils, SL, OptAllowTensionCrack, P3) Then
                                FXmin2 = CustomSurface_HorizontalForce(UseActiveTC, True, P, MyN, DS, tempUserCode, MyB, MySoils, SL, SLmin, EQKmin, Windex, UserSoilCase1, Xground, Zground, UseCustomLineMode, mylineWedge, UseSlopeCodeB, y3Dmin, y3Dmax, OptUseEQK, False, False, 0.0, 0.0, 0.0, CanRound, True, Is3D, Width3D, UseSVE3DLimit, SVE3Dmax, Efactor, IncludeNailsInRes, P3)
                                If Not Double.IsNaN(FXmin2) Then
                                    If FXmin2 > FXmin10 And FXmin2 > 0.0 Then
                                        myline.Copy(mylineWedge, myline00)
                                        FXmin10 = FXmin2
                                        DidCalculateFOStrench = True
                                    End If
                                End If
                            End If
                        Next
                End Select

                ' Fallback when no trial gave a positive force. It always uses even grid spacing
                ' and keeps the trial with the lowest rotational safety factor below the starting
                ' 1000.
                If Not DidCalculateFOStrench Then
                    '///////////////////////////////////////////////
                    '   REPEAT FIRST PASS - FIXED ORIENTATION WEDGE 
                    '///////////////////////////////////////////////
                    For k1 = 0 To nTrialSteps
                        xLB = SL.AUTO_XLmin + AutoXLdiff * k1
                        xRB = SL.AUTO_XRmax + AutoXRdiff * k1
                        CanGetTrial = GenerateReasonableTrialCustomSurface(MyN, DS, xLB, xRB, myline, SL.AUTO_nP, DR_Side, tempUserCode, MyB, MySoils, SL, OptAllowTensionCrack, P3)
                        If CanGetTrial = False Then
                            dstr = "Stage " & MyN & ": Slip surface K => Automatic failure surface initial surface generation failed. Aborting calculations." & vbCrLf
                            Calc_Message = dstr
                            FXminAuto = FXfailed
                            Update_TXTbox(TXT_Up, dstr)
                            Return
                        End If

                        Try
                            AnalyzeSlopeStabilityCaseSoilOnly(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, SLmin, EQKmin, Windex, UserSoilCase1, Xground, Zground, UseCustomLineMode, myline, UseSlopeCodeB, y3Dmin, y3Dmax, True, False, 0.0, 0.0, 0.0, 0.0, MyScratch, OptRecordScratch, P3)
                        Catch ex As Exception
                            ' A failed stability analysis only disqualifies this trial; the loop
                            ' goes on.
                            FSrotExists = False
                        End Try
                        If FSrotExists Then
                            If Not Double.IsNaN(FSrot) Then
                                If FSrot < FX1RM Then
                                    FX1RM = FSrot
                                    myline.Copy(myline, myline00)
                                    DidCalculateFOStrench = True
                                End If
                            End If
                        End If
                    Next
                Else
                    ' When a positive-force trial was found, the working line takes the best
                    ' starting surface.
                    myline00.Copy(myline00, myline)
                End If

                ' With no usable starting surface, the method returns without setting FX or
                ' ThrustIsCalculated.
                If Not DidCalculateFOStrench Then Return

                Dim DR0 As Integer
                ' DR_Side is passed by reference to the stability analysis, so it is saved and
                ' restored to keep the direction used by the searches below.
                DR0 = DR_Side
                Call AnalyzeSlopeStabilityCaseSoilOnly(MyN, DS, tempUserCode, DR_Side, MyB, MySoils, SL, SLmin, EQKmin, Windex, UserSoilCase1, Xground, Zground, UseCustomLineMode, myline00, UseSlopeCodeB, y3Dmin, y3Dmax, True, False, 0.0, 0.0, 0.0, 0.0, MyScratch, OptRecordScratch, P3)
                DR_Side = DR0

                '   AT THIS POINT WE HAVE A GOOD STARTING FAILURE SURFACE
                FX1min = FSrot
                ' FSrot here comes from the stability analysis just run on the starting line.
                FX1RM = FX1min
                ' Baseline force of the starting line. A NaN result becomes zero so that the
                ' greater-than comparisons below can still accept improvements.
                FXmin = CustomSurface_HorizontalForce(UseActiveTC, True, P, MyN, DS, tempUserCode, MyB, MySoils, SL, SLmin, EQKmin, Windex, UserSoilCase1, Xground, Zground, UseCustomLineMode, myline00, UseSlopeCodeB, y3Dmin, y3Dmax, OptUseEQK, False, False, 0.0, 0.0, 0.0, CanRound, True, Is3D, Width3D, UseSVE3DLimit, SVE3Dmax, Efactor, IncludeNailsInRes, P3)
                If Double.IsNaN(FXmin) Then FXmin = 0.0

                '///////////////////////////////////////////////////////////////////////////
                '   LOCATE ANY IMPROVED BEST MINIMUM FXmin BY LOCATING REVISED FAILURE LINE
                '///////////////////////////////////////////////////////////////////////////
                If SL.AUTO_DXi <= 0.0 Then SL.AUTO_DXi = 1.0
                Dim cadDx, cadDy As Double
                ' Step sizes for the endpoint sweep. For DR_Side <= 0 the left range is split in
                ' fifths and the right in quarters, so XL 0..10 gives steps of 2. Otherwise
                ' quarters and fifths are used, each capped by MyDXstart.
                If DR_Side <= 0 Then
                    cadDx = Math.Abs((SL.AUTO_XLmax - SL.AUTO_XLmin)) / 5
                    cadDy = Math.Abs((SL.AUTO_XRmax - SL.AUTO_XRmin)) / 4
                Else
                    cadDx = Math.Min(Math.Abs((SL.AUTO_XLmax - SL.AUTO_XLmin)) / 4, MyDXstart)
                    cadDy = Math.Min(Math.Abs((SL.AUTO_XRmax - SL.AUTO_XRmin)) / 5, MyDXstart)
                End If
                Dim Fmax As Double = FXmin

                ' A zero step would keep the For loops below from advancing, so it is replaced
                ' with 1.
                If cadDy <= 0 Then cadDy = 1.0
                If cadDx <= 0 Then cadDx = 1.0

                Dim xL, xR2 As Double
                ' The left end counts down from AUTO_XLmax and the right end counts up from
                ' AUTO_XRmin. With XL 0..10 and step 2, xL takes 10, 8, 6, 4, 2, 0. Floating-point
                ' steps can stop just short of the far bound.
                For xL = SL.AUTO_XLmax To SL.AUTO_XLmin Step -cadDx
                    xLB = xL
                    For xR2 = SL.AUTO_XRmin To SL.AUTO_XRmax Step cadDy
                        xRB = xR2
                        ' A pair is examined only when SurfacePointIsWithinActiveWall returns a
                        ' negative value for both endpoints.
                        If SurfacePointIsWithinActiveWall(xLB, MyN, DS) < 0 And SurfacePointIsWithinActiveWall(xRB, MyN, DS) < 0 Then
                            ' Fmax receives the force found for this pair. It is accepted only
                            ' when it beats the running best and the examination reports success.
                            CanCalcActive = ExamineSlidingSurfaceToExistingAutoActive(MyN, FXmin, myline, xLB, xRB, DS, tempUserCode, DR_Side, MyB, MySoils, SL, Windex, UserSoilCase1, UseCustomLineMode, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax,
                                                                                 SLmin, EQKmin, PL1, PL2, AC, AP, useRot, PC, didAnalyzeKA, UseActiveTC, Fmax, OptUseEQK, PassFx, CanRound, Is3D, Width3D, P3)

                            If Fmax > FXmin And CanCalcActive = True Then
                                If Not Double.IsNaN(Fmax) Then
                                    FXmin = Fmax
                                    Try
                                        Do3 = True
                                        myline.Copy(myline, myline00)
                                        RefreshTrialLine += 1
                                        ' Clears the progress box after more than
                                        ' MaxRefreshTrialLine accepted sweeps so the text does not
                                        ' grow without bound.
                                        If RefreshTrialLine > MaxRefreshTrialLine Then
                                            If Not TXT_Up Is Nothing Then
                                                TXT_Up.Text = ""
                                            End If
                                            RefreshTrialLine = 0
                                        End If

                                        dstr = "Auto search xl= " & Math.Round(xLB, 3) & ", xR= " & Math.Round(xRB, 3) & ", FX= " & Math.Round(Fmax, 3) & DS.ProjectInfo.UnitF & vbCrLf
                                        Update_TXTbox(TXT_Up, dstr)
                                        If Not MyFRM Is Nothing Then
                                            ' Lets the form draw the current surface while the
                                            ' search is still running.
                                            MyFRM.SetTemporarySurfaceForAutoIteration(Me)
                                        End If
                                    Catch ex As Exception

                                    End Try
                                End If
                            End If
                        End If
                    Next
                Next


                ' Do3 is set only if a sweep improved the force. The current state is then copied
                ' into SF and the working line is brought in line with the best one.
                If Do3 Then
                    Copy(Me, SF)
                    CopySlices(Me, SF)
                    SLmin.FSrotExists = True
                    myline00.Copy(myline00, myline)
                End If

                '///////////////////////////////////////////////////////////////////////////
                '   LOCATE ANY IMPROVED BEST MINIMUM FXmin BY LOCATING REVISED FAILURE LINE
                '///////////////////////////////////////////////////////////////////////////
                For xL = SL.AUTO_XLmax To SL.AUTO_XLmin Step -cadDx
                    ' This second pass tests the pair currently held in xLB and xRB against the
                    ' improved running best.
                    If SurfacePointIsWithinActiveWall(xLB, MyN, DS) < 0 And SurfacePointIsWithinActiveWall(xRB, MyN, DS) < 0 Then
                        CanCalcActive = ExamineSlidingSurfaceToExistingAutoActive(MyN, FXmin, myline, xLB, xRB, DS, tempUserCode, DR_Side, MyB, MySoils, SL, Windex, UserSoilCase1, UseCustomLineMode, Xground, Zground, UseSlopeCodeB, y3Dmin, y3Dmax,
                                                                             SLmin, EQKmin, PL1, PL2, AC, AP, useRot, PC, didAnalyzeKA, UseActiveTC, Fmax, OptUseEQK, PassFx, CanRound, Is3D, Width3D, P3)


                        If Fmax > FXmin And CanCalcActive = True Then
                            If Not Double.IsNaN(Fmax) Then
                                FXmin = Fmax
                                Try
                                    Do3 = True
                                    myline.Copy(myline, myline00)
                                    dstr = "Auto search xl= " & Math.Round(xLB, 3) & ", xR= " & Math.Round(xRB, 3) & ", FX= " & Math.Round(Fmax, 3) & DS.ProjectInfo.UnitF & vbCrLf
                                    RefreshTrialLine += 1
                                    If RefreshTrialLine > MaxRefreshTrialLine Then
                                        If Not TXT_Up Is Nothing Then
                                            TXT_Up.Text = ""
                                        End If
                                        RefreshTrialLine = 0
                                    End If
                                    Update_TXTbox(TXT_Up, dstr)
                                Catch ex As Exception

                                End Try
                            End If
                        End If
                    End If
                Next

                '////////////////////////////////////////////////////////////////
                '   Initialization to line search minimum for best FXmin surface
                '////////////////////////////////////////////////////////////////
                nPmin = SL.AUTO_MaxIter
                ' Nine direction entries (indices 0 to 8). startseg is compared with 8 below to
                ' decide when a node has run out of moves.
                Dim dirEXS(8), dirEYS(8) As Integer
                AUTO_SetDirectionVectors(dirEXS, dirEYS)

                ' One step size per node of the best line, in x and y. Zeroing the end y-steps,
                ' together with the check at DZZi, keeps the end nodes moving only horizontally.
                Dim NL As Integer = myline00.PT.GetUpperBound(0)
                Dim DXDnorm(NL), DYDnorm(NL) As Double
                AUTO_PassInitialDeltas(DXDnorm, DYDnorm, SL)
                DYDnorm(0) = 0.0
                DYDnorm(NL) = 0.0
                Dim step1 As Integer = 1
                Dim startseg As Integer = 0
                ' Relative-gain threshold for convergence. With FXmin = 100 and a gain of 0.05,
                ' the ratio 0.0005 is under 0.001.
                Dim FXcutoff As Double = 0.001
                Dim nG As Integer = myline.PT.GetUpperBound(0)
                Dim itol As Double = MyDXtol

                ' DR_Side = -1 starts past the last node and walks backward; DR_Side = 1 starts
                ' before node 0 and walks forward. In each case the starting end node gets zero
                ' steps. Any other value keeps step1 = 1 and Seg1 = 0.
                Select Case DR_Side
                    Case -1
                        Seg1 = nG
                        step1 = -1
                        DXDnorm(Seg1) = 0.0
                        DYDnorm(Seg1) = 0.0
                    Case 1
                        Seg1 = -1
                        step1 = 1
                        DXDnorm(0) = 0.0
                        DYDnorm(0) = 0.0
                End Select

                Dim Seg2 As Integer
                Seg2 = Seg1
                startseg = 6
                ' The loop runs at least 1501 times (i0 = 0 to nPmin) unless an exit condition
                ' fires first.
                nPmin = Math.Max(1500, SL.AUTO_MaxIter)
                Dim Lowfxcount As Integer = 0
                ' Up to 40 evaluations in a row without improvement are allowed; this number also
                ' limits refused-move retries.
                Dim LowFxCntMax As Integer = 40
                Dim ExtrapCount As Integer = 0
                ' After 100 iterations, a best force still at or below zero ends the search with
                ' all forces set to zero.
                Dim ZeroFxIter As Integer = 100
                ' Lowering the best by 10% makes the first, unmoved evaluation count as an
                ' improvement. For example, 200 becomes 180, and re-evaluating the same line gives
                ' 200 > 180, so SF is filled from it.
                FXmin *= 0.9
                FXcutoff = 0.001
                Dim ForcedRefreshTime As Integer = 400
                Dim ForcedTime As Date
                ' ForcedTime and ForcedRefreshTime are passed to TimeFromStartExceedsLimit to
                ' decide when the whole form is redrawn.
                ForcedTime = Now
                Dim nFail1, nfail2 As Integer
                nFail1 = 0
                nfail2 = 0
                Dim Retract, CanRetract, GrowStep As Boolean
                Dim DDD As Double

                For i0 = 0 To nPmin
                    ' An exception anywhere in an iteration is caught and discarded, and the loop
                    ' moves on to the next i0.
                    Try
                        CanCalculateActive = False

                        If i0 > 0 Then
                            If i0 > ZeroFxIter And FXmin <= 0.0 Then
                                FXcalc = 0.0
                                FXnoEQ = 0.0
                                FX_EQ = 0.0
                                Exit For
                            End If
                            '   START MOVING NODES
                            nFail1 = 0
10:                         Seg1 += step1

                            ' Keeps the node index from running past the anchored end of the line.
                            Select Case DR_Side
                                Case -1
                                    Seg1 = Math.Max(Seg1, 0)
                                Case 1
                                    Seg1 = Math.Min(Seg1, nG)
                            End Select

                            ' Step sizes come from the node's stored deltas. After a run of
                            ' refused moves, GrowStep triples the x-step with a floor of 1.0, so
                            ' 0.2 becomes 1.0.
                            DXii = Math.Abs(AUTO_ReturnNormalDelta(DXDnorm(Seg1)))
                            If GrowStep Then DXii = Math.Max(DXii * 3, 1.0) : GrowStep = False
                            DZZi = Math.Abs(AUTO_ReturnNormalDelta(DYDnorm(Seg1)))

                            If Seg1 = 0 Or Seg1 = NL Then DZZi = 0.0

                            ' MyPTnew takes the node before the move and is written back when the
                            ' move does not raise the force.
                            MyPTnew = myline00.PT(Seg1)
11:                         Retract = False
                            ' AUTO_MovePoints tries to move node Seg1 in the direction set
                            ' selected by startseg. Retract comes back True when the move was
                            ' refused.
                            AUTO_MovePoints(myline00, DS, MyN, Seg1, DXii, DZZi, SL, dirEXS, dirEYS, startseg, Retract, Xground, Zground, MyPTnew, UseActiveTC, PTbase.Y, UsePassiveTC, PTbase.Y, P3)
                            If Retract Then
                                ' While startseg is below 8, the same node is retried. Past 40
                                ' failures each retry raises nfail2, so failure 41 gives nfail2 =
                                ' 1 and failure 42 gives 2, which jumps straight to evaluation.
                                If startseg < 8 Then
                                    nFail1 += 1
                                    If nFail1 > LowFxCntMax Then
                                        nfail2 += 1
                                        If nfail2 >= 2 Then GoTo 12
                                    End If
                                    GoTo 11
                                End If

                                ' Once directions are used up, a refused move at the far end node
                                ' ends this iteration.
                                Select Case DR_Side
                                    Case -1
                                        If Seg1 = nG Then Continue For
                                    Case 1
                                        If Seg1 = 0 Then Continue For
                                End Select

                                ' Otherwise the next node is tried. After more than 40 failures
                                ' the count is halved (41 becomes 20), the next step is enlarged,
                                ' and a second such event jumps to evaluation.
                                nFail1 += 1
                                If nFail1 > LowFxCntMax Then
                                    nFail1 = CInt(nFail1 * 0.5)
                                    nfail2 += 1
                                    If nfail2 >= 2 Then GoTo 12
                                    GrowStep = True
                                End If

                                GoTo 10
                            End If
                        End If

12:                     nFail1 = 0
                        ' Each evaluation resets the refused-move counters.
                        nfail2 = 0

                        ' Force of the line with the node in its moved position.
                        ActiveFx = CustomSurface_HorizontalForce(UseActiveTC, True, P, MyN, DS, tempUserCode, MyB, MySoils, SL, SLmin, EQKmin, Windex, UserSoilCase1, Xground, Zground, UseCustomLineMode, myline00, UseSlopeCodeB, y3Dmin, y3Dmax, OptUseEQK, False, False, 0.0, 0.0, 0.0, CanRound, True, Is3D, Width3D, UseSVE3DLimit, SVE3Dmax, Efactor, IncludeNailsInRes, P3)
                        If Not Double.IsNaN(ActiveFx) Then
                            ' Exit after LowFxCntMax evaluations in a row without improvement.
                            ' FXcalc takes the best force recorded, not the latest evaluation.
                            If Lowfxcount >= LowFxCntMax Then
                                '   LOWER FX WAS NOT FOUND FOR 'LOWFXCNTMAX' ITERATIONS - EXIT CONDITION
                                FXcalc = FXmin
                                Copy(Me, SF)
                                CopySlices(Me, SF)
                                SlopeStabIsCalculated = True
                                '   COMMENCE EQ-K CALCULATIONS
                                If OptUseEQK Then
                                    ' The last trial move is taken back so the best surface is evaluated.
                                    myline00.PT(Seg1) = MyPTnew
                                    ' The seismic share is the difference between the best force
                                    ' and the same line evaluated with the seismic option off.
                                    FXnoEQ = CustomSurface_HorizontalForce(UseActiveTC, True, P, MyN, DS, tempUserCode, MyB, MySoils, SL, SLmin, EQKmin, Windex, UserSoilCase1, Xground, Zground, UseCustomLineMode, myline00, UseSlopeCodeB, y3Dmin, y3Dmax, False, False, False, 0.0, 0.0, 0.0, CanRound, True, Is3D, Width3D, UseSVE3DLimit, SVE3Dmax, Efactor, IncludeNailsInRes, P3)
                                    FX_EQ = FXcalc - FXnoEQ
                                Else
                                    '   OPTSEISMIC IS NOT SELECTED - RETURN NOEQ AS EQUAL TO FX
                                    FXnoEQ = FXcalc
                                    FX_EQ = 0.0
                                End If
                                Exit For
                            End If

                            ' Improvement branch: the stall counter resets and DDD records the
                            ' size of the gain.
                            If ActiveFx > FXmin Then
                                Lowfxcount = 0
                                DDD = Math.Abs(ActiveFx - FXmin)

                                dstr = "Stage " & MyN & ": active wedge search => " & Math.Round(ActiveFx, 4) & DS.ProjectInfo.UnitF & vbCrLf
                                LIM = Slices.GetUpperBound(0)
                                Calc_Message = dstr
                                Try
                                    ' The display is refreshed only when the gain shows at four
                                    ' decimals and OptRefreshForm is set.
                                    If Math.Round(ActiveFx, 4) > Math.Round(FXmin, 4) And OptRefreshForm Then
                                        RefreshTrialLine += 1
                                        If RefreshTrialLine > MaxRefreshTrialLine Then
                                            If Not TXT_Up Is Nothing Then
                                                TXT_Up.Text = ""
                                            End If
                                            RefreshTrialLine = 0
                                        End If

                                        '   REFRESH
                                        Update_TXTbox(TXT_Up, dstr)
                                        If Not MyFRM Is Nothing Then
                                            MyFRM.SetTemporarySurfaceForAutoIteration(Me)
                                            If TimeFromStartExceedsLimit(ForcedTime, ForcedRefreshTime) Then
                                                MyFRM.Refresh()
                                            End If
                                        End If
                                    End If

                                Catch ex As Exception

                                End Try
                                FXcalc = FXmin

                                ' SF receives this improved state, including the search direction.
                                If FXmin <= ActiveFx Then
                                    Copy(Me, SF)
                                    CopySlices(Me, SF)
                                    SF.DR_Side = DR_Side
                                End If

                                ' The first, unmoved evaluation only seeds SF; no convergence test
                                ' or step update is done on it.
                                If i0 = 0 Then
                                    Continue For
                                End If
                                ' Relative gain. For example, 100 improving to 100.05 gives
                                ' 0.0005. When FXmin is not positive, the previous ratio is kept.
                                If FXmin > 0.0 Then ratiochk = Math.Abs(DDD / FXmin)

                                FXcalc = ActiveFx

                                ' Convergence needs both a small relative gain and node step sizes
                                ' that AUTO_DXiCheckTolerance accepts against MyDXtol.
                                If ratiochk <= FXcutoff And FXcalc > 0.0 Then
                                    If AUTO_DXiCheckTolerance(DXDnorm, DYDnorm, itol) Then
                                        If Not MyFRM Is Nothing Then MyFRM.Refresh()
                                        CanCalculateActive = True
                                        FXcalc = ActiveFx
                                        Copy(Me, SF)
                                        CopySlices(Me, SF)
                                        SlopeStabIsCalculated = True

                                        ' The label point offset is 10 when UnitSystem is 1 or
                                        ' less and 3 otherwise.
                                        X1 = 10.0
                                        If DS.ProjectInfo.UnitSystem > 1 Then
                                            X1 = 3
                                        End If
                                        Select Case DR_Side
                                            Case -1
                                                ' The label point sits a quarter of the slice span
                                                ' in from the end away from the anchored side. For
                                                ' slices spanning 0 to 20, it is at x = 15 for
                                                ' DR_Side = -1 and x = 5 for DR_Side = 1. Its y is
                                                ' the higher end top plus the offset.
                                                DS.Staging(0).S(MyN).SLPcrit.X = Slices(Slices.GetUpperBound(0)).Xs2 - 0.25 * (Slices(Slices.GetUpperBound(0)).Xs2 - Slices(0).Xs1)
                                                DS.Staging(0).S(MyN).SLPcrit.Y = Math.Max(Slices(Slices.GetUpperBound(0)).ZT2, Slices(0).ZT1) + X1
                                            Case 1
                                                DS.Staging(0).S(MyN).SLPcrit.X = Slices(0).Xs1 + 0.25 * (Slices(Slices.GetUpperBound(0)).Xs2 - Slices(0).Xs1)
                                                DS.Staging(0).S(MyN).SLPcrit.Y = Math.Max(Slices(Slices.GetUpperBound(0)).ZT2, Slices(0).ZT1) + X1
                                        End Select

                                        '   COMMENCE EQ-K CALCULATIONS
                                        If OptUseEQK Then
                                            FXnoEQ = CustomSurface_HorizontalForce(UseActiveTC, True, P, MyN, DS, tempUserCode, MyB, MySoils, SL, SLmin, EQKmin, Windex, UserSoilCase1, Xground, Zground, UseCustomLineMode, myline00, UseSlopeCodeB, y3Dmin, y3Dmax, False, False, False, 0.0, 0.0, 0.0, CanRound, True, Is3D, Width3D, UseSVE3DLimit, SVE3Dmax, Efactor, IncludeNailsInRes, P3)
                                            FX_EQ = FXcalc - FXnoEQ
                                        Else
                                            '   OPTSEISMIC IS NOT SELECTED - RETURN NOEQ AS EQUAL TO FX
                                            FXnoEQ = FXcalc
                                            FX_EQ = 0.0
                                        End If

                                        Exit For

                                    End If
                                End If

                                ' Step sizes above the tolerance grow by the distance the node
                                ' actually moved, so successful directions take bigger steps next
                                ' time. Steps at or below itol are left unchanged.
                                If DXDnorm(Seg1) > itol Then
                                    DXDnorm(Seg1) += Math.Abs(myline00.PT(Seg1).X - MyPTnew.X)
                                End If
                                If DYDnorm(Seg1) > itol Then
                                    DYDnorm(Seg1) += Math.Abs(myline00.PT(Seg1).Y - MyPTnew.Y)
                                End If

                                '///////////////////////////////////////////////////////////////////////    
                                startseg = 0
                                ' After an improvement the sweep wraps around: at the far end it
                                ' jumps back to the other end.
                                Select Case DR_Side
                                    Case -1
                                        If Seg1 = 0 Then Seg1 = NL
                                    Case 1
                                        If Seg1 = NL Then Seg1 = 0
                                End Select
                                ' The improved force becomes the new bar to beat.
                                FXmin = ActiveFx
                                Continue For
                            End If

                            ' A non-improving evaluation counts toward the stall limit. On i0 = 0
                            ' there is no move to undo.
                            Lowfxcount += 1
                            If i0 = 0 Then
                                Continue For
                            End If
                            ' Undoes the move by writing the saved node back.
                            myline00.PT(Seg1) = MyPTnew

                            ' When every direction has been tried, this node's steps are halved,
                            ' so 0.8 becomes 0.4 and the node searches more finely.
                            If startseg = 8 Then
                                DXDnorm(Seg1) *= 0.5
                                DYDnorm(Seg1) *= 0.5
                            End If
                        End If

                        ' With directions used up, reaching the far end restarts the sweep from
                        ' Seg2 and tries an extrapolated line. Otherwise GoTo 11 retries the same
                        ' node with the next direction.
                        If startseg = 8 Then
                            ExtrapCount += 1
                            CanRetract = False
                            Select Case DR_Side
                                Case -1
                                    If Seg1 = 0 Then Seg1 = Seg2 : CanRetract = True
                                Case 1
                                    If Seg1 = nG Then Seg1 = Seg2 : CanRetract = True
                            End Select
                            If CanRetract Then
                                ' MyC2 is built from the working and best lines. It replaces the
                                ' best line only if its force exceeds the last evaluated force.
                                If AUTO_ExtrapolateSurface(myline, myline00, MyC2, Xground, Zground) Then
                                    Dim extrapolatedFx As Double
                                    extrapolatedFx = CustomSurface_HorizontalForce(UseActiveTC, True, P, MyN, DS, tempUserCode, MyB, MySoils, SL, SLmin, EQKmin, Windex, UserSoilCase1, Xground,
                                                                       Zground, UseCustomLineMode, MyC2, UseSlopeCodeB, y3Dmin, y3Dmax, OptUseEQK, False, False, 0.0, 0.0, 0.0, CanRound, True, Is3D, Width3D, UseSVE3DLimit, SVE3Dmax, Efactor, IncludeNailsInRes, P3)

                                    If Not Double.IsNaN(extrapolatedFx) And Not Double.IsNaN(ActiveFx) Then
                                        If extrapolatedFx > ActiveFx Then
                                            FXmin = extrapolatedFx
                                            Copy(Me, SF)
                                            CopySlices(Me, SF)
                                            SF.DR_Side = DR_Side
                                            MyC2.Copy(MyC2, myline00)
                                        End If
                                    End If
                                End If

                                ' Brings the working line in line with the best line before the
                                ' next sweep.
                                myline00.Copy(myline00, myline)
                            End If

                            startseg = 0
                        Else
                            GoTo 11
                        End If

                    Catch ex As Exception

                    End Try

                Next
                ' i0 ends above nPmin only when the loop ran to the cap without an Exit For. In
                ' that case the seismic share is computed for the line left in myline00.
                If i0 > nPmin And OptUseEQK Then
                    FXnoEQ = CustomSurface_HorizontalForce(UseActiveTC, True, P, MyN, DS, tempUserCode, MyB, MySoils, SL, SLmin, EQKmin, Windex, UserSoilCase1, Xground, Zground, UseCustomLineMode, myline00, UseSlopeCodeB, y3Dmin, y3Dmax, False, False, False, 0.0, 0.0, 0.0, CanRound, True, Is3D, Width3D, UseSVE3DLimit, SVE3Dmax, Efactor, IncludeNailsInRes, P3)
                    FX_EQ = FXcalc - FXnoEQ
                End If
            End If

            ' FX reports the non-seismic force when seismic loading is on, and a negative result
            ' is clamped to zero, so -3.2 becomes 0. The custom-surface path and every automatic
            ' path that finds a starting line both reach this point and set ThrustIsCalculated.
            FX = FXcalc
            If OptUseEQK Then
                FX = FXnoEQ
            End If
            If FX < 0.0 Then
                FX = 0.0
            End If
            ThrustIsCalculated = True


        End Sub


    End Class
End Module
End Namespace
