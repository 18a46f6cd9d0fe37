' Evaluates slope stability for one construction stage and solves the factor of safety of a single
' trial sliding surface with a Morgenstern–Price style iteration over its slices.
' CalculateForOneStage picks the slope search settings and driving side for a stage, then hands
' off to AnalyzeSlopeStability. Slope_MorgensternPrice chooses between a base solver and a
' Hoek–Brown variant. Both solvers repeat the same order on shared slice state: MP_SetSlicePHI,
' MP_FsMIN, MP_SetSlicePSI, MP_FSequation6, MP_CalculateEI and MP_Lamda_EQ10, most of them reading
' values the step before wrote into the slices. The driving side decides whether sums and
' interslice forces run from the first slice to the last or backwards, and a converged result is
' written to the surface's FSrot, FSrotExists and FSx.
Imports DEEPEX2014.MOD_DEM
Imports DEEPEX2014.MOD_StageClass
Imports MathNet.Numerics.Statistics
Imports Clipper2Lib
Imports DEEPEX2014.MODprojectInfo
Imports System.Collections.Concurrent

Namespace DEEPEX2014
Partial Module MOD_SlopeStabl
    Partial Public Class SlidingSurface
        ''' <summary>
        ''' Set together with FSrot when either Morgenstern–Price solver converges, after the
        ''' optional nail-shear adjustment.
        ''' </summary>
        Public FSx As Double

#Region "Lamdas Base"
        ''' <summary>
        ''' Returns 1 plus the ratio of summed horizontal unbalance to the summed directional
        ''' resistance tB·cos(anDIR), or stays 1 when that resistance sum is not positive. Only
        ''' slices with nonzero FsupX whose unbalance differs from the rounded TOL1·TBdir add to the
        ''' unbalance, while every slice adds to the resistance. Example: unbalance 20 and
        ''' resistance 100 give (20 + 100) / 100 = 1.2.
        ''' </summary>
        Public Function CorrectionRebalanceSliceForceBalanceX(ByRef SL() As SlopeSlice, ByRef TOL1 As Double, ByRef MyI As ProjectInformation) As Double
            CorrectionRebalanceSliceForceBalanceX = 1
            Dim II As Integer = SL.GetUpperBound(0)
            Dim i As Integer
            Dim FsupXarray(II) As Double
            Dim ForceX_unbalanceArray(II) As Double
            Dim TBdir(II) As Double
            Dim SumFsupX As Double
            Dim SumFx As Double
            Dim SumTBdir As Double
            For i = 0 To II
                ForceX_unbalanceArray(i) = SL(i).ForceXunbalance(MyI)
                FsupXarray(i) = SL(i).FsupX
                TBdir(i) = SL(i).tB * Math.Cos(SL(i).anDIR)
                ' Math.Round returns a whole number and the test is exact equality, so a slice is
                ' left out only when its unbalance equals that whole value exactly.
                If FsupXarray(i) <> 0 And ForceX_unbalanceArray(i) <> Math.Round(TOL1 * TBdir(i)) Then
                    SumFsupX += FsupXarray(i)
                    SumFx += ForceX_unbalanceArray(i)
                End If
                SumTBdir += TBdir(i)
            Next
            ' Requiring a positive sum avoids a division by zero and keeps the default of 1 when
            ' resistance is zero or negative.
            If SumTBdir > 0 Then
                CorrectionRebalanceSliceForceBalanceX = (SumFx + SumTBdir) / SumTBdir
            End If

        End Function
        ''' <summary>
        ''' Works like CorrectionRebalanceSliceForceBalanceX, but only slices flagged
        ''' WallIntersected contribute their unbalance, and FsupX plays no part. The result stays 1
        ''' unless resistance is positive and the contributed unbalance sums to a nonzero value.
        ''' Example: unbalance −10 against resistance 50 gives (−10 + 50) / 50 = 0.8.
        ''' </summary>
        Function CorrectionRebalanceSliceMobShear(ByRef SL() As SlopeSlice, ByRef TOL1 As Double, ByRef MyI As ProjectInformation) As Double
            CorrectionRebalanceSliceMobShear = 1
            Dim II As Integer = SL.GetUpperBound(0)
            Dim i As Integer
            Dim ForceX_unbalanceArray(II) As Double
            Dim TBdir(II) As Double
            Dim SumTBnailsdir As Double
            Dim SumTBdir As Double
            For i = 0 To II
                ForceX_unbalanceArray(i) = SL(i).ForceXunbalance(MyI)
                TBdir(i) = SL(i).tB * Math.Cos(SL(i).anDIR)
                If ForceX_unbalanceArray(i) <> Math.Round(TOL1 * TBdir(i)) And SL(i).WallIntersected Then
                    SumTBnailsdir += ForceX_unbalanceArray(i)
                End If
                SumTBdir += TBdir(i)
            Next
            If SumTBdir > 0 And SumTBnailsdir <> 0 Then
                CorrectionRebalanceSliceMobShear = (SumTBnailsdir + SumTBdir) / SumTBdir
            End If

        End Function
#End Region

        ''' <summary>
        ''' Returns -10000 when Slices is Nothing. Otherwise it starts from the first slice's Zs1
        ''' and lowers it to the smallest Zs2 over all slices, so Zs1 is read for the first slice
        ''' only. The array needs at least one element, because Slices(0) is read.
        ''' </summary>
        Public Function GetMinElevation() As Double

            If Slices Is Nothing Then
                Return -10000
            Else
                GetMinElevation = Slices(0).Zs1
                For i = 0 To Slices.GetUpperBound(0)
                    GetMinElevation = Math.Min(GetMinElevation, Slices(i).Zs2)
                Next
            End If
        End Function
        ''' <summary>
        ''' Runs the slope analysis for stage i and writes the result into
        ''' DS.Staging(0).S(i).SlopeSur; the local SS only performs the call. Nothing happens when
        ''' the stage is not flagged for analysis. When EnableSlopeItems is off, a message is shown
        ''' and the sub exits.
        ''' </summary>
        Public Sub CalculateForOneStage(ByRef i As Integer, ByRef DS As DesignSection, ByRef TXT_UP As TextBox, ByRef MyFRM As FormMainNew, ByRef MyScratch As ScratchWriter, ByRef OptRecordScratch As Boolean, ByRef P3 As Project3D_Deep)

            Dim SS As New SlidingSurface
            Dim UseCustomSoilCode As Boolean = False
            Dim tempUserCode As New General_SoilCode(0)
            Call Reset_SoilCode(tempUserCode)
            Dim Msg As String
            Dim Soils_slopes As New List(Of Soil)

            UseCustomSoilCode = DS.SlopeSR(0).UseCustomSoilCode

            If DS.Staging(0).S(i).AnalyzeSlopeStability Then
                If EnableSlopeItems Then

                    ' Builds one new Soil per project soil, filled through CopyTo, so index k
                    ' refers to the same soil in both lists.
                    For k = 0 To P3.Soils.Count - 1
                        Soils_slopes.Add(New Soil(False))
                        P3.Soils(k).CopyTo(Soils_slopes(k), False, False)
                    Next


                    Dim stageNum As Integer = i

                    If DS.Staging(0).S(i).AnalyzeSlopeStability Then
                        ' A stage-specific assumption set is used when one is registered for this
                        ' stage; a negative index falls back to the section's first SlopeSR.
                        Dim x As Integer = SlopeStabilityStageAssumptions.GetObjectIndexFromStageNumber(DS.SlopeStageAssumptions, i)
                        Dim SL1 As SlopeSearch
                        If x < 0 Then
                            SL1 = DS.SlopeSR(0)
                        Else
                            SL1 = DS.SlopeStageAssumptions(x).SlopeSR
                        End If
                        ' The flag from the chosen search replaces the value read from
                        ' DS.SlopeSR(0) above.
                        UseCustomSoilCode = SL1.UseCustomSoilCode
                        If EnableSlopeItems Then
                            ' The driving side is first taken from the left wall's staging (index
                            ' 0). This call is outside the Try, so an exception here goes to the
                            ' caller and does not clear SlopeStabIsCalculated.
                            DR_Side = DrivingSide(stageNum, DS.Staging(0).Wres, DS.Staging(0).S(i), DS.Staging(0).S(i), DS.Water(0, i), P3.Borings(DS.BoringIndex), DS.ProjectInfo.UnitSystem, Soils_slopes, tempUserCode, DS, 0, DS.UseCustomLineMode, DS.Staging(0).MyWall, P3)

                            Try
                                ' When the left wall gives 0 and a right wall is in use, the side
                                ' is recomputed from the right wall's staging and water data
                                ' (index 1).
                                If DR_Side = 0 And DS.UseRightWall Then
                                    DR_Side = DrivingSide(stageNum, DS.Staging(1).Wres, DS.Staging(1).S(i), DS.Staging(1).S(i), DS.Water(1, i), P3.Borings(DS.BoringIndex), DS.ProjectInfo.UnitSystem, Soils_slopes, tempUserCode, DS, 1, DS.UseCustomLineMode, DS.Staging(1).MyWall, P3)
                                End If

                                ' A new surface and a suggested minimum of -1 replace earlier
                                ' results before the analysis runs, so an exception does not leave
                                ' the old surface attached to the stage.
                                DS.Staging(0).S(i).SlopeSur = New SlidingSurface()
                                DS.Staging(0).S(i).FSslopeMinSuggested = -1
                                ' Multiple-code settings are read from stage 0 whatever i is. The
                                ' first enabled code's UserCodeIndex loads tempUserCode for stage
                                ' i, and any later enabled codes are not used here.
                                If DS.Staging(0).S(0).UseMultipleCodes Then
                                    Dim k As Integer = 0
                                    For Myk = 0 To DS.Staging(0).S(0).MultCode.Count - 1
                                        If DS.Staging(0).S(0).Mult_Codes(Myk) Then
                                            k = DS.Staging(0).S(0).MultCode(Myk).UserCodeIndex
                                            Call DS.Return_TempUserCode(i, k, tempUserCode)
                                            Exit For
                                        End If
                                    Next
                                End If


                                ' Results come back through the ByRef SLP and SlopeSur arguments
                                ' of stage i.
                                SS.AnalyzeSlopeStability(i, DS, tempUserCode, DR_Side, P3.Borings(DS.BoringIndex), Soils_slopes, SL1, 0, DS.Staging(0).S(i).SLP, DS.Staging(0).S(i).SlopeSur, TXT_UP, 0, DS.UseCustomLineMode, UseCustomSoilCode, MyFRM, MyScratch, OptRecordScratch, P3)

                            Catch ex As Exception
                                ' Any exception from the right-wall side selection or the analysis
                                ' only marks the stage as not calculated, with no message.
                                DS.Staging(0).S(i).SlopeStabIsCalculated = False
                            End Try
                        Else
                            ' LangNumber 1 selects the Italian text; any other value gives
                            ' English.
                            If LangNumber = 1 Then
                                Msg = "Modulo VSP non attivo"
                                MsgBox(Msg, vbOKOnly, MyProgName & ":  Modulo non attivo.")
                            Else
                                Msg = "Slope stability module not activated"
                                MsgBox(Msg, vbOKOnly, MyProgName & ":  Feature not activated.")
                            End If
                            Exit Sub
                        End If

                    End If

                Else
                    If LangNumber = 1 Then
                        Msg = "Modulo VSP non attivo"
                        MsgBox(Msg, vbOKOnly, MyProgName & ":  Modulo non attivo.")
                    Else
                        Msg = "Slope stability module not activated"
                        MsgBox(Msg, vbOKOnly, MyProgName & ":  Feature not activated.")
                    End If
                    Exit Sub
                End If

            End If


        End Sub

#Region "Morgestern Price: Solution For a given Failure surface"
        ''' <summary>
        ''' Sends the surface to the Hoek–Brown solver as soon as any slice has SoilType2 equal to 5
        ''' and HB_StrengthModel2 of 1 or more; otherwise the base solver runs. Both take the same
        ''' arguments and write their result into S.
        ''' </summary>
        Sub Slope_MorgensternPrice(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef S As SlidingSurface, ByRef SL As SlopeSearch, ByRef MyB As Boring, ByRef DR_Side As Integer, ByRef SLP As SlopePoint, ByRef y3D1 As Double, ByRef y3D2 As Double, ByRef MyU As Integer, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef UseSpencer As Boolean)
            Dim CanRunStandardMP As Boolean = True
            For i = 0 To S.Slices.GetUpperBound(0)
                If S.Slices(i).SoilType2 = 5 Then
                    If S.Slices(i).HB_StrengthModel2 >= 1 Then
                        CanRunStandardMP = False
                        Exit For
                    End If
                End If
            Next
            If CanRunStandardMP Then
                Slope_MorgensternPrice_Base(MyN, DS, S, SL, MyB, DR_Side, SLP, y3D1, y3D2, MyU, MySoils, tempUserCode, UseSpencer)
            Else
                Slope_MorgensternPrice_withHoekBrown(MyN, DS, S, SL, MyB, DR_Side, SLP, y3D1, y3D2, MyU, MySoils, tempUserCode, UseSpencer)
            End If
        End Sub
        ''' <summary>
        ''' Iterates the factor of safety FS and the interslice scale λ together until λ moves by at
        ''' most 1e-4 and FS stays within the relative SL.TOL between passes, then stores FS. If
        ''' SL.nIter + 1 passes end without that, or the negative check aborts, this sub leaves
        ''' FSrot, FSrotExists and FSx unchanged.
        ''' </summary>
        Sub Slope_MorgensternPrice_Base(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef S As SlidingSurface, ByRef SL As SlopeSearch, ByRef MyB As Boring, ByRef DR_Side As Integer, ByRef SLP As SlopePoint, ByRef y3D1 As Double, ByRef y3D2 As Double, ByRef MyU As Integer, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef UseSpencer As Boolean)

            Dim i As Integer
            Dim j As Integer
            Dim k As Integer
            Dim FS As Double = SL.MP_FSinitial
            Dim FSnew As Double = 1
            Dim lamDAnew As Double
            Dim Converge As Boolean = False
            ' Er is handed to MP_CalculateN_Tbase; TOLOERANCEE is the absolute tolerance on λ.
            Dim Er As Double = 0.025
            Dim TOLOERANCEE As Double = 0.0001
            Dim II As Integer = S.Slices.GetUpperBound(0)
            Dim Niter As Integer
            Dim lambdaCALC(II) As Double
            Dim FSCALC(II) As Double
            Dim isNegative As Boolean = False
            Dim mExp As Double = SL.MP_mEXP
            Dim vexp As Double = SL.MP_vEXP
            Dim Lamda As Double = SL.MP_LamdaZero
            ' The left x of the first slice and the right x of the last slice bound the interslice
            ' function given to MP_SetFiX.
            Dim ForceX_L As Double = S.Slices(0).Xs1
            Dim ForceX_R As Double = S.Slices(II).Xs2
            Dim FsuAvailable As Double = tempUserCode.S(0).F_LV
            Dim PHrootArray(II) As Double
            Dim PSiArray(II) As Double
            Dim sinAN(II) As Double
            Dim cosAN(II) As Double
            Dim FSinit2 As Double
            Dim FSmin As Double
            Dim SignFS As Double
            Dim Deep_FS As Double
            ' Per-slice setup runs once before iterating: SetSumFy and MP_SetRiTi prepare each
            ' slice's terms, and the side weights MP_F_xL and MP_F_xR are fixed.
            For j = 0 To II
                PHrootArray(j) = Math.Cos(S.Slices(j).an)
                PSiArray(j) = Math.Sin(S.Slices(j).an)
                S.Slices(j).SetSumFy()
                S.Slices(j).MP_SetRiTi()
                ' Spencer uses constant side weights of 1 on both faces.
                If UseSpencer Then
                    S.Slices(j).MP_F_xL = 1
                    S.Slices(j).MP_F_xR = 1
                Else
                    ' For DR_Side <= 0 the function runs from the left edge to the right edge;
                    ' otherwise the bounds are swapped so it starts at the driving side.
                    If DR_Side <= 0 Then
                        S.Slices(j).MP_SetFiX(mExp, vexp, ForceX_L, ForceX_R)
                    Else
                        S.Slices(j).MP_SetFiX(mExp, vexp, ForceX_R, ForceX_L)
                    End If
                End If
            Next
            SignFS = 1
            Deep_FS = 0.05
            FSmin = 1
            Niter = 1
            ' A first PHI pass gives MP_FsMIN slice values to work on. A starting FS below the
            ' resulting floor is lifted to FSmin + 0.05.
            Call MP_SetSlicePHI(S, Lamda, FS)
            FSmin = MP_FsMIN(S, Lamda)
            If FS < FSmin Then FS = FSmin + 0.05
            FS = Math.Max(FSmin, FS)
            SignFS = -1
            ' Niter starts at 1 and is incremented first, so pass k runs with Niter = k + 2; this
            ' sets both the growing push-up and the abort test below.
            For k = 0 To SL.nIter
                Niter = Niter + 1
                Call MP_SetSlicePHI(S, Lamda, FS)
                FSmin = MP_FsMIN(S, Lamda)
                ' A trial FS below the floor is pushed above it by 0.05 times Niter. Example:
                ' FSmin 1.20 at Niter 3 gives 1.35, so each later clamp moves further.
                If FS < FSmin Then FS = FSmin + Deep_FS * Niter
                Call MP_SetSlicePSI(S, Lamda, FS, DR_Side)
                ' FS is solved twice per pass: once from the incoming FS, then again after PHI and
                ' PSI are rebuilt from that first estimate. Each estimate is clamped to the
                ' current floor.
                FSnew = MP_FSequation6(S, DR_Side)
                If FSnew > 0 Then j = j
                If FSnew < FSmin Then FSnew = FSmin + Deep_FS * Niter
                Call MP_SetSlicePHI(S, Lamda, FSnew)  'set slice phi per fssnew
                FSmin = MP_FsMIN(S, Lamda)
                If FSnew < FSmin Then FSnew = FSmin + Deep_FS * Niter
                Call MP_SetSlicePSI(S, Lamda, FSnew, DR_Side)
                FSnew = MP_FSequation6(S, DR_Side)
                If FSnew < FSmin Then FSnew = FSmin + Deep_FS * Niter
                ' Interslice forces from the second FS estimate feed the new λ.
                Call MP_CalculateEI(S, FSnew, DR_Side)
                lamDAnew = MP_Lamda_EQ10(S, DR_Side)
                ' A zero denominator in MP_Lamda_EQ10 yields NaN or infinity; the previous λ is
                ' kept so the iteration can go on.
                If Double.IsNaN(lamDAnew) Or Double.IsInfinity(lamDAnew) Then lamDAnew = Lamda
                ' Convergence needs k >= 1, so at least two passes run. λ must also be within 1e-4
                ' and FS within the relative band. Example: FS 1.50 with SL.TOL 0.01 accepts FSnew
                ' from 1.485 to 1.515.
                If Math.Abs(Lamda - lamDAnew) <= TOLOERANCEE And k >= 1 Then
                    If ((FSnew >= FS * (1 - SL.TOL)) And (FSnew <= FS * (1 + SL.TOL))) Then
                        Dim T_err_base As Double
                        isNegative = False
                        ' MP_CalculateN_Tbase checks the converged state, can set isNegative, and
                        ' returns a replacement FS in T_err_base.
                        Call MP_CalculateN_Tbase(S, DR_Side, lamDAnew, FSnew, Er, lambdaCALC, FSCALC, isNegative, T_err_base)
                        If isNegative Then
                            ' Because Niter = k + 2, a negative result aborts only in the last two
                            ' passes (k >= SL.nIter − 1). Earlier, iteration continues from
                            ' T_err_base with the updated λ.
                            If Niter > SL.nIter Then
                                If Not RunInSilentMode Then
                                    MsgBox("Tolerance not met, corrections failed", MsgBoxStyle.OkOnly, "Slope stability analysis did not converge")
                                End If
                                Exit Sub
                            Else
                                FSnew = T_err_base
                            End If

                        Else
                            ' The optional nail-shear adjustment is applied once, after
                            ' convergence, and its adjusted value is what gets stored.
                            If SL.UseAvailableNailShearMethod Then
                                FSnew = ReturnFSforavailableNailShearMethod(S, FSnew)
                            End If
                            S.FSrot = FSnew
                            S.FSrotExists = True
                            S.FSx = FSnew
                            Converge = True
                            Exit For
                        End If

                    End If
                End If
                Lamda = lamDAnew
                FS = FSnew

            Next
        End Sub
        '/////////////////////////////////////////////////////////////////////////////////////
        Sub Slope_MorgensternPrice_withHoekBrown(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef S As SlidingSurface, ByRef SL As SlopeSearch, ByRef MyB As Boring, ByRef DR_Side As Integer, ByRef SLP As SlopePoint, ByRef y3D1 As Double, ByRef y3D2 As Double, ByRef MyU As Integer, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef UseSpencer As Boolean)

            ' Follows the base solver step for step, but ends with one of two Hoek–Brown checks
            ' chosen by SL.HoekBrownMode, and restarts the iteration whenever that check returns
            ' False.
            Dim i As Integer
            Dim j As Integer
            Dim k As Integer
            Dim FS As Double = SL.MP_FSinitial
            Dim FSnew As Double = 1
            Dim lamDAnew As Double
            Dim Converge As Boolean = False
            Dim Er As Double = 0.025
            Dim TOLOERANCEE As Double = 0.0001
            Dim II As Integer = S.Slices.GetUpperBound(0)
            Dim Niter As Integer
            Dim lambdaCALC(II) As Double
            Dim FSCALC(II) As Double
            Dim isNegative As Boolean = False
            Dim mExp As Double = SL.MP_mEXP
            Dim vexp As Double = SL.MP_vEXP
            Dim Lamda As Double = SL.MP_LamdaZero
            Dim ForceX_L As Double = S.Slices(0).Xs1
            Dim ForceX_R As Double = S.Slices(II).Xs2
            Dim FsuAvailable As Double = tempUserCode.S(0).F_LV
            Dim PHrootArray(II) As Double
            Dim PSiArray(II) As Double
            Dim sinAN(II) As Double
            Dim cosAN(II) As Double
            Dim FSinit2 As Double
            Dim FSmin As Double
            Dim SignFS As Double
            Dim Deep_FS As Double
            Dim failureState As Boolean 'per il controllo della minima pressione ammissibile
            ' Same once-only slice setup as the base solver.
            For j = 0 To II
                PHrootArray(j) = Math.Cos(S.Slices(j).an)
                PSiArray(j) = Math.Sin(S.Slices(j).an)
                S.Slices(j).SetSumFy()
                S.Slices(j).MP_SetRiTi()
                If UseSpencer Then
                    S.Slices(j).MP_F_xL = 1
                    S.Slices(j).MP_F_xR = 1
                Else
                    If DR_Side <= 0 Then
                        S.Slices(j).MP_SetFiX(mExp, vexp, ForceX_L, ForceX_R)
                    Else
                        S.Slices(j).MP_SetFiX(mExp, vexp, ForceX_R, ForceX_L)
                    End If
                End If
            Next

            SignFS = 1
            Deep_FS = 0.05
            FSmin = 1
            Niter = 1
            FSmin = 1

            SignFS = 1
            ' The restart label below resets neither λ nor FS, so a restart continues from the λ
            ' and FS that entered the failing pass.
            Lamda = SL.MP_LamdaZero

            'first cycle

L__Start_standard:
            ' Restarts land here: FS is floored again against FSmin, and the For loop begins again
            ' at k = 0 while Niter keeps counting.
            Call MP_SetSlicePHI(S, Lamda, FS)
            FSmin = MP_FsMIN(S, Lamda)
            If FS < FSmin Then FS = FSmin + 0.05
            FS = Math.Max(FSmin, FS)
            SignFS = -1
            For k = 0 To SL.nIter
                Niter = Niter + 1
                ' Niter is never reset across restarts, so this cap of 1000 ends the sub without
                ' storing a result when restarts keep recurring.
                If Niter > 1000 Then Exit Sub
                Call MP_SetSlicePHI(S, Lamda, FS)
                FSmin = MP_FsMIN(S, Lamda)
                If FS < FSmin Then FS = FSmin + Deep_FS * Niter
                Call MP_SetSlicePSI(S, Lamda, FS, DR_Side)

                FSnew = MP_FSequation6(S, DR_Side)
                If FSnew > 0 Then j = j
                If FSnew < FSmin Then FSnew = FSmin + Deep_FS * Niter
                Call MP_SetSlicePHI(S, Lamda, FSnew)  'set slice phi per fssnew
                FSmin = MP_FsMIN(S, Lamda)
                If FSnew < FSmin Then FSnew = FSmin + Deep_FS * Niter
                Call MP_SetSlicePSI(S, Lamda, FSnew, DR_Side)
                FSnew = MP_FSequation6(S, DR_Side)
                If FSnew < FSmin Then FSnew = FSmin + Deep_FS * Niter
                Call MP_CalculateEI(S, FSnew, DR_Side)
                lamDAnew = MP_Lamda_EQ10(S, DR_Side)     'Lamda(new)=lamdaCALC
                If Double.IsNaN(lamDAnew) Or Double.IsInfinity(lamDAnew) Then lamDAnew = Lamda
                If Math.Abs(Lamda - lamDAnew) <= TOLOERANCEE And k >= 1 Then
                    If ((FSnew >= FS * (1 - SL.TOL)) And (FSnew <= FS * (1 + SL.TOL))) Then
                        Dim T_err_base As Double
                        isNegative = False
                        ' Mode 0 and mode 1 select the two Hoek–Brown checks; the flag they return
                        ' decides whether the iteration restarts.
                        Select Case SL.HoekBrownMode
                            Case 0
                                failureState = MP_CalculateN_Tbase_HoekBrown(S, DR_Side, lamDAnew, FSnew, Er, lambdaCALC, FSCALC, isNegative, T_err_base)
                            Case 1
                                failureState = MP_CalculateN_Tbase_HoekBrownSHEARONLY(S, DR_Side, lamDAnew, FSnew, Er, lambdaCALC, FSCALC, isNegative, T_err_base)
                        End Select


                        ' On a False flag, every slice's R and T terms are recomputed through
                        ' MP_SetRiTi and the iteration restarts, so the code below runs only on a
                        ' True flag.
                        If failureState = False Then
                            For Each slc In S.Slices
                                slc.MP_SetRiTi()
                            Next
                            GoTo L__Start_standard


                        End If
                        If isNegative Then
                            ' Here Niter also carries the passes of earlier restarts, so after a
                            ' restart the abort can happen at any k, not only in the last two
                            ' passes.
                            If Niter > SL.nIter Then
                                If Not RunInSilentMode Then
                                    MsgBox("Tolerance not met, corrections failed", MsgBoxStyle.OkOnly, "Slope stability analysis did not converge")
                                End If
                                Exit Sub
                            Else
                                FSnew = T_err_base
                            End If

                        Else
                            If SL.UseAvailableNailShearMethod Then
                                FSnew = ReturnFSforavailableNailShearMethod(S, FSnew)
                            End If
                            S.FSrot = FSnew
                            S.FSrotExists = True
                            S.FSx = FSnew
                            Converge = True
                            Exit For
                        End If

                    End If
                End If


                Lamda = lamDAnew
                FS = FSnew

            Next

        End Sub


        ''' <summary>
        ''' Returns FSinit + ΣtBnails / ΣtB, written as (ΣtB·FSinit + ΣtBnails) / ΣtB. Example: ΣtB
        ''' 200, ΣtBnails 30 and FSinit 1.3 give 1.45. With ΣtB zero, the Double division gives
        ''' infinity or NaN instead of an exception.
        ''' </summary>
        Public Function ReturnFSforavailableNailShearMethod(ByRef S As SlidingSurface, ByRef FSinit As Double) As Double
            Dim SumAxBtanFi As Double
            Dim SumTBnails As Double
            ReturnFSforavailableNailShearMethod = FSinit
            For i = 0 To S.Slices.GetUpperBound(0)
                SumAxBtanFi += S.Slices(i).tB
                SumTBnails += S.Slices(i).tBnails

            Next

            ReturnFSforavailableNailShearMethod = (SumAxBtanFi * FSinit + SumTBnails) / SumAxBtanFi

        End Function
        ''' <summary>
        ''' Sets each slice's MP_PHi for the given λ and trial FS. Negative values are raised to
        ''' 0.00001, so the later divisions by MP_PHi keep a positive denominator; a value of
        ''' exactly zero is left as it is.
        ''' </summary>
        Public Sub MP_SetSlicePHI(ByRef S As SlidingSurface, ByRef LAMDA As Double, ByRef FStemp As Double)
            Dim i As Integer
            Dim j As Integer = 0

            Dim II As Integer = S.Slices.GetUpperBound(0)
            For i = 0 To II
                S.Slices(i).MP_SetPHI(LAMDA, FStemp)
                If S.Slices(i).MP_PHi < 0 Then S.Slices(i).MP_PHi = 0.00001
            Next
        End Sub
        ''' <summary>
        ''' Fills MP_PSi from the driving side onward: each slice gets its neighbour's
        ''' MP_SetPSIminus1 result, computed with its own MP_PHi, so MP_SetSlicePHI must run first.
        ''' The far-end slice's MP_PSi is not written here, and MP_FSequation6 never multiplies by
        ''' it.
        ''' </summary>
        Public Sub MP_SetSlicePSI(ByRef S As SlidingSurface, ByRef LAMDA As Double, ByRef FStemp As Double, ByRef DR_SIDE As Integer)
            Dim i As Integer
            Dim II As Integer = S.Slices.GetUpperBound(0)
            Dim PSi_arrya(II) As Double

            If DR_SIDE <= 0 Then
                For i = 1 To II
                    S.Slices(i - 1).MP_PSi = S.Slices(i).MP_SetPSIminus1(LAMDA, FStemp, S.Slices(i - 1).MP_PHi)
                    PSi_arrya(i - 1) = S.Slices(i).MP_PSi
                Next
            Else
                For i = II - 1 To 0 Step -1
                    S.Slices(i + 1).MP_PSi = S.Slices(i).MP_SetPSIminus1(LAMDA, FStemp, S.Slices(i + 1).MP_PHi)
                    PSi_arrya(i + 1) = S.Slices(i).MP_PSi
                Next
            End If

        End Sub
        ''' <summary>
        ''' Finds where interslice forces first become nonzero on the driving side, reading Ei
        ''' values left by the last MP_CalculateEI. For DR_Side &lt;= 0 it returns 0 when slice 0's
        ''' EiR is nonzero, else the first slice from 1 to u − 1 with positive EiR, falling back to
        ''' 0. The other side mirrors this with EiL, scanning from u down to 1 and falling back to
        ''' u.
        ''' </summary>
        Public Function MP_StartNonZeroEi(ByRef S As SlidingSurface, ByRef DR_Side As Integer) As Integer
            Dim i As Integer
            Dim u As Integer = S.Slices.GetUpperBound(0)
            If DR_Side <= 0 Then
                MP_StartNonZeroEi = 0
                If S.Slices(MP_StartNonZeroEi).EiR = 0 Then
                    For i = 1 To u - 1
                        If S.Slices(i).EiR > 0 Then
                            MP_StartNonZeroEi = i
                            Exit For
                        End If
                    Next
                End If
            Else
                Dim slopeincr As Integer
                MP_StartNonZeroEi = u
                If S.Slices(MP_StartNonZeroEi).EiL = 0 Then
                    slopeincr = -1
                    For i = u To 1 Step -1
                        If S.Slices(i).EiL > 0 Then
                            MP_StartNonZeroEi = i
                            Exit For
                        End If
                    Next
                End If
            End If
        End Function

        ''' <summary>
        ''' Evaluates FS as a ratio of PSi-weighted sums. Each slice from the start slice to the one
        ''' before the far end is weighted by the product of MP_PSi from itself to that slice; the
        ''' far-end slice adds its R and T unweighted. Example, three slices, start 0, DR_Side &lt;=
        ''' 0: FS = (R0Ψ0Ψ1 + R1Ψ1 + R2) / (T0Ψ0Ψ1 + T1Ψ1 + T2). With one slice both loops are empty
        ''' and FS = R0 / T0.
        ''' </summary>
        Public Function MP_FSequation6(ByRef S As SlidingSurface, ByRef DR_Side As Integer) As Double
            Dim sum1 As Double
            Dim sum2 As Double
            Dim productorio3 As Double
            Dim productorio4 As Double
            Dim slopeincr As Integer
            Dim start As Integer
            Dim II As Integer = S.Slices.GetUpperBound(0)
            Dim startNonzeroEi As Integer
            Dim highStart As Integer
            If DR_Side <= 0 Then
                start = 0
                slopeincr = 1
                ' startNonzeroEi here marks the last slice inside the products, the one before the
                ' far end; start is then overwritten by MP_StartNonZeroEi.
                startNonzeroEi = II - 1
                highStart = II
                start = MP_StartNonZeroEi(S, DR_Side)
            Else
                start = II
                slopeincr = -1
                startNonzeroEi = 1
                highStart = 0
                start = MP_StartNonZeroEi(S, DR_Side)
            End If
            For i = start To startNonzeroEi Step slopeincr
                productorio3 = 1
                For k = i To startNonzeroEi Step slopeincr
                    productorio3 = productorio3 * S.Slices(k).MP_PSi
                Next
                sum1 = sum1 + S.Slices(i).MP_Ri * productorio3
            Next
            For i = start To startNonzeroEi Step slopeincr
                productorio4 = 1
                For k = i To startNonzeroEi Step slopeincr
                    productorio4 = productorio4 * S.Slices(k).MP_PSi
                Next
                sum2 = sum2 + S.Slices(i).MP_Ti * productorio4
            Next
            MP_FSequation6 = (sum1 + S.Slices(highStart).MP_Ri) / (sum2 + S.Slices(highStart).MP_Ti)
            ' A negative ratio becomes its magnitude, so the result is never negative; the callers
            ' then apply their own FSmin floor.
            If MP_FSequation6 < 0 Then MP_FSequation6 = Math.Abs(MP_FSequation6)
        End Function

        ''' <summary>
        ''' Carries the interslice force across one slice: E_i = (Ψ_prev·E_prev·Φ_prev + FS·T_i −
        ''' R_i) / Φ_i. E_prev is the neighbour's EiR for DR_Side &lt;= 0 and its EiL otherwise, and
        ''' negative results are clamped to 0. Example: Ψ 0.9, E_prev 10, Φ_prev 1, FS·T 50, R 45
        ''' and Φ_i 1 give 9 + 5 = 14.
        ''' </summary>
        Public Function MP_Ei_Equation4(ByRef S As SlidingSurface, ByRef i As Integer, ByRef iMinus1 As Integer, ByRef FS As Double, ByRef DR_Side As Integer) As Double
            If DR_Side <= 0 Then
                MP_Ei_Equation4 = (S.Slices(iMinus1).MP_PSi * S.Slices(iMinus1).EiR * S.Slices(iMinus1).MP_PHi + FS * S.Slices(i).MP_Ti - S.Slices(i).MP_Ri) / S.Slices(i).MP_PHi
                MP_Ei_Equation4 = Math.Max(MP_Ei_Equation4, 0)
            Else
                MP_Ei_Equation4 = (S.Slices(iMinus1).MP_PSi * S.Slices(iMinus1).EiL * S.Slices(iMinus1).MP_PHi + FS * S.Slices(i).MP_Ti - S.Slices(i).MP_Ri) / S.Slices(i).MP_PHi
                MP_Ei_Equation4 = Math.Max(MP_Ei_Equation4, 0)
            End If
        End Function

        ''' <summary>
        ''' Propagates interslice forces from the driving side. The first slice uses its existing
        ''' boundary force (EiL, or EiR on the other side) with no Ψ·Φ carry-over. Each following
        ''' slice then uses MP_Ei_Equation4 and copies its neighbour's force onto its near face, so
        ''' both slices at an interface hold the same value.
        ''' </summary>
        Sub MP_CalculateEI(ByRef S As SlidingSurface, ByRef FS As Double, ByRef DR_Side As Integer)
            Dim i As Integer
            Dim II As Integer = S.Slices.GetUpperBound(0)
            If DR_Side <= 0 Then
                i = 0
                S.Slices(i).EiR = (S.Slices(0).EiL + FS * S.Slices(i).MP_Ti - S.Slices(i).MP_Ri) / S.Slices(i).MP_PHi
                S.Slices(i).EiR = Math.Max(S.Slices(i).EiR, 0)

                For i = 1 To II
                    S.Slices(i).EiR = MP_Ei_Equation4(S, i, i - 1, FS, DR_Side)
                    S.Slices(i).EiL = S.Slices(i - 1).EiR
                Next
            Else
                i = II
                S.Slices(i).EiL = (S.Slices(i).EiR + FS * S.Slices(i).MP_Ti - S.Slices(i).MP_Ri) / S.Slices(i).MP_PHi
                S.Slices(i).EiL = Math.Max(S.Slices(i).EiL, 0)

                For i = II - 1 To 0 Step -1
                    S.Slices(i).EiL = MP_Ei_Equation4(S, i, i + 1, FS, DR_Side)
                    S.Slices(i).EiR = S.Slices(i + 1).EiL
                Next
            End If
        End Sub
        ''' <summary>
        ''' Computes the new λ as a ratio of sums from the first nonzero-force slice to the far end.
        ''' The numerator adds DX·(EiR + EiL)·tan(anDIR), Ax·Wn·2·(Zcw minus the mean of Zs1 and
        ''' Zs2), 2·(UtF + uTwave)·sin(aTdir)·Hi and 2·MFX. The denominator adds DX times the face
        ''' forces weighted by MP_F_xL and MP_F_xR.
        ''' </summary>
        Function MP_Lamda_EQ10(ByRef S As SlidingSurface, DR_Side As Integer) As Double
            Dim i As Integer
            Dim II As Integer = S.Slices.GetUpperBound(0)
            Dim startNonzeroEi As Integer
            Dim sum As Double = 0.0
            Dim sum1 As Double = 0.0
            Dim sideN As Double
            Dim sideD As Double
            startNonzeroEi = MP_StartNonZeroEi(S, DR_Side)
            If DR_Side <= 0 Then
                For i = startNonzeroEi To II
                    sideN = S.Slices(i).DX * (S.Slices(i).EiR + S.Slices(i).EiL) * Math.Tan(S.Slices(i).anDIR)
                    sideN = sideN + S.Slices(i).Ax * S.Slices(i).Wn * 2 * (S.Slices(i).Zcw - 0.5 * (S.Slices(i).Zs1 + S.Slices(i).Zs2))
                    sideN = sideN + 2 * (S.Slices(i).UtF + S.Slices(i).uTwave) * Math.Sin(S.Slices(i).aTdir) * S.Slices(i).Hi
                    sideN = sideN + 2 * S.Slices(i).MFX
                    sum = sum + sideN
                    sideD = S.Slices(i).DX * (S.Slices(i).MP_F_xL * S.Slices(i).EiL + S.Slices(i).MP_F_xR * S.Slices(i).EiR)
                    sum1 = sum1 + sideD
                Next
            Else
                For i = startNonzeroEi To 0 Step -1
                    sideN = S.Slices(i).DX * (S.Slices(i).EiR + S.Slices(i).EiL) * Math.Tan(S.Slices(i).anDIR)
                    ' On this driving side Ax enters as its absolute value.
                    sideN = sideN + Math.Abs(S.Slices(i).Ax) * S.Slices(i).Wn * 2 * (S.Slices(i).Zcw - 0.5 * (S.Slices(i).Zs1 + S.Slices(i).Zs2))
                    sideN = sideN + 2 * (S.Slices(i).UtF + S.Slices(i).uTwave) * Math.Sin(S.Slices(i).aTdir) * S.Slices(i).Hi
                    sideN = sideN + 2 * S.Slices(i).MFX
                    sum = sum + sideN
                    sideD = S.Slices(i).DX * (S.Slices(i).MP_F_xL * S.Slices(i).EiL + S.Slices(i).MP_F_xR * S.Slices(i).EiR)
                    sum1 = sum1 + sideD
                Next
            End If
            ' A zero denominator gives NaN or infinity here, which both solvers replace with the
            ' previous λ.
            MP_Lamda_EQ10 = sum / sum1
        End Function


#End Region


    End Class

End Module
End Namespace
