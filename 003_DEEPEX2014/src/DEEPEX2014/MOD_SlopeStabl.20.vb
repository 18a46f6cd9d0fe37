' Slice-by-slice force balance for a sliding surface used in slope stability. The routines fill
' each slice's interslice shears, base normal force and factored base shear for a trial lambda and
' safety factor, and record each slice's vertical force imbalance. The Hoek-Brown variants also
' relax slice strength parameters toward the base-strength values and report whether they have
' settled. The remaining helpers resolve forces on a slice, compute per-slice safety factors, add
' water moments, and place support forces onto the slices before the balance is run. The trial
' routines read the support and water loads from slice fields, so those fields must be filled
' before them.
Namespace DEEPEX2014
Partial Module MOD_SlopeStabl

    Partial Public Class SlidingSurface
        'USED Ti = LAMDA*f(x)


        Public Overloads Sub MP_CalculateN_Tbase(ByRef S As SlidingSurface, ByRef DR_Side As Integer, ByRef LAMDA As Double, ByRef FS As Double, TOL_SFY As Double, ByRef ERROR_SFY() As Double,
                                   ByRef NEW_FS() As Double, ByRef FLAG_RecalculateFS As Boolean, ByRef TryNewFSvalue As Double)

            ' Each slice's base normal N and factored base shear tB are rebuilt from the current
            ' LAMDA and FS. The vertical imbalance goes into ERROR_SFY and the trial FS into
            ' NEW_FS, so both arrays need at least as many elements as S.Slices. Nothing is
            ' returned; all results come back through the slice fields and ByRef arguments.
            Dim SumNewFS As Double
            Dim SumBaseFY As Double
            Dim SumSliceFY As Double
            Dim Fy, UpperIndex, LowerIndex As Integer
            Dim dE As Double
            Dim dERR As Double

            ' UpperIndex and LowerIndex bound the slice window that is averaged at the end; the
            ' window starts as every slice.
            Dim UpperBoundSlices As Integer = S.Slices.GetUpperBound(0)

            ' The outputs are reset on every call, so TryNewFSvalue equals FS unless the averaging
            ' block below runs.
            FLAG_RecalculateFS = False
            TryNewFSvalue = FS

            UpperIndex = UpperBoundSlices
            LowerIndex = 0

            For Fy = 0 To UpperBoundSlices
                'SUM FY = 0
                S.Slices(Fy).TL = LAMDA * S.Slices(Fy).MP_F_xL * S.Slices(Fy).EiL
                ' Interslice shear on each side is LAMDA times the side's interslice function
                ' times that side's normal interslice force (T = lambda f(x) E). It is computed
                ' before N because MP_CalculateN is called right after with the same LAMDA.
                S.Slices(Fy).TR = LAMDA * S.Slices(Fy).MP_F_xR * S.Slices(Fy).EiR
                S.Slices(Fy).N = S.Slices(Fy).MP_CalculateN(S.Slices(Fy), LAMDA, FS)
                ' Mohr-Coulomb base shear divided by FS. For example, N = 100, tan(FR) = 0.5, c*L
                ' = 20 and FS = 1.5 give tB = (50 + 20) / 1.5 = 46.67.
                S.Slices(Fy).tB = (S.Slices(Fy).N * Math.Tan(S.Slices(Fy).FR) + S.Slices(Fy).c * S.Slices(Fy).L) / FS

                ' Sum of the applied vertical loads on the slice, compared below with the vertical
                ' part of N and tB.
                SumSliceFY = Sum_SFY(S.Slices(Fy), DR_Side)


                SumBaseFY = SUM_BaseFY(S.Slices(Fy).N, S.Slices(Fy).tB, S.Slices(Fy).anDIR)

                ' A positive error means the applied vertical loads exceed what the base resolves
                ' at this FS.
                dERR = (SumSliceFY - SumBaseFY)
                ERROR_SFY(Fy) = dERR
                NEW_FS(Fy) = FS

                ' The tolerance is relative to the slice's own vertical load. With TOL_SFY = 0.01
                ' and SumSliceFY = 200, an error above 2 counts. If SumSliceFY is negative the
                ' threshold is negative, so any error counts.
                If Math.Abs(dERR) > (TOL_SFY * SumSliceFY) Then
                    dE = S.Slices(Fy).EiL - S.Slices(Fy).EiR + S.Slices(Fy).SFX
                    ' When DR_Side is zero or negative, a failing slice whose right interslice
                    ' force is exactly zero moves the averaging window to start at the next slice.
                    ' A later slice of this kind overrides an earlier one, and the last slice
                    ' never moves it, so LowerIndex stays within the array.
                    If DR_Side <= 0 Then
                        If S.Slices(Fy).EiR = 0.0# And Fy < UpperBoundSlices Then
                            LowerIndex = Fy + 1
                        End If
                    End If
                End If

            Next


            ' The averaging runs only if FLAG_RecalculateFS is True at this point. The window
            ' always holds at least one slice. For example, slices 0..9 with LowerIndex = 4
            ' average six NEW_FS values.
            If FLAG_RecalculateFS Then
                'Get average of slice Fs
                For Fy = LowerIndex To UpperIndex
                    SumNewFS += NEW_FS(Fy)
                Next
                TryNewFSvalue = SumNewFS / (UpperIndex - LowerIndex + 1)
            End If


        End Sub

        ''' <summary>
        ''' Does the same vertical balance as MP_CalculateN_Tbase, and also tests each slice's
        ''' Mohr-Coulomb base strength against the strength from GetHoekBrownStrengthBase. Where the
        ''' two differ by more than 5 percent, the Hoek-Brown value is used and the slice's cohesion
        ''' and friction are moved halfway toward the returned values. The result is True when no
        ''' slice needed that change, or when the summed strengths agree within 1 percent at the
        ''' end. Callers can repeat the call until it returns True.
        ''' </summary>
        Public Overloads Function MP_CalculateN_Tbase_HoekBrown(ByRef S As SlidingSurface, ByRef DR_Side As Integer, ByRef LAMDA As Double, ByRef FS As Double, TOL_SFY As Double, ByRef ERROR_SFY() As Double,
                                   ByRef NEW_FS() As Double, ByRef FLAG_RecalculateFS As Boolean, ByRef TryNewFSvalue As Double) As Boolean

            Dim ConvergeFlagHOEK As Boolean = True
            Dim SumNewFS As Double
            Dim SumBaseFY As Double
            Dim SumSliceFY As Double
            Dim Fy, UpperIndex, LowerIndex As Integer
            Dim dE As Double
            Dim dERR As Double

            Dim UpperBoundSlices As Integer = S.Slices.GetUpperBound(0)

            FLAG_RecalculateFS = False
            TryNewFSvalue = FS

            UpperIndex = UpperBoundSlices
            LowerIndex = 0

            'Hoek-Brown
            Dim SumTB As Double
            Dim TBASE As Double
            ' The relative band, 5 percent of the Mohr-Coulomb strength, within which a slice
            ' keeps its own base strength.
            Dim TENT As Double = 0.05 '5% 
            Dim TentH As Double
            ' SumTB and SumTB_STR accumulate the surface totals of the two strengths for the
            ' closing 1 percent check.
            Dim SumTB_STR As Double
            Dim BC1, BC2, BFR1, BFR2 As Double


            For Fy = 0 To UpperBoundSlices
                'SUM FY = 0
                S.Slices(Fy).TL = LAMDA * S.Slices(Fy).MP_F_xL * S.Slices(Fy).EiL
                S.Slices(Fy).TR = LAMDA * S.Slices(Fy).MP_F_xR * S.Slices(Fy).EiR
                S.Slices(Fy).N = S.Slices(Fy).MP_CalculateN(S.Slices(Fy), LAMDA, FS)

                ' Unfactored base strength. Negative N is clamped to zero so tension removes the
                ' friction term but leaves cohesion: with N = -20 the result is just c*L.
                TBASE = ((Math.Max(S.Slices(Fy).N, 0.0#) * Math.Tan(S.Slices(Fy).FR) + S.Slices(Fy).c * S.Slices(Fy).L))

                ' The total uses the Mohr-Coulomb value from before any replacement below, so the
                ' closing check compares the two strength models.
                SumTB += TBASE

                'get the TB from Base Strength (part of Hoek Brown equations...)
                TentH = S.Slices(Fy).GetHoekBrownStrengthBase(TBASE, S.Slices(Fy).N, BC1, BC2, BFR1, BFR2)

                SumTB_STR += TentH

                'IF Getting Closer? to our Tb...
                If TBASE <> TentH Then
                    ' For example, TBASE = 100 and TentH = 103 give a band of 5, so the slice
                    ' keeps its own strength and its parameters are left unchanged.
                    If VAL_IsWithinTolerance(TBASE, TentH, Math.Abs(TENT * TBASE)) Then
                    Else
                        TBASE = TentH
                        ' Outside the band, each cohesion is set to the mean of its old value and
                        ' the Hoek-Brown value, and C is the mean of C1 and C2. The slice's
                        ' strength therefore moves toward the Hoek-Brown value in steps rather
                        ' than jumping to it.
                        Slices(Fy).C1 = 0.5 * (Slices(Fy).C1 + BC1)
                        Slices(Fy).C2 = 0.5 * (Slices(Fy).C2 + BC2)
                        Slices(Fy).C = 0.5 * (Slices(Fy).C1 + Slices(Fy).C2)
                        ' Friction angles are averaged through their tangents rather than their
                        ' degrees. For example, tangents 0.4 and 0.6 average to 0.5, and atan(0.5)
                        ' gives about 26.57 degrees.
                        Slices(Fy).FR1 = Math.Atan(0.5 * (Math.Tan(Slices(Fy).FR1) + Math.Tan(BFR1)))
                        Slices(Fy).FR2 = Math.Atan(0.5 * (Math.Tan(Slices(Fy).FR2) + Math.Tan(BFR2)))
                        Slices(Fy).FR = Math.Atan(0.5 * (Math.Tan(Slices(Fy).FR1) + Math.Tan(Slices(Fy).FR2)))
                        ' One slice outside the band marks the whole surface as not converged for
                        ' this pass.
                        ConvergeFlagHOEK = False

                    End If
                End If

                ' FS is applied only after the strength choice, so the test above compares
                ' unfactored strengths.
                S.Slices(Fy).tB = TBASE / FS

                SumSliceFY = Sum_SFY(S.Slices(Fy), DR_Side)
                SumBaseFY = SUM_BaseFY(S.Slices(Fy).N, S.Slices(Fy).tB, S.Slices(Fy).anDIR)

                dERR = (SumSliceFY - SumBaseFY)
                ERROR_SFY(Fy) = dERR
                NEW_FS(Fy) = FS

                If Math.Abs(dERR) > (TOL_SFY * SumSliceFY) Then
                    dE = S.Slices(Fy).EiL - S.Slices(Fy).EiR + S.Slices(Fy).SFX
                    If DR_Side <= 0 Then
                        If S.Slices(Fy).EiR = 0.0# And Fy < UpperBoundSlices Then
                            LowerIndex = Fy + 1
                        End If
                    End If
                End If

            Next


            ' This average uses the same window as in MP_CalculateN_Tbase and is independent of
            ' the Hoek-Brown convergence flag.
            If FLAG_RecalculateFS Then
                'Get average of slice Fs
                For Fy = LowerIndex To UpperIndex
                    SumNewFS += NEW_FS(Fy)
                Next
                TryNewFSvalue = SumNewFS / (UpperIndex - LowerIndex + 1)
            End If

            'Have finished iterating surface solution tb and ST and therefore fs -- check...
            If ConvergeFlagHOEK = False Then
                ' A pass that changed some slices still counts as converged if the surface totals
                ' agree. For example, SumTB = 500 gives a band of 5, so SumTB_STR between about
                ' 495 and 505 passes.
                Dim tolHoek As Double = 0.01
                If VAL_IsWithinTolerance(SumTB, SumTB_STR, Math.Abs(tolHoek * SumTB)) Then
                    ConvergeFlagHOEK = True
                End If
            End If

            Return ConvergeFlagHOEK

        End Function

        ''' <summary>
        ''' Same as MP_CalculateN_Tbase_HoekBrown, except that only cohesion is relaxed toward the
        ''' values from GetHoekBrownStrengthBase_SHEARONLY. Friction angles FR, FR1 and FR2 are
        ''' never changed here, so only c*L can move between passes. The returned flag follows the
        ''' same 5 percent per-slice test and the same 1 percent closing check on surface totals.
        ''' </summary>
        Public Overloads Function MP_CalculateN_Tbase_HoekBrownSHEARONLY(ByRef S As SlidingSurface, ByRef DR_Side As Integer, ByRef LAMDA As Double, ByRef FS As Double, TOL_SFY As Double, ByRef ERROR_SFY() As Double,
                                   ByRef NEW_FS() As Double, ByRef FLAG_RecalculateFS As Boolean, ByRef TryNewFSvalue As Double) As Boolean

            Dim ConvergeFlagHOEK As Boolean = True
            Dim SumNewFS As Double
            Dim SumBaseFY As Double
            Dim SumSliceFY As Double
            Dim Fy, UpperIndex, LowerIndex As Integer
            Dim dE As Double
            Dim dERR As Double

            Dim UpperBoundSlices As Integer = S.Slices.GetUpperBound(0)

            FLAG_RecalculateFS = False
            TryNewFSvalue = FS

            UpperIndex = UpperBoundSlices
            LowerIndex = 0

            'Hoek-Brown
            Dim SumTB As Double
            Dim TBASE As Double
            Dim TENT As Double = 0.05 '5% 
            Dim TentH As Double
            Dim SumTB_STR As Double
            Dim BC1, BC2 As Double

            For Fy = 0 To UpperBoundSlices
                'SUM FY = 0
                S.Slices(Fy).TL = LAMDA * S.Slices(Fy).MP_F_xL * S.Slices(Fy).EiL
                S.Slices(Fy).TR = LAMDA * S.Slices(Fy).MP_F_xR * S.Slices(Fy).EiR
                S.Slices(Fy).N = S.Slices(Fy).MP_CalculateN(S.Slices(Fy), LAMDA, FS)

                ' Negative N is clamped to zero here as well, so a slice in tension carries only
                ' its cohesion.
                TBASE = ((Math.Max(S.Slices(Fy).N, 0.0#) * Math.Tan(S.Slices(Fy).FR) + S.Slices(Fy).c * S.Slices(Fy).L))

                SumTB += TBASE

                'get the TB from Base Strength (part of Hoek Brown equations...)
                TentH = S.Slices(Fy).GetHoekBrownStrengthBase_SHEARONLY(TBASE, S.Slices(Fy).N, BC1, BC2)

                SumTB_STR += TentH

                'IF Getting Closer? to our Tb...
                If TBASE <> TentH Then
                    ' Inside the 5 percent band the slice keeps its own strength and cohesion.
                    If VAL_IsWithinTolerance(TBASE, TentH, Math.Abs(TENT * TBASE)) Then
                    Else
                        TBASE = TentH
                        ' C1 and C2 are each moved halfway toward the returned values, and C is
                        ' their mean. Any gap between the two strengths comes only through
                        ' cohesion, because friction stays fixed.
                        Slices(Fy).C1 = 0.5 * (Slices(Fy).C1 + BC1)
                        Slices(Fy).C2 = 0.5 * (Slices(Fy).C2 + BC2)
                        Slices(Fy).C = 0.5 * (Slices(Fy).C1 + Slices(Fy).C2)
                        ConvergeFlagHOEK = False

                    End If
                End If

                ' The strength is factored after the choice, the same way as in the full
                ' Hoek-Brown routine.
                S.Slices(Fy).tB = TBASE / FS

                SumSliceFY = Sum_SFY(S.Slices(Fy), DR_Side)
                SumBaseFY = SUM_BaseFY(S.Slices(Fy).N, S.Slices(Fy).tB, S.Slices(Fy).anDIR)

                dERR = (SumSliceFY - SumBaseFY)
                ERROR_SFY(Fy) = dERR
                NEW_FS(Fy) = FS

                If Math.Abs(dERR) > (TOL_SFY * SumSliceFY) Then
                    dE = S.Slices(Fy).EiL - S.Slices(Fy).EiR + S.Slices(Fy).SFX
                    If DR_Side <= 0 Then
                        If S.Slices(Fy).EiR = 0.0# And Fy < UpperBoundSlices Then
                            LowerIndex = Fy + 1
                        End If
                    End If
                End If

            Next


            If FLAG_RecalculateFS Then
                'Get average of slice Fs
                For Fy = LowerIndex To UpperIndex
                    SumNewFS += NEW_FS(Fy)
                Next
                TryNewFSvalue = SumNewFS / (UpperIndex - LowerIndex + 1)
            End If

            'Have finished iterating surface solution tb and ST and therefore fs -- check...
            If ConvergeFlagHOEK = False Then
                Dim tolHoek As Double = 0.01
                ' Totals within 1 percent of SumTB override a pass that changed cohesions.
                If VAL_IsWithinTolerance(SumTB, SumTB_STR, Math.Abs(tolHoek * SumTB)) Then
                    ConvergeFlagHOEK = True
                End If
            End If

            Return ConvergeFlagHOEK


        End Function

        ''' <summary>
        ''' Vertical component of the base reaction, which the trial routines compare with Sum_SFY.
        ''' The inputs are passed ByRef but only read. A 30 degree angle with N = 100 and TB = 40
        ''' gives 86.6 + 20 = 106.6.
        ''' </summary>
        Public Function SUM_BaseFY(ByRef N As Double, ByRef TB As Double, ByRef Ang As Double) As Double
            Dim SumFY As Double
            ' N and TB resolved with the base angle in radians. Ang = 0 returns N, and Ang = 90
            ' degrees returns TB.
            SumFY = N * Math.Cos(Ang) + TB * Math.Sin(Ang)
            Return SumFY
        End Function

        Public Overloads Function Sum_SFY(ByRef S As SlopeSlice, ByRef DR_Side As Integer) As Double
            ' Vertical loads on one slice. The surface force and wave term are resolved by
            ' cos(aT), the weight is reduced by the factor (1 - Az), and the surface and support
            ' vertical loads are added. The interslice shears are signed by the slice's own
            ' DR_Side field: with 1, TR adds and TL subtracts, and with -1 it is the reverse. Base
            ' pore force is resolved by the base angle and subtracted. For example, Az = 0.1 keeps
            ' 90 percent of Wn.
            Dim SumFY As Double

            SumFY = (S.UtF + S.uTwave) * Math.Cos(S.aT) _
                    + S.Wn * (1 - S.Az) _
                    + S.QsurY _
                    + S.FsupY _
                    - S.DR_Side * S.TL + S.DR_Side * S.TR _
                    - S.UbF * Math.Cos(S.anDIR)

            Return SumFY

        End Function

        ''' <summary>
        ''' Solves the slice's two force equations for N and the base shear given the vertical and
        ''' horizontal sums. The result is the ratio of available Mohr-Coulomb strength to the
        ''' magnitude of that shear. Both S.N and S.tB are overwritten, so the slice is left holding
        ''' the unfactored shear.
        ''' </summary>
        Public Function Slice_GenNormalAndBase(ByRef S As SlopeSlice, ByRef SUM_FY1 As Double, ByRef SUM_FX1 As Double) As Double

            Dim Nreduced_Prev As Double = S.N
            Dim tbreduced_prev As Double = S.tB

            'Taken out "FS" from Tb term to avoid FS cancelling in first term
            S.N = (SUM_FY1 - Math.Tan(S.anDIR) * SUM_FX1) / (Math.Cos(S.anDIR) + Math.Tan(S.anDIR) * Math.Sin(S.anDIR))
            ' The denominator of N equals 1/cos(anDIR), so N works out to SUM_FY1*cos -
            ' SUM_FX1*sin. With anDIR = 0, N = SUM_FY1 and tB = SUM_FX1.
            S.tB = S.N * Math.Tan(S.anDIR) + SUM_FX1 / Math.Cos(S.anDIR)

            ' The shear magnitude is used so the ratio does not change sign with the slide
            ' direction. A zero tB gives infinity or NaN under floating-point rules.
            Dim oFS As Double = (S.N * Math.Tan(S.FR) + S.c * S.L) / Math.Abs(S.tB)

            Return oFS

        End Function

        ''' <summary>
        ''' Returns the largest value of MP_FSmin(LAMDA) across the slices. The running value starts
        ''' at zero, so if every slice returns a negative value the result is 0.
        ''' </summary>
        Public Function MP_FsMIN(ByRef S As SlidingSurface, ByRef LAMDA As Double) As Double

            'CALCULATES FS for each slice with normal And interslice shears

            Dim i As Integer
            Dim FsMINvalue As Double

            For i = 0 To S.Slices.GetUpperBound(0)
                FsMINvalue = Math.Max(FsMINvalue, S.Slices(i).MP_FSmin(LAMDA))
            Next

            Return FsMINvalue

        End Function

        ''' <summary>
        ''' Adds each slice's water moment from MP_CalculateMXslice onto MFX. The moment is added to
        ''' the existing value, so a second call on the same surface counts the water twice.
        ''' </summary>
        Public Sub MP_CalculateMXwater(ByRef S As SlidingSurface)
            Dim sj As Integer
            Dim Mwater As Double

            For sj = 0 To S.Slices.GetUpperBound(0)
                Mwater = S.Slices(sj).MP_CalculateMXslice(S.Slices(sj))
                S.Slices(sj).MFX += Mwater
            Next


        End Sub

        ''' <summary>
        ''' Goes through the design section's supports and places each active one as forces and
        ''' moments on the slices it crosses. The load depends on the support type and on
        ''' SL.SUP_Type, which picks the nominal, allowable or ultimate capacity. Every load is
        ''' divided by the support's S before it is placed. A support whose head slice cannot be
        ''' found is skipped.
        ''' </summary>
        Public Sub MP_PlaceSupportFxFyMXY(ByRef S As SlidingSurface, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyN As Integer, ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef MySoils As List(Of MODsoils.Soil), ByRef MyB As MOD_BoringClass.Boring, ByRef SL As SlopeSearch, ByRef UseCustomLineMode As Boolean, ByRef UseSlopeCodeB As Boolean, ByRef P3 As MOD_3D_Project.Project3D_Deep)
            'Places the support forces and moments onto the slices of the failure surface
            If DS.Supports.Count = 0 Then Exit Sub
            ' FlagEnforceEFF and FX_Strength_ratio are declared outside the loop, so values set
            ' for one support carry over to the next support unless they are set again.
            Dim S2, Sv, SUPfxINDEX As Integer
            Dim FlagEnforceEFF As Integer
            Dim FX_Strength_ratio As Double = 1.0#
            Dim UserSoilsInterfaceTopY, UserSoilsInterfaceBottomY As Double

            ' When supports are ignored, nothing is placed on the slices.
            If SL.SUP_Type = CONSTANTS_E.Reinforcement_Calc_Type.IGNORE_SUPPORTS Then
            Else
                'PUll the support out 
                Try
                    ' An exception from any support ends the loop. Forces already placed for
                    ' earlier supports stay on the slices, and the error is passed to the caller.
                    Sv = DS.Supports.Count - 1
                    For S2 = 0 To Sv
                        ' Supports not active for MyN are skipped.
                        If DS.Supports(S2).IsActive(MyN) = False Then Continue For

                        ' The three slice indexes are reset to -1 for each support. A negative
                        ' index always means the slice was not found, and the force for that slice
                        ' is not placed.
                        Dim FirstSliceRightSideIndex As Integer = -1
                        Dim SupportSliceIndex As Integer = -1
                        Dim LastSliceLeftSideIndex As Integer = -1

                        SupportSliceIndex = ReturnSliceAtWallIndex(S.Slices, DS.Supports(S2).WallIndex, True, DS, DS.Supports(S2).X, DS.Supports(S2).Z)
                        If SupportSliceIndex < 0 Then Continue For


                        Dim Support_Angle As Double
                        Dim Support_AngleDR As Double
                        Dim Support_Fx As Double
                        Dim Support_FxReduced As Double
                        Dim TU_Free_Left_X As Double
                        Dim TU_Free_Left_Z As Double
                        Select Case DS.Supports(S2).Type
                            Case MOD_Supports.Support.SupportKindType.STRUT
                                If DS.UseRightWall And DS.Supports(S2).WallIndexEnd >= 0 Then
                                    FirstSliceRightSideIndex = ReturnSliceAtWallIndex(S.Slices, DS.Supports(S2).WallIndexEnd, False, DS, DS.Supports(S2).X, DS.Supports(S2).Z)
                                End If
                                ' The support angle is given in degrees. The reversed angle,
                                ' rotated by pi, points the force the other way at the far end.
                                ' For example, 15 degrees is 0.2618 rad and its reverse is 3.4034
                                ' rad.
                                Support_Angle = DS.Supports(S2).Angle * Math.PI / 180.0#
                                Support_AngleDR = Support_Angle + Math.PI
                                Select Case SL.SUP_Type
                                    Case CONSTANTS_E.Reinforcement_Calc_Type.STRENGTH_NORMAL
                                        Support_Fx = DS.Supports(S2).Fx(MyN) ' there is no ULT code for struts...lets just take it as the line strength
                                    Case CONSTANTS_E.Reinforcement_Calc_Type.ALLOWABLE
                                        Support_Fx = DS.Supports(S2).Pall(MyN)
                                    Case CONSTANTS_E.Reinforcement_Calc_Type.ULTIMATE_LRFD
                                        Support_Fx = DS.Supports(S2).Pult(MyN)
                                End Select
                                ' Strut loads are negated and divided by the support's S. This
                                ' full value is placed only in the right-wall branch below.
                                Support_Fx = -Support_Fx / DS.Supports(S2).S
                                ' With no slice found at a right wall, the strut force is reduced
                                ' by the ratio from EFF_Tieback and placed on the slice that call
                                ' identifies. It is placed only when a slice was found and the
                                ' ratio rounded to three decimals is at most 1, so 1.0004 passes
                                ' and 1.0006 does not.
                                If FirstSliceRightSideIndex < 0 Then
                                    FX_Strength_ratio = EFF_Tieback(MyN, DS.Supports(S2), S, MyB, P3.Tiebacks, UserSoilsInterfaceTopY, UserSoilsInterfaceBottomY, DR_Side, DS.ProjectInfo.UnitSystem, MySoils, tempUserCode, DS, TU_Free_Left_X, TU_Free_Left_Z, LastSliceLeftSideIndex, FlagEnforceEFF, UseCustomLineMode, UseSlopeCodeB, P3)
                                    If LastSliceLeftSideIndex >= 0 And Math.Round(FX_Strength_ratio, 3) <= 1.0# Then
                                        'Fx is the slice support fx
                                        Select Case SL.SUP_Type
                                            Case CONSTANTS_E.Reinforcement_Calc_Type.STRENGTH_NORMAL
                                                Support_FxReduced = DS.Supports(S2).Fx(MyN)
                                            Case CONSTANTS_E.Reinforcement_Calc_Type.ALLOWABLE
                                                Support_FxReduced = DS.Supports(S2).Pall(MyN)
                                            Case CONSTANTS_E.Reinforcement_Calc_Type.ULTIMATE_LRFD
                                                Support_FxReduced = DS.Supports(S2).Pult(MyN)
                                        End Select
                                        ' The reduced force scales the chosen capacity by the
                                        ' ratio. For example, capacity 100, ratio 0.6 and S = 2
                                        ' give -30.
                                        Support_FxReduced = -Support_FxReduced * FX_Strength_ratio / DS.Supports(S2).S

                                        S.Slices(LastSliceLeftSideIndex).Force_GenerateMomentsForcesToSlices(Support_FxReduced, TU_Free_Left_X, TU_Free_Left_Z, Support_AngleDR, DR_Side, FlagEnforceEFF)
                                    End If
                                Else
                                    ' The far point lies Lfree back along the support angle from
                                    ' its head. For example, head (10, 5), angle 0 and Lfree 4
                                    ' give (6, 5).
                                    TU_Free_Left_X = DS.Supports(S2).X - Math.Cos(Support_Angle) * DS.Supports(S2).Lfree
                                    TU_Free_Left_Z = DS.Supports(S2).Z - Math.Sin(Support_Angle) * DS.Supports(S2).Lfree
                                    S.Slices(FirstSliceRightSideIndex).Force_GenerateMomentsForcesToSlices(Support_Fx, TU_Free_Left_X, TU_Free_Left_Z, Support_AngleDR, DR_Side, True)
                                End If

                            Case MOD_Supports.Support.SupportKindType.ANCHOR_CablesTieBack, MOD_Supports.Support.SupportKindType.MASONRY_CLEVIS_TO_CABLE
                                Support_Angle = DS.Supports(S2).Angle * Math.PI / 180.0#
                                Support_AngleDR = Support_Angle + Math.PI
                                Select Case SL.SUP_Type
                                    Case CONSTANTS_E.Reinforcement_Calc_Type.STRENGTH_NORMAL
                                        Support_Fx = DS.Supports(S2).Fx(MyN)
                                    Case CONSTANTS_E.Reinforcement_Calc_Type.ALLOWABLE
                                        Support_Fx = DS.Supports(S2).Pall(MyN)
                                    Case CONSTANTS_E.Reinforcement_Calc_Type.ULTIMATE_LRFD
                                        Support_Fx = DS.Supports(S2).Pult(MyN)
                                End Select
                                ' Anchors keep a positive sign. The head force goes on the slice
                                ' at the support with the original angle, and an equal and
                                ' opposite force goes at the free-length end with the reversed
                                ' angle.
                                Support_Fx = Support_Fx / DS.Supports(S2).S
                                S.Slices(SupportSliceIndex).Force_GenerateMomentsForcesToSlices(Support_Fx, DS.Supports(S2).X, DS.Supports(S2).Z, Support_Angle, DR_Side, True)

                                ' If a right-wall slice is found, the opposite force goes there.
                                ' Otherwise it goes on whichever slice contains the free-length
                                ' end point.
                                If DS.UseRightWall And DS.Supports(S2).WallIndexEnd >= 0 Then
                                    FirstSliceRightSideIndex = ReturnSliceAtWallIndex(S.Slices, DS.Supports(S2).WallIndexEnd, False, DS, DS.Supports(S2).X, DS.Supports(S2).Z)
                                End If
                                If FirstSliceRightSideIndex < 0 Then
                                    TU_Free_Left_X = DS.Supports(S2).X - Math.Cos(Support_Angle) * DS.Supports(S2).Lfree
                                    TU_Free_Left_Z = DS.Supports(S2).Z - Math.Sin(Support_Angle) * DS.Supports(S2).Lfree
                                    LastSliceLeftSideIndex = ReturnSliceIndexAtPoint(Slices, TU_Free_Left_X, TU_Free_Left_Z)
                                    ' If no slice contains the end point, only the head force is
                                    ' applied for this anchor.
                                    If LastSliceLeftSideIndex >= 0 Then
                                        S.Slices(LastSliceLeftSideIndex).Force_GenerateMomentsForcesToSlices(-Support_Fx, TU_Free_Left_X, TU_Free_Left_Z, Support_AngleDR, DR_Side, True)
                                    End If
                                Else
                                    TU_Free_Left_X = DS.Supports(S2).X - Math.Cos(Support_Angle) * DS.Supports(S2).Lfree
                                    TU_Free_Left_Z = DS.Supports(S2).Z - Math.Sin(Support_Angle) * DS.Supports(S2).Lfree
                                    S.Slices(FirstSliceRightSideIndex).Force_GenerateMomentsForcesToSlices(-Support_Fx, TU_Free_Left_X, TU_Free_Left_Z, Support_AngleDR, DR_Side, True)

                                End If

                            ' Back tiebacks are placed like the anchors above but never look for a
                            ' right-wall slice.
                            Case MOD_Supports.Support.SupportKindType.ANCHOR_BackTieback
                                Support_Angle = DS.Supports(S2).Angle * Math.PI / 180.0#
                                Support_AngleDR = Support_Angle + Math.PI
                                Select Case SL.SUP_Type
                                    Case CONSTANTS_E.Reinforcement_Calc_Type.STRENGTH_NORMAL
                                        Support_Fx = DS.Supports(S2).Fx(MyN)
                                    Case CONSTANTS_E.Reinforcement_Calc_Type.ALLOWABLE
                                        Support_Fx = DS.Supports(S2).Pall(MyN)
                                    Case CONSTANTS_E.Reinforcement_Calc_Type.ULTIMATE_LRFD
                                        Support_Fx = DS.Supports(S2).Pult(MyN)
                                End Select
                                Support_Fx = Support_Fx / DS.Supports(S2).S
                                S.Slices(SupportSliceIndex).Force_GenerateMomentsForcesToSlices(Support_Fx, DS.Supports(S2).X, DS.Supports(S2).Z, Support_Angle, DR_Side, True)

                                TU_Free_Left_X = DS.Supports(S2).X - Math.Cos(Support_Angle) * DS.Supports(S2).Lfree
                                TU_Free_Left_Z = DS.Supports(S2).Z - Math.Sin(Support_Angle) * DS.Supports(S2).Lfree
                                LastSliceLeftSideIndex = ReturnSliceIndexAtPoint(Slices, TU_Free_Left_X, TU_Free_Left_Z)
                                If LastSliceLeftSideIndex >= 0 Then
                                    S.Slices(LastSliceLeftSideIndex).Force_GenerateMomentsForcesToSlices(-Support_Fx, TU_Free_Left_X, TU_Free_Left_Z, Support_AngleDR, DR_Side, True)
                                End If

                            Case MOD_Supports.Support.SupportKindType.PermanentTied_BackAnchor
                                ' Permanent anchor types always use Fx, whatever SUP_Type is, and
                                ' are placed as a single horizontal force (angle 0) at the head
                                ' slice with no opposite end force.
                                Support_Fx = DS.Supports(S2).Fx(MyN) / DS.Supports(S2).S
                                S.Slices(SupportSliceIndex).Force_GenerateMomentsForcesToSlices(Support_Fx, DS.Supports(S2).X, DS.Supports(S2).Z, 0.0#, DR_Side, True)

                            Case MOD_Supports.Support.SupportKindType.PermanentFreeAnchorKABLE
                                Support_Fx = DS.Supports(S2).Fx(MyN) / DS.Supports(S2).S
                                S.Slices(SupportSliceIndex).Force_GenerateMomentsForcesToSlices(Support_Fx, DS.Supports(S2).X, DS.Supports(S2).Z, 0.0#, DR_Side, True)


                            Case MOD_Supports.Support.SupportKindType.MSE_Reinforcement_Type, MOD_Supports.Support.SupportKindType.MSE_GeoGrid_Type, MOD_Supports.Support.SupportKindType.MSE_ShotCFGreinforcement

                                Support_Angle = DS.Supports(S2).Angle * Math.PI / 180.0#
                                Support_AngleDR = Support_Angle + Math.PI
                                Select Case SL.SUP_Type
                                    Case CONSTANTS_E.Reinforcement_Calc_Type.STRENGTH_NORMAL
                                        Support_Fx = DS.Supports(S2).Fx(MyN)
                                    Case CONSTANTS_E.Reinforcement_Calc_Type.ALLOWABLE
                                        Support_Fx = DS.Supports(S2).Pall(MyN)
                                    Case CONSTANTS_E.Reinforcement_Calc_Type.ULTIMATE_LRFD
                                        Support_Fx = DS.Supports(S2).Pult(MyN)
                                End Select
                                Support_Fx = -Support_Fx / DS.Supports(S2).S
                                ' The embedded reinforcement capacity and the slice and point used
                                ' for the reduced force below are taken from this call.
                                Dim SupCapReinEmbedded As Double = CAP_MSE_Reinforcement_Tension(MyN, DS.Supports(S2), S, MyB, UserSoilsInterfaceTopY, UserSoilsInterfaceBottomY, DR_Side, MySoils, tempUserCode, DS, TU_Free_Left_X, TU_Free_Left_Z, LastSliceLeftSideIndex, FlagEnforceEFF, SUPfxINDEX)
                                Dim SupCapFaceEmbedded As Double = DS.Supports(S2).ReturnMSEfaceConnectionStrength(MyN)
                                Dim SupCapFaceULTEmbedded As Double = DS.Supports(S2).ReturnMSEfaceConnectionStrengthULT(MyN)

                                ' The MSE force is placed only when a slice was found and the
                                ' embedded capacity is positive. Otherwise the support adds
                                ' nothing.
                                If LastSliceLeftSideIndex >= 0 And SupCapReinEmbedded > 0.0# Then
                                    Select Case SL.SUP_Type
                                        Case CONSTANTS_E.Reinforcement_Calc_Type.STRENGTH_NORMAL
                                            Support_FxReduced = DS.Supports(S2).Fx(MyN)

                                            ' sFu is indexed by slice, so the face cap below adds
                                            ' the drop in sFu between slice 0 and the placement
                                            ' slice to the face connection strength.
                                            FX_Strength_ratio = SupCapReinEmbedded / DS.Supports(S2).SoilReinfResults(MyN).sFu(0)

                                            'MULTIPLIER SOLUTION
                                            If SupCapFaceEmbedded > 0.0# Then
                                                'use the proven fully developed strength but at a reduce strenght given by the height ratios for the load factor.
                                                Dim temp_sgmd As Double = SupCapFaceEmbedded + (DS.Supports(S2).SoilReinfResults(MyN).sFu(0) - DS.Supports(S2).SoilReinfResults(MyN).sFu(LastSliceLeftSideIndex))
                                                ' For example, face strength 10, sFu(0) = 40 and
                                                ' sFu(idx) = 25 give a cap of 25, so an Fx of 30 is
                                                ' cut to 25.
                                                Support_FxReduced = Math.Min(temp_sgmd, Support_FxReduced)
                                            End If

                                        Case CONSTANTS_E.Reinforcement_Calc_Type.ALLOWABLE
                                            'PallSTR is the connection strength 
                                            Support_FxReduced = DS.Supports(S2).PallSTR(MyN)

                                            ' Allowable capacity is the lower of the connection
                                            ' strength and the embedded capacity over FS_GEO. For
                                            ' example, PallSTR = 30, embedded 50 and FS_GEO 1.5
                                            ' give min(30, 33.3) = 30.
                                            Support_FxReduced = Math.Min(Support_FxReduced, SupCapReinEmbedded / DS.Supports(S2).FS_GEO(MyN))

                                            'MULTIPLIER SOLUTION
                                            If SupCapFaceEmbedded > 0.0# Then
                                                'use the proven fully developed strength but at a reduce strenght given by the height ratios for the load factor.
                                                Dim temp_sgmd As Double = SupCapFaceEmbedded + (DS.Supports(S2).SoilReinfResults(MyN).sFu(0) - DS.Supports(S2).SoilReinfResults(MyN).sFu(LastSliceLeftSideIndex))
                                                Support_FxReduced = Math.Min(temp_sgmd, Support_FxReduced)
                                            End If


                                        Case CONSTANTS_E.Reinforcement_Calc_Type.ULTIMATE_LRFD
                                            Support_FxReduced = DS.Supports(S2).PultSTR(MyN)

                                            ' The ultimate case caps by the embedded capacity
                                            ' without a geotechnical factor, and then by the
                                            ' ultimate face strength.
                                            Support_FxReduced = Math.Min(Support_FxReduced, SupCapReinEmbedded)

                                            'MULTIPLIER SOLUTION
                                            If SupCapFaceULTEmbedded > 0.0# Then
                                                'use the proven fully developed strength but at a reduce strenght given by the height ratios for the load factor.
                                                Dim temp_sgmd As Double = SupCapFaceULTEmbedded + (DS.Supports(S2).SoilReinfResults(MyN).sFu(0) - DS.Supports(S2).SoilReinfResults(MyN).sFu(LastSliceLeftSideIndex))
                                                Support_FxReduced = Math.Min(temp_sgmd, Support_FxReduced)
                                            End If

                                    End Select
                                    ' The chosen value is negated and divided by S, the same way
                                    ' the strut load is.
                                    Support_FxReduced = -Support_FxReduced / DS.Supports(S2).S

                                    'place the full face force at the first embedded slice below the connection 
                                    'to the mse wall
                                    Support_Angle += Math.PI
                                    ' The force is placed with the reversed angle computed before
                                    ' the case began, and with FlagEnforceEFF as returned by the
                                    ' capacity call rather than a fixed True.
                                    S.Slices(LastSliceLeftSideIndex).Force_GenerateMomentsForcesToSlices(Support_FxReduced, TU_Free_Left_X, TU_Free_Left_Z, Support_AngleDR, DR_Side, FlagEnforceEFF)

                                End If
                        End Select


                    Next S2
                Catch ex As Exception
                    Throw
                End Try
            End If

        End Sub

    End Class


End Module

End Namespace
