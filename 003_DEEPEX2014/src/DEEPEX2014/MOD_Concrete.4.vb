' Redesigns the bar size and spacing of one reinforcement layer of a wall or slab section for a
' factored moment and axial load, with one function for the bottom layer and one for the top. Each
' function tries every spacing from Smin to Smax against a range of bars from R on a working copy
' of the section. It rejects candidates that break the spacing, maximum-steel or interaction
' limits and keeps the one with the smallest steel area. If nothing passes and IncreaseThickness
' is set, it thickens the copy and searches again. The result goes back into the caller's section,
' and the Boolean result reports whether a design was found.
Imports DEEPEX2014.ModMain

Namespace DEEPEX2014
Partial Module MOD_Concrete


    ''' <summary>
    ''' Returns True when a passing bar and spacing was found, or when M is zero. S is both the
    ''' input section and, on success, the output; its top layer (RStop) stays fixed and only RSbot
    ''' is redesigned. Lu, Fs, fPhi and MaxStrainRatio play no part in the result.
    ''' </summary>
    Public Function Redesign_WallSlab_Bottom(ByRef S As ConcreteSection, ByVal M As Double, ByVal P As Double, _
                                             ByRef MyFS As Double, ByRef Lu As Double, ByRef R() As Rebar, _
                                             ByVal Smin As Double, ByVal Smax As Double, ByVal DS As Double, ByVal IncreaseThickness As Boolean, _
                                             ByVal Dmax As Double, ByVal DSslab As Double, ByVal MyI As ProjectInformation, ByRef MCONC() As StructuralMaterial, ByRef P3 As Project3D_Deep)

        Dim MaxStrainRatio As Double = 0
        Dim DesignMoment As Double
        Dim TempO As Double
        Dim MuMinAs As Double
        Dim TempAsmax As Double, TempAmin As Double
        Dim I As Integer, J As Integer
        Dim BestAsIndex As Integer
        Dim Fs As Double, fPhi As Double, fPhiPn As Double
        Dim C As Double
        Dim CopySection As ConcreteSection
        Dim MyBars() As Rebar
        Dim NomA() As Double
        Dim bOK() As Boolean
        Dim S1() As Double
        Dim NS() As Double
        Dim MinReinforcement() As Boolean
        Dim MessageText As String
        Dim Fc As Double
        Dim tNumber As Integer
        Dim MinAsGkFound As Boolean = False
        ' Axial load used for every trial; it is rescaled to base units in the UnitSystem > 1
        ' branch.
        Dim TempPn As Double = P

        ' Trial bars and thickness changes are applied to this copy, so S is untouched until a
        ' result is written back.
        CopySection = New ConcreteSection(0)
        ' The concrete code of the first design section supplies the Fb value passed to every
        ' capacity routine below.
        tNumber = P3.DesignSections(0).ConcCodeIndex

        Try
            ' Concrete strength in the section's own units; the converted branch scales it by MU.g
            ' before use.
            Fc = MCONC(S.ConcMatIndex).g


            ' A zero moment needs no redesign: the function reports success and leaves S as it
            ' was.
            If M = 0 Then
                MinAsGkFound = True : Exit Try
            End If

            ' Candidate bars are R(iStartIndex) to R(iEndIndex); the two checks below narrow this
            ' range by the name prefix of the existing top bar.
            Dim iStartIndex As Integer = 0
            Dim iEndIndex As Integer = R.GetUpperBound(0)

            'if RStop is ordinary then restart search at diameter
            If S.RStop(0).R.Name.Substring(0, 1) = "#" Then
                ' A top bar whose name starts with "#" limits the search to the entries before the
                ' first "D" entry. For R = #4, #5, D10, D12 this gives iEndIndex = 1. If R(0) is a
                ' "D" bar the range is empty and no candidate is tried; if there is no "D" bar the
                ' full list stays in range.
                For J = 0 To iEndIndex
                    If R(J).Name.Substring(0, 1) = "D" Then
                        iEndIndex = J - 1 : Exit For
                    End If
                Next J
            End If

            'single opening to searching
            If S.RStop(0).R.Name.Substring(0, 1) = "D" Then
                ' A top bar whose name starts with "D" starts the search at the first "D" entry,
                ' so the same example gives iStartIndex = 2. With any other prefix the whole of R
                ' is searched.
                For J = 0 To iEndIndex
                    If R(J).Name.Substring(0, 1) = "D" Then
                        iStartIndex = J : Exit For
                    End If
                Next J
            End If

            Dim MU As UnitConversion
            Dim ThicknessStep As Double, ThicknessMax As Double
            ' UnitSystem 1 designs directly in the section's stored units; every other unit system
            ' goes through the converted branch further down.
            If MyI.UnitSystem = 1 Then

                S.Copy(CopySection)

                ' Each pass tries the full grid of spacings and bars at the current thickness
                ' CopySection.H.
                Do 'begin thickness increase for gk
                    TempO = 0
                    Fs = 0
                    fPhi = CopySection.Bf / 12.0

                    ' Factored moment, e.g. M = 20 and MyFS = 1.4 give 28; the axial load is
                    ' factored the same way where it is used.
                    DesignMoment = M * MyFS

                    I = -1

                    ' Spacing is the outer loop and bar the inner one, which fixes the candidate
                    ' order used to break ties in the selection below.
                    For C = Smin To Smax Step DS
                        For J = iStartIndex To iEndIndex
                            CopySection.RSbot(0).R = R(J)
                            ' Steel per width Bf is bar area times bars per width. For example Bf
                            ' = 12, C = 6 and bar area 0.31 give N = 2 and Ast = 0.62.
                            CopySection.RSbot(0).Ast = CopySection.RSbot(0).R.Ast * CopySection.Bf / C
                            CopySection.RSbot(0).N = CopySection.Bf / C
                            I = I + 1

                            ReDim Preserve bOK(I), NomA(I), S1(I)
                            ReDim Preserve MyBars(I)
                            ReDim Preserve NS(I)
                            ReDim Preserve MinReinforcement(I)

                            NS(I) = CopySection.RSbot(0).N
                            MyBars(I) = CopySection.RSbot(0).R

                            ' Spacing must be at least 2.5 bar diameters; with D = 1.0, C = 2 is
                            ' rejected and C = 2.5 is accepted.
                            If C < CopySection.RSbot(0).R.D * 2.5 Then

                                bOK(I) = False

                            Else

                                ' A layer below the minimum area is not rejected here. It is
                                ' flagged, and its moment demand is raised by 4/3 in the ratio
                                ' below.
                                TempAmin = Concrete_Amin(0, CopySection)

                                If CopySection.RSbot(0).Ast < TempAmin Then
                                    MinReinforcement(I) = True
                                End If

                                TempAsmax = Concrete_Asmax_Comp(0, CopySection)

                                ' The maximum-steel limit applies to top plus bottom steel
                                ' together, so a heavy fixed top layer narrows the choice for the
                                ' bottom.
                                If (CopySection.RSbot(0).Ast + CopySection.RStop(0).Ast) > TempAsmax Then

                                    bOK(I) = False

                                Else

                                    Try
                                        ' Capacities are computed only for rectangular sections
                                        ' (Type 0).
                                        If CopySection.Type = 0 Then 'Rectangular

                                            'secondly, with the area of steel from above, calculate slab capacity
                                            If TempPn <> 0 Then

                                                ' With axial load, moment capacity comes from
                                                ' Mu_RectConc at the factored axial load.
                                                ' Pu_RectSlab then gives the matching axial
                                                ' capacity, which becomes the divisor of the axial
                                                ' term in the ratio.
                                                MuMinAs = Mu_RectConc(CopySection, TempPn * MyFS, True, 1, ConcreteCodes(tNumber).Fb)
                                                fPhiPn = Pu_RectSlab(CopySection, DesignMoment, TempPn * MyFS, MuMinAs, 1)

                                            Else 'tension controlled

                                                ' With no axial load the section is checked in pure
                                                ' flexure. fPhiPn = 1 makes the axial term 0/1 = 0,
                                                ' so the ratio reduces to DesignMoment / MuMinAs.
                                                MuMinAs = Mn_Conc_Rect(CopySection, False, ConcreteCodes(tNumber).Fb, 1)
                                                fPhiPn = 1

                                            End If

                                            ' Load and capacity must have the same sign: a
                                            ' non-negative axial load needs a non-negative axial
                                            ' capacity, and a negative load needs a negative one.
                                            ' This keeps the axial ratio non-negative.
                                            If TempPn >= 0 Then
                                                If fPhiPn >= 0 Then
                                                    bOK(I) = True
                                                Else
                                                    bOK(I) = False
                                                End If
                                            Else
                                                If fPhiPn < 0 Then
                                                    bOK(I) = True
                                                Else
                                                    bOK(I) = False
                                                End If
                                            End If

                                        End If
                                    Catch ex As Exception
                                        ' Any failure in the capacity routines rejects the
                                        ' candidate.
                                        fPhiPn = 0 : bOK(I) = False
                                    End Try

                                    Try

                                        If MinReinforcement(I) = False Then
                                            ' Interaction ratio that must not exceed 1. For
                                            ' example, axial ratio 0.6 and moment ratio 0.8 give
                                            ' sqrt(0.36 + 0.64) = 1.0, which just passes. A zero
                                            ' Double divisor yields Infinity or NaN rather than an
                                            ' exception, and either fails the S1 <= 1 test.
                                            TempO = Math.Sqrt((((TempPn * MyFS) / fPhiPn) ^ 2) + ((DesignMoment / MuMinAs) ^ 2))
                                        Else
                                            ' Below-minimum layers must carry 4/3 of the moment.
                                            ' The same example becomes sqrt(0.36 + 1.067^2) ≈ 1.22
                                            ' and fails.
                                            TempO = Math.Sqrt((((TempPn * MyFS) / fPhiPn) ^ 2) + (((4 * DesignMoment) / (3 * MuMinAs)) ^ 2))
                                        End If


                                    Catch ex As Exception
                                        ' A large ratio guarantees the candidate fails the S1 <= 1
                                        ' test.
                                        bOK(I) = False : TempO = 100000
                                    End Try

                                    ' Area and ratio are kept per candidate, so the selection can
                                    ' compare them after the whole grid is tried.
                                    NomA(I) = CopySection.RSbot(0).Ast
                                    S1(I) = TempO

                                End If

                            End If

                        Next J

                    Next C

                    ' TempAmin is reused as the running minimum area. It starts at 1000000 so that
                    ' the first passing candidate replaces it.
                    TempAmin = 1000000

                    For J = 0 To I

                        ' Of the candidates that are both valid and within ratio 1, the smallest
                        ' area wins. Strict < keeps the earlier one on a tie, meaning the smaller
                        ' spacing and then the earlier bar in R.
                        If bOK(J) And S1(J) <= 1 Then

                            If NomA(J) < TempAmin Then

                                ' Each new best is written into the copy at once and is
                                ' overwritten if a smaller passing area appears later in the list.
                                CopySection.RSbot(0).R = MyBars(J)
                                CopySection.RSbot(0).Ast = NomA(J)
                                CopySection.RSbot(0).N = NS(J)
                                MinAsGkFound = True
                                TempAmin = NomA(J)
                                ' Remembered only so the note below can tell whether the winner
                                ' was below minimum steel.
                                BestAsIndex = J

                            End If

                        End If

                    Next J

                    ' Thickening happens only when nothing passed. The limit is checked before
                    ' each increase, so the last thickness tried can exceed Dmax. For example, H =
                    ' 24, DSslab = 4 and Dmax = 30 try 24, 28 and 32, then stop.
                    If (MinAsGkFound = False) And (IncreaseThickness = True) Then
                        If CopySection.H >= Dmax Then Exit Do
                        CopySection.H = CopySection.H + DSslab
                    Else
                        Exit Do
                    End If

                Loop 'increase thickness 

                ' Warns the user when the chosen layer is below minimum steel and so was designed
                ' for 4/3 of the moment.
                If MinAsGkFound Then
                    If MinReinforcement(BestAsIndex) Then
                        MessageText = "Minimum reinforcement for 4/3 max moment Controls" & ControlChars.NewLine & _
                                      "Minimum required bottom reinforcement."
                        MsgBox(MessageText, MsgBoxStyle.OkOnly, MyProgName & ": Note")

                    End If
                    ' In this branch S receives the new bar, area, count and any added thickness
                    ' only on success; otherwise it keeps its original values.
                    CopySection.Copy(S)
                End If
            End If
            ' Other unit systems are designed in the units of UnitConvert(0). The convertor maps
            ' from the project's system to that one, and the reverse mapping is applied after the
            ' search.
            If MyI.UnitSystem > 1 Then

                MU = DetermineUnitConvertor(UnitConvert(MyI.UnitSystem - 1), UnitConvert(0))
                ' Thickness step and limit are divided by MU.Dx so that they match the converted
                ' section's H.
                ThicknessStep = DSslab / MU.Dx
                ThicknessMax = Dmax / MU.Dx
                TempPn *= MU.F
                ' Axial load and moment are scaled by the convertor's force and moment factors
                ' before factoring.
                M *= MU.M

                S.Copy(CopySection)
                ' The working copy is converted in place; S itself keeps the project's units.
                CopySection.ModifyUnits(MU, False)

                Do 'begin thickness increase for gk

                    TempO = W_Slab(CopySection, 1, MyI, Fc * MU.g)

                    fPhi = 0
                    Fs = 0
                    DesignMoment = M * MyFS

                    I = -1
                    ' This search differs from the branch above in three ways. Layers below
                    ' minimum steel are rejected rather than flagged, there is no 4/3 moment
                    ' increase, and a non-negative axial load needs a strictly positive capacity.
                    For C = Smin To Smax Step DS
                        For J = iStartIndex To iEndIndex
                            CopySection.RSbot(0).R = R(J)
                            CopySection.RSbot(0).Ast = CopySection.RSbot(0).R.Ast * CopySection.Bf / C
                            CopySection.RSbot(0).N = CopySection.Bf / C
                            I = I + 1

                            ReDim Preserve bOK(I), NomA(I), S1(I)
                            ReDim Preserve MyBars(I)
                            ReDim Preserve NS(I)

                            NS(I) = CopySection.RSbot(0).N
                            MyBars(I) = CopySection.RSbot(0).R

                            If C < CopySection.RSbot(0).R.D * 2.5 Then

                                bOK(I) = False

                            Else


                                TempAmin = Concrete_Amin(0, CopySection)

                                If CopySection.RSbot(0).Ast < TempAmin Then
                                    ' Continue For moves straight to the next bar. This slot keeps
                                    ' bOK False, so the selection skips it even though its NomA
                                    ' and S1 entries are not set here.
                                    bOK(I) = False : Continue For
                                End If


                                TempAsmax = Concrete_Asmax_Comp(0, CopySection)

                                If (CopySection.RSbot(0).Ast + CopySection.RStop(0).Ast) > TempAsmax Then

                                    bOK(I) = False

                                Else

                                    Try
                                        If CopySection.Type = 0 Then 'Rectangular

                                            'secondly, with the area of steel from above, calculate slab capacity
                                            If TempPn <> 0 Then

                                                MuMinAs = Mu_RectConc(CopySection, TempPn * MyFS, True, 1, ConcreteCodes(tNumber).Fb)
                                                fPhiPn = Pu_RectSlab(CopySection, DesignMoment, TempPn * MyFS, MuMinAs, 1)

                                            Else 'tension controlled

                                                MuMinAs = Mn_Conc_Rect(CopySection, False, ConcreteCodes(tNumber).Fb, 1)
                                                fPhiPn = 1

                                            End If

                                            If TempPn >= 0 Then
                                                ' Strict > here, unlike >= in the unit-system-1
                                                ' branch, so a zero axial capacity rejects the
                                                ' candidate.
                                                If fPhiPn > 0 Then
                                                    bOK(I) = True
                                                Else
                                                    bOK(I) = False
                                                End If
                                            Else
                                                If fPhiPn < 0 Then
                                                    bOK(I) = True
                                                Else
                                                    bOK(I) = False
                                                End If
                                            End If

                                        End If
                                    Catch ex As Exception
                                        fPhiPn = 0 : bOK(I) = False
                                    End Try

                                    Try

                                        ' Same interaction ratio as above, with the moment never
                                        ' amplified, since below-minimum layers were already
                                        ' rejected.
                                        TempO = Math.Sqrt((((TempPn * MyFS) / fPhiPn) ^ 2) + ((DesignMoment / MuMinAs) ^ 2))


                                    Catch ex As Exception
                                        bOK(I) = False : TempO = 100000
                                    End Try

                                    NomA(I) = CopySection.RSbot(0).Ast
                                    S1(I) = TempO

                                End If

                            End If

                        Next J

                    Next C
                    TempAmin = 1000000

                    For J = 0 To I

                        ' Smallest passing area wins, with the same tie rule as before; no index
                        ' is kept because no minimum-steel note is shown in this branch.
                        If bOK(J) And S1(J) <= 1 Then

                            If NomA(J) < TempAmin Then

                                CopySection.RSbot(0).R = MyBars(J)
                                CopySection.RSbot(0).Ast = NomA(J)
                                CopySection.RSbot(0).N = NS(J)
                                MinAsGkFound = True
                                TempAmin = NomA(J)

                            End If

                        End If

                    Next J

                    ' Same thickening rule as above, in converted units.
                    If (MinAsGkFound = False) And (IncreaseThickness = True) Then
                        If CopySection.H >= ThicknessMax Then Exit Do
                        CopySection.H = CopySection.H + ThicknessStep
                    Else
                        Exit Do
                    End If

                Loop 'increase thickness 

                Try

                    ' The reverse convertor returns the copy to the project's unit system before
                    ' it is written back.
                    MU = DetermineUnitConvertor(UnitConvert(0), UnitConvert(MyI.UnitSystem - 1))
                    CopySection.ModifyUnits(MU, False)

                Catch ex As Exception
                    ' A conversion error is shown but does not stop the copy into S that follows.
                    MsgBox(ex.ToString, , MyProgName & ": ERROR CONVERTING UNITS TEMP SLABS")
                End Try

                Try
                    ' Here S is overwritten whether or not a design was found. After a failed
                    ' search it carries the last thickness tried and the bar set by the final
                    ' candidate.
                    CopySection.Copy(S)
                Catch ex As Exception
                    MsgBox(ex.ToString, , MyProgName & ": ERROR PASSING PARAMETERS TO PERMANENT SLABS")
                End Try

            End If

        Catch ex As Exception
            ' Any other error is shown to the user, and the function returns whatever MinAsGkFound
            ' held at that point.
            MsgBox(ex.ToString, , MyProgName & ": REDESIGN DIAPHRAGM WALL CONCRETE ERROR")
        End Try


        Return MinAsGkFound
    End Function


    ''' <summary>
    ''' Mirrors Redesign_WallSlab_Bottom for the top layer: RStop is redesigned while RSbot stays
    ''' fixed. The Boolean flags passed to Mu_RectConc and Mn_Conc_Rect are the opposite of the
    ''' bottom version's, and the chosen area and bar count are rounded to three decimals.
    ''' </summary>
    Public Function Redesign_WallSlab_Top(ByRef S As ConcreteSection, ByVal M As Double, ByVal P As Double, _
                                         ByRef MyFS As Double, ByRef Lu As Double, ByRef R() As Rebar, _
                                         ByVal Smin As Double, ByVal Smax As Double, ByVal DS As Double, ByVal IncreaseThickness As Boolean, _
                                         ByVal Dmax As Double, ByVal DSslab As Double, ByVal MyI As ProjectInformation, ByRef MCONC() As StructuralMaterial, ByRef P3 As Project3D_Deep)

        Dim MaxStrainRatio As Double = 0
        Dim DesignMoment As Double
        Dim TempO As Double
        Dim MuMinAs As Double
        Dim TempAsmax As Double, TempAmin As Double
        Dim I As Integer, J As Integer
        Dim BestAsIndex As Integer
        Dim Fs As Double, fPhi As Double, fPhiPn As Double
        Dim C As Double
        Dim CopySection As ConcreteSection
        Dim MyBars() As Rebar
        Dim NomA() As Double
        Dim bOK() As Boolean
        Dim S1() As Double
        Dim NS() As Double
        Dim MinReinforcement() As Boolean
        Dim MessageText As String


        Dim Fc As Double

        Dim TempPn As Double

        Dim tNumber As Integer

        Dim MinAsGkFound As Boolean = False

        TempPn = P
        CopySection = New ConcreteSection(0)
        ' As in the bottom routine, the first design section's concrete code supplies Fb for all
        ' capacity calls.
        tNumber = P3.DesignSections(0).ConcCodeIndex

        Try
            Fc = MCONC(S.ConcMatIndex).g

            If M = 0 Then
                ' Zero moment reports success without touching S.
                MinAsGkFound = True : Exit Try
            End If

            Dim iStartIndex As Integer = 0
            Dim iEndIndex As Integer = R.GetUpperBound(0)

            'if RStop is ordinary then restart search at diameter
            If S.RStop(0).R.Name.Substring(0, 1) = "#" Then
                ' The prefix of the current top bar limits the range of bars for that same top
                ' layer. A "#" prefix keeps only entries before the first "D" bar; an empty range
                ' means no candidate is tried.
                For J = 0 To iEndIndex
                    If R(J).Name.Substring(0, 1) = "D" Then
                        iEndIndex = J - 1 : Exit For
                    End If
                Next J
            End If

            'single opening to searching
            If S.RStop(0).R.Name.Substring(0, 1) = "D" Then
                ' A "D" prefix starts the search at the first "D" entry of R.
                For J = 0 To iEndIndex
                    If R(J).Name.Substring(0, 1) = "D" Then
                        iStartIndex = J : Exit For
                    End If
                Next J
            End If


            Dim MU As UnitConversion
            Dim ThicknessStep As Double, ThicknessMax As Double
            If MyI.UnitSystem = 1 Then
                ' S is copied first so that trial values stay off the caller's section until a
                ' result is accepted.
                S.Copy(CopySection)


                Do 'begin thickness increase for gk

                    TempO = 0
                    Fs = 0
                    fPhi = CopySection.Bf / 12.0

                    ' Factored moment, e.g. M = 20 and MyFS = 1.4 give 28.
                    DesignMoment = M * MyFS


                    I = -1
                    For C = Smin To Smax Step DS

                        For J = iStartIndex To iEndIndex

                            CopySection.RStop(0).R = R(J)
                            ' Top steel per width is bar area times Bf / C, e.g. Bf = 12, C = 4
                            ' and area 0.2 give N = 3 and Ast = 0.6.
                            CopySection.RStop(0).Ast = CopySection.RStop(0).R.Ast * CopySection.Bf / C
                            CopySection.RStop(0).N = CopySection.Bf / C
                            I = I + 1

                            ReDim Preserve bOK(I), NomA(I), S1(I)
                            ReDim Preserve MyBars(I)
                            ReDim Preserve NS(I)
                            ReDim Preserve MinReinforcement(I)

                            NS(I) = CopySection.RStop(0).N
                            MyBars(I) = CopySection.RStop(0).R

                            ' Candidates spaced closer than 2.5 bar diameters are rejected.
                            If C < CopySection.RStop(0).R.D * 2.5 Then

                                bOK(I) = False

                            Else


                                ' Below-minimum top steel is flagged rather than rejected and is
                                ' checked later against 4/3 of the moment.
                                TempAmin = Concrete_Amin(0, CopySection)

                                If CopySection.RStop(0).Ast < TempAmin Then
                                    MinReinforcement(I) = True
                                End If


                                TempAsmax = Concrete_Asmax_Comp(0, CopySection)

                                ' The maximum-steel limit covers both layers together, with the
                                ' fixed bottom steel counted.
                                If (CopySection.RStop(0).Ast + CopySection.RSbot(0).Ast) > TempAsmax Then

                                    bOK(I) = False


                                Else

                                    Try
                                        If CopySection.Type = 0 Then 'Rectangular

                                            'secondly, with the area of steel from above, calculate slab capacity
                                            If TempPn <> 0 Then

                                                ' The third argument is False here and True in the
                                                ' bottom routine; the other arguments match.
                                                MuMinAs = Mu_RectConc(CopySection, TempPn * MyFS, False, 1, ConcreteCodes(tNumber).Fb)
                                                fPhiPn = Pu_RectSlab(CopySection, DesignMoment, TempPn * MyFS, MuMinAs, 1)

                                            Else 'tension controlled

                                                ' Flexure-only capacity with the flag set to True,
                                                ' opposite to the bottom routine. fPhiPn = 1 makes
                                                ' the axial term zero.
                                                MuMinAs = Mn_Conc_Rect(CopySection, True, ConcreteCodes(tNumber).Fb, 1)
                                                fPhiPn = 1

                                            End If

                                            ' The axial capacity must share the sign of the load:
                                            ' zero or positive for a non-negative load, negative
                                            ' for a negative load.
                                            If TempPn >= 0 Then
                                                If fPhiPn >= 0 Then
                                                    bOK(I) = True
                                                Else
                                                    bOK(I) = False
                                                End If
                                            Else
                                                If fPhiPn < 0 Then
                                                    bOK(I) = True
                                                Else
                                                    bOK(I) = False
                                                End If
                                            End If

                                        End If
                                    Catch ex As Exception
                                        fPhiPn = 0 : bOK(I) = False
                                    End Try

                                    Try

                                        If MinReinforcement(I) = False Then
                                            ' Interaction ratio, which passes at 1 or below. For
                                            ' example, axial ratio 0.3 and moment ratio 0.9 give
                                            ' sqrt(0.09 + 0.81) ≈ 0.95.
                                            TempO = Math.Sqrt((((TempPn * MyFS) / fPhiPn) ^ 2) + ((DesignMoment / MuMinAs) ^ 2))
                                        Else
                                            ' For a flagged candidate the moment ratio is scaled
                                            ' by 4/3, so 0.9 becomes 1.2 and the ratio rises to
                                            ' about 1.24, which fails.
                                            TempO = Math.Sqrt((((TempPn * MyFS) / fPhiPn) ^ 2) + (((4 * DesignMoment) / (3 * MuMinAs)) ^ 2))
                                        End If

                                    Catch ex As Exception
                                        ' A failed ratio calculation rejects the candidate through
                                        ' both bOK and the large ratio.
                                        bOK(I) = False : TempO = 100000
                                    End Try

                                    NomA(I) = CopySection.RStop(0).Ast
                                    S1(I) = TempO

                                End If

                            End If

                        Next J

                    Next C
                    ' Sentinel start for the running minimum area of passing candidates.
                    TempAmin = 1000000

                    For J = 0 To I

                        If bOK(J) And S1(J) <= 1 Then

                            If NomA(J) < TempAmin Then

                                CopySection.RStop(0).R = MyBars(J)
                                ' Stored area and bar count are rounded to three decimals, while
                                ' the comparison still uses the unrounded NomA(J).
                                CopySection.RStop(0).Ast = Math.Round(NomA(J), 3)
                                CopySection.RStop(0).N = Math.Round(NS(J), 3)

                                MinAsGkFound = True
                                TempAmin = NomA(J)
                                ' Kept for the minimum-steel note after the search.
                                BestAsIndex = J

                            End If

                        End If

                    Next J

                    ' Thickening continues only while nothing has passed and H is below Dmax; the
                    ' final step may go past Dmax.
                    If (MinAsGkFound = False) And (IncreaseThickness = True) Then
                        If CopySection.H >= Dmax Then Exit Do
                        CopySection.H = CopySection.H + DSslab
                    Else
                        Exit Do
                    End If

                Loop 'increase thickness 

                If MinAsGkFound Then
                    ' The user is told when minimum top steel governed the choice.
                    If MinReinforcement(BestAsIndex) Then
                        MessageText = "Minimum reinforcement for 4/3 max moment Controls" & ControlChars.NewLine & _
                                      "Minimum required top reinforcement."
                        MsgBox(MessageText, MsgBoxStyle.OkOnly, MyProgName & ": Note")
                    End If
                    ' S changes only when a design was found.
                    CopySection.Copy(S)
                End If
                ' Exit Try ends the unit-system-1 case here and skips the converted branch.
                Exit Try
            End If
            If MyI.UnitSystem > 1 Then

                ' The project's units are mapped to those of UnitConvert(0) for the search.
                MU = DetermineUnitConvertor(UnitConvert(MyI.UnitSystem - 1), UnitConvert(0))
                Dim ptProjInfo As ProjectInformation = Nothing
                ResetProjectInfo(ptProjInfo, 1)
                ' Thickness step and limit are put into the converted units of the section.
                ThicknessStep = DSslab / MU.Dx
                ThicknessMax = Dmax / MU.Dx
                ' Axial load and moment are converted with the force and moment factors.
                TempPn *= MU.F
                M *= MU.M

                S.Copy(CopySection)
                ' Only the copy is converted; the caller's section stays in project units.
                CopySection.ModifyUnits(MU, False)

                Do 'begin thickness increase for gk

                    TempO = W_Slab(CopySection, 1, MyI, Fc * MU.g)
                    fPhi = 0
                    Fs = 0
                    DesignMoment = M * MyFS

                    I = -1
                    ' Same grid search as the bottom routine's converted branch: below-minimum
                    ' steel is rejected and there is no 4/3 increase.
                    For C = Smin To Smax Step DS

                        For J = iStartIndex To iEndIndex

                            CopySection.RStop(0).R = R(J)
                            CopySection.RStop(0).Ast = CopySection.RStop(0).R.Ast * CopySection.Bf / C
                            CopySection.RStop(0).N = CopySection.Bf / C

                            I = I + 1

                            ReDim Preserve bOK(I), NomA(I), S1(I)
                            ReDim Preserve MyBars(I)
                            ReDim Preserve NS(I)

                            NS(I) = CopySection.RStop(0).N
                            MyBars(I) = CopySection.RStop(0).R



                            If C < CopySection.RStop(0).R.D * 2.5 Then
                                ' Too-close spacing skips to the next bar at once; bOK False keeps
                                ' the slot out of the selection.
                                bOK(I) = False : Continue For
                            End If

                            TempAmin = Concrete_Amin(0, CopySection)

                            If CopySection.RStop(0).Ast < TempAmin Then
                                ' Below-minimum top steel is rejected outright in this branch.
                                bOK(I) = False : Continue For
                            End If

                            TempAsmax = Concrete_Asmax_Comp(0, CopySection)

                            If (CopySection.RStop(0).Ast + CopySection.RSbot(0).Ast) > TempAsmax Then

                                bOK(I) = False

                            Else

                                Try
                                    If CopySection.Type = 0 Then 'Rectangular

                                        'secondly, with the area of steel from above, calculate slab capacity
                                        If TempPn <> 0 Then

                                            ' Same flag value as the unit-system-1 top search,
                                            ' opposite to the bottom routine.
                                            MuMinAs = Mu_RectConc(CopySection, TempPn * MyFS, False, 1, ConcreteCodes(tNumber).Fb)
                                            fPhiPn = Pu_RectSlab(CopySection, DesignMoment, TempPn * MyFS, MuMinAs, 1)

                                        Else 'tension controlled

                                            MuMinAs = Mn_Conc_Rect(CopySection, True, ConcreteCodes(tNumber).Fb, 1)
                                            fPhiPn = 1

                                        End If

                                        If TempPn >= 0 Then
                                            ' A non-negative axial load needs a strictly positive
                                            ' capacity in this branch.
                                            If fPhiPn > 0 Then
                                                bOK(I) = True
                                            Else
                                                bOK(I) = False
                                            End If
                                        Else
                                            If fPhiPn < 0 Then
                                                bOK(I) = True
                                            Else
                                                bOK(I) = False
                                            End If
                                        End If

                                    End If
                                Catch ex As Exception
                                    fPhiPn = 0 : bOK(I) = False
                                End Try

                                Try

                                    ' Ratio without the 4/3 factor, since below-minimum candidates
                                    ' never reach this point.
                                    TempO = Math.Sqrt((((TempPn * MyFS) / fPhiPn) ^ 2) + ((DesignMoment / MuMinAs) ^ 2))


                                Catch ex As Exception
                                    bOK(I) = False : TempO = 100000
                                End Try


                                NomA(I) = CopySection.RStop(0).Ast
                                S1(I) = TempO


                            End If

                        Next J

                    Next C
                    TempAmin = 1000000

                    For J = 0 To I

                        ' Smallest passing area wins; on ties the earlier candidate is kept.
                        If bOK(J) And S1(J) <= 1 Then

                            If NomA(J) < TempAmin Then

                                CopySection.RStop(0).R = MyBars(J)
                                ' Area and count are rounded to three decimals as in the
                                ' unit-system-1 branch.
                                CopySection.RStop(0).Ast = Math.Round(NomA(J), 3)
                                CopySection.RStop(0).N = Math.Round(NS(J), 3)

                                MinAsGkFound = True
                                TempAmin = NomA(J)

                            End If

                        End If

                    Next J

                    ' Thickening uses the converted step and limit.
                    If (MinAsGkFound = False) And (IncreaseThickness = True) Then
                        If CopySection.H >= ThicknessMax Then Exit Do
                        CopySection.H = CopySection.H + ThicknessStep
                    Else
                        Exit Do
                    End If

                Loop 'increase thickness 

                Try

                    ' The copy is converted back to the project's units before it is returned.
                    MU = DetermineUnitConvertor(UnitConvert(0), UnitConvert(MyI.UnitSystem - 1))
                    CopySection.ModifyUnits(MU, False)

                Catch ex As Exception
                    ' A conversion failure is reported, and execution still goes on to the copy
                    ' into S.
                    MsgBox(ex.ToString, , MyProgName & ": ERROR CONVERTING UNITS TEMP SLABS")
                End Try

                Try
                    ' S is overwritten even when no design passed, carrying the last thickness
                    ' tried and the final candidate's bar.
                    CopySection.Copy(S)
                Catch ex As Exception
                    MsgBox(ex.ToString, , MyProgName & ": ERROR PASSING PARAMETERS TO PERMANENT SLABS")
                End Try

            End If

        Catch ex As Exception
            ' Errors end the search with a message, and the current value of MinAsGkFound is
            ' returned.
            MsgBox(ex.ToString, , MyProgName & ": REDESIGN DIAPHRAGM WALL CONCRETE ERROR")
        End Try


        Return MinAsGkFound
    End Function

End Module
End Namespace
