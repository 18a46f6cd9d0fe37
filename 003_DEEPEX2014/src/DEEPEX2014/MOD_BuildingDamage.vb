Imports ValriLix.Dtm

Namespace DEEPEX2014
Public Module MOD_BuildingDamage
    Public Enable_BuildingDamage As Boolean = True

    '28.05.20 - started to create a class object for each wall results of a wall that collects the results and stages;
    '09.06.2020 - added functionality to perform building damage assessment for Boon (2001) for a local point on a structure or wall
    '14.08.2020 - added calculations for Burland (1998) based on ANGULAR DISTORTION Beta and maximum Class Slope
    '23.10.2020 - finalized increments of Max damage Category as well as an output table function to summarize all results
    '13.06.2022 - finalized basic framework for GENERAL BUILDING damage assessment;
    Public Class BuildingDamageAssessmentMethods
        ''general definition of building types:
        ''TYPE LoadBearing wall for LOAD BEARING MASONARY
        Public Const BuildingType_LoadBearingWall As Integer = 0
        ''TYPE FramedConcrete fo CONCRETE STRUCTURE WALLS
        Public Const BuildingType_ConcreteFramesInFillWalls As Integer = 1
        ''TYPE SteelBuilding for STEEL STRUCTURE WALLS
        Public Const BuildingType_SteelFramesInFillWalls As Integer = 2

        '' defines the method chosen for calculation of damage
        Public MethodUsed As Integer
        ''' <summary>
        ''' MethodUsed starts at 0, so a new BuildingDamageAssessmentMethods runs this method. Any
        ''' other value makes Analyze skip the calculation and only recompute categories from the
        ''' values already in RES.
        ''' </summary>
        Public Const Method_Boone2001 As Integer = 0


        Public HasYlimits As Boolean ''True to define a limit in y coordinates to look for result values; 
        Public YlimitMin As Double ''Min Y coordinate
        Public YlimitMax As Double ''Max Y coordinate

        ''on 18.6.19 I added categorical damage due to tilt and crack width, denoted by 0...5
        '' vs.: Boon (2001) --> rows 1-6 in Table 4.3
        Public Const DAMAGECATEGORY_NEGLIGIBLE As Integer = 0
        ''' <summary>
        ''' Categories ascend with severity and are used as indexes into DAMAGE_DESCRIBE.
        ''' SetDamageCategories and SetMaxBLDGsettlementDamage pick the worst one with Math.Max, so
        ''' the values must stay contiguous from 0 and keep this order.
        ''' </summary>
        Public Const DAMAGECATEGORY_VERYSLIGHT As Integer = 1
        Public Const DAMAGECATEGORY_SLIGHT As Integer = 2
        Public Const DAMAGECATEGORY_MODERATE As Integer = 3
        Public Const DAMAGECATEGORY_SEVERE As Integer = 4
        Public Const DAMAGECATEGORY_VERYSEVERE As Integer = 5
        ''' <summary>
        ''' Indexed by category 0..5. ReturnDamageCatDescribe maps negative values to "N/A".
        ''' </summary>
        Public DAMAGE_DESCRIBE As String() = New String() {"Negligibe", "Very slight", "Slight", "Moderate", "Severe", "Very severe"}

        ''on 23/10/20 I defined the 3 damage assessment methodologies as taken by Burland
        Public Const DAMAGEMETHOD_CRACKWIDTH As Integer = 0 ''Crack width
        ''' <summary>
        ''' These are the values held in the DamageMethods lists passed down to SetDamageCategories.
        ''' </summary>
        Public Const DAMAGEMETHOD_BOSCARDIN_CORDING As Integer = 1 ''Boscardin Cording (1989)
        Public Const DAMAGEMETHOD_BURLAND_HOGGING As Integer = 2 ''Building damage due to settlement / hogging; modified Burland (1997)

        Public Sub Analyze(ByRef MyZ As Double, ByRef Xs() As Double, ByRef DY() As Double, ByRef MyL As Double,
                           ByRef xB1 As Double, ByRef xB2 As Double, ByRef Hfloors As Double, ByRef BuildingType As Integer, ByRef eCrit As Double,
                           ByRef RES As Building_SettlementDamage, ByRef RES_SETL As BuildingWallStageSettlement, ByRef MyI As ProjectInformation,
                           ByRef DAMAGEmethods As List(Of Integer), ByRef MyPT() As NODE)

            Dim J As Integer

            ''1. Call Analysis based on building wall Analyses
            J = MethodUsed
            Select Case J
                Case Method_Boone2001
                    Boone2001_Methodology(MyZ, Xs, DY, MyL, xB1, xB2, Hfloors, BuildingType, eCrit,
                                          RES, RES_SETL, MyI, MyPT)

                Case Else
            End Select

            ''2.on 23/10/20 Get all three damage categories (even though masonry structures are a specific case
            '' reset all values
            RES_SETL.SettleDamage.DamageIndex_BoscardinCording = -1
            ' When called from PerformDamageAssesment, RES and RES_SETL.SettleDamage are the same
            ' object. This reset therefore keeps the strains and crack widths just written by the
            ' method and clears only the category indexes before they are recomputed.
            RES_SETL.SettleDamage.DamageIndex_Cr = -1
            RES_SETL.SettleDamage.DamageIndex_Hogging = -1
            RES_SETL.SettleDamage.DamageIndexMax = -1
            If DAMAGEmethods IsNot Nothing Then
                If (DAMAGEmethods.Count > 0) Then
                    SetDamageCategories(RES_SETL.SettleDamage, MyI, DAMAGEmethods, BuildingType)
                End If
            End If
        End Sub
        ''GENERAL methodology of Boon (2001) for MASONARY STRUCTURES
        ''outputs are:
        ''   Ccr,t  Maximum crack width Horizontal direction = Ct * 2/3
        ''   Ccr,p  Maximum crack width Diagonal direction = Cp * 2/3
        Public Sub Boone2001_Methodology(ByRef MyZ As Double, ByRef Xs() As Double, ByRef DY() As Double, ByRef MyL As Double,
                                ByRef xB1 As Double, ByRef xB2 As Double, ByRef Hfloors As Double, ByRef BuildingType As Integer, ByRef eCrit As Double,
                                ByRef RES As Building_SettlementDamage, ByRef RES_SETL As BuildingWallStageSettlement, ByRef MyI As ProjectInformation, ByRef MyPT() As NODE)

            Dim gamaMaxRAD As Double
            Dim NS As Integer
            Dim gamaMax As Double
            Dim S2 As Double
            Dim S1 As Double
            Dim j As Integer
            Dim gradDE As Double
            Dim Beta As Double
            Dim LS As Double
            Dim LBT1 As Double
            Dim Z_0 As Double
            Dim z01 As Double
            Dim deltaX As Double
            Dim thetaREAL As Double
            Dim TbarREAL As Double
            Dim TbarPrime As Double
            Dim DvMax As Double
            Dim DvScaled As Double
            Dim gammaMax As Double
            Dim Lcrack As Double

            ''get max horizontal strain
            Dim Smax As Double = Mod_Math.Array_FindMax(RES_SETL.eH)

            NS = RES_SETL.MyDZ.GetUpperBound(0)
            ''set default lowest,highest values
            j = 0
            S1 = RES_SETL.MyDZ(0)
            S2 = RES_SETL.MyDZ(NS)
            Dim SETTL_parallel_j_Zero As Boolean = True
            ' Picks the reference end j for the chord and for the end displacement difference. By
            ' default it is node 0. With equal end settlements it is the end nearer the excavation
            ' (smaller XfromWall). When both ends are within the unit tolerance of the same
            ' distance, it is the end with the larger MyDZ. Otherwise it is again the nearer end.
            If RES_SETL.MyDZ(0) = RES_SETL.MyDZ(NS) Then
                ''in this case check distfromwall and which line is longer/shorter
                If RES_SETL.XfromWall(NS) < RES_SETL.XfromWall(0) Then
                    SETTL_parallel_j_Zero = False
                End If
            Else
                ''accommodate for small distance variance according to the unit system
                Dim Lowerzimit As Double = 4.0
                If MyI.UnitSystem > 1 Then Lowerzimit = 1.5
                If Mod_Math.VAL_IsWithinTolerance(RES_SETL.XfromWall(NS), RES_SETL.XfromWall(0), Lowerzimit) Then
                    ''IF we are at the same distance then go with the preselected order if the last value is BIGGER than the first one
                    If RES_SETL.MyDZ(0) < RES_SETL.MyDZ(NS) Then
                        SETTL_parallel_j_Zero = False
                    End If
                Else
                    If RES_SETL.XfromWall(NS) < RES_SETL.XfromWall(0) Then
                        SETTL_parallel_j_Zero = False
                    End If
                End If
            End If
            ''SWAP the j loop settlments based on ordering
            If Not SETTL_parallel_j_Zero Then
                S1 = RES_SETL.MyDZ(NS)
                S2 = RES_SETL.MyDZ(0)
                j = NS
                NS = 0
            End If

            ' Chord slope between the two ends. For example, S1 = 0.010, S2 = 0.030 and MyL = 20
            ' give gradDE = 0.001, and LS = 20 / cos(atan(0.001)) ≈ 20.00001. MyL must be nonzero.
            gradDE = (S2 - S1) / MyL
            LS = MyL / Math.Abs(Math.Cos(Math.Atan(gradDE))) ''this yields the relevant length
            DvMax = Mod_Math.Array_FindMax(RES_SETL.MyDv)
            ' DvMax is the largest deviation of the settlement from the chord, as set by
            ' SetUpShearStrainsEtc. For example, DvMax = 0.01 and LS = 20 give DvScaled = 0.002
            ' and RES.Beta = 0.0005.
            DvScaled = DvMax * 4 / LS
            RES.Beta = DvMax / LS
            ' Both values are reduced by 1 + 2.88·H²/L². For example, H = 10 and L = 20 give a
            ' divisor of 1.72, so Beta = 0.01 / 1.72 = 0.005814 and gamaMax = 0.001163. This local
            ' Beta is not stored, because RES.Beta keeps DvMax / LS.
            Beta = DvMax / (1 + 2.88 * Hfloors ^ 2 / LS ^ 2)
            gamaMax = DvScaled / (1 + 2.88 * Hfloors ^ 2 / LS ^ 2)
            z01 = DvMax - Beta
            ' With the numbers above, Z_0 = 0.01 − 0.005814 − 0.001163 = 0.003023 and thetaREAL ≈
            ' 0.003023.
            Z_0 = z01 - gamaMax
            thetaREAL = Math.Atan(Z_0)
            ' TbarREAL stays 0 when Z_0 is 0. If gamaMax is 0, LBT1 becomes infinite and TbarREAL
            ' again comes out 0. For example, LS = 20, gamaMax = 0.001163 and H = 10 give LBT1 ≈
            ' 8600 and TbarREAL ≈ 0.000581.
            If (Z_0 <> 0.0) Then
                LBT1 = LS / (2 * Math.Sin(Math.Atan(gamaMax)))
                TbarREAL = Hfloors / (2 * LBT1)
            End If
            ' Extension from the difference in horizontal movement between the reference end and
            ' the far end. For example, MyDH(j) = 0.012, MyDH(NS) = 0.004 and LS = 20 give 0.0004,
            ' which is added to the bending strain TbarREAL.
            deltaX = (RES_SETL.MyDH(j) - RES_SETL.MyDH(NS)) / LS
            TbarPrime = TbarREAL + deltaX
            ' The result is in radians, and Cos and Sin below take it as radians.
            ' With deltaX = 0 it becomes ±π/4. If thetaREAL is also 0 it is NaN, which carries
            ' through Lcrack into cPreal and is reset to 0 further down.
            gamaMaxRAD = Math.Atan(thetaREAL / deltaX) / 2.0
            ' Load-bearing and steel walls take half of thetaREAL. Concrete frames take 1.5 times
            ' the end-to-end settlement slope minus the local gradient g at the reference end.
            ' Lcrack is the shorter of the diagonal over half the span (the full span for steel)
            ' and over the storey height. Any other BuildingType leaves gammaMax and Lcrack at 0,
            ' so Cp comes out 0.
            Select Case BuildingType
                Case BuildingType_LoadBearingWall
                    gammaMax = thetaREAL / 2
                    Lcrack = Math.Min((0.5 * LS) / (Math.Cos(gamaMaxRAD)), Hfloors / (Math.Sin(gamaMaxRAD)))
                    Lcrack = Math.Abs(Lcrack)
                Case BuildingType_ConcreteFramesInFillWalls
                    ' For example, MyDZ(j) = 0.03, MyDZ(NS) = 0.01 and MyL = 20 give 1.5 × 0.001 =
                    ' 0.0015, before g(j) is subtracted.
                    gammaMax = 1.5 * (RES_SETL.MyDZ(j) - RES_SETL.MyDZ(NS)) / MyL
                    gammaMax -= RES_SETL.g(j)
                    Lcrack = Math.Min((0.5 * LS) / (Math.Cos(gamaMaxRAD)), Hfloors / (Math.Sin(gamaMaxRAD)))
                    Lcrack = Math.Abs(Lcrack)
                Case BuildingType_SteelFramesInFillWalls
                    gammaMax = thetaREAL / 2
                    Lcrack = Math.Min((LS) / (Math.Cos(gamaMaxRAD)), Hfloors / (Math.Sin(gamaMaxRAD)))
                    Lcrack = Math.Abs(Lcrack)
            End Select

            ' Principal tensile strain from the axial strain and the distortion. For example,
            ' TbarPrime = 0.001 and gammaMax = 0.002 give 0.0005 + √(0.00000025 + 0.000001) =
            ' 0.001618.
            Dim cPprime As Double = 0.5 * TbarPrime + Math.Sqrt((0.5 * TbarPrime) ^ 2 + (0.5 * gammaMax) ^ 2)
            ' Only strain above eCrit opens cracks, summed over the wall length. For example,
            ' TbarPrime = 0.004, eCrit = 0.003 and LS = 20 give 0.02. Strain at or below eCrit
            ' gives 0.
            Dim cTprime As Double = Math.Max(TbarPrime - eCrit, 0) * LS
            Dim cPreal As Double = Math.Max(cPprime - eCrit, 0) * Lcrack
            If Double.IsNaN(cPreal) Then cPreal = 0
            If Double.IsNaN(cTprime) Then cTprime = 0

            RES.eP = cPprime
            RES.eT = TbarPrime
            RES.eH = Smax
            ' Values are stored under shifted names. RES.gammaAve receives the gammaMax computed
            ' above, and RES.gammaMax receives thetaREAL. SetDamageCategories reads RES.gammaMax,
            ' so the Boscardin–Cording check uses thetaREAL. RES.eH is overwritten with the
            ' largest strain along the wall.
            RES.gammaAve = gammaMax
            RES.gammaMax = thetaREAL
            RES.eM = TbarREAL
            ' Crack widths are kept in displayed length units. CrackWidthDamageCategory scales its
            ' limits by unit system on that basis.
            RES.Cp = cPreal * MyI.ConvLD ''convert to displayed units
            RES.Ct = cTprime * MyI.ConvLD ''convert to displayed units
            ' For example, Cp = 0.9 gives CrPmax = 0.6.
            RES.CrPmax = RES.Cp * 2 / 3
            If RES.CrPmax > 0.4 Then
                xB1 = xB1
            End If
            RES.CrTmax = RES.Ct * 2 / 3
        End Sub

        ''on 18.6.19 I added categorical damage due to tilt and crack width, denoted by 0...5
        Public Sub SetDamageCategories(ByRef RES_DAM As Building_SettlementDamage, ByRef MyI As ProjectInformation, ByRef LMETHODS As List(Of Integer), Optional ByVal LOADBEARTYP As Integer = BuildingType_LoadBearingWall)

            ' Resets all four indexes to -1, then sets one index for each entry in LMETHODS, and
            ' DamageIndexMax takes the worst of those set. Boscardin–Cording and Burland are
            ' evaluated only for load-bearing walls. For framed types they stay -1, and
            ' DamageIndexMax then comes from the crack width alone. LMETHODS must not be Nothing.
            ' A repeated entry only recomputes the same index.
            Dim J As Integer

            '' 1. Get Damage indices
            ''    1a. reset all values=-1
            RES_DAM.DamageIndex_BoscardinCording = -1
            RES_DAM.DamageIndex_Cr = -1
            RES_DAM.DamageIndex_Hogging = -1
            RES_DAM.DamageIndexMax = -1
            If LMETHODS.Count > 0 Then
                For J = 0 To LMETHODS.Count - 1
                    Select Case LMETHODS(J)
                        Case DAMAGEMETHOD_CRACKWIDTH
                            ''1. Set Crack width damage category
                            RES_DAM.DamageIndex_Cr = CrackWidthDamageCategory(Math.Max(RES_DAM.CrPmax, RES_DAM.CrTmax), MyI)
                            If (RES_DAM.DamageIndex_Cr = 3) Then J = J
                            ''1a. Get max damage category
                            RES_DAM.DamageIndexMax = Math.Max(RES_DAM.DamageIndexMax, RES_DAM.DamageIndex_Cr)

                        Case DAMAGEMETHOD_BOSCARDIN_CORDING
                            ''2. Calc Boscardin and Cording angular distortion;
                            ''   2a. Get max damage category
                            If LOADBEARTYP = BuildingType_LoadBearingWall Then
                                ''Set gamma angle criteria: MIN of both BETA and THETA
                                RES_DAM.DamageIndex_BoscardinCording = DamageCategoryBoscardingCording(RES_DAM.eH, Math.Min(Math.Abs(RES_DAM.Beta), Math.Abs(RES_DAM.gammaMax)))
                                RES_DAM.DamageIndexMax = Math.Max(RES_DAM.DamageIndexMax, RES_DAM.DamageIndex_BoscardinCording)
                            End If


                        Case DAMAGEMETHOD_BURLAND_HOGGING
                            ''3. Calc Burland building damage due to ANGULAR DISTORTION Beta
                            ''   3a. Get damage category
                            If (LOADBEARTYP = BuildingType_LoadBearingWall) Then
                                ' The tilt passed in is |Beta|, with Beta = DvMax / LS.
                                RES_DAM.DamageIndex_Hogging = DamageCategoryHoggingBurland1997(RES_DAM.eH, Math.Max(Math.Abs(-RES_DAM.Beta), 0))
                                RES_DAM.DamageIndexMax = Math.Max(RES_DAM.DamageIndexMax, RES_DAM.DamageIndex_Hogging)
                            End If

                    End Select
                Next
            End If
        End Sub
        ''defines the category of a building wall in terms of horizontal or diagonal crack width according to [Boon, 2001]
        Public Function CrackWidthDamageCategory(ByRef Cwidth As Double, ByRef MyI As ProjectInformation) As Integer
            ' Returns 0..5. The CAT limits apply unscaled when UnitSystem = 2. Otherwise they are
            ' multiplied by UnitConvert(1).Dx / UnitConvert(UnitSystem - 1).Dx. A width exactly on
            ' a limit falls in the lower category. For example, 0.5 gives category 2 and 0.3 gives
            ' 2 as well. A NaN width fails every comparison and stays at VERYSEVERE.
            CrackWidthDamageCategory = DAMAGECATEGORY_VERYSEVERE
            ' Five upper limits, for categories 0 to 4. Anything above CAT(4) is category 5.
            Dim CAT(0 To 5 - 1) As Double '     ''damage categorization: Category 0,1,2,3,4,5 according to Table 4.3-Boone2001
            CAT(0) = 0.01
            CAT(1) = 0.1
            CAT(2) = 0.5
            CAT(3) = 1.5
            CAT(4) = 2.5
            ''if coversion dimensions are not metric, adjust criteria
            If Not (MyI.UnitSystem = 2) Then
                Dim DCON As Double = UnitConvert(1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx
                Mod_Math.Array_Multiply(CAT, DCON)
            End If

            If Cwidth > CAT(4) Then CrackWidthDamageCategory = DAMAGECATEGORY_VERYSEVERE : Exit Function
            ''assess position of Cr inbetween 0...5 as a function of CAT lowerlimits
            For J As Integer = 0 To CAT.GetUpperBound(0)
                If Cwidth <= CAT(J) Then CrackWidthDamageCategory = J : Exit For
            Next
        End Function

        ''see Burland: Similarities and differences between practical...
        ''This function goes with a modified Burland Hogging Model, checking the tilt against the limit curves at eH
        Public Function DamageCategoryHoggingBurland1997(ByRef eH As Double, ByRef TILT As Double) As Integer
            ''answers
            '0=negligible
            '1=very slight
            '2=slight
            '3=moderate
            '4=severe
            DamageCategoryHoggingBurland1997 = DAMAGECATEGORY_SEVERE
            ' Above 0.003 the result is SEVERE directly; 0.003 is where curve 3 reaches zero tilt
            ' once scaled by SetAsNumbers. Otherwise the tilt is tested against the curves from
            ' worst to mildest. On or below curve 3 gives MODERATE, curve 2 SLIGHT, curve 1
            ' VERYSLIGHT and curve 0 NEGLIGIBLE. VERYSEVERE is never returned. At eH = 0 the
            ' limits are 0.0032, 0.0016, 0.00085 and 0.0005, so a tilt of 0.001 there is SLIGHT.
            If Math.Abs(eH) > 0.003 Then
            Else
                Dim Y() As Double
                Dim X() As Double
                Call Set_BurlandHogging(3, X, Y, True)
                Dim Gamma86 As Double
                Call Find_VALatX(X, Y, eH, Gamma86, 0)
                If (TILT <= Gamma86) Then
                    Call Set_BurlandHogging(2, X, Y, True)
                    DamageCategoryHoggingBurland1997 = DAMAGECATEGORY_MODERATE
                    Call Find_VALatX(X, Y, eH, Gamma86, 0)
                    If (TILT <= Gamma86) Then
                        Call Set_BurlandHogging(1, X, Y, True)
                        DamageCategoryHoggingBurland1997 = DAMAGECATEGORY_SLIGHT
                        Call Find_VALatX(X, Y, eH, Gamma86, 0)
                        If (TILT <= Gamma86) Then
                            Call Set_BurlandHogging(0, X, Y, True)
                            DamageCategoryHoggingBurland1997 = DAMAGECATEGORY_VERYSLIGHT
                            Call Find_VALatX(X, Y, eH, Gamma86, 0)
                            If (TILT <= Gamma86) Then
                                ''set negligible
                                DamageCategoryHoggingBurland1997 = DAMAGECATEGORY_NEGLIGIBLE
                            End If
                        End If
                    End If
                End If
            End If
        End Function
        ''' <summary>
        ''' Limit curves given in percent, with x = horizontal strain and y = tilt. SetAsNumbers
        ''' divides both by 100. Each call assigns new arrays to x and y. CAT must be 0..3,
        ''' otherwise x and y stay as passed in. Each curve is the upper bound of the next milder
        ''' category, so curve 3 marks the top of MODERATE.
        ''' </summary>
        Public Sub Set_BurlandHogging(ByRef CAT As Integer, ByRef x As Double(), ByRef y As Double(), Optional ByVal SetAsNumbers As Boolean = False)
            Select Case CAT
                Case 0 ''negligible
                    x = {0, 0.018, 0.05, 0.3}
                    y = {0.05, 0.045, 0, 0}
                Case 1 ''very slight
                    x = {0, 0.025, 0.075, 0.3}
                    y = {0.085, 0.08, 0, 0}
                Case 2 ''slight
                    x = {0, 0.055, 0.15, 0.3}
                    y = {0.16, 0.13, 0, 0}
                Case 3 ''severe
                    x = {0, 0.1, 0.3}
                    y = {0.32, 0.275, 0}
            End Select
            If SetAsNumbers Then
                For j As Integer = 0 To x.GetUpperBound(0)
                    x(j) *= 1 / 100
                    y(j) *= 1 / 100
                Next
            End If
        End Sub

        ''' <summary>
        ''' Starts at SEVERE and steps down while eH is at or below the strain limit of the current
        ''' curve. Severe leads to MODERATE, moderate to SLIGHT, and slight to NEGLIGIBLE.
        ''' VERYSLIGHT and VERYSEVERE are never returned. Past a curve's distortion intercept the
        ''' category stops at that curve. Within all intercepts an eH of exactly 0 ends at
        ''' NEGLIGIBLE.
        ''' </summary>
        Public Function DamageCategoryBoscardingCording(ByRef eH As Double, ByRef BETA As Double) As Integer
            Dim AngMax As Double
            DamageCategoryBoscardingCording = DAMAGECATEGORY_SEVERE
            Dim fLIMIT As Double = Set_BoscardingCordingVAL(BETA, AngMax, DAMAGECATEGORY_SEVERE)
            If BETA > AngMax Then
            Else
                If eH > fLIMIT Then
                Else
                    ''set MODERATE
                    DamageCategoryBoscardingCording = DAMAGECATEGORY_MODERATE
                    fLIMIT = Set_BoscardingCordingVAL(BETA, AngMax, DAMAGECATEGORY_MODERATE)
                    If BETA > AngMax Then
                    Else
                        If eH > fLIMIT Then
                        Else
                            ''set SLIGHT
                            DamageCategoryBoscardingCording = DAMAGECATEGORY_SLIGHT
                            fLIMIT = Set_BoscardingCordingVAL(BETA, AngMax, DAMAGECATEGORY_SLIGHT)
                            If BETA > AngMax Then
                            Else
                                If eH > fLIMIT Then
                                Else
                                    ''set negligible
                                    DamageCategoryBoscardingCording = DAMAGECATEGORY_NEGLIGIBLE
                                    fLIMIT = Set_BoscardingCordingVAL(BETA, AngMax, DAMAGECATEGORY_NEGLIGIBLE)
                                    If BETA > AngMax Then
                                    Else
                                        If eH > fLIMIT Then
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            End If
            If DamageCategoryBoscardingCording = 3 Then DamageCategoryBoscardingCording = DamageCategoryBoscardingCording
        End Function
        ''' <summary>
        ''' Elliptic limit, with the strain limit = BETA·√(1 − (AngDist / nDELTAx)²) and 0 beyond
        ''' the intercept nDELTAx. For example, on the severe curve AngDist = 0.003 gives 0.003 ×
        ''' √(1 − 0.2035) = 0.002677. AngMax returns the intercept for plotting. CAT must be 0, 2, 3
        ''' or 4.
        ''' </summary>
        Public Function Set_BoscardingCordingVAL(ByRef AngDist As Double, ByRef AngMax As Double, ByRef CAT As Integer) As Double
            Set_BoscardingCordingVAL = 0.0
            Dim nDELTAx As Double
            Dim BETA As Double
            Select Case CAT
                Case 4 ''severe
                    nDELTAx = 0.00665
                    BETA = 0.003
                Case 3 ''moderate
                    nDELTAx = 0.0033
                    BETA = 0.001
                Case 2 ''slight
                    nDELTAx = 0.0016
                    BETA = 0.00075
                Case 0 ''negligible
                    nDELTAx = 0.0011
                    BETA = 0.0005
            End Select
            If AngDist <= nDELTAx Then
                ' The If tests the signed value, so a negative AngDist larger in magnitude than
                ' nDELTAx gets here. Math.Max keeps the root at 0 in that case.
                Set_BoscardingCordingVAL = BETA * Math.Sqrt(Math.Max(1 - (Math.Abs(AngDist) / nDELTAx) ^ 2, 0))
            Else
            End If
            AngMax = nDELTAx
        End Function
        ''' <summary>
        ''' Samples curve CAT at nDIV + 1 points from distortion 0 to the intercept. x(nDIV) is set
        ''' to the intercept, and y(nDIV) is left at 0, where the ellipse ends. For example, CAT = 4
        ''' and nDIV = 4 give x = 0, 0.0016625, 0.003325, 0.0049875 and 0.00665. nDIV must be at
        ''' least 1.
        ''' </summary>
        Public Sub Set_BoscardinCordingCategoryLine(ByRef CAT As Integer, ByRef x As Double(), ByRef y As Double(), ByRef nDIV As Integer)
            Dim MAXX As Double
            Dim RES As Double = Set_BoscardingCordingVAL(0.0, MAXX, CAT)
            ReDim x(0 To nDIV), y(0 To nDIV)
            y(0) = RES
            For J As Integer = 1 To nDIV - 1
                x(J) = J * (MAXX) / (nDIV)
                y(J) = Set_BoscardingCordingVAL(x(J), MAXX, CAT)
            Next
            x(nDIV) = MAXX
        End Sub
        ''' <summary>
        ''' Negative values, -1 meaning not assessed, give "N/A". Values above 5 are outside
        ''' DAMAGE_DESCRIBE.
        ''' </summary>
        Public Function ReturnDamageCatDescribe(ByRef MyCAT As Integer) As String
            ReturnDamageCatDescribe = "N/A"
            If MyCAT >= 0 Then ReturnDamageCatDescribe = DAMAGE_DESCRIBE(MyCAT)
        End Function

    End Class

    ''' <summary>
    ''' Results of one wall for one stage, or the envelope over stages built by
    ''' SetMaxBLDGsettlementDamage. Crack widths are in displayed units. Damage indexes are -1 when
    ''' not assessed.
    ''' </summary>
    Public Class Building_SettlementDamage
        Public eH As Double
        Public eT As Double
        Public eP As Double
        Public eM As Double
        Public Beta As Double
        Public ROToutOfPlane As Double
        Public Cp As Double
        Public Ct As Double
        Public gammaMax As Double
        Public gammaAve As Double
        Public CrPmax As Double ''crack width Parallel = Cp*2/3
        Public CrTmax As Double ''crack width Transverse = Ct*2/3

        ''damage levels 
        Public DamageIndex_Cr As Integer
        Public DamageIndex_Hogging As Integer
        Public DamageIndex_BoscardinCording As Integer
        Public DamageIndexMax As Integer

        ''on 22. jan 20 - cost calcs
        Public UnitAreaCostAverage As Double
        Public UnitAreaCost95percent As Double
        Public TotalCostAverageMax As Double
        Public TotalCost95percentMax As Double

        Public DZmax As Double


        ''' <summary>
        ''' Copies field by field. A new field has to be added here as well as in WriteToXML and
        ''' ReadXML, or it is lost on copy and on save.
        ''' </summary>
        Public Function Clone() As Building_SettlementDamage
            Clone = New Building_SettlementDamage
            Clone.eH = eH
            Clone.eT = eT
            Clone.eP = eP
            Clone.eM = eM
            Clone.Beta = Beta
            Clone.ROToutOfPlane = ROToutOfPlane
            Clone.Cp = Cp ''crack width
            Clone.Ct = Ct ''crack width
            Clone.gammaMax = gammaMax
            Clone.gammaAve = gammaAve
            Clone.CrPmax = CrPmax ''crack width Parallel = Cp*2/3
            Clone.CrTmax = CrTmax ''crack width Transverse = Ct*2/3

            ''damage levels 
            Clone.DamageIndex_Cr = DamageIndex_Cr 'as number according to DamageCategory
            Clone.DamageIndex_Hogging = DamageIndex_Hogging 'as number according to DamageCategory
            Clone.DamageIndex_BoscardinCording = DamageIndex_BoscardinCording 'as number according to DamageCategory
            Clone.DamageIndexMax = DamageIndexMax 'max as number according to DamageCategory

            ''on 22. jan 20 - cost calcs
            Clone.UnitAreaCostAverage = UnitAreaCostAverage 'ave unit area cost for the selected building damage category
            Clone.UnitAreaCost95percent = UnitAreaCost95percent 'ave unit area cost (95% quantile limit) for the selected building damage category
            Clone.TotalCostAverageMax = TotalCostAverageMax 'totals for the Maximum damage category
            Clone.TotalCost95percentMax = TotalCost95percentMax 'totals for the Maximum damage category

            Clone.DZmax = DZmax
        End Function

        ''' <summary>
        ''' Writes IDs "0", "1", … in list order. A Nothing list writes an empty element.
        ''' ReadXMLlist ignores the IDs and restores order from document order.
        ''' </summary>
        Public Shared Sub WriteXMLlist(ByRef w As Xml.XmlWriter, ByRef L As List(Of Building_SettlementDamage), Optional ByRef GENNAME As String = "Building_SettlementDamageList")
            w.WriteStartElement(GENNAME) : w.WriteAttributeString("ID", "List")
            Dim jWELL As Integer = -1
            If L IsNot Nothing Then
                For Each rc As Building_SettlementDamage In L
                    jWELL += 1
                    rc.WriteToXML(w, CStr(jWELL), "Building_SettlementDamage")
                Next
            End If
            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Always replaces L with a new list. Child nodes with other names are skipped.
        ''' </summary>
        Public Shared Sub ReadXMLlist(ByRef wl As Xml.XmlNodeList, ByRef L As List(Of Building_SettlementDamage))
            L = New List(Of Building_SettlementDamage)
            For Each xmlS As Xml.XmlNode In wl
                Select Case xmlS.LocalName
                    Case "Building_SettlementDamage"
                        Dim RC As New Building_SettlementDamage
                        RC.ReadXML(xmlS.ChildNodes)
                        L.Add(RC)
                End Select
            Next
        End Sub
        ''' <summary>
        ''' Numbers are turned into text by VB conversion under the current culture, and ReadXML
        ''' parses them the same way. A file reads back correctly only under the same decimal
        ''' separator.
        ''' </summary>
        Public Sub WriteToXML(ByRef w As Xml.XmlWriter, ByRef ID As String, Optional ByRef GENNAME As String = "Building_SettlementDamage")
            w.WriteStartElement(GENNAME) : w.WriteAttributeString("ID", ID)

            w.WriteElementString("eH", eH)
            w.WriteElementString("eT", eT)
            w.WriteElementString("eP", eP)
            w.WriteElementString("eM", eM)
            w.WriteElementString("Beta", Beta)
            w.WriteElementString("ROToutOfPlane", ROToutOfPlane)
            w.WriteElementString("Cp", Cp) ''crack width
            w.WriteElementString("Ct", Ct) ''crack width
            w.WriteElementString("gammaMax", gammaMax)
            w.WriteElementString("gammaAve", gammaAve)
            w.WriteElementString("CrPmax", CrPmax) ''crack width Parallel
            w.WriteElementString("CrTmax", CrTmax) ''crack width Transverse

            ''damage levels 
            w.WriteElementString("DamageIndex_Cr", DamageIndex_Cr) 'as number according to DamageCategory
            w.WriteElementString("DamageIndex_Hogging", DamageIndex_Hogging) 'as number according to DamageCategory
            w.WriteElementString("DamageIndex_BoscardinCording", DamageIndex_BoscardinCording) 'as number according to DamageCategory
            w.WriteElementString("DamageIndexMax", DamageIndexMax) 'max as number according to DamageCategory

            ''on 22. jan 20 - cost calcs
            w.WriteElementString("UnitAreaCostAverage", UnitAreaCostAverage) 'ave unit area cost for the selected building damage category
            w.WriteElementString("UnitAreaCost95percent", UnitAreaCost95percent) 'ave unit area cost (95% quantile limit) for the selected building damage category
            w.WriteElementString("TotalCostAverageMax", TotalCostAverageMax) 'totals for the Maximum damage category
            w.WriteElementString("TotalCost95percentMax", TotalCost95percentMax) 'totals for the Maximum damage category
            w.WriteElementString("DZmax", DZmax)


            w.WriteEndElement()
        End Sub
        ''' <summary>
        ''' Unknown elements are ignored. Missing elements leave the current values, so on a new
        ''' object an absent damage index reads as 0 (NEGLIGIBLE) rather than -1. Non-numeric text
        ''' throws on conversion.
        ''' </summary>
        Public Sub ReadXML(ByRef wl As Xml.XmlNodeList)
            For Each xmlS As Xml.XmlNode In wl
                Select Case xmlS.LocalName
                    Case "eH" : eH = xmlS.InnerText
                    Case "eT" : eT = xmlS.InnerText
                    Case "eP" : eP = xmlS.InnerText
                    Case "eM" : eM = xmlS.InnerText
                    Case "Beta" : Beta = xmlS.InnerText
                    Case "ROToutOfPlane" : ROToutOfPlane = xmlS.InnerText
                    Case "Cp" : Cp = xmlS.InnerText ''crack width
                    Case "Ct" : Ct = xmlS.InnerText ''crack width
                    Case "gammaMax" : gammaMax = xmlS.InnerText
                    Case "gammaAve" : gammaAve = xmlS.InnerText
                    Case "CrPmax" : CrPmax = xmlS.InnerText ''crack width Parallel
                    Case "CrTmax" : CrTmax = xmlS.InnerText ''crack width Transverse

                        ''damage levels 
                    Case "DamageIndex_Cr" : DamageIndex_Cr = xmlS.InnerText 'as number according to DamageCategory
                    Case "DamageIndex_Hogging" : DamageIndex_Hogging = xmlS.InnerText ''on 23/10 introduced
                    Case "DamageIndex_BoscardinCording" : DamageIndex_BoscardinCording = xmlS.InnerText 'as number according to DamageCategory
                    Case "DamageIndexMax" : DamageIndexMax = xmlS.InnerText 'max as number according to DamageCategory

                        ''on 22. jan 20 - cost calcs
                    Case "UnitAreaCostAverage" : UnitAreaCostAverage = xmlS.InnerText 'ave unit area cost for the selected building damage category
                    Case "UnitAreaCost95percent" : UnitAreaCost95percent = xmlS.InnerText 'ave unit area cost (95% quantile limit) for the selected building damage category
                    Case "TotalCostAverageMax" : TotalCostAverageMax = xmlS.InnerText 'totals for the Maximum damage category
                    Case "TotalCost95percentMax" : TotalCost95percentMax = xmlS.InnerText 'totals for the Maximum damage category

                    Case "DZmax" : DZmax = xmlS.InnerText
                End Select
            Next
        End Sub
    End Class
#Region "Building Settlement Damage using Research fields"
    Public Class BuildingWallStageSettlement
        ''basic class to store the results of one stage along the wall length
        ''   1. MyX = distance of each wall point from the first wall point
        ''   2. XfromWall, YfromWall = local coordinates of each wall point with respect to the excavation wall
        ''   3. g = settlement gradients along the wall
        ''   4. MyDH = horizontal displacements projected on the wall direction
        ''   5. MyDZ = settlements
        ''   6. MyDv, MyDvP = deviations of settlements from the chord and their gradients
        ''   7. eH = horizontal strains
        ''   8. MyDX, MyDY = horizontal displacements in X and Y
        ''   9. ROTout = out of plane rotations
        Public FEM3DTAG As String = ""
        Public MyX() As Double
        Public XfromWall() As Double
        Public YfromWall() As Double
        Public MyY() As Double

        ''' <summary>
        ''' All per-point arrays are sized 0..n together in resetStageResults and indexed in
        ''' parallel with MyPT, so they must keep the same upper bound.
        ''' </summary>
        Public g(), MyDH(), MyDZ() As Double
        Public MyDv(), MyDvP() As Double  '' on 13.2.2018 added for calculation of venting angles
        Public eH() As Double ''horizontal strains along the wall
        Public MyDX() As Double

        Public MyDY() As Double

        ''on 28. apr 20, I added out of plane rotations
        Public ROTout() As Double

        ''Stage related RESULTS based on values above
        Public SettleDamage As New Building_SettlementDamage

        Public Sub New()

        End Sub
        ''' <summary>
        ''' Returns 0 when MyDZ is not set; otherwise the largest signed value, not the largest
        ''' magnitude.
        ''' </summary>
        Public Function ReturnMaxSettlement() As Double
            If MyDZ Is Nothing Then Return 0.0
            Return Array_FindMax(MyDZ)
        End Function
    End Class
    ''' <summary>
    ''' One building wall: sample points MyPT, plus one BuildingWallStageSettlement per stage in
    ''' RES, where the list index is the stage. The SetSettlement… routines fill RES from design
    ''' sections, global settlements or 3D FEM and then call PerformDamageAssesment.
    ''' </summary>
    Public Class BuildingWallSettlementResults
        Public MyPT() As NODE
        Public FEMTAG As String = "" ''FEM TAG
        Public RES As New List(Of BuildingWallStageSettlement)
        Public Index As Integer
        Public Hwall As Double
        Public Lwall As Double
        Public LwallCLEAR As Double
        Public HwallCLEAR As Double
        Public Describe As String
        Public WallType As Integer
        Public IsLocationType As Integer
        Public LoadBearingType As Integer
        ''' <summary>
        ''' Strain threshold subtracted before crack widths are computed in Boone2001_Methodology.
        ''' </summary>
        Public eCrit As Double = 0.003 ''for masonary

        Public MatCritIndex As Integer = -1
        Public DZmax As Double = 0.0

        Public Sub New()

        End Sub
        Public Sub New(ByVal n As Integer)
            ResetPoints(n)
        End Sub
        ''' <summary>
        ''' Starts from 0, so an empty RES or all-negative settlements return 0.
        ''' </summary>
        Public Function ReturnMaxSettlement() As Double
            For Each k As BuildingWallStageSettlement In RES
                ReturnMaxSettlement = Math.Max(ReturnMaxSettlement, k.ReturnMaxSettlement)
            Next
        End Function

        ''' <summary>
        ''' Order matters. SetCoordinates rebuilds MyPT, and ResetStages sizes every stage array
        ''' from the new point count.
        ''' </summary>
        Public Sub SetAll(ByRef nST As Integer, ByRef DX1 As Double, ByRef xb1 As Double, ByRef yb1 As Double, ByRef xb2 As Double, ByRef yb2 As Double, ByRef zB As Double, ByRef Hw As Double)
            ''1. Set coordinates
            SetCoordinates(xb1, yb1, xb2, yb2, zB, DX1)
            Dim n As Integer = MyPT.GetUpperBound(0)
            ''2. Set Stage numbers
            ResetStages(nST, n)
            ''3. set h
            Hwall = Hw
        End Sub
        ''' <summary>
        ''' Replaces MyPT with n + 1 new nodes.
        ''' </summary>
        Public Sub ResetPoints(ByRef n As Integer)
            ReDim MyPT(0 To n)
            For j As Integer = 0 To n
                MyPT(j) = New NODE(False)
            Next
        End Sub
        Public Sub ResetPoints(ByRef DX1 As Double, ByRef MyL As Double)
            ' Assigning to Integer rounds half to even, with at least one interval. For example, L
            ' = 10.3 and DX1 = 0.5 give 20.6, which rounds to 21 intervals, i.e. 22 points. DX1
            ' must be positive.
            Dim n As Integer = Math.Max(Math.Abs(MyL) / DX1, 1)
            ResetPoints(n)
        End Sub
        ''' <summary>
        ''' Creates nST + 1 stage entries (0..nST), each tagged with FEMTAG and sized 0..n. Previous
        ''' results and DZmax are discarded. n must equal the upper bound of MyPT.
        ''' </summary>
        Public Sub ResetStages(ByRef nST As Integer, ByVal n As Integer)
            RES.Clear() ''clear res
            DZmax = 0.0
            For j As Integer = 0 To nST
                Dim r As New BuildingWallStageSettlement
                r.FEM3DTAG = FEMTAG
                RES.Add(r)
                resetStageResults(n, RES(j))
            Next
        End Sub
        Private Sub resetStageResults(ByVal n As Integer, ByRef RES As BuildingWallStageSettlement)

            ReDim RES.MyX(0 To n), RES.XfromWall(0 To n), RES.YfromWall(0 To n), RES.MyY(0 To n)
            ReDim RES.g(0 To n), RES.MyDH(0 To n), RES.MyDZ(0 To n), RES.MyDv(0 To n), RES.MyDvP(0 To n), RES.eH(0 To n)
            ReDim RES.MyDX(0 To n), RES.MyDY(0 To n), RES.ROTout(0 To n)

        End Sub
        Public Sub SetCoordinates(ByRef W As BuildingWall)
            SetCoordinates(W.xb1, W.yb1, W.xb2, W.yb2, W.zb, 0.5)
        End Sub
        Public Sub SetCoordinates(ByRef xb1 As Double, ByRef yb1 As Double, ByRef xb2 As Double, ByRef yb2 As Double, ByRef Zb As Double, Optional DL1 As Double = 0.5)
            ' Points are evenly spaced between the ends at elevation Zb, so the actual spacing is
            ' L / n rather than DL1. For example, L = 10.3 gives 21 intervals of 0.4905.
            ' Coincident ends give two nodes at the same point.
            Dim L As Double = Math.Sqrt((xb1 - xb2) ^ 2 + (yb1 - yb2) ^ 2)
            ResetPoints(DL1, L)
            Dim n As Integer = MyPT.GetUpperBound(0)
            Dim j As Integer
            For j = 0 To n
                MyPT(j).X = xb1 + (xb2 - xb1) * j / n
                MyPT(j).Y = yb1 + (yb2 - yb1) * j / n
                MyPT(j).Z = Zb
            Next
        End Sub

        ''' <summary>
        ''' MyX is the plan distance from the first node. In the aligned case XfromWall is |X −
        ''' Xexc| and YfromWall is the raw Y. Otherwise the points are rotated by −THETA about
        ''' (Xexc, Yexc) into the section frame.
        ''' </summary>
        Public Sub SetStageResultXvals(ByRef RES As BuildingWallStageSettlement, Optional ByVal THETAradEXC As Double = 0.0, Optional ByVal Xexc As Double = 0.0, Optional ByVal Yexc As Double = 0.0)
            ''Set wall line X coordinates
            Dim nPts As Integer = MyPT.GetUpperBound(0)
            Dim j As Integer
            ' Rounding to 3 decimals treats |cos| ≥ 0.9995, about 1.8° either side of the X axis,
            ' as aligned.
            If Math.Round(Math.Abs(Math.Cos(THETAradEXC)), 3) = 1.0 Then
                ''use X coordinates unmodified if the wall local X axis is equal to Principal direction X
                For j = 0 To nPts
                    RES.MyX(j) = Node_DistancePlan(MyPT(0), MyPT(j))
                    RES.XfromWall(j) = Math.Abs(MyPT(j).X - Xexc)
                    RES.YfromWall(j) = MyPT(j).Y
                Next
            Else
                ''create a new local coordinate system and transform COORDINATES to this new one
                Dim Xnew As Double
                Dim Ynew As Double
                For j = 0 To nPts
                    Xnew = MyPT(j).X
                    Ynew = MyPT(j).Y
                    Rotate_Coordinates(Xnew, Ynew, Xexc, Yexc, -THETAradEXC)
                    RES.MyX(j) = Node_DistancePlan(MyPT(0), MyPT(j))
                    RES.XfromWall(j) = Xnew
                    RES.YfromWall(j) = Ynew
                Next
            End If
        End Sub
        ''' <summary>
        ''' XfromWall becomes the distance along the wall from node 0, and YfromWall is zeroed.
        ''' </summary>
        Public Sub SetXYfromWallFromNodes(ByRef RES1 As BuildingWallStageSettlement)
            Dim nNODES As Integer = MyPT.GetUpperBound(0)
            Dim j As Integer
            For j = 0 To nNODES
                RES1.XfromWall(j) = Node_DistancePlan(MyPT(0), MyPT(j))
                RES1.YfromWall(j) = 0.0
            Next
        End Sub
        ''' <summary>
        ''' The loop index serves both as the stage number and as the index into RES.
        ''' </summary>
        Public Sub SetSettlementAndDHbasedOnDS(ByRef B As Building, ByRef DS As DesignSection, ByRef DamageMethods As List(Of Integer), ByRef THETAdistRAD As Double, Optional ByVal EXP1 As Double = 1.0)
            For J As Integer = 0 To RES.Count - 1
                SetSettlementAndDHbasedOnDS(B, DS, J, RES(J), DamageMethods, THETAdistRAD, EXP1)
            Next
        End Sub

        Public Sub SetSettlementAndDHbasedOnDS(ByRef B As ExtrudedStructure, ByRef DS As DesignSection, ByRef DamageMethods As List(Of Integer), ByRef THETAdistRAD As Double, Optional ByVal EXP1 As Double = 1.0)
            For J As Integer = 0 To RES.Count - 1
                SetSettlementAndDHbasedOnDS(B, DS, J, RES(J), DamageMethods, THETAdistRAD, EXP1)
            Next
        End Sub

        ''' <summary>
        ''' Negative results from ApplicableToWallSimple map to design stage 0. The stage of study
        ''' is capped at DS.GetNumberOfStages().
        ''' </summary>
        Public Sub SetSettlementAndDHbasedOnDS(ByRef B As Building, ByRef DS As DesignSection, ByRef MyN1 As Integer, ByRef RES2 As BuildingWallStageSettlement, ByRef DamageMethods As List(Of Integer), ByRef THETAdistRAD As Double, Optional ByVal EXP1 As Double = 1.0)
            ''on 9.3.2020 - modified to correctly apply to excavation side influence depending on global settlement stage
            ''find stage right after excavation

            Dim IDXdesignStage As Integer = Math.Max(B.ApplicableToWallSimple(DS), 0)
            IDXdesignStage = Math.Max(IDXdesignStage, 0)
            Dim IDXstageOfStudy As Integer = Math.Min(MyN1, DS.GetNumberOfStages())
            ''find REMAING height of excavation in Z
            Dim zmin As Double = B.GetBaseElevation
            Dim ITMWallSide As Integer = B.GetWallSide(DS.Staging(IDXdesignStage).MyWall, DS)

            ''Get BUILDING LOCATION AT THE SURFACE FROM EXCAVATION DEFINED
            Dim XexcFromWall As Double = DS.Staging(IDXdesignStage).MyWall.X
            ' For ITMWallSide = 1, the excavation edge is the first point of SurfaceR for this
            ' stage instead of the wall X.
            If ITMWallSide = 1 Then
                If IDXdesignStage = 0 Then
                    XexcFromWall = DS.Staging(0).S(IDXstageOfStudy).SurfaceR(0).X
                Else
                    XexcFromWall = DS.Staging(IDXdesignStage).S(IDXstageOfStudy).SurfaceR(0).X
                End If
            End If

            ''SET THE DESIRED XDIST from CONTOUR OF SURFACE
            Call SetStageResultXvals(RES2, DS.AngleFromY * Math.PI / 180, XexcFromWall, DS.Staging(IDXdesignStage).MyWall.Y)
            ''exit if no settlemens detected
            If DS.Staging(IDXdesignStage).S(IDXstageOfStudy).SETTL_xy Is Nothing Then Exit Sub

            Call CalculateResultValsWithSOEWall(MyPT(0).Z, DS.Staging(IDXdesignStage).Wres, XexcFromWall, ITMWallSide, IDXstageOfStudy, DS.Staging(IDXdesignStage).S(IDXstageOfStudy), DS.ProjectInfo, RES2, THETAdistRAD, EXP1)
            Dim Myll As Integer = GetBuildingWallDamageAssesmentType(B)

            ''assess damage
            Call PerformDamageAssesment(Myll, RES2, DS.ProjectInfo, DamageMethods)

        End Sub

        ''' <summary>
        ''' Same flow as the Building overload, except that when the section has no surface
        ''' settlement profile the settlements come from TunnelSettlementResults2D for the stage.
        ''' </summary>
        Public Sub SetSettlementAndDHbasedOnDS(ByRef B As ExtrudedStructure, ByRef DS As DesignSection, ByRef MyN1 As Integer, ByRef RES2 As BuildingWallStageSettlement, ByRef DamageMethods As List(Of Integer), ByRef THETAdistRAD As Double, Optional ByVal EXP1 As Double = 1.0)
            ''on 9.3.2020 - modified to correctly apply to excavation side influence depending on global settlement stage
            ''find stage right after excavation
            Dim IDXdesignStage As Integer = Math.Max(B.ApplicableToWallSimple(DS), 0)
            IDXdesignStage = Math.Max(IDXdesignStage, 0)
            Dim IDXstageOfStudy As Integer = Math.Min(MyN1, DS.GetNumberOfStages())
            ''find REMAING height of excavation in Z
            Dim zmin As Double = B.BaseEL - B.BasementH
            Dim ITMWallSide As Integer = B.GetWallSide(DS.Staging(IDXdesignStage).MyWall, DS)

            ''Get BUILDING LOCATION AT THE SURFACE FROM EXCAVATION DEFINED
            Dim XexcFromWall As Double = DS.Staging(IDXdesignStage).MyWall.X
            If ITMWallSide = 1 Then
                If IDXdesignStage = 0 Then
                    XexcFromWall = DS.Staging(0).S(IDXstageOfStudy).SurfaceR(0).X
                Else
                    XexcFromWall = DS.Staging(IDXdesignStage).S(IDXstageOfStudy).SurfaceR(0).X
                End If
            End If


            ''SET THE DESIRED XDIST from CONTOUR OF SURFACE
            Call SetStageResultXvals(RES2, DS.AngleFromY * Math.PI / 180, XexcFromWall, DS.Staging(IDXdesignStage).MyWall.Y)
            ''if no settlemens detected
            If DS.Staging(IDXdesignStage).S(IDXstageOfStudy).SETTL_xy Is Nothing Then
                ''For Extruded structures, settlements might be reported separately in a modified Peck's analysis
                Dim MyTSR As TunnelSettlementResults2D = TunnelSettlementResults2D.GetObjectForStage(DS.TunnelSettlementResults, IDXstageOfStudy)
                If (MyTSR Is Nothing) Then
                    Exit Sub
                Else
                    ''fill in settlements
                    Dim tHeta As Double = DS.AngleFromY * Math.PI / 180
                    Dim Xn As Double
                    Dim Yn As Double
                    ' Each point is rotated into the section frame, and the settlement is read at
                    ' its local X and converted to displayed units.
                    For IDX As Integer = 0 To RES2.XfromWall.GetUpperBound(0)
                        Xn = MyPT(IDX).X
                        Yn = MyPT(IDX).Y
                        Rotate_Coordinates(Xn, Yn, XexcFromWall, DS.Staging(IDXdesignStage).MyWall.Y, -tHeta)
                        RES2.MyDZ(IDX) = MyTSR.GetSettlementAtX(Xn) * DS.ProjectInfo.ConvDX ''set units
                    Next

                    ''on 15.01.2021 - set also the local settlement effects for Extruded walls
                    Call SetUpShearStrainsEtc(RES2, Lwall, False)
                End If
            Else
                Call CalculateResultValsWithSOEWall(MyPT(0).Z, DS.Staging(IDXdesignStage).Wres, XexcFromWall, ITMWallSide, IDXstageOfStudy, DS.Staging(IDXdesignStage).S(IDXstageOfStudy), DS.ProjectInfo, RES2, THETAdistRAD, EXP1)
            End If

            Dim Myll As Integer = GetBuildingWallDamageAssesmentType(B)
            ''assess damage
            Call PerformDamageAssesment(Myll, RES2, DS.ProjectInfo, DamageMethods)

        End Sub

        ''' <summary>
        ''' Analyze gets X1 ≥ X2 and uses HwallCLEAR, not Hwall, as the storey height.
        ''' </summary>
        Public Sub PerformDamageAssesment(ByRef MyBuildType As Integer, ByRef RES2 As BuildingWallStageSettlement, ByRef MyI As ProjectInformation, ByRef DamageMethods As List(Of Integer))
            ''calculate damage
            Dim DD As New BuildingDamageAssessmentMethods
            ''try to assess the full span based on BLDG type
            Dim X1 As Double = RES2.XfromWall(0)
            Dim X2 As Double = RES2.XfromWall(RES2.XfromWall.GetUpperBound(0))
            If (X1 < X2) Then SwapValues(X1, X2)
            DD.Analyze(MyPT(0).Z, RES2.XfromWall, RES2.MyDZ, Lwall, X1, X2, Me.HwallCLEAR, MyBuildType, Me.eCrit, RES2.SettleDamage, RES2, MyI, DamageMethods, MyPT)
        End Sub

        ''' <summary>
        ''' Fills only MyDZ; no strains or damage are computed.
        ''' </summary>
        Public Sub SetSettlementFromGlobalSettlement(ByRef B As Building, ByRef G As GlobalSettlements, Optional ByVal EXP1 As Double = 1.0)
            For J As Integer = 0 To RES.Count - 1
                SetSettlementFromGlobalSettlement(B, G, J, RES(J), EXP1)
            Next
        End Sub
        Public Sub SetSettlementFromGlobalSettlement(ByRef B As Building, ByRef G As GlobalSettlements, ByRef MyN1 As Integer, ByRef RES2 As BuildingWallStageSettlement, Optional ByVal EXP1 As Double = 1.0)
            Dim IDXstageOfStudy As Integer = MyN1
            For J As Integer = 0 To MyPT.GetUpperBound(0)
                RES2.MyDZ(J) = G.ReturnSettlementAtSurfacePoint(MyPT(J).X, MyPT(J).Y, MyN1, False)
            Next
        End Sub

        ''' <summary>
        ''' Stages beyond the number of DTMs reuse the last one, so ndtm must hold at least one. An
        ''' exception in one stage is caught and the loop continues, and that stage keeps whatever
        ''' was written before the failure.
        ''' </summary>
        Public Sub SetSettlementAndDXFromGlobalStageSettlement(ByRef B As Building, ByRef G As GlobalSettlements, ByRef MyI As ProjectInformation, ByRef DISTangleRAD As Double,
                                                                 ByRef WP As List(Of WallPerimeter), ByRef DS As DesignSection(), ByRef DamageMethods As List(Of Integer), ByRef P3 As Project3D_Deep, ByRef ndtm As List(Of sDtm),
                                                                 Optional ByVal AdjustForDIST As Boolean = False, Optional ByVal EXP1 As Double = 1.0)


            Dim Index_DTM As Integer = ndtm.Count - 1
            For J As Integer = 0 To RES.Count - 1
                Try
                    Dim IDXdtm As Integer = Math.Min(J, Index_DTM)
                    SetSettlementAndDXFromGlobalStageSettlementBasic(G, MyI, DISTangleRAD, WP, DS, RES(J), J, P3, ndtm(IDXdtm), AdjustForDIST, EXP1)
                    '' assess damage
                    Dim Myll As Integer = GetBuildingWallDamageAssesmentType(B)
                    Call PerformDamageAssesment(Myll, RES(J), MyI, DamageMethods)

                Catch ex As Exception
                    J = J
                End Try
            Next
        End Sub
        ''' <summary>
        ''' Unlike the Building overload, an exception here ends the loop and propagates to the
        ''' caller.
        ''' </summary>
        Public Sub SetSettlementAndDXFromGlobalStageSettlement(ByRef B As ExtrudedStructure, ByRef G As GlobalSettlements, ByRef MyI As ProjectInformation, ByRef DISTangleRAD As Double,
                                                                 ByRef WP As List(Of WallPerimeter), ByRef DS As DesignSection(), DamageMethods As List(Of Integer), ByRef P3 As Project3D_Deep, ByRef ndtm As List(Of sDtm),
                                                                 Optional ByVal AdjustForDIST As Boolean = False, Optional ByVal EXP1 As Double = 1.0)


            Dim Index_DTM As Integer = ndtm.Count - 1
            Dim IDXdtm As Integer
            For J As Integer = 0 To RES.Count - 1
                IDXdtm = Math.Min(J, Index_DTM)
                SetSettlementAndDXFromGlobalStageSettlementBasic(G, MyI, DISTangleRAD, WP, DS, RES(J), J, P3, ndtm(IDXdtm), AdjustForDIST, EXP1)
                '' assess damage
                Dim Myll As Integer = GetBuildingWallDamageAssesmentType(B)
                Call PerformDamageAssesment(Myll, RES(J), MyI, DamageMethods)

            Next
        End Sub


        ''on 8.1.2021 - corrected it for heavy approximation when rotating settlements with angle
        Public Sub SetSettlementAndDXFromGlobalStageSettlementBasic(ByRef G As GlobalSettlements, ByRef MyI As ProjectInformation, ByRef DISTangleRAD As Double,
                                                               ByRef WP As List(Of WallPerimeter), ByRef DS() As DesignSection, ByRef RES2 As BuildingWallStageSettlement, ByRef MyN1 As Integer, ByRef P3 As Project3D_Deep, ByRef nDTM As sDtm, Optional ByVal AdjustForDIST As Boolean = False, Optional ByVal EXP1 As Double = 1.0)
            ' For every node, sums the contributions of all settlement segments that reach it.
            ' Where none reach it, values are read from the stage DTM. Afterwards distances are
            ' re-projected on the last segment found and strains are recomputed.
            Dim IDXstageOfStudy As Integer = MyN1
            ''get settlement and side factor for the respective design stage and global settlement stage
            IDXstageOfStudy = Math.Min(IDXstageOfStudy, G.StageSettl.Count - 1)
            Dim nNODES As Integer = MyPT.GetUpperBound(0)

            ''17.9.2018 - DH is the projection of DX and DY on the wall direction
            Dim ANG As Double = FindAnglefromX(MyPT(0), MyPT(nNODES))
            ' Plan normal to the wall, along which settlements are sampled on both sides for the
            ' out-of-plane rotation.
            Dim ANG_PERP As Double = ANG + 0.5 * Math.PI
            Dim nNODES1 As Integer = MyPT.GetUpperBound(0)
            ' 1.5 is scaled by 0.3048 to give 0.4572 when UnitSystem > 1.
            Dim xshift As Double = 1.5
            If DS(0).ProjectInfo.UnitSystem > 1 Then xshift *= 0.3048
            Dim IDX_Wall_Res As Integer = -1
            Dim IDX_Res_Seg As Integer = -1
            Dim NoTriangleFound As Boolean
            ''this methodology provides average DX, DY values; settlements are accrued based on the distance and position they are respectively to the walls
            Dim PeakSearchRange As Double = 15.0
            If P3.GeneralInfo.UnitSystem = 1 Then PeakSearchRange = 50.0 ''m
            Dim SumFactor As Object
            For nNODE As Integer = 0 To nNODES1
                SumFactor = 0.0
                Dim MySEG As New List(Of SettlementSegment.SettlementFactors)
                MySEG = G.StageSettl(IDXstageOfStudy).ReturnSettlementValuesAtSurfacePoint(Me.MyPT(nNODE).X, Me.MyPT(nNODE).Y)
                RES2.MyDZ(nNODE) = 0.0
                RES2.MyDX(nNODE) = 0.0
                RES2.MyDY(nNODE) = 0.0
                ' Overwritten inside the segment loop by the distance from the last segment, and
                ' again after the node loop by the projection on a segment.
                RES2.XfromWall(nNODE) = Node_DistancePlan(MyPT(0), MyPT(nNODE)) ''so wall distance is always positive
                RES2.MyX(nNODE) = RES2.XfromWall(nNODE)
                RES2.MyDH(nNODE) = 0.0
                If MySEG.Count >= 1 Then
                    For nSL As Integer = 0 To MySEG.Count - 1
                        ''a. WALL SETTLEMENT
                        Dim nWALLsetl As Double = MySEG(nSL).settlement * MyI.ConvDX ''settlement converted to units
                        ''b. SettlementFactor Aligned with the right wall index and segment index
                        Dim PERIMidx As Integer = 0
                        Dim IDXstart As Integer = MySEG(nSL).affectedFromIndex
                        PERIMidx = G.StageSettl(IDXstageOfStudy).Segments(IDXstart).WallPerimeter
                        Dim PERIMsegIDX As Integer = G.StageSettl(IDXstageOfStudy).Segments(IDXstart).WallSegIndex
                        ''map the right design section and wall
                        Dim IDXdesigm As Integer = WP(PERIMidx).DS_Index
                        Dim IDXwall As Integer = WP(PERIMidx).W_Index
                        ' A segment with its own design section overrides the perimeter's design
                        ' section and wall. GetMyDSparent then maps the index to its parent
                        ' section.
                        If WP(PERIMidx).SEGS(PERIMsegIDX).UseCustomDS Then
                            IDXdesigm = WP(PERIMidx).SEGS(PERIMsegIDX).DSindex
                            IDXwall = WP(PERIMidx).SEGS(PERIMsegIDX).WallIndex
                        End If
                        IDX_Wall_Res = PERIMidx
                        IDX_Res_Seg = PERIMsegIDX
                        IDXdesigm = MOD_DesignSections.GetMyDSparent(DS, IDXdesigm)
                        ''c. average WALL length
                        Dim IDXstageDesing As Integer = Math.Min(IDXstageOfStudy, DS(IDXdesigm).GetNumberOfStages())
                        Dim WLave As Double = Math.Max(DS(IDXdesigm).Staging(IDXwall).S(IDXstageDesing).WallTopActive - DS(IDXdesigm).Staging(IDXwall).S(IDXstageDesing).WallBottomActive, DS(IDXdesigm).Staging(IDXwall).MyWall.L)
                        ''jump restriction factor for short segments
                        Dim JRF As Double = WP(PERIMidx).SEGS(PERIMsegIDX).ReturnSegmentPlanLength(P3.NODES, P3.NODES_VAR)
                        ' Segments shorter than the wall length contribute proportionally less.
                        ' For example, a 6 long segment with WLave = 12 contributes half its
                        ' settlement and half its DX.
                        Dim RedFactorJump As Double = Math.Min(JRF / WLave, 1.0)
                        If (RedFactorJump < 1.0) Then
                            RedFactorJump = RedFactorJump
                        End If
                        ' Width of the settlement profile, used as Lzero for the DX decay with
                        ' distance.
                        Dim WIDfull As Double = Math.Abs(DS(IDXdesigm).Staging(0).S(IDXstageDesing).SETTL_xy(0).X - DS(IDXdesigm).Staging(IDXwall).S(IDXstageDesing).SETTL_xy(DS(IDXdesigm).Staging(IDXwall).S(IDXstageDesing).SETTL_xy.GetUpperBound(0)).X)
                        ' A factor in [0, 1] for the point elevation relative to the wall's
                        ' zero-displacement level.
                        Dim AdjustFactor As Double = GetSettlementAdjustFactor(MyPT(nNODE).Z, DS(IDXdesigm).Staging(IDXwall).Wres, DS(IDXdesigm).Staging(IDXwall).S(IDXstageDesing), MyI, DS(IDXdesigm).Staging(IDXwall).Wres.dx, IDXstageDesing)
                        Dim AF As Double = AdjustFactor
                        nWALLsetl *= AF * RedFactorJump
                        RES2.MyDZ(nNODE) += nWALLsetl
                        SumFactor += (AF * RedFactorJump)

                        Dim Xdist As Double = Math.Abs(MySEG(nSL).distFromLine)
                        ''calculate DX from walls
                        ' Passing Nothing for Xwall gives 0, so Xdist is taken directly as the
                        ' distance from the wall.
                        Dim nDX As Double = InterpolateDXatElevation(WIDfull, MyPT(nNODE).Z, Xdist, DS(IDXdesigm).Staging(IDXwall).Wres.RES.EL, DS(IDXdesigm).Staging(IDXwall).Wres.dx, Nothing, DISTangleRAD, AdjustForDIST, EXP1, IDXstageDesing)
                        nDX *= MySEG(nSL).fadeFactor * RedFactorJump
                        Dim SIDEfactor As Integer = 1
                        ' DR_Side = 1 reverses the sign of the wall movement.
                        If DS(IDXdesigm).Staging(IDXwall).S(IDXstageDesing).DR_Side = 1 Then
                            SIDEfactor = -1
                        End If
                        nDX *= SIDEfactor * MyI.ConvDX
                        ''on 15.4.2020: Apply trimfactor now to DX value in global coordinates
                        nDX *= MySEG(nSL).trimFactor
                        ' angleToWall is in degrees, converted by RAD, and splits DX into global X
                        ' and Y.
                        RES2.MyDX(nNODE) += nDX * Math.Cos(RAD(MySEG(nSL).angleToWall))
                        RES2.MyDY(nNODE) += nDX * Math.Sin(RAD(MySEG(nSL).angleToWall))
                        RES2.XfromWall(nNODE) = Math.Abs(MySEG(nSL).distFromLine)
                    Next
                    ''03.06.2019 - the relevant displacement is the projection of MyDX and MyDY on the wall direction
                    RES2.MyDH(nNODE) = RES2.MyDX(nNODE) * Math.Cos(ANG)
                    RES2.MyDH(nNODE) += RES2.MyDY(nNODE) * Math.Sin(ANG)
                    If (MyN1 = 3 And Math.Abs(RES2.MyDH(nNODE)) > 0.19) Then
                        MyN1 = MyN1
                    End If

                    SumFactor *= 1 / MySEG.Count
                    ''04.06 estimate the out of plane rotation from the settlements on both sides of the wall
                    Dim NewSettl As Double = SumFactor * G.StageSettl(IDXstageOfStudy).ReturnSettlementAtSurfacePoint(MyPT(nNODE).X + xshift * Math.Cos(ANG_PERP), MyPT(nNODE).Y + xshift * Math.Sin(ANG_PERP), False)
                    Dim OldSettl As Double = SumFactor * G.StageSettl(IDXstageOfStudy).ReturnSettlementAtSurfacePoint(MyPT(nNODE).X - xshift * Math.Cos(ANG_PERP), MyPT(nNODE).Y - xshift * Math.Sin(ANG_PERP), False)
                    ' For example, OldSettl = 0.012, NewSettl = 0.008 and xshift = 1.5 give
                    ' atan(0.004 / 3) = 0.001333.
                    RES2.ROTout(nNODE) = Math.Atan((OldSettl - NewSettl) / (2 * xshift))
                Else ''if no segs, find the DTM surface settlement at the location of the point on surface
                    Dim PINTpolyg As New sDtmVertexL
                    PINTpolyg.X = MyPT(nNODE).X
                    PINTpolyg.Y = MyPT(nNODE).Y
                    Dim Tr As New List(Of sDtmTriangleL)
                    ' First searches within PeakSearchRange, then within the DTM's own
                    ' VertexSearchRange if nothing is found.
                    Tr = nDTM.FindTriangleContainingPointInRange(PINTpolyg, True, PeakSearchRange)
                    If Tr.Count = 0 Then Tr = nDTM.FindTriangleContainingPointInRange(PINTpolyg, True, nDTM.VertexSearchRange)
                    If Tr IsNot Nothing Then
                        If Tr.Count > 0 Then
                            Dim SET_Z As Double = nDTM.InterpolatePointElevationInTriangle(PINTpolyg.X, PINTpolyg.Y, Tr(0).id)
                            RES2.MyDZ(nNODE) = SET_Z * MyI.ConvDX
                            ' Triangle vertex ids are used as indexes into pointList of the same
                            ' stage, so the DTM has to be built from that stage's points in the
                            ' same order.
                            Dim DnodalV0 As SettlementPoint = G.StageSettl(IDXstageOfStudy).pointList(Tr(0).v0)
                            Dim DnodalV1 As SettlementPoint = G.StageSettl(IDXstageOfStudy).pointList(Tr(0).v1)
                            Dim DnodalV2 As SettlementPoint = G.StageSettl(IDXstageOfStudy).pointList(Tr(0).v2)
                            Dim MyDX1 As Double
                            Dim MyDY1 As Double
                            SetDXDY(DnodalV0, DnodalV1, DnodalV2, MyPT(nNODE).X, MyPT(nNODE).Y, MyDX1, MyDY1)
                            RES2.MyDX(nNODE) = MyDX1 * MyI.ConvDX
                            RES2.MyDY(nNODE) = MyDY1 * MyI.ConvDX
                            RES2.MyDH(nNODE) = RES2.MyDX(nNODE) * Math.Cos(ANG)
                            RES2.MyDH(nNODE) += RES2.MyDY(nNODE) * Math.Sin(ANG)
                        Else
                            NoTriangleFound = True
                        End If
                    Else
                        NoTriangleFound = True
                    End If
                    ''write special instruction if n1=0 and no objects close to it;
                    If nNODE = 0 Then
                        ''try to find whatever zones we have on the last and the middle point
                        If NoTriangleFound Then
                            Dim PINTpolyg0 As New sDtmVertexL
                            PINTpolyg0.X = MyPT(nNODES1).X
                            PINTpolyg0.Y = MyPT(nNODES1).Y
                            Dim Tr0 As List(Of sDtmTriangleL) = nDTM.FindTriangleContainingPointInRange(PINTpolyg0, True, nDTM.VertexSearchRange)
                            ' Integer assignment rounds half to even. For example, nNODES1 = 5
                            ' gives 2.
                            Dim nHalf As Integer = nNODES1 / 2
                            Dim PINTpolygH As New sDtmVertexL
                            PINTpolygH.X = MyPT(nHalf).X
                            PINTpolygH.Y = MyPT(nHalf).Y
                            Dim TrH As List(Of sDtmTriangleL) = nDTM.FindTriangleContainingPointInRange(PINTpolygH, True, nDTM.VertexSearchRange)
                            If Tr0 Is Nothing And TrH Is Nothing Then
                                Exit For
                            End If
                            If Tr0 IsNot Nothing Then
                                If Tr0.Count = 0 Then
                                    If TrH Is Nothing Then
                                        Exit For
                                    ElseIf TrH.Count = 0 Then
                                        Exit For
                                    End If
                                End If
                            End If
                            If TrH IsNot Nothing Then
                                If TrH.Count = 0 Then Exit For
                            End If

                        End If
                    End If

                End If
            Next
            ''calculate distance from the wall segment
            If IDX_Wall_Res >= 0 And IDX_Res_Seg >= 0 Then
                Dim SEG0 As NODE = WP(IDX_Wall_Res).SEGS(IDX_Res_Seg).GetStartVertexDX(P3.NODES, P3.NODES_VAR)
                Dim SEG1 As NODE = WP(IDX_Wall_Res).SEGS(IDX_Res_Seg).GetEndVertexDX(P3.NODES, P3.NODES_VAR)
                Dim angWALL As Double = Mod_Math.FindAnglefromX(SEG0, SEG1)
                For J As Integer = 0 To RES2.XfromWall.GetUpperBound(0)
                    RES2.XfromWall(J) = Mod_Math.FindDistance_ProjectionPointofpointinline_to_point(SEG0, angWALL, MyPT(J))
                Next
            End If
            ''25.06.2019 - I decided to include this function in setSettlements Global so that one is certain to assume sign shear strains
            Call SetUpShearStrainsEtc(RES2, Lwall, True)
        End Sub

        Public Sub SetSettlementAndDXFromGlobalStageSettlementQuick(ByRef B As ExtrudedStructure, ByRef G As GlobalSettlements, ByRef MyI As ProjectInformation, ByRef DISTangleRAD As Double,
                                                        ByRef WP As List(Of WallPerimeter), ByRef DS() As DesignSection, DamageMethods As List(Of Integer), ByRef P3 As Project3D_Deep, ByRef ndtm As List(Of sDtm),
                                                        Optional ByVal AdjustForDIST As Boolean = False, Optional ByVal EXP1 As Double = 1.0)

            Dim Index_DTM As Integer = ndtm.Count - 1
            For J As Integer = 0 To RES.Count - 1
                Dim IDXdtm As Integer = Math.Min(J, Index_DTM)
                SetSettlementAndDXFromGlobalStageSettlementBasicQuick(G, MyI, DISTangleRAD, WP, DS, RES(J), J, P3, ndtm(IDXdtm), AdjustForDIST, EXP1)
                '' assess damage
                Dim Myll As Integer = GetBuildingWallDamageAssesmentType(B)
                Call PerformDamageAssesment(Myll, RES(J), MyI, DamageMethods)
            Next
        End Sub

        ''added 17.1.2019 - this is the quick subroutine that samples the wall nodes and interpolates the rest
        Public Sub SetSettlementAndDXFromGlobalStageSettlementBasicQuick(ByRef G As GlobalSettlements, ByRef MyI As ProjectInformation, ByRef DISTangleRAD As Double,
                                                               ByRef WP As List(Of WallPerimeter), ByRef DS() As DesignSection, ByRef RES2 As BuildingWallStageSettlement, ByRef MyN1 As Integer, ByRef P3 As Project3D_Deep, ByRef nDTM As sDtm, Optional ByVal AdjustForDIST As Boolean = False, Optional ByVal EXP1 As Double = 1.0)
            ' Computes only every STEPnodes-th node plus the last node, and fills the rest by
            ' spline over the cumulative plan length. For example, 22 intervals give STEPnodes =
            ' CInt(5.5) = 6 and sample nodes 0, 6, 12, 18 and 22.
            Dim IDXstageOfStudy As Integer = MyN1
            IDXstageOfStudy = Math.Min(IDXstageOfStudy, G.StageSettl.Count - 1)
            Dim nNODES As Integer = MyPT.GetUpperBound(0)
            ''17.9.2018 - DH is the projection of DX and DY on the wall direction
            Dim ANG As Double = FindAnglefromX(MyPT(0), MyPT(nNODES))
            Dim ANG_PERP As Double = ANG + 0.5 * Math.PI
            Dim nNODES1 As Integer = MyPT.GetUpperBound(0)
            Dim xshift As Double = 1.5
            If DS(0).ProjectInfo.UnitSystem > 1 Then xshift *= 0.3048
            Dim IDX_Wall_Res As Integer = -1
            Dim IDX_Res_Seg As Integer = -1
            Dim NoTriangleFound As Boolean

            Dim PeakSearchRange As Double = 15.0
            If P3.GeneralInfo.UnitSystem = 1 Then PeakSearchRange = 50.0 ''m

            ''   1. we select the stage in question which we apply to the surface;
            ''   2. settlements are calculated on a subset of the wall nodes and interpolated on the rest
            Dim iVctr As New List(Of Integer)
            Dim STEPnodes As Integer = CInt(Math.Max(nNODES1 / 4, 1))
            Dim SumFactor As Object
            For nNODE As Integer = 0 To nNODES1 Step STEPnodes
                iVctr.Add(nNODE)
                SumFactor = 0.0

                ''this methodology provides average DX, DY values; settlements are accrued based on the distance and position they are respectively to the walls
                Dim MySEG As New List(Of SettlementSegment.SettlementFactors)
                MySEG = G.StageSettl(IDXstageOfStudy).ReturnSettlementValuesAtSurfacePoint(Me.MyPT(nNODE).X, Me.MyPT(nNODE).Y)
                RES2.MyDZ(nNODE) = 0.0
                RES2.MyDX(nNODE) = 0.0
                RES2.MyDY(nNODE) = 0.0
                RES2.XfromWall(nNODE) = Node_DistancePlan(MyPT(0), MyPT(nNODE)) ''so wall distance is always positive
                RES2.MyX(nNODE) = RES2.XfromWall(nNODE)
                RES2.MyDH(nNODE) = 0.0
                If MySEG.Count >= 1 Then
                    For nSL As Integer = 0 To MySEG.Count - 1
                        ''a. WALL SETTLEMENT
                        Dim nWALLsetl As Double = MySEG(nSL).settlement * MyI.ConvDX ''settlement converted to units
                        ''b. SettlementFactor Aligned with the right wall index and segment index
                        Dim PERIMidx As Integer = 0
                        Dim IDXstart As Integer = MySEG(nSL).affectedFromIndex
                        PERIMidx = G.StageSettl(IDXstageOfStudy).Segments(IDXstart).WallPerimeter
                        Dim PERIMsegIDX As Integer = G.StageSettl(IDXstageOfStudy).Segments(IDXstart).WallSegIndex
                        ''map the right design section and wall
                        Dim IDXdesigm As Integer = WP(PERIMidx).DS_Index
                        Dim IDXwall As Integer = WP(PERIMidx).W_Index
                        If WP(PERIMidx).SEGS(PERIMsegIDX).UseCustomDS Then
                            IDXdesigm = WP(PERIMidx).SEGS(PERIMsegIDX).DSindex
                            IDXwall = WP(PERIMidx).SEGS(PERIMsegIDX).WallIndex
                        End If
                        IDX_Wall_Res = PERIMidx
                        IDX_Res_Seg = PERIMsegIDX
                        IDXdesigm = MOD_DesignSections.GetMyDSparent(DS, IDXdesigm)
                        ''c. average WALL length
                        Dim IDXstageDesing As Integer = Math.Min(IDXstageOfStudy, DS(IDXdesigm).GetNumberOfStages())
                        Dim WLave As Double = Math.Max(DS(IDXdesigm).Staging(IDXwall).S(IDXstageDesing).WallTopActive - DS(IDXdesigm).Staging(IDXwall).S(IDXstageDesing).WallBottomActive, DS(IDXdesigm).Staging(IDXwall).MyWall.L)
                        ''jump restriction factor for short segments
                        Dim JRF As Double = WP(PERIMidx).SEGS(PERIMsegIDX).ReturnSegmentPlanLength(P3.NODES, P3.NODES_VAR)
                        Dim RedFactorJump As Double = Math.Min(JRF / WLave, 1.0)
                        If (RedFactorJump < 1.0) Then
                            RedFactorJump = RedFactorJump
                        End If

                        Dim WIDfull As Double = Math.Abs(DS(IDXdesigm).Staging(0).S(IDXstageDesing).SETTL_xy(0).X - DS(IDXdesigm).Staging(IDXwall).S(IDXstageDesing).SETTL_xy(DS(IDXdesigm).Staging(IDXwall).S(IDXstageDesing).SETTL_xy.GetUpperBound(0)).X)
                        Dim AdjustFactor As Double = GetSettlementAdjustFactor(MyPT(nNODE).Z, DS(IDXdesigm).Staging(IDXwall).Wres, DS(IDXdesigm).Staging(IDXwall).S(IDXstageDesing), MyI, DS(IDXdesigm).Staging(IDXwall).Wres.dx, IDXstageDesing)
                        Dim AF As Double = AdjustFactor
                        nWALLsetl *= AF * RedFactorJump
                        RES2.MyDZ(nNODE) += nWALLsetl
                        SumFactor += (AF * RedFactorJump)

                        Dim Xdist As Double = Math.Abs(MySEG(nSL).distFromLine)

                        ''calculate DX from walls
                        Dim nDX As Double = InterpolateDXatElevation(WIDfull, MyPT(nNODE).Z, Xdist, DS(IDXdesigm).Staging(IDXwall).Wres.RES.EL, DS(IDXdesigm).Staging(IDXwall).Wres.dx, Nothing, DISTangleRAD, AdjustForDIST, EXP1, IDXstageDesing)
                        nDX *= MySEG(nSL).fadeFactor * RedFactorJump
                        Dim SIDEfactor As Integer = 1
                        If DS(IDXdesigm).Staging(IDXwall).S(IDXstageDesing).DR_Side = 1 Then
                            SIDEfactor = -1
                        End If
                        nDX *= SIDEfactor * MyI.ConvDX
                        ''on 15.4.2020: Apply trimfactor now to DX value in global coordinates
                        nDX *= MySEG(nSL).trimFactor
                        RES2.MyDX(nNODE) += nDX * Math.Cos(RAD(MySEG(nSL).angleToWall))
                        RES2.MyDY(nNODE) += nDX * Math.Sin(RAD(MySEG(nSL).angleToWall))
                        RES2.XfromWall(nNODE) = Math.Abs(MySEG(nSL).distFromLine) ''ASSIGN TO WORKING NODE THE UPDATED SEPARATION FROM THE WALL
                    Next
                    ''03.06.2019 - the relevant displacement is the projection of MyDX and MyDY on the wall direction
                    RES2.MyDH(nNODE) = RES2.MyDX(nNODE) * Math.Cos(ANG)
                    RES2.MyDH(nNODE) += RES2.MyDY(nNODE) * Math.Sin(ANG)
                    If (MyN1 = 3 And Math.Abs(RES2.MyDH(nNODE)) > 0.19) Then
                        MyN1 = MyN1
                    End If

                    SumFactor *= 1 / MySEG.Count
                    ''04.06 estimate the out of plane rotation from the settlements on both sides of the wall
                    Dim NewSettl As Double = SumFactor * G.StageSettl(IDXstageOfStudy).ReturnSettlementAtSurfacePoint(MyPT(nNODE).X + xshift * Math.Cos(ANG_PERP), MyPT(nNODE).Y + xshift * Math.Sin(ANG_PERP), False)
                    Dim OldSettl As Double = SumFactor * G.StageSettl(IDXstageOfStudy).ReturnSettlementAtSurfacePoint(MyPT(nNODE).X - xshift * Math.Cos(ANG_PERP), MyPT(nNODE).Y - xshift * Math.Sin(ANG_PERP), False)
                    RES2.ROTout(nNODE) = Math.Atan((OldSettl - NewSettl) / (2 * xshift))
                Else ''if no segs, find the DTM surface settlement at the location of the point on surface
                    Dim PINTpolyg As New sDtmVertexL
                    PINTpolyg.X = MyPT(nNODE).X
                    PINTpolyg.Y = MyPT(nNODE).Y
                    Dim Tr As New List(Of sDtmTriangleL)
                    Tr = nDTM.FindTriangleContainingPointInRange(PINTpolyg, True, PeakSearchRange)
                    If Tr.Count = 0 Then Tr = nDTM.FindTriangleContainingPointInRange(PINTpolyg, True, nDTM.VertexSearchRange)
                    If Tr IsNot Nothing Then
                        If Tr.Count > 0 Then
                            Dim SET_Z As Double = nDTM.InterpolatePointElevationInTriangle(PINTpolyg.X, PINTpolyg.Y, Tr(0).id)
                            RES2.MyDZ(nNODE) = SET_Z * MyI.ConvDX
                            Dim DnodalV0 As SettlementPoint = G.StageSettl(IDXstageOfStudy).pointList(Tr(0).v0)
                            Dim DnodalV1 As SettlementPoint = G.StageSettl(IDXstageOfStudy).pointList(Tr(0).v1)
                            Dim DnodalV2 As SettlementPoint = G.StageSettl(IDXstageOfStudy).pointList(Tr(0).v2)
                            Dim MyDX1 As Double
                            Dim MyDY1 As Double
                            SetDXDY(DnodalV0, DnodalV1, DnodalV2, MyPT(nNODE).X, MyPT(nNODE).Y, MyDX1, MyDY1)
                            RES2.MyDX(nNODE) = MyDX1 * MyI.ConvDX
                            RES2.MyDY(nNODE) = MyDY1 * MyI.ConvDX
                            RES2.MyDH(nNODE) = RES2.MyDX(nNODE) * Math.Cos(ANG)
                            RES2.MyDH(nNODE) += RES2.MyDY(nNODE) * Math.Sin(ANG)
                        Else
                            NoTriangleFound = True
                        End If
                    Else
                        NoTriangleFound = True
                    End If
                    ''IF we did not get a triangle, write special instruction if n1=0 and no objects close to it;
                    If nNODE = 0 Then
                        ''try to find whatever zones we have on the last and the middle point
                        If NoTriangleFound Then
                            Dim PINTpolyg0 As New sDtmVertexL
                            PINTpolyg0.X = MyPT(nNODES1).X
                            PINTpolyg0.Y = MyPT(nNODES1).Y
                            Dim Tr0 As List(Of sDtmTriangleL) = nDTM.FindTriangleContainingPointInRange(PINTpolyg0, True, nDTM.VertexSearchRange)
                            Dim nHalf As Integer = nNODES1 / 2
                            Dim PINTpolygH As New sDtmVertexL
                            PINTpolygH.X = MyPT(nHalf).X
                            PINTpolygH.Y = MyPT(nHalf).Y
                            Dim TrH As List(Of sDtmTriangleL) = nDTM.FindTriangleContainingPointInRange(PINTpolygH, True, nDTM.VertexSearchRange)
                            If Tr0 Is Nothing And TrH Is Nothing Then
                                Exit For
                            End If
                            If Tr0 IsNot Nothing Then
                                If Tr0.Count = 0 Then
                                    If TrH Is Nothing Then
                                        Exit For
                                    ElseIf TrH.Count = 0 Then
                                        Exit For
                                    End If
                                End If
                            End If
                            If TrH IsNot Nothing Then
                                If TrH.Count = 0 Then Exit For
                            End If

                        End If
                    End If

                End If
                ''make sure the last node is also calculated
                If (nNODE < nNODES1 And nNODE + STEPnodes > nNODES1) Then nNODE = nNODES1 - STEPnodes
            Next
            ''Quick interpolation from the calculated values
            If iVctr.Count > 3 Then
                If (iVctr.Count - 1 <> nNODES1) Then
                    Dim LTplusN() As Double
                    ReDim LTplusN(0 To nNODES1)
                    ' LTplusN(0) stays 0 from ReDim, and the values ascend, which gives the spline
                    ' increasing abscissae.
                    For J As Integer = 1 To nNODES1
                        LTplusN(J) = LTplusN(J - 1) + Math.Sqrt((MyPT(J).X - MyPT(J - 1).X) ^ 2 + (MyPT(J).Y - MyPT(J - 1).Y) ^ 2)
                    Next
                    Call PlaceInterpolationFromSpline(iVctr, LTplusN, RES2.MyDX)
                    Call PlaceInterpolationFromSpline(iVctr, LTplusN, RES2.MyDY)
                    Call PlaceInterpolationFromSpline(iVctr, LTplusN, RES2.MyDH)
                    Call PlaceInterpolationFromSpline(iVctr, LTplusN, RES2.MyDZ)
                    Call PlaceInterpolationFromSpline(iVctr, LTplusN, RES2.ROTout)
                End If
            End If

            ''calculate distance from the wall segment
            If IDX_Wall_Res >= 0 And IDX_Res_Seg >= 0 Then
                Dim SEG0 As NODE = WP(IDX_Wall_Res).SEGS(IDX_Res_Seg).GetStartVertexDX(P3.NODES, P3.NODES_VAR)
                Dim SEG1 As NODE = WP(IDX_Wall_Res).SEGS(IDX_Res_Seg).GetEndVertexDX(P3.NODES, P3.NODES_VAR)
                Dim angWALL As Double = Mod_Math.FindAnglefromX(SEG0, SEG1)
                For J As Integer = 0 To RES2.XfromWall.GetUpperBound(0)
                    RES2.XfromWall(J) = Mod_Math.FindDistance_ProjectionPointofpointinline_to_point(SEG0, angWALL, MyPT(J))
                Next
            End If
            ''25.06.2019 - I decided to include this function in setSettlements Global so that one is certain to assume sign shear strains
            Call SetUpShearStrainsEtc(RES2, Lwall, True)
        End Sub
        ''' <summary>
        ''' With ImportFEMresultsAgain False, damage is reassessed from the displacements already
        ''' stored.
        ''' </summary>
        Public Sub SetSettlementAndDXFromFEM3D(ByRef B As ExtrudedStructure, ByRef MyI As ProjectInformation, DamageMethods As List(Of Integer), ByRef P3 As Project3D_Deep, Optional ByVal ImportFEMresultsAgain As Boolean = True)
            For J As Integer = 0 To RES.Count - 1
                If ImportFEMresultsAgain Then SetSettlementAndDXFromFEM3Dresults(RES(J), J, P3)
                Dim Myll As Integer = GetBuildingWallDamageAssesmentType(B)
                '' assess damage
                Call PerformDamageAssesment(Myll, RES(J), MyI, DamageMethods)
            Next
        End Sub
        ''gets the displacements of the wall points from the 3D FEM results
        Public Sub SetSettlementAndDXFromFEM3Dresults(ByRef RES2 As BuildingWallStageSettlement, ByRef MyN1 As Integer, ByRef P3 As Project3D_Deep)
            Dim IDXstageOfStudy As Integer = MyN1
            Dim nNODES As Integer = MyPT.GetUpperBound(0)
            Dim ANG As Double = FindAnglefromX(MyPT(0), MyPT(nNODES))
            Dim ANG_PERP As Double = ANG + 0.5 * Math.PI
            Dim nNODES1 As Integer = MyPT.GetUpperBound(0)
            Dim xshift As Double = 1.5
            If P3.GeneralInfo.UnitSystem > 1 Then xshift *= 0.3048
            Dim PeakSearchRange As Double = 15.0
            If P3.GeneralInfo.UnitSystem = 1 Then PeakSearchRange = 50.0 ''m
            For nNODE As Integer = 0 To nNODES1
                RES2.MyDZ(nNODE) = 0.0
                RES2.MyDX(nNODE) = 0.0
                RES2.MyDY(nNODE) = 0.0
                RES2.XfromWall(nNODE) = 0.0
                RES2.XfromWall(nNODE) = Node_DistancePlan(MyPT(0), MyPT(nNODE))
                RES2.MyX(nNODE) = RES2.XfromWall(nNODE)
                RES2.MyDH(nNODE) = 0.0
            Next
            ' ImportPointResults receives only DX, DY and DZ, so MyDH stays 0 here and
            ' SetUpShearStrainsEtc sets no new horizontal strains from it.
            Call SetFEMdisplacementResults(RES2, MyN1, P3)
            Call SetUpShearStrainsEtc(RES2, Lwall, True)
        End Sub
        Public Sub SetFEMdisplacementResults(ByRef RES2 As BuildingWallStageSettlement, ByRef MyN1 As Integer, ByRef P3 As Project3D_Deep)
            ' Looked up by the stage's FEM3DTAG; when no component is found, the displacements
            ' stay zero.
            Dim Ftmp As FEslab3D = P3.Systematic3D.getComponent(RES2.FEM3DTAG)
            If Ftmp IsNot Nothing Then Ftmp.ImportPointResults(MyN1, MyPT, RES2.MyDX, RES2.MyDY, RES2.MyDZ)
        End Sub

        ''' <summary>
        ''' Fits a spline through the sampled entries and overwrites all other entries. If the
        ''' sampled values sum to 0 in absolute value, val is left as is. iCHK must list indexes in
        ''' ascending order.
        ''' </summary>
        Public Sub PlaceInterpolationFromSpline(ByRef iCHK As List(Of Integer), ByRef LT() As Double, ByRef val() As Double)
            Dim NN As Integer = iCHK.Count - 1
            Dim TX() As Double
            Dim yx() As Double
            Dim IDX As Integer
            ReDim TX(0 To NN), yx(0 To NN)
            For J As Integer = 0 To NN
                IDX = iCHK(J)
                TX(J) = LT(IDX)
                yx(J) = val(IDX)
            Next
            Dim S1 As Double = Mod_Math.ArraySumABS(yx)
            If (S1 = 0.0) Then Exit Sub
            Dim S As New Splines(TX, yx)
            For J As Integer = 0 To val.GetUpperBound(0)
                If Not iCHK.Contains(J) Then
                    val(J) = S.SplineValue(LT(J))
                End If
            Next
        End Sub

        ''we assume first that DX and DY work positive in the same direction IF the ground is parallel to the main directions of [dx]
        Public Function GetDX(ByRef p1 As SettlementPoint, ByRef p2 As SettlementPoint, ByRef p3 As SettlementPoint, ByRef MyX As Double, ByRef MyY As Double) As Double
            ' Barycentric weights sum to 1. Inside the triangle this interpolates, and outside it
            ' extrapolates linearly.
            Dim BaryCentricCoords() As Double = ValriLix.sMath.CalculationsPolygon.BarycentricCoordsTriangle({MyX, MyY}, {p1.x, p1.y}, {p2.x, p2.y}, {p3.x, p3.y})
            Return p1.DX * BaryCentricCoords(0) + p2.DX * BaryCentricCoords(1) + p3.DX * BaryCentricCoords(2)
        End Function
        Public Function GetDY(ByRef p1 As SettlementPoint, ByRef p2 As SettlementPoint, ByRef p3 As SettlementPoint, ByRef MyX As Double, ByRef MyY As Double) As Double
            Dim BaryCentricCoords() As Double = ValriLix.sMath.CalculationsPolygon.BarycentricCoordsTriangle({MyX, MyY}, {p1.x, p1.y}, {p2.x, p2.y}, {p3.x, p3.y})
            Return p1.DY * BaryCentricCoords(0) + p2.DY * BaryCentricCoords(1) + p3.DY * BaryCentricCoords(2)
        End Function
        Public Shared Sub SetDXDY(ByRef p1 As SettlementPoint, ByRef p2 As SettlementPoint, ByRef p3 As SettlementPoint, ByRef MyX As Double, ByRef MyY As Double, ByRef DX As Double, ByRef DY As Double)
            Dim BaryCentricCoords() As Double = ValriLix.sMath.CalculationsPolygon.BarycentricCoordsTriangle({MyX, MyY}, {p1.x, p1.y}, {p2.x, p2.y}, {p3.x, p3.y})
            DX = p1.DX * BaryCentricCoords(0) + p2.DX * BaryCentricCoords(1) + p3.DX * BaryCentricCoords(2)
            DY = p1.DY * BaryCentricCoords(0) + p2.DY * BaryCentricCoords(1) + p3.DY * BaryCentricCoords(2)
        End Sub
        ''' <summary>
        ''' LoadBearingType = 1 forces load-bearing masonry. BuildingType 0 maps to concrete frames
        ''' and 1 to steel. Any other value returns 0, the same value as
        ''' BuildingType_LoadBearingWall.
        ''' </summary>
        Public Function GetBuildingWallDamageAssesmentType(ByRef B As Building) As Integer
            If LoadBearingType = 1 Then
                GetBuildingWallDamageAssesmentType = BuildingDamageAssessmentMethods.BuildingType_LoadBearingWall
            Else
                Select Case B.BuildingType
                    Case 0
                        GetBuildingWallDamageAssesmentType = BuildingDamageAssessmentMethods.BuildingType_ConcreteFramesInFillWalls
                    Case 1
                        GetBuildingWallDamageAssesmentType = BuildingDamageAssessmentMethods.BuildingType_SteelFramesInFillWalls
                End Select
            End If
        End Function
        Public Function GetBuildingWallDamageAssesmentType(ByRef B As ExtrudedStructure) As Integer
            If LoadBearingType = 1 Then
                GetBuildingWallDamageAssesmentType = BuildingDamageAssessmentMethods.BuildingType_LoadBearingWall
            Else
                Select Case B.BuildingType
                    Case 0
                        GetBuildingWallDamageAssesmentType = BuildingDamageAssessmentMethods.BuildingType_ConcreteFramesInFillWalls
                    Case 1
                        GetBuildingWallDamageAssesmentType = BuildingDamageAssessmentMethods.BuildingType_SteelFramesInFillWalls
                End Select
            End If
        End Function
        ''' <summary>
        ''' Builds the stage's surface profile and extends it when the wall is deeper than the
        ''' profile is wide. It scales the profile by the elevation adjust factor, converts it to
        ''' displayed units and then computes the per-point values.
        ''' </summary>
        Public Sub CalculateResultValsWithSOEWall(ByRef MyZ As Double, ByRef MyW As WallResults, ByRef Xwall As Double, ByRef MySide As Integer, ByRef MyN As Integer, ByRef ST As Stage,
                                                  ByRef MyI As ProjectInformation, ByRef RES As BuildingWallStageSettlement, ByRef THETAdistRAD As Double, Optional ByVal EXP1 As Double = 1.0)
            ''updated 13.2.2018
            ''calculate horizontal length of sampled excavation surface
            Dim XTopMAX As Double = Math.Abs(ST.SETTL_xy(0).X - ST.SETTL_xy(ST.SETTL_xy.GetUpperBound(0)).X)
            ' Wall depth, with EL listed from top to bottom.
            Dim Zbase As Double = MyW.RES.EL(0) - MyW.RES.EL(MyW.RES.EL.GetUpperBound(0))
            Dim DXwall() As Double
            Array_TransferDoubleRowToSingle(MyW.dx, DXwall, MyN) ''get the original wall displacements
            Dim ST_setld() As Double
            Array_Copy(ST.SETTL_dv, ST_setld, -1) ''copy the surface settlements
            If MyN = 9 Then MyN = MyN
            Dim nPtActual As Integer = ST.SETTL_xy.GetUpperBound(0)
            Dim nPt As Integer
            Dim ST_x(0 To nPtActual) As Double ''distances of the surface settlement points from the excavation, as the building's XfromWall
            Dim j As Integer
            For j = 0 To nPtActual
                ST_x(j) = Math.Abs(ST.SETTL_xy(j).X - Xwall)
            Next
            nPt = ST_x.GetUpperBound(0) ''get updated point number
            ' When the wall is deeper than the profile is wide and the first settlement is not 0
            ' to 3 decimals, one point is added at Zbase − XTopMAX beyond the far end. For
            ' example, a profile 12 wide beside a 20 deep wall gets a point 8 further out. In the
            ' descending case it copies the last settlement. In the ascending case ReDim Preserve
            ' leaves it at 0.
            If Zbase > XTopMAX And (Math.Round(ST_setld(0), 3) <> 0.0) Then ''if sett is zero at t0, don't do it
                If (ST_x(0) > ST_x(nPt)) Then
                    ''Increase one X Point
                    ReDim Preserve ST_x(0 To nPt + 1), ST_setld(0 To nPt + 1)
                    ST_setld(nPt + 1) = ST_setld(nPt)
                    ST_x(nPt + 1) = ST_x(nPt) - (Zbase - XTopMAX)
                Else
                    ReDim Preserve ST_x(0 To nPt + 1), ST_setld(0 To nPt + 1)
                    ST_x(nPt + 1) = ST_x(nPt) + (Zbase - XTopMAX)
                End If
            End If
            '' make sure x coordinates and settlements are ordered in the same way
            nPt = ST_x.GetUpperBound(0)
            ' Reversed so that both arrays ascend in x together.
            If ST_x(0) > ST_x(nPt) Then
                Array.Reverse(ST_x)
                Array.Reverse(ST_setld)
            End If
            ''set change of direction if Right side
            Dim FilterF As Double = 1.0
            ' The right side reverses the sign of the wall displacements.
            If MySide = 1 Then FilterF = -1.0
            Dim FF As Double = 1.0
            ''Get adjust factor for the point elevation compared with the wall
            FF = GetSettlementAdjustFactor(MyZ, MyW, ST, MyI, DXwall)
            FF = Math.Min(Math.Max(FF, 0.0), 1.0)
            '' get new settlements;
            If FF < 1.0 Then
                Array_Multiply(ST_x, FF)
            End If
            Array_Multiply(DXwall, MyI.ConvDX * FilterF) ''change from meters to units
            Array_Multiply(ST_setld, MyI.ConvDX * FF) ''change from meters to units


            ''put results in respective increment;
            ''NO Y VARIATION IS HYPOTHIZED IN THIS CASE. THE WALL IS ONE LINE WITH INFINITE LENGTH;
            Dim Xt As Double = RES.MyX(0)
            Dim Yt As Double = RES.MyX(RES.MyX.GetUpperBound(0))
            Call CalculateResultVals(MyI, Math.Min(MyZ, MyPT(0).Z), ST_x, ST_setld, MyW.RES.EL, DXwall, Xwall, Lwall, Xt, Yt, THETAdistRAD, XTopMAX, RES, EXP1)

            '' set out of plane results
            Dim rotOuMAX As Double = Array_FindMax(RES.ROTout)
            Dim rotOuMIN As Double = Array_FindMin(RES.ROTout)
            RES.SettleDamage.ROToutOfPlane = rotOuMAX
            If (Math.Abs(rotOuMIN) > Math.Abs(rotOuMAX)) Then RES.SettleDamage.ROToutOfPlane = rotOuMIN
            Return
        End Sub
        ''' <summary>
        ''' iLast is the first wall point at or below the excavation whose DX rounds to 0, or else
        ''' the last wall point. The factor is (MyZ − EL(iLast)) / (surface − EL(iLast)), clamped to
        ''' [0, 1]. For example, surface 100, EL 85 and MyZ 97 give 0.8. The factor is 1 when the
        ''' surface is not above EL(iLast).
        ''' </summary>
        Public Function GetSettlementAdjustFactor(ByRef MyZ As Double, ByRef MyW As WallResults, ByRef ST As Stage, ByRef MyI As ProjectInformation, ByRef DXwall() As Double) As Double
            GetSettlementAdjustFactor = 1.0
            Dim iLast As Integer = DXwall.GetUpperBound(0)
            Dim IDXexc As Integer = Find_iExc(MyW, ST)
            Dim i0 As Integer = Math.Max(IDXexc, 0)
            For j As Integer = i0 To DXwall.GetUpperBound(0)
                If Math.Round(DXwall(j), MyI.RoundDX + 1) = 0.0 Then
                    iLast = j : Exit For
                End If
            Next
            If (ST.SETTL_xy(0).Y - MyW.RES.EL(iLast) > 0.0) Then
                GetSettlementAdjustFactor = (MyZ - MyW.RES.EL(iLast)) / (ST.SETTL_xy(0).Y - MyW.RES.EL(iLast))
            End If
            GetSettlementAdjustFactor = Math.Min(Math.Max(GetSettlementAdjustFactor, 0.0), 1.0)
            Return GetSettlementAdjustFactor
        End Function
        ''' <summary>
        ''' Same rule, reading column MyN1 of DXwall.
        ''' </summary>
        Public Function GetSettlementAdjustFactor(ByRef MyZ As Double, ByRef MyW As WallResults, ByRef ST As Stage, ByRef MyI As ProjectInformation, ByRef DXwall(,) As Double, ByRef MyN1 As Integer) As Double
            GetSettlementAdjustFactor = 1.0
            Dim ITMA As Integer = Math.Min(MyN1, DXwall.GetUpperBound(1))
            Dim iLast As Integer = DXwall.GetUpperBound(0)
            Dim IDXexc As Integer = Find_iExc(MyW, ST)
            Dim i0 As Integer = Math.Max(IDXexc, 0)
            For j As Integer = i0 To DXwall.GetUpperBound(0)
                If Math.Round(DXwall(j, MyN1), MyI.RoundDX + 1) = 0.0 Then
                    iLast = j : Exit For
                End If
            Next
            If (ST.SETTL_xy(0).Y - MyW.RES.EL(iLast) > 0.0) Then
                GetSettlementAdjustFactor = (MyZ - MyW.RES.EL(iLast)) / (ST.SETTL_xy(0).Y - MyW.RES.EL(iLast))
            End If
            GetSettlementAdjustFactor = Math.Min(Math.Max(GetSettlementAdjustFactor, 0.0), 1.0)
            Return GetSettlementAdjustFactor
        End Function


        Public Sub CalculateResultVals(ByRef MyI As ProjectInformation, ByRef MyZ As Double, ByRef Xs() As Double, ByRef DY() As Double, ByRef ELwall() As Double, ByRef DXwall() As Double, ByRef Xwall As Double,
                                       ByRef MyL As Double, ByRef xB1 As Double, ByRef xB2 As Double, ByRef THETAdistRAD As Double, ByRef Lzero As Double,
                                       ByRef RES As BuildingWallStageSettlement, Optional ByVal EXP1 As Double = 1.0)
            ''updated 13.2.2018
            Dim j As Integer
            Dim IDXstart As Integer = RES.MyX.GetUpperBound(0)
            If (MyL = 0.0) Then
                MyL = Math.Sqrt((MyPT(IDXstart).X - MyPT(0).X) ^ 2 + (MyPT(IDXstart).Y - MyPT(0).Y) ^ 2)
            End If

            ' Ends at the same distance, to 3 decimals, are treated as a rigid translation. Points
            ' whose profile lookup fails get zero settlement.
            If Math.Round(RES.XfromWall(0), 3) <> Math.Round(RES.XfromWall(IDXstart), 3) Then
                '' Determine local settlements for each point along the wall
                For j = 0 To IDXstart
                    RES.MyDH(j) = InterpolateDXatElevation(Lzero, MyZ, RES.XfromWall(j), ELwall, DXwall, Xwall, THETAdistRAD, True, EXP1)
                    ''  then assign the settlement according to interpolation of the surface settlements
                    Dim DZ As Double
                    If Find_VALatX(Xs, DY, RES.XfromWall(j), DZ, 0) Then
                        RES.MyDZ(j) = DZ
                    Else
                        RES.MyDZ(j) = 0.0
                    End If
                Next
            Else
                ''if x = constant, we assume a rigid translation in the X direction
                RES.MyDH(0) = InterpolateDXatElevation(Lzero, MyZ, RES.XfromWall(0), ELwall, DXwall, Xwall, THETAdistRAD, True, EXP1)
                Dim DZ0 As Double
                If Find_VALatX(Xs, DY, RES.XfromWall(0), DZ0, 0) Then
                    RES.MyDZ(0) = DZ0
                Else
                    RES.MyDZ(0) = 0.0
                End If
                For j = 0 To IDXstart
                    RES.MyDH(j) = RES.MyDH(0)
                    RES.MyDZ(j) = RES.MyDZ(0)
                Next
            End If
            ''call orthogonal strains
            Call SetUpShearStrainsEtc(RES, MyL, False)
            ''on 13.4.2020 - assess and add out of plane rotations that are present due to differential settlements on opposite sides of the wall
            Dim SETTLrotatedOP As Double
            Dim DXrot_OP As Double
            Dim SetMid As Double ''settlement on the midline
            ' Walls parallel to the excavation get one rotation, from the settlement DIST_OP
            ' nearer the excavation. DIST_OP is 2.0, or 0.5 when UnitSystem > 1. For example, MyDZ
            ' = 0.010 and SetMid = 0.014 with DIST_OP = 2 give −0.002.
            If Math.Round(RES.XfromWall(0), 3) = Math.Round(RES.XfromWall(IDXstart), 3) Then ''if we are parallel to the excavation
                Dim DIST_OP As Double = 2.0 ''we assume that this is a metric unit
                If MyI.UnitSystem > 1 Then DIST_OP = 0.5
                ''rotation
                If Find_VALatX(Xs, DY, RES.XfromWall(0) - DIST_OP, SetMid, 0) Then
                    Dim ROTP As Double = (RES.MyDZ(0) - SetMid) / DIST_OP
                    For j = 0 To IDXstart
                        RES.ROTout(j) = ROTP
                    Next
                End If
            Else
                ' DIST_OP is scaled by the sine of the wall angle. For example, 30° gives 1.0.
                ' When the Y values at the ends are also equal, ROTout is left unchanged.
                If Math.Round(RES.YfromWall(0), 3) <> Math.Round(RES.YfromWall(IDXstart), 3) Then
                    Dim DIST_OP As Double = 2.0 ''we assume that this is a metric unit
                    If MyI.UnitSystem > 1 Then DIST_OP = 0.5
                    Dim ALPHA As Double = Mod_Math.FindAnglefromX(RES.XfromWall(IDXstart), RES.YfromWall(IDXstart), RES.XfromWall(0), RES.YfromWall(0))
                    DIST_OP *= Math.Sin(ALPHA)

                    For j = 0 To IDXstart
                        ''ASSIGN ROTout VALUE FOR THIS WALL
                        If Find_VALatX(Xs, DY, RES.XfromWall(j) + DIST_OP, SETTLrotatedOP, 0) Then
                            DXrot_OP = (RES.MyDZ(j) - SETTLrotatedOP) / DIST_OP
                            RES.ROTout(j) = DXrot_OP
                        End If
                    Next
                End If
            End If

        End Sub

        ''' <summary>
        ''' Distances and the chord are measured from the end with the smaller MyDZ. With equal end
        ''' settlements they are measured from the end farther from the excavation. eH is written
        ''' only where both neighbouring MyDH values are nonzero, and otherwise keeps its previous
        ''' value.
        ''' </summary>
        Public Sub SetUpShearStrainsEtc(ByRef RES As BuildingWallStageSettlement, ByRef MyL As Double, ByVal OptTurnToABS As Boolean)
            Dim J As Integer
            Dim nv As Integer = RES.XfromWall.GetUpperBound(0)
            ' MyL is ByRef and callers pass Lwall. A zero wall length is therefore replaced by the
            ' chord between the end nodes, and that value remains in Lwall for later stages and
            ' for Analyze.
            If (MyL = 0.0) Then
                MyL = Math.Sqrt((MyPT(nv).X - MyPT(0).X) ^ 2 + (MyPT(nv).Y - MyPT(0).Y) ^ 2)
            End If
            Dim DEL As Double ''for settlements along horizontal sections
            Dim DEL2 As Double ''previous distance
            Dim Sint As Double

            ''07.02.2018 I added modification for walls with changing ordinates
            Dim LSWC As Boolean = True
            If RES.MyDZ(0) = RES.MyDZ(nv) Then ''no gradient
                ''check which one is bigger or smaller
                If RES.XfromWall(0) > RES.XfromWall(nv) Then LSWC = False
            Else
                If RES.MyDZ(0) < RES.MyDZ(nv) Then LSWC = False
            End If
            If LSWC Then
                ' For example, MyDZ(0) = 0.03, MyDZ(nv) = 0.01 and MyL = 20 give a slope of 0.001
                ' from node nv.
                Sint = (RES.MyDZ(0) - RES.MyDZ(nv)) / MyL
                DEL2 = Math.Sqrt((MyPT(1).X - MyPT(nv).X) ^ 2 + (MyPT(1).Y - MyPT(nv).Y) ^ 2)
                For J = 0 To (nv - 1)
                    DEL = Math.Sqrt((MyPT(J).X - MyPT(nv).X) ^ 2 + (MyPT(J).Y - MyPT(nv).Y) ^ 2)
                    If (RES.MyDH(J) <> 0.0 And RES.MyDH(J + 1) <> 0.0) Then
                        RES.eH(J) = (RES.MyDH(J) - RES.MyDH(J + 1)) / Math.Abs(DEL - DEL2)
                    End If
                    RES.g(J) = (RES.MyDZ(J) - RES.MyDZ(J + 1)) / Math.Abs(DEL - DEL2)
                    ' Deviation from the chord, perpendicular to it. For example, at DEL = 10 with
                    ' MyDZ = 0.025 the chord is 0.02, so Dv ≈ 0.005.
                    RES.MyDv(J) = (RES.MyDZ(J) - (RES.MyDZ(nv) + (Sint) * DEL)) * Math.Cos(Math.Atan(Sint)) '' 19.3.2018 had a problem on this formula, should be right now;
                    RES.MyDvP(J) = (RES.MyDv(J) - RES.MyDv(J + 1)) / DEL
                    DEL2 = DEL
                Next
                ' The loop stops short of the origin end, so that end copies its neighbour's
                ' gradient. The chord passes through the origin end, so there is no deviation
                ' there.
                RES.g(nv) = RES.g(nv - 1)
            Else
                Sint = (RES.MyDZ(nv) - RES.MyDZ(0)) / MyL
                For J = 1 To nv
                    DEL = Math.Sqrt((MyPT(J).X - MyPT(0).X) ^ 2 + (MyPT(J).Y - MyPT(0).Y) ^ 2)
                    If (RES.MyDH(J) <> 0.0 And RES.MyDH(J - 1) <> 0.0) Then
                        RES.eH(J) = (RES.MyDH(J) - RES.MyDH(J - 1)) / Math.Abs(DEL - DEL2)
                    End If
                    RES.g(J) = (RES.MyDZ(J) - RES.MyDZ(J - 1)) / Math.Abs(DEL - DEL2)
                    RES.MyDv(J) = (RES.MyDZ(J) - (RES.MyDZ(0) + (Sint) * DEL)) * Math.Cos(Math.Atan(Sint)) '' 19.3.2018 had a problem on this formula, should be right now;
                    RES.MyDvP(J) = (RES.MyDv(J) - RES.MyDv(J - 1)) / DEL
                    DEL2 = DEL
                Next
                ' Negating turns the differences into earlier node minus later node, as in the
                ' other branch. Values that are then negative become 0.
                For J = 1 To nv
                    RES.eH(J) = Math.Abs(Math.Max(-RES.eH(J), 0))
                Next
                RES.g(0) = RES.g(1)
            End If

            ' True keeps the magnitude of each strain; False clips negative strains to 0.
            If OptTurnToABS Then
                For j = 0 To nv
                    RES.eH(j) = Math.Abs(RES.eH(j))
                Next
            Else
                For j = 0 To nv
                    RES.eH(j) = Math.Max(RES.eH(j), 0)
                Next
            End If
        End Sub

        ''allow correction of DXs for curvature and dist from Sett
        Public Function InterpolateDXatElevation(ByRef Lzero As Double, ByRef MyZ As Double, ByRef MyX As Double, ByRef EL() As Double, ByRef DX() As Double, ByRef Xwall As Double, ByRef DISTangleRAD As Double, Optional ByVal AdjustForDIST As Boolean = False, Optional ByVal EXP1 As Double = 1) As Double
            ' The DX is read at the elevation TIP. For example, MyZ = 100, distance 10 and 45°
            ' give TIP = 90. Below the toe, DX at the toe is scaled by d / max(1.5d, Lzero), at
            ' most 2/3; for example, d = 10 and Lzero = 20 give 0.5. A negative DX at the toe
            ' gives 0, as does an elevation that is not found.
            Dim TIP As Double
            Dim dxnew As Double
            Dim TanBeta As Double = Math.Tan(DISTangleRAD)
            ''on 18/5/2020 - changed consideration to the point elevation instead of zero WALL elevation
            If MyX <= Xwall Then
                TIP = MyZ - (Xwall - MyX) * TanBeta
            Else
                TIP = MyZ - (MyX - Xwall) * TanBeta
            End If
            Dim IDX As Integer = Find_iAtEL(EL, TIP)
            Dim UBB As Integer = EL.GetUpperBound(0)
            If (TIP < EL(UBB)) Then
                ''if the tip is below the elevations, use a projected DXmax
                If DX(UBB) >= 0 Then dxnew = DX(UBB) * Math.Abs(MyX - Xwall) / Math.Max(1.5 * Math.Abs(MyX - Xwall), Lzero)
            Else
                If IDX >= 0 Then
                    dxnew = DX(IDX)
                    Dim df As Double = IDX / UBB
                    ' In the lowest tenth of the wall points, negative DX is clipped to 0.
                    If df > 0.9 Then dxnew = Math.Max(dxnew, 0)
                End If
            End If

            ''adjust for distance
            If AdjustForDIST Then
                Dim XfromWL As Double = Math.Abs(MyX - Xwall)
                Dim AF As Double = DXadjustForDist(XfromWL, Lzero, EXP1)
                dxnew *= AF
            End If
            Return dxnew

        End Function
        ''' <summary>
        ''' Same as the 1D overload, reading column MyN.
        ''' </summary>
        Public Function InterpolateDXatElevation(ByRef Lzero As Double, ByRef MyZ As Double, ByRef MyX As Double, ByRef EL() As Double, ByRef DX(,) As Double, ByRef Xwall As Double, ByRef DISTangleRAD As Double, Optional ByVal AdjustForDIST As Boolean = False, Optional ByVal EXP1 As Double = 1, Optional ByVal MyN As Integer = 0) As Double
            Dim TIP As Double
            Dim dxnew As Double
            Dim TanBeta As Double = Math.Tan(DISTangleRAD)
            ''on 18/5/2020 - changed consideration to the point elevation instead of zero WALL elevation
            If MyX <= Xwall Then
                TIP = MyZ - (Xwall - MyX) * TanBeta
            Else
                TIP = MyZ - (MyX - Xwall) * TanBeta
            End If
            Dim IDX As Integer = Find_iAtEL(EL, TIP)
            Dim UBB As Integer = EL.GetUpperBound(0)
            If (TIP < EL(UBB)) Then
                ''if the tip is below the elevations, use a projected DXmax
                If DX(UBB, MyN) >= 0 Then dxnew = DX(UBB, MyN) * Math.Abs(MyX - Xwall) / Math.Max(1.5 * Math.Abs(MyX - Xwall), Lzero)
            Else
                If IDX >= 0 Then
                    dxnew = DX(IDX, MyN)
                    Dim df As Double = IDX / UBB
                    If df > 0.9 Then dxnew = Math.Max(dxnew, 0)
                End If
            End If

            ''adjust for distance
            If AdjustForDIST Then
                Dim XfromWL As Double = Math.Abs(MyX - Xwall)
                Dim AF As Double = DXadjustForDist(XfromWL, Lzero, EXP1)
                dxnew *= AF
            End If
            Return dxnew

        End Function

        ''' <summary>
        ''' Within Lzero the factor falls from 1 at the wall to 0 at Lzero. Beyond Lzero it is ((x −
        ''' Lzero) / Lzero)^(1/EXP1), capped at 1. For example, with Lzero = 20 and EXP1 = 1, x = 5
        ''' gives 0.75, x = 30 gives 0.5 and x = 50 gives 1. Lzero must be positive.
        ''' </summary>
        Public Function DXadjustForDist(ByRef XfromWL As Double, ByRef Lzero As Double, Optional ByRef EXP1 As Double = 1.0) As Double
            DXadjustForDist = 0.0
            If XfromWL <= Lzero Then
                DXadjustForDist = Math.Max(Math.Min((Lzero - XfromWL) / Lzero, 1.0) ^ EXP1, 0.0)
            Else
                DXadjustForDist = Math.Max(Math.Min((XfromWL - Lzero) / Lzero, 1.0) ^ (1 / EXP1), 0.0)
                Return DXadjustForDist
            End If
        End Function

        ''collects the maximum damage over all stages
        Public Function SetMaxBLDGsettlementDamage() As Building_SettlementDamage
            ' Envelope over all stages, starting from 0 values and -1 indexes. Signed Max is used,
            ' so a negative strain or Beta never exceeds the starting 0. Cost fields and DZmax are
            ' not combined and stay 0.
            SetMaxBLDGsettlementDamage = New Building_SettlementDamage
            SetMaxBLDGsettlementDamage.DamageIndex_BoscardinCording = -1
            SetMaxBLDGsettlementDamage.DamageIndex_Cr = -1
            SetMaxBLDGsettlementDamage.DamageIndex_Hogging = -1
            SetMaxBLDGsettlementDamage.DamageIndexMax = -1
            For J As Integer = 0 To RES.Count - 1
                SetMaxBLDGsettlementDamage = SetMaxBLDGsettlementDamage(SetMaxBLDGsettlementDamage, RES(J).SettleDamage)
            Next
        End Function
        Public Function SetMaxBLDGsettlementDamage(ByVal val1 As Building_SettlementDamage, ByRef val2 As Building_SettlementDamage) As Building_SettlementDamage
            SetMaxBLDGsettlementDamage = New Building_SettlementDamage
            SetMaxBLDGsettlementDamage.Beta = Math.Max(val1.Beta, val2.Beta)
            SetMaxBLDGsettlementDamage.Cp = Math.Max(val1.Cp, val2.Cp)
            SetMaxBLDGsettlementDamage.Ct = Math.Max(val1.Ct, val2.Ct)
            SetMaxBLDGsettlementDamage.CrPmax = Math.Max(val1.CrPmax, val2.CrPmax)
            SetMaxBLDGsettlementDamage.CrTmax = Math.Max(val1.CrTmax, val2.CrTmax)
            SetMaxBLDGsettlementDamage.eH = Math.Max(val1.eH, val2.eH)
            SetMaxBLDGsettlementDamage.eM = Math.Max(val1.eM, val2.eM)
            SetMaxBLDGsettlementDamage.eP = Math.Max(val1.eP, val2.eP)
            SetMaxBLDGsettlementDamage.eT = Math.Max(val1.eT, val2.eT)
            SetMaxBLDGsettlementDamage.gammaAve = Math.Max(val1.gammaAve, val2.gammaAve)
            SetMaxBLDGsettlementDamage.gammaMax = Math.Max(val1.gammaMax, val2.gammaMax)
            SetMaxBLDGsettlementDamage.DamageIndex_BoscardinCording = Math.Max(val1.DamageIndex_BoscardinCording, val2.DamageIndex_BoscardinCording)
            SetMaxBLDGsettlementDamage.DamageIndex_Cr = Math.Max(val1.DamageIndex_Cr, val2.DamageIndex_Cr)
            SetMaxBLDGsettlementDamage.DamageIndexMax = Math.Max(val1.DamageIndexMax, val2.DamageIndexMax)
            SetMaxBLDGsettlementDamage.DamageIndex_Hogging = Math.Max(val1.DamageIndex_Hogging, val2.DamageIndex_Hogging)
            ' Keeps the signed value with the larger magnitude; on a tie val2 wins.
            If Math.Abs(val1.ROToutOfPlane) > Math.Abs(val2.ROToutOfPlane) Then
                SetMaxBLDGsettlementDamage.ROToutOfPlane = val1.ROToutOfPlane
            Else
                SetMaxBLDGsettlementDamage.ROToutOfPlane = val2.ROToutOfPlane
            End If
        End Function
        ''summary table of the damage assessment results for all stages
        Public Function GenerateDamageMaxSummaryTableAllStages(ByRef MyI As ProjectInformation, Optional IncludeHeadersB As Boolean = True) As String(,)
            ' 16 rows of quantities by one column per stage, plus header column 0 when
            ' IncludeHeadersB. Row k of the values must match row k of the headers. For example, 3
            ' stages with headers give columns 0..3. Strains are rounded to 6 decimals and crack
            ' widths to RoundDX + 1.
            Dim nCols As Integer
            Dim i0 As Integer = -1
            nCols = RES.Count - 1
            Dim DD As New BuildingDamageAssessmentMethods
            If IncludeHeadersB Then
                nCols += 1
            End If
            Dim Tbl(0 To 16 - 1, 0 To nCols) As String : GenerateDamageMaxSummaryTableAllStages = Tbl
            ''set Description
            If IncludeHeadersB Then
                i0 += 1
                Tbl(0, i0) = "Stage"
                Tbl(1, i0) = Mod_Math.GREEK_Epsilon & ".H.Max"
                Tbl(2, i0) = Mod_Math.GREEK_Epsilon & ".T.Max"
                Tbl(3, i0) = Mod_Math.GREEK_Epsilon & ".P.Max"
                Tbl(4, i0) = Mod_Math.GREEK_BETA
                Tbl(5, i0) = Mod_Math.GREEK_THETA & ".out"
                Tbl(6, i0) = Mod_Math.GREEK_GAMMA & ".Max"
                Tbl(7, i0) = Mod_Math.GREEK_GAMMA & ".Ave"
                Tbl(8, i0) = "C.p" & " (" & MyI.UnitD & ")"
                Tbl(9, i0) = "C.t" & " (" & MyI.UnitD & ")"
                Tbl(10, i0) = "Cr.p" & " (" & MyI.UnitD & ")"
                Tbl(11, i0) = "Cr.t" & " (" & MyI.UnitD & ")"
                Tbl(12, i0) = "Max. Damage Category"
                Tbl(13, i0) = "Cat. Cracks"
                Tbl(14, i0) = "Cat. Boscardin"
                Tbl(15, i0) = "Cat. Burland"
            End If
            ''write all result values
            For K As Integer = 0 To RES.Count - 1
                i0 += 1
                Tbl(0, i0) = "Stage: " & CStr(K)
                Tbl(1, i0) = Math.Round(RES(K).SettleDamage.eH, 6)
                Tbl(2, i0) = Math.Round(RES(K).SettleDamage.eT, 6)
                Tbl(3, i0) = Math.Round(RES(K).SettleDamage.eP, 6)
                Tbl(4, i0) = Math.Round(RES(K).SettleDamage.Beta, 6)
                Tbl(5, i0) = Math.Round(RES(K).SettleDamage.ROToutOfPlane, 6)
                Tbl(6, i0) = Math.Round(RES(K).SettleDamage.gammaMax, 6)
                Tbl(7, i0) = Math.Round(RES(K).SettleDamage.gammaAve, 6)
                Tbl(8, i0) = Math.Round(RES(K).SettleDamage.Cp, MyI.RoundDX + 1)
                Tbl(9, i0) = Math.Round(RES(K).SettleDamage.Ct, MyI.RoundDX + 1)
                Tbl(10, i0) = Math.Round(RES(K).SettleDamage.CrPmax, MyI.RoundDX + 1)
                Tbl(11, i0) = Math.Round(RES(K).SettleDamage.CrTmax, MyI.RoundDX + 1)
                Tbl(12, i0) = DD.ReturnDamageCatDescribe(RES(K).SettleDamage.DamageIndexMax)
                Tbl(13, i0) = DD.ReturnDamageCatDescribe(RES(K).SettleDamage.DamageIndex_Cr)
                Tbl(14, i0) = DD.ReturnDamageCatDescribe(RES(K).SettleDamage.DamageIndex_BoscardinCording)
                Tbl(15, i0) = DD.ReturnDamageCatDescribe(RES(K).SettleDamage.DamageIndex_Hogging)
            Next

        End Function
        ''' <summary>
        ''' Returns 0 for an empty list.
        ''' </summary>
        Private Function SumList(ByRef L As List(Of Double)) As Double
            If L.Count > 0 Then
                For J As Integer = 0 To L.Count - 1
                    SumList += L(J)
                Next
            End If
        End Function

        Public Sub ExtrudedStructureSetSettlementAndDHbasedOnDS(EXT As ExtrudedStructure, ByRef DS As DesignSection, ByRef MyN1 As Integer, ByRef RES2 As List(Of BuildingWallStageSettlement), ByRef DamageMethods As List(Of Integer), ByRef THETAdistRAD As Double, Optional ByVal EXP1 As Double = 1.0)

        End Sub
        ''' <summary>
        ''' Same flow as the Building overload. The design stage, side and base come from the
        ''' extruded wall, and the damage type comes from the parent structure EXT.
        ''' </summary>
        Public Sub ExtrudedWallSetSettlementAndDHbasedOnDS(ByRef B As ExtrudedWall, EXT As ExtrudedStructure, ByRef DS As DesignSection, ByRef MyN1 As Integer, ByRef RES2 As BuildingWallStageSettlement, ByRef DamageMethods As List(Of Integer), ByRef THETAdistRAD As Double, Optional ByVal EXP1 As Double = 1.0)
            Dim IDXdesignStage As Integer = Math.Max(B.ApplicableToWallSimple(DS), 0)
            IDXdesignStage = Math.Max(IDXdesignStage, 0)
            Dim IDXstageOfStudy As Integer = Math.Min(MyN1, DS.GetNumberOfStages())
            ''find REMAING height of excavation in Z
            Dim zmin As Double = B.WallBaseEL()
            Dim ITMWallSide As Integer = B.GetWallSide(DS.Staging(IDXdesignStage).MyWall, DS)

            ''Get BUILDING LOCATION AT THE SURFACE FROM EXCAVATION DEFINED
            Dim XexcFromWall As Double = DS.Staging(IDXdesignStage).MyWall.X
            If ITMWallSide = 1 Then
                If IDXdesignStage = 0 Then
                    XexcFromWall = DS.Staging(0).S(IDXstageOfStudy).SurfaceR(0).X
                Else
                    XexcFromWall = DS.Staging(IDXdesignStage).S(IDXstageOfStudy).SurfaceR(0).X
                End If
            End If

            ''SET THE DESIRED XDIST from CONTOUR OF SURFACE
            Call SetStageResultXvals(RES2, DS.AngleFromY * Math.PI / 180, XexcFromWall, DS.Staging(IDXdesignStage).MyWall.Y)
            ''exit if no settlemens detected
            If DS.Staging(IDXdesignStage).S(IDXstageOfStudy).SETTL_xy Is Nothing Then Exit Sub

            Call CalculateResultValsWithSOEWall(MyPT(0).Z, DS.Staging(IDXdesignStage).Wres, XexcFromWall, ITMWallSide, IDXstageOfStudy, DS.Staging(IDXdesignStage).S(IDXstageOfStudy), DS.ProjectInfo, RES2, THETAdistRAD, EXP1)

            Dim Myll As Integer = GetBuildingWallDamageAssesmentType(EXT)

            ''assess damage
            Call PerformDamageAssesment(Myll, RES2, DS.ProjectInfo, DamageMethods)

        End Sub


        ''' <summary>
        ''' Same as ExtrudedWallSetSettlementAndDHbasedOnDS, with EXT passed ByRef.
        ''' </summary>
        Public Sub SetSettlementAndDHbasedOnDS_ExtrudedWall(ByRef B As ExtrudedWall, ByRef EXT As ExtrudedStructure, ByRef DS As DesignSection, ByRef MyN1 As Integer, ByRef RES2 As BuildingWallStageSettlement, ByRef DamageMethods As List(Of Integer), ByRef THETAdistRAD As Double, Optional ByVal EXP1 As Double = 1.0)
            ''on 9.3.2020 - modified to correctly apply to excavation side influence depending on global settlement stage
            ''find stage right after excavation
            Dim IDXdesignStage As Integer = Math.Max(B.ApplicableToWallSimple(DS), 0)
            IDXdesignStage = Math.Max(IDXdesignStage, 0)
            Dim IDXstageOfStudy As Integer = Math.Min(MyN1, DS.GetNumberOfStages())
            ''find REMAING height of excavation in Z
            Dim zmin As Double = B.WallBaseEL()
            Dim ITMWallSide As Integer = B.GetWallSide(DS.Staging(IDXdesignStage).MyWall, DS)

            ''Get BUILDING LOCATION AT THE SURFACE FROM EXCAVATION DEFINED
            Dim XexcFromWall As Double = DS.Staging(IDXdesignStage).MyWall.X
            If ITMWallSide = 1 Then
                If IDXdesignStage = 0 Then
                    XexcFromWall = DS.Staging(0).S(IDXstageOfStudy).SurfaceR(0).X
                Else
                    XexcFromWall = DS.Staging(IDXdesignStage).S(IDXstageOfStudy).SurfaceR(0).X
                End If
            End If


            ''SET THE DESIRED XDIST from CONTOUR OF SURFACE
            Call SetStageResultXvals(RES2, DS.AngleFromY * Math.PI / 180, XexcFromWall, DS.Staging(IDXdesignStage).MyWall.Y)
            ''exit if no settlemens detected
            If DS.Staging(IDXdesignStage).S(IDXstageOfStudy).SETTL_xy Is Nothing Then Exit Sub


            Call CalculateResultValsWithSOEWall(MyPT(0).Z, DS.Staging(IDXdesignStage).Wres, XexcFromWall, ITMWallSide, IDXstageOfStudy, DS.Staging(IDXdesignStage).S(IDXstageOfStudy), DS.ProjectInfo, RES2, THETAdistRAD, EXP1)
            Dim Myll As Integer = GetBuildingWallDamageAssesmentType(EXT)
            ''assess damage
            Call PerformDamageAssesment(Myll, RES2, DS.ProjectInfo, DamageMethods)

        End Sub

    End Class
#End Region
End Module
End Namespace
