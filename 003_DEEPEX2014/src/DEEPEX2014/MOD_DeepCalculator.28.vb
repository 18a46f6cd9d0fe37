' Scales the earth and water pressures on each side of a wall by load or design factors, and
' builds stage-by-elevation envelopes of moment, shear and deflection from a wall's results.
' Calculate_CompositeWallEnvelopes merges each stage column of MyW.RES and MyW.dx into the
' caller's M, VI, VJ and Dx arrays, whose second index is elevation. It also lowers the FS arrays
' to the smallest stage factors of safety. With CopyBackToWallB set, it passes those values to
' Copy_Results_ToStageFS and Copy_Results_ToWall. The two Conventional routines scale the
' SpLI/SpLJ/SpRI/SpRJ R values and the water arrays of stage MyN in place, and can record the
' factored values in MyXML.
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MOD_XmlResults

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator


    ''' <summary>
    ''' The caller owns the envelope and FS arrays between calls, and each call enlarges them. Pass
    ''' empty or unassigned arrays on the first call so the Catch block below creates them. The
    ''' first index is the stage and the second is the elevation.
    ''' </summary>
    Public Sub Calculate_CompositeWallEnvelopes(ByRef MyW As WallResults, ByRef M(,) As Double, ByRef VI(,) As Double, ByRef VJ(,) As Double, ByRef EL() As Double, ByRef Dx(,) As Double, CopyBackToWallB As Boolean,
                                                ByRef FS_ROT1() As Double, ByRef FS_PAS1() As Double, ByRef FS_EMBED1() As Double, ByRef FS_BAS1() As Double,
                                                ByRef ST As List(Of Stage), ByRef DS As DesignSection, ByRef Windex As Integer, ByRef Winst As WallInstance, ByRef P3 As Project3D_deep)
        ' 25-11-21
        ' WARNING THIS FUNCTION IS NOT ROBUST
        '       ***********************************************************
        ' This function calculates the envelope array of top or bottom moment, shear D 
        ' arrows from the column array of moment, shear, deflection in wall.RESULTS
        ' correspondence EL points
        ' It also compares the result with existing EL array, and writes
        '   new data on the wall at EL point that were not calculaded previously
        '
        ' THIS FUNCTION WORKS ONLY IF:
        '       1- No deep removal prior to calculation
        '       2- MyW.SpLI(0).IsActive.GetUpperBound(0)<MyW.EL.GetUpperBound(0) 
        '          ie. only consider the composite wall completely one side the other side if yes by one Outfill
        '       3- Wall.Grid.MyStage(IndForCalc)  IS active for all elevation relevant to envelop
        '       4- EL(0) >  EL(1)...etc  downard decreasign order
        '       
        ' ********************************************************************

        ' Begin
        '
        ' Increasing size of matrix if needed
        '
        Dim i As Integer
        Dim j As Integer
        ' Used as the last stage index. It sizes the first dimension of the envelope arrays and
        ' the length of the FS arrays when they are created here.
        Dim EL0_Ubound As Integer = MyW.SpLI(0).IsActive.GetUpperBound(0)
        Dim Res_Ubound As Integer = MyW.RES.EL.GetUpperBound(0)
        Dim El_Ubound As Integer
        Dim EK As Integer
        Dim TestVal As Double
        Dim VALKJ() As Double
        Dim VALVI() As Double
        Dim VALVJ() As Double
        Dim VALDX() As Double
        Dim Val2 As Double
        Dim EL2() As Double
        Dim L As Integer
        Dim EL_min As Double
        Dim El_Max As Double
        Dim kTOP As Integer
        Dim TestActive As Boolean
        Try
            ' Both a Nothing array (GetUpperBound throws) and a zero-length array (upper bound -1)
            ' go to the Catch block. That block creates every array and takes its elevations from
            ' MyW.RES.EL.
            El_Ubound = EL.GetUpperBound(0)
            If El_Ubound < 0 Then Throw New Exception
        Catch ex As Exception
            ' MAtrix is not defined
            ReDim M(EL0_Ubound, Res_Ubound)
            ReDim VI(EL0_Ubound, Res_Ubound)
            ReDim EL(Res_Ubound)
            ReDim VJ(EL0_Ubound, Res_Ubound)
            ReDim Dx(EL0_Ubound, Res_Ubound)
            ReDim FS_EMBED1(EL0_Ubound)
            ReDim FS_PAS1(EL0_Ubound)
            ReDim FS_ROT1(EL0_Ubound)
            ReDim FS_BAS1(EL0_Ubound)
            For i = 0 To EL0_Ubound
                ' A large starting value makes the first Math.Min in the stage loop take the
                ' stage's own factor of safety.
                FS_EMBED1(i) = 1000
                FS_ROT1(i) = 1000
                FS_PAS1(i) = 1000
                FS_BAS1(i) = 1000
            Next
            For i = 0 To Res_Ubound
                EL(i) = MyW.RES.EL(i)
            Next
            El_Ubound = Res_Ubound
        End Try
        ReDim VALKJ(Res_Ubound)
        ReDim VALVI(Res_Ubound)
        ReDim VALVJ(Res_Ubound)
        ReDim VALDX(Res_Ubound)
        ' Load new el2() array
        ReDim EL2(Res_Ubound)
        L = 0
        ' EL2 holds the wall's current elevations. The VAL arrays hold one stage column aligned
        ' with it, so EL2(j) pairs with VALKJ(j) and the others.
        For j = 0 To EL2.GetUpperBound(0)
            EL2(j) = MyW.RES.EL(j)
        Next
        ' After this loop EL_min holds the lowest EL and El_Max holds the highest. For example, EL
        ' = {10, 5, -2} gives EL_min = -2 and El_Max = 10.
        EL_min = 1.0E+100
        El_Max = -1.0E+100
        For i = 0 To El_Ubound
            EL_min = Math.Min(EL_min, EL(i))
            El_Max = Math.Max(El_Max, EL(i))

        Next
        ' M may come from an earlier call, so its stage bound can differ from EL0_Ubound. The loop
        ' stops at whichever is smaller to stay inside both.
        kTOP = M.GetUpperBound(0)
        '
        ' During Calculation loop  on all calculation replace M VI VJ Dx values existing
        '  in RES by teh barger valueequivalent
        '   FS_EMBED1() FS_PAS1 FS_ROT1 in the wall instances with the lowest values
        ' will be replace by EVR_ReplaceResInMem actiona later
        For i = 0 To Math.Min(EL0_Ubound, kTOP)
            ' Keeps the lowest factor over all calls. For example, 1000 then 1.8 then 1.5 gives
            ' 1.5, and a later 1.7 leaves it at 1.5.
            If ST(i).Use_FS_Embed Then FS_EMBED1(i) = Math.Min(FS_EMBED1(i), ST(i).ToeFSembed)
            If ST(i).Use_FS_PAS Then FS_PAS1(i) = Math.Min(FS_PAS1(i), ST(i).ToeFSpas)
            If ST(i).Use_FS_ROT Then FS_ROT1(i) = Math.Min(FS_ROT1(i), ST(i).ToeFSrot)
            If ST(i).Calculate_BasalFS And ST(i).FS_BasalIsCalculated Then FS_BAS1(i) = Math.Min(FS_BAS1(i), ST(i).FS_BasalStability)
            ' Change 09/28/08 (restart
            For j = 0 To EL2.GetUpperBound(0)

                ' Row j is elevation and column i is stage. Deflection comes from MyW.dx, not from
                ' MyW.RES.
                VALKJ(j) = MyW.RES.M(j, i)
                VALVI(j) = MyW.RES.VI(j, i)
                VALVJ(j) = MyW.RES.VJ(j, i)
                VALDX(j) = MyW.dx(j, i)
            Next
            ' The stage is skipped only when the design section uses springs and this stage has no
            ' spring result. Any other stage is merged.
            If Not ST(i).SpringIsCalculated And DS.UseSprings Then
                '  In design section using springs, only the spring calculation results are taken in account
            Else

                ' L is reset for each stage. Find_VALatX receives it, and L is then used as the
                ' lower index of the EL2(L)..EL2(L+1) pair for the shear and deflection reads.
                L = 0

                For EK = 0 To EL.GetUpperBound(0)
                    ' Val2 is used as the moment at EL(EK), and the other quantities are read at
                    ' EL(EK) only when the call returns True.
                    TestActive = Find_VALatX(EL2, VALKJ, EL(EK), Val2, L)
                    If TestActive Then

                        ' The envelope keeps the signed value with the larger magnitude. For
                        ' example, an existing -30 against a new 25 stays -30, while a new -40
                        ' replaces it.
                        If Math.Abs(Val2) > Math.Abs(M(i, EK)) Then M(i, EK) = Val2
                        TestVal = EL(EK)
                        ' Reads VI at TestVal between the two EL2 points bracketing it, using the
                        ' same L as the moment.
                        Val2 = Find_VALinBetweenX(TestVal, EL2(L), VALVI(L), EL2(L + 1), VALVI(L + 1))
                        If Math.Abs(Val2) > Math.Abs(VI(i, EK)) Then VI(i, EK) = Val2
                        TestVal = EL(EK)
                        Val2 = Find_VALinBetweenX(TestVal, EL2(L), VALVJ(L), EL2(L + 1), VALVJ(L + 1))
                        If Math.Abs(Val2) > Math.Abs(VJ(i, EK)) Then VJ(i, EK) = Val2
                        TestVal = EL(EK)
                        Val2 = Find_VALinBetweenX(TestVal, EL2(L), VALDX(L), EL2(L + 1), VALDX(L + 1))
                        If Math.Abs(Val2) > Math.Abs(Dx(i, EK)) Then
                            Dx(i, EK) = Val2

                        End If

                    End If

                Next
            End If
        Next

        ' Add structure here 28/09/2008
        ' search if new EL of design section das to be inserted
        Dim MustchangeEl As Boolean = False
        Dim EL0_Ubound_old As Integer = El_Ubound
        For i = 0 To EL2.GetUpperBound(0)
            ' Only elevations above the old top or below the old bottom are appended. With an old
            ' EL of {10, 5, -2} and EL2 of {12, 10, 0, -4}, 12 and -4 are added. The value 0 is
            ' not added; it is only sampled by interpolation in the stage loop.
            If EL2(i) > El_Max Or EL2(i) < EL_min Then
                El_Ubound = El_Ubound + 1
                MustchangeEl = True
                ' ReDim Preserve can resize only the last dimension of an array, which is why
                ' elevation is the second index of M, VI, VJ and Dx.
                ReDim Preserve EL(El_Ubound)
                ReDim Preserve M(kTOP, El_Ubound)

                ReDim Preserve VI(kTOP, El_Ubound)
                ReDim Preserve VJ(kTOP, El_Ubound)
                ReDim Preserve Dx(kTOP, El_Ubound)
                EL(El_Ubound) = EL2(i)
                ' A new column is filled straight from the wall results without comparison,
                ' because it has no earlier value. Stage rows past this bound stay zero.
                For j = 0 To Math.Min(EL0_Ubound, kTOP)
                    M(j, El_Ubound) = MyW.RES.M(i, j)
                    VI(j, El_Ubound) = MyW.RES.VI(i, j)
                    VJ(j, El_Ubound) = MyW.RES.VJ(i, j)
                    Dx(j, El_Ubound) = MyW.dx(i, j)

                Next
            End If
        Next
        '  Reorder are stored in decreasing order
        ' So we need to check order
        ' Once when we know that mustchange EL=True
        '  that not all the element of be sorted

        If MustchangeEl Then
            ' An exchange sort into decreasing elevation. For example, {10, 5, -2, 12, -4} becomes
            ' {12, 10, 5, -2, -4}. Every swap moves the whole column across all stage rows, so
            ' values stay with their elevation.
            For i = 0 To EL.GetUpperBound(0) - 1
                For j = (i + 1) To EL.GetUpperBound(0)
                    If EL(i) < EL(j) Then
                        ' Swap elevation
                        SwapValues(EL(i), EL(j))
                        Dim k As Integer
                        For k = 0 To M.GetUpperBound(0)
                            SwapValues(M(k, i), M(k, j))
                            SwapValues(VI(k, i), VI(k, j))
                            SwapValues(VJ(k, i), VJ(k, j))
                            SwapValues(Dx(k, i), Dx(k, j))
                        Next
                    End If


                Next
            Next
        End If

        ' The FS values go to the stages first, then the envelope goes to the wall. Without this
        ' flag, only the caller's arrays hold the result.
        If CopyBackToWallB Then
            '  VI is already a positive number
            ' NO NEED TO ADD ABS
            Copy_Results_ToStageFS(ST, FS_BAS1, FS_EMBED1, FS_ROT1, FS_PAS1)
            Copy_Results_ToWall(MyW, M, EL, VI, VJ, Dx, True, ST, False, DS, Windex, Winst, P3)
        End If
        i = i

    End Sub

    ''' <summary>
    ''' Writes the accumulated factors of safety back to the stages, using the same flags that
    ''' allowed the values to be gathered. The count is bounded by ST and FS_EMBED only, so the
    ''' other three arrays must be at least as long as FS_EMBED.
    ''' </summary>
    Public Sub Copy_Results_ToStageFS(ByRef ST As List(Of Stage), ByRef FS_BAS() As Double, ByRef FS_EMBED() As Double, ByRef FS_ROT() As Double, ByRef FS_PAS() As Double)
        Dim i As Integer
        Dim EL As Integer = ST.Count - 1
        EL = Math.Min(EL, FS_EMBED.GetUpperBound(0))
        For i = 0 To EL
            If ST(i).Use_FS_Embed Then ST(i).ToeFSembed = FS_EMBED(i)
            If ST(i).Use_FS_PAS Then ST(i).ToeFSpas = FS_PAS(i)
            If ST(i).Use_FS_ROT Then ST(i).ToeFSrot = FS_ROT(i)
            ' The basal factor is written only when both flags are set, as in the accumulation in
            ' Calculate_CompositeWallEnvelopes.
            If ST(i).Calculate_BasalFS And ST(i).FS_BasalIsCalculated Then ST(i).FS_BasalStability = FS_BAS(i)
        Next
    End Sub

    ''' <summary>
    ''' Multiplies stage MyN's earth pressures at both ends of each elevation, and the water
    ''' pressures, by the side factors chosen from DR_Side. The values change in place, so calling
    ''' this twice applies the factors twice.
    ''' </summary>
    Public Sub Conventional_ApplyActionToEarthPressures(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef DR_Side As Integer, ByRef FS_Drive As Double, ByRef FS_Resist As Double, ByRef FS_WAT_DR As Double, ByRef FS_WAT_RES As Double, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation)

        Dim MyFs_Drive As Double = 1
        Dim MyFS_Resist As Double = 1
        Dim Myfs_Wat_dr As Double
        Dim Myfs_Wat_Res As Double
        Dim i As Integer
        Myfs_Wat_dr = 1
        Myfs_Wat_Res = 1
        '  Create  SoilIndex()(no water) Drive to determine when to record new earth pressures
        ' It will be created using union (water and earth pressures) proceeding from the top of the wall downward
        Select Case DR_Side
            ' The left side drives, so left earth and water take the driving factors and the right
            ' side takes the resisting ones. Any DR_Side other than -1 or 1 leaves all four
            ' factors at 1, and nothing changes.
            Case -1
                ' FS Drive is apply to the left elevation result
                MyFs_Drive = FS_Drive
                MyFS_Resist = FS_Resist
                Myfs_Wat_dr = FS_WAT_DR
                Myfs_Wat_Res = FS_WAT_RES
                If OptRecordXML Then

                    If FS_Drive <> 1 Then MyXML.Add_SimpleEqual("Multiply earth pressures on left side by FS", "earth", Math.Round(FS_Drive, 3), " (load combination or design approach)")
                    If FS_Resist <> 1 Then MyXML.Add_SimpleEqual("Multiply earth pressures on right side by " & GREEK_PHI, "resist", Math.Round(FS_Resist, 3), " (load combination or design approach)")
                    If FS_WAT_DR <> 1 Then MyXML.Add_SimpleEqual("Multiply water pressures on left side by FS", "water.Drive", Math.Round(FS_WAT_DR, 3), " (load combination or design approach)")
                    If FS_WAT_RES <> 1 Then MyXML.Add_SimpleEqual("Multiply water pressures on right side by FS", "earth", Math.Round(FS_WAT_RES, 3), " (load combination or design approach)")
                End If


            ' The right side drives, so the mapping is mirrored. For example, FS_Drive 1.35 and
            ' FS_Resist 0.8 scale the right earth pressures by 1.35 and the left by 0.8.
            Case 1
                ' FS Drive is apply to the right elevation result
                MyFS_Resist = FS_Drive
                MyFs_Drive = FS_Resist
                Myfs_Wat_Res = FS_WAT_DR
                Myfs_Wat_dr = FS_WAT_RES

                If OptRecordXML Then

                    If FS_Drive <> 1 Then MyXML.Add_SimpleEqual("Multiply earth pressures on right side by FS", "earth", Math.Round(FS_Drive, 3), " (load combination or design approach)")
                    If FS_Resist <> 1 Then MyXML.Add_SimpleEqual("Multiply earth pressures on left side by " & GREEK_PHI, "resist", Math.Round(FS_Resist, 3), " (load combination or design approach)")
                    If FS_WAT_DR <> 1 Then MyXML.Add_SimpleEqual("Multiply water pressures on right side by FS", "water.Drive", Math.Round(FS_WAT_DR, 3), " (load combination or design approach)")
                    If FS_WAT_RES <> 1 Then MyXML.Add_SimpleEqual("Multiply water pressures on left side by FS", "earth", Math.Round(FS_WAT_RES, 3), " (load combination or design approach)")
                End If


        End Select
        ' An exception ends the work silently. Elevations already processed stay factored and
        ' later ones do not.
        Try
            Dim EL As Integer = MyW.SpLI.GetUpperBound(0)
            ' These hold the soil index last written to the XML for the left (EsoilJ) and right
            ' (EsoilI) side. Starting at -1 makes the first loaded layer always logged.
            Dim EsoilJ As Integer = -1
            Dim EsoilI As Integer = -1
            ' Without XML recording, every elevation is scaled with no further checks.
            If Not OptRecordXML Then
                For i = 0 To EL
                    MyW.SpLI(i).R(MyN) *= MyFs_Drive
                    MyW.SpLJ(i).R(MyN) *= MyFs_Drive
                    MyW.SpRI(i).R(MyN) *= MyFS_Resist
                    MyW.SpRJ(i).R(MyN) *= MyFS_Resist
                    MyW.WpresL(i, MyN) *= Myfs_Wat_dr
                    MyW.WpresR(i, MyN) *= Myfs_Wat_Res
                Next
            Else
                For i = 0 To EL
                    MyW.SpLI(i).R(MyN) *= MyFs_Drive
                    MyW.SpLJ(i).R(MyN) *= MyFs_Drive
                    ' Entries are written only when the factor is not 1. Each entry is made after
                    ' the multiplication, so it shows the factored pressure.
                    If MyFs_Drive <> 1 Then
                        ' One entry is made per soil change where the vertical stress is positive,
                        ' plus one at the last elevation. For example, soil indices 2, 2, 3 with
                        ' positive stress log at the first and third elevations.
                        If (MyW.SpLI(i).SoilIndex(MyN) <> EsoilJ And MyW.SvL(i, MyN) > 0) Or i = EL Then
                            MyXML.Add_TwoParameterMultiply(GREEK_Sigma, "h.eff.L@EL(" & Math.Round(MyW.RES.EL(i), 3) & ")", GREEK_Sigma, "h.eff.unfactored", Math.Round(MyFs_Drive, 3), "", Math.Round(MyW.SpLI(i).R(MyN), 3), MyI.UnitS & " (on left wall side)")
                            EsoilJ = MyW.SpLI(i).SoilIndex(MyN)
                        End If
                        If MyW.SpLJ(i).SoilIndex(MyN) <> EsoilJ And MyW.SvL(i, MyN) > 0 Then
                            MyXML.Add_TwoParameterMultiply(GREEK_Sigma, "h.eff.L@EL(" & Math.Round(MyW.RES.EL(i), 3) & ")", GREEK_Sigma, "h.eff.unfactored", Math.Round(MyFs_Drive, 3), "", Math.Round(MyW.SpLJ(i).R(MyN), 3), MyI.UnitS & " (on left wall side)")
                            EsoilJ = MyW.SpLJ(i).SoilIndex(MyN)
                        End If

                    End If

                    ' The right side follows the same scale-then-log pattern, tracked by EsoilI.
                    MyW.SpRI(i).R(MyN) *= MyFS_Resist
                    MyW.SpRJ(i).R(MyN) *= MyFS_Resist

                    If MyFS_Resist <> 1 Then

                        If (MyW.SpRI(i).SoilIndex(MyN) <> EsoilI And MyW.SvR(i, MyN) > 0) Or i = EL Then
                            MyXML.Add_TwoParameterMultiply(GREEK_Sigma, "h.eff.R@EL(" & Math.Round(MyW.RES.EL(i), 3) & ")", GREEK_Sigma, "h.eff.unfactored", Math.Round(MyFS_Resist, 3), "", Math.Round(MyW.SpRI(i).R(MyN), 3), MyI.UnitS & " (on left wall side)")
                            EsoilI = MyW.SpRI(i).SoilIndex(MyN)
                        End If
                        If MyW.SpRJ(i).SoilIndex(MyN) <> EsoilI And MyW.SvR(i, MyN) > 0 Then
                            MyXML.Add_TwoParameterMultiply(GREEK_Sigma, "h.eff.R@EL(" & Math.Round(MyW.RES.EL(i), 3) & ")", GREEK_Sigma, "h.eff.unfactored", Math.Round(MyFS_Resist, 3), "", Math.Round(MyW.SpRJ(i).R(MyN), 3), MyI.UnitS & " (on left wall side)")
                            EsoilI = MyW.SpRJ(i).SoilIndex(MyN)
                        End If

                    End If

                    ' Water pressures are scaled but never logged.
                    MyW.WpresL(i, MyN) *= Myfs_Wat_dr
                    MyW.WpresR(i, MyN) *= Myfs_Wat_Res

                Next
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Scales only the driving side of stage MyN from elevation i1 down to the last elevation,
    ''' leaving points above i1 unchanged. As in the routine above, values change in place and an
    ''' exception ends the work silently.
    ''' </summary>
    Public Sub Conventional_MultiplDrivingPressuresBelowNode(ByRef MyW As WallResults, ByRef MyN As Integer, ByRef DR_Side As Integer, ByRef FS_Drive As Double, ByRef i1 As Integer, ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation)
        ' multiply drive side of the wall (left or right side) by the ratio of the wall height under the strut
        ' divided by the distance from the aterial support to the base of the wall

        ' Begin
        Dim MyFs_Drive As Double = 1
        Dim MyFs_DriveRight As Double = 1
        Dim i As Integer
        ' When i1 is not defined value =-1
        Select Case DR_Side
            ' Only DR_Side -1 or 1 sets a factor other than 1. Any other value leaves both factors
            ' at 1.
            Case -1
                ' FS Drive is apply to the left elevation result
                MyFs_Drive = FS_Drive
                If OptRecordXML Then
                    If FS_Drive <> 1 Then MyXML.Add_SimpleEqual("Multiply earth pressures on left side by m", "earth", Math.Round(FS_Drive, 3), " (load combination or design approach)")

                End If
            Case 1
                ' FS Drive is apply to the RIGHT elevation result
                MyFs_DriveRight = FS_Drive
                If OptRecordXML Then
                    If FS_Drive <> 1 Then MyXML.Add_SimpleEqual("Multiply earth pressures on right side by m", "earth", Math.Round(FS_Drive, 3), " (load combination or design approach)")
                End If
        End Select
        Try

            Dim EL As Integer = MyW.SpLI.GetUpperBound(0)
            Dim EsoilJ As Integer = -1
            Dim EsoilI As Integer = -1
            ' Nothing is scaled unless i1 is below the last elevation index.
            If i1 < EL Then
                If Not OptRecordXML Then
                    Select Case DR_Side
                        ' A positive DR_Side scales the right side. Any other value scales the
                        ' left side, by a factor of 1 unless DR_Side is -1.
                        Case Is > 0
                            For i = i1 To EL
                                MyW.SpRI(i).R(MyN) *= MyFs_DriveRight
                                MyW.SpRJ(i).R(MyN) *= MyFs_DriveRight
                            Next
                        Case Else
                            For i = i1 To EL
                                MyW.SpLI(i).R(MyN) *= MyFs_Drive
                                MyW.SpLJ(i).R(MyN) *= MyFs_Drive
                            Next
                    End Select


                Else
                    Select Case DR_Side
                        Case Is <= 0
                            ' At node i1 only the J end is scaled, and it is logged even when the
                            ' factor is 1. The elevations below then follow the soil-change
                            ' logging rule.
                            i = i1
                            MyW.SpLJ(i).R(MyN) *= MyFs_Drive
                            MyXML.Add_TwoParameterMultiply(GREEK_Sigma, "h.eff.L@EL(" & Math.Round(MyW.RES.EL(i), 3) & ")", GREEK_Sigma, "h.eff", Math.Round(MyFs_Drive, 3), "", Math.Round(MyW.SpLJ(i).R(MyN), 3), MyI.UnitS & " (on left wall side)")

                            EsoilJ = MyW.SpLJ(i).SoilIndex(MyN)
                            For i = i1 + 1 To EL
                                MyW.SpLI(i).R(MyN) *= MyFs_Drive
                                MyW.SpLJ(i).R(MyN) *= MyFs_Drive
                                If MyFs_Drive <> 1 Then
                                    If (MyW.SpLI(i).SoilIndex(MyN) <> EsoilJ And MyW.SvL(i, MyN) > 0) Or i = EL Then
                                        MyXML.Add_TwoParameterMultiply(GREEK_Sigma, "h.eff.L@EL(" & Math.Round(MyW.RES.EL(i), 3) & ")", GREEK_Sigma, "h.eff", Math.Round(MyFs_Drive, 3), "", Math.Round(MyW.SpLI(i).R(MyN), 3), MyI.UnitS & " (on left wall side)")
                                        EsoilJ = MyW.SpLI(i).SoilIndex(MyN)
                                    End If
                                    If MyW.SpLJ(i).SoilIndex(MyN) <> EsoilJ And MyW.SvL(i, MyN) > 0 Then
                                        MyXML.Add_TwoParameterMultiply(GREEK_Sigma, "h.eff.L@EL(" & Math.Round(MyW.RES.EL(i), 3) & ")", GREEK_Sigma, "h.eff", Math.Round(MyFs_Drive, 3), "", Math.Round(MyW.SpLJ(i).R(MyN), 3), MyI.UnitS & " (on left wall side)")
                                        EsoilJ = MyW.SpLJ(i).SoilIndex(MyN)
                                    End If

                                End If
                            Next
                        ' This branch handles only DR_Side 1, so any other positive value changes
                        ' nothing when XML recording is on.
                        Case 1
                            i = i1
                            MyW.SpRJ(i).R(MyN) *= MyFs_DriveRight
                            MyXML.Add_TwoParameterMultiply(GREEK_Sigma, "h.eff.R@EL(" & Math.Round(MyW.RES.EL(i), 3) & ")", GREEK_Sigma, "h.eff.unfactored", Math.Round(MyFs_DriveRight, 3), "", Math.Round(MyW.SpRJ(i).R(MyN), 3), MyI.UnitS & " (on left wall side)")

                            EsoilI = MyW.SpRI(i).SoilIndex(MyN)
                            For i = i1 + 1 To EL
                                MyW.SpRI(i).R(MyN) *= MyFs_DriveRight
                                MyW.SpRJ(i).R(MyN) *= MyFs_DriveRight
                                If MyFs_DriveRight <> 1 Then
                                    If (MyW.SpRI(i).SoilIndex(MyN) <> EsoilI And MyW.SvR(i, MyN) > 0) Or i = EL Then
                                        MyXML.Add_TwoParameterMultiply(GREEK_Sigma, "h.eff.R@EL(" & Math.Round(MyW.RES.EL(i), 3) & ")", GREEK_Sigma, "h.eff.unfactored", Math.Round(MyFs_DriveRight, 3), "", Math.Round(MyW.SpRI(i).R(MyN), 3), MyI.UnitS & " (on left wall side)")
                                        EsoilI = MyW.SpRI(i).SoilIndex(MyN)
                                    End If
                                    If MyW.SpRJ(i).SoilIndex(MyN) <> EsoilI And MyW.SvR(i, MyN) > 0 Then
                                        MyXML.Add_TwoParameterMultiply(GREEK_Sigma, "h.eff.R@EL(" & Math.Round(MyW.RES.EL(i), 3) & ")", GREEK_Sigma, "h.eff.unfactored", Math.Round(MyFs_DriveRight, 3), "", Math.Round(MyW.SpRJ(i).R(MyN), 3), MyI.UnitS & " (on left wall side)")
                                        EsoilI = MyW.SpRJ(i).SoilIndex(MyN)
                                    End If

                                End If

                            Next

                    End Select
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub


End Module
End Namespace
