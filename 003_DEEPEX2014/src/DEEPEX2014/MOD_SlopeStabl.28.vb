Imports System.Linq.Expressions
Imports System.Math
Imports System.Security.Cryptography.X509Certificates
Imports MathNet.Numerics
Imports MathNet.Numerics.Optimization.LineSearch

Namespace DEEPEX2014
Partial Module MOD_SlopeStabl
    Partial Public Class SlidingSurface
#Region "Determination of load factors"


        ''' <summary>
        ''' Chooses the factor for one strip surcharge in this order: soil-code factors, then a user
        ''' load-combination override, then an automatic choice from position or direction, then
        ''' optional standardization. Only EchoString and the return value carry results back to the
        ''' caller.
        ''' </summary>
        Public Function LoadFactorSlope_StripSurcharge(ByRef MyN1 As Integer,
                                        ByRef MyL As MOD_StripSurcharges.Surcharge,
                                        ByRef MyIndex As Integer,
                                        ByRef UseSoilCode As Boolean,
                                        ByRef DS As MOD_DesignSectionClass.DesignSection,
                                        ByRef tempUserCode As MOD_SoilCodes.General_SoilCode,
                                        ByRef SoilCase1 As Integer,
                                        ByRef EchoString As String,
                                        ByRef DR_Side As Integer,
                                        ByRef UseStandardFactorB As Boolean,
                                        ByRef StandardFactor As Double,
                                        ByRef Xcheck As Double,
                                        ByRef Zcheck As Double) As Double
            Dim CenterM As Double
            Dim CenterV As Double
            Dim CenterFx As Double
            Dim CenterFz As Double

            Dim echoC As String
            Dim LF As Double = 1.0
            Dim LFcomboInd As Integer = -1
            Dim CommentC As String
            Dim LF_perm As Double = 1.0 'load Factor for Permanent Loads
            Dim LF_perm_favor As Double = 1.0 ' load factor for favorable permanent loads
            Dim UseSoilCodeB As Boolean = False          ' flag for the use of a soil code
            Dim StripLoadText As String
            Dim i1 As Integer


            ' Clamps the stage index to the last entry of the per-stage arrays, so later stages
            ' reuse the last stored values. Example: MyN1=7 with IsActive bound 4 reads index 4.
            i1 = Min(MyN1, MyL.IsActive.GetUpperBound(0))

            StripLoadText = LoadType.LoadType_Describe(MyL.Type)
            ' Only the strip-surcharge routine honours this flag; the footing, building and area
            ' routines always write their log lines.
            If OptionIgnoreParatieCommentsB = False Then
                echoC &= "* Stage: " & MyN1 & ", examine surcharge load " & MyIndex & " 1st point at Elev. " & System.Math.Round(MyL.z(0, i1), 3) & ", x= " & System.Math.Round(MyL.x(0), 3) & ", qx = " & System.Math.Round(MyL.Qx(0, i1), 3) & ", qz= " & System.Math.Round(MyL.Qz(0, i1), 3) & ControlChars.NewLine
                echoC &= "*                                   2nd point at Elev. " & System.Math.Round(MyL.z(1, i1), 3) & ", x= " & System.Math.Round(MyL.x(1), 3) & ", qx = " & System.Math.Round(MyL.Qx(1, i1), 3) & ", qz= " & System.Math.Round(MyL.Qz(1, i1), 3) & ControlChars.NewLine
            End If


            ' A. Load factor if the user defined a soil code and we have stage-dependent soil code
            LF_perm = 1.0    '  default value
            ' Without a soil code both LF_perm and LF_perm_favor stay 1.0, so favorable and
            ' unfavorable choices return the same factor.
            If UseSoilCode = True Then
                UseSoilCodeB = True
                Call MOD_SoilCodes.SetSoilCaseLoadFactors(MyL.Type,
                                                      tempUserCode.S(SoilCase1),
                                                      LF_perm, LF_perm_favor, False, False)
            End If
            LF = LF_perm

            ' see if this stage uses user defined load factor combination; if the combination exists, then assign LF
            If DS.UseLoadCombination = True And DS.LoadCombinationIndex >= 0 Then
                ' Any exception in this block ends up in the Catch, for example LoadCombinations
                ' being Nothing or MyIndex lying beyond the SurchargeFactors array. The load then
                ' gets the automatic factor and the same "does not exist" text.
                Try
                    Dim TotalLFcombos = LoadCombinations.GetUpperBound(0)
                    LFcomboInd = DS.LoadCombinationIndex
                    ' The index is checked against the upper bound first, so a valid combination
                    ' number never raises an error here. Example: with combinations 0..3, index 4
                    ' is reported and ignored.
                    If LFcomboInd > TotalLFcombos Then
                        If OptionIgnoreParatieCommentsB = False Then
                            echoC &= "* Load combination " & DS.LoadCombinationIndex & " does not exist, combinations available are " &
                TotalLFcombos & ControlChars.NewLine
                            echoC &= "* Normal load factors used, with automatic selection." & ControlChars.NewLine
                        End If
                        ' Leaves the block with LF still at LF_perm. The automatic procedure below
                        ' then overwrites it, so a missing combination never forces a factor.
                        Exit Try
                    End If
                    ' Behave codes: -1 ignores the load, 0 forces unfavorable, 1 forces favorable,
                    ' and 2 or any other value falls through to the automatic procedure.
                    Select Case LoadCombinations(LFcomboInd).SurchargeFactors(MyIndex).Behave
                        Case -1
                            LF = 0.0 ' surcharge load is ignored in this combination
                            If OptionIgnoreParatieCommentsB = False Then echoC &= "*Load is ignored in load combination " & LFcomboInd & ". LF= 0" & ControlChars.NewLine
                            ' Jumping to NoAuto skips the automatic choice but still applies
                            ' standardization, so a forced factor is divided by StandardFactor as
                            ' well.
                            GoTo NoAuto
                        Case 0
                            LF = LF_perm   ' every surcharge load is unfavorable
                            If OptionIgnoreParatieCommentsB = False Then echoC &= "* Load is treated as unfavorable" & StripLoadText &
                    " in load combination " & LFcomboInd & ". LF= " & LF & ControlChars.NewLine
                            GoTo NoAuto
                        Case 1
                            LF = LF_perm_favor   ' every surcharge load is favorable
                            If OptionIgnoreParatieCommentsB = False Then echoC &= "* Load is treated as favorable " & StripLoadText &
                    " in load combination " & LFcomboInd & ". LF= " & LF & ControlChars.NewLine
                            GoTo NoAuto
                        Case 2
                            'load factor will be calculated below depending on the geometry (automatic procedure)
                            If OptionIgnoreParatieCommentsB = False Then echoC &= "* Load is treated automatically in load combination " &
                    LFcomboInd & "." & ControlChars.NewLine
                        ' Any other code continues to the automatic procedure, just as code 2
                        ' does.
                        Case Else
                            ' continue with auto procedure
                    End Select

                Catch ex As Exception
                    If OptionIgnoreParatieCommentsB = False Then
                        echoC &= "* Load combination " & DS.LoadCombinationIndex & " does not exist." & ControlChars.NewLine
                        echoC &= "* Normal load factors used, with automatic selection." & ControlChars.NewLine
                    End If
                    Exit Try
                End Try
            End If

            'Automatic determination of load factor if no user-defined load factor exists
            'B. Load factor for strip surcharge
            'Check if the surcharge load is on the wall or on the soil.
            If MyL.IsOnWall = True Then
                ' The load is on the wall like the wall anchor forces.
                ' 1. Determine the total horizontal load at the top of the wall -user-defined horizontal loads
                Dim totalHload As Double = MyL.Qx(0, i1) + MyL.Qx(1, i1)
                ' DR_Side of zero or below means the excavation is on the right. A zero total Qx
                ' falls in the unfavorable branch on both sides: here through >= 0, and on the
                ' left through the strict > 0.
                If DR_Side <= 0 Then
                    ' EXCAVATION IS TO THE RIGHT
                    ' 2. If the total horizontal load Qx is to the right                 == Use high load factor LF_perm
                    If totalHload >= 0 Then
                        ' 3. If the total horizontal load Qx is to the left              == Use low load factor LF_perm_favor
                        ' Note: user can change the load factor combination in Phase|Define Stages/Define Load Factor Combinations
                        LF = LF_perm
                        If OptionIgnoreParatieCommentsB = False Then echoC &= "* Auto Procedure: Excavation on the right, load is pushing to the right. Load is treated as unfavorable" & StripLoadText & " LF=" & LF & ControlChars.NewLine
                    Else ' totalHload<0
                        LF = LF_perm_favor
                        If OptionIgnoreParatieCommentsB = False Then echoC &= "* Auto Procedure: Excavation on the right, load is pushing to the left. Load is treated as favorable" & StripLoadText & " LF=" & LF & ControlChars.NewLine
                    End If ' totalHload
                Else
                    ' If the load is to the left (excavation is on the left side)
                    ' 4.   Total horizontal load to the left                           == Use low load factor LF_perm_favor
                    '      Total horizontal load to the right                          == Use high load factor LF_perm
                    If totalHload > 0 Then
                        LF = LF_perm_favor
                        If OptionIgnoreParatieCommentsB = False Then echoC &= "* Auto Procedure: Excavation on the left, load is pushing to the left. Load is treated as favorable" & StripLoadText & " LF=" & LF & ControlChars.NewLine
                    Else
                        LF = LF_perm
                        If OptionIgnoreParatieCommentsB = False Then echoC &= "* Auto Procedure: Excavation on the left, load is pushing to the right. Load is treated as unfavorable" & StripLoadText & " LF=" & LF & ControlChars.NewLine
                    End If
                End If
            Else  ' the load is on the soil
                ' Get the centroid of load - average of the two points of the strip surcharge
                CenterM = (MyL.x(0) + MyL.x(1)) / 2
                CenterV = (MyL.z(0, i1) + MyL.z(1, i1)) / 2
                CenterFx = (MyL.Qx(0, i1) + MyL.Qx(1, i1)) / 2
                CenterFz = (MyL.Qz(0, i1) + MyL.Qz(1, i1)) / 2
                ' Moment of the strip load about the check point, taken at the midpoint of the two
                ' points with the averaged intensities. Only its sign is used, so scaling by the
                ' strip width would not change the result. Example: Xcheck=10, Zcheck=0, x=2 and
                ' 6, z=1 and 1, Qx=0, Qz=-20 at both ends gives tempM=(10-4)*(-20)-(0-1)*0=-120.
                Dim tempM As Double = (Xcheck - CenterM) * CenterFz - (Zcheck - CenterV) * (CenterFx)

                ' DR_Side flips the sign so one rule covers both excavation sides. In the example,
                ' DR_Side=1 keeps -120 and gives LF_perm, while DR_Side=-1 gives +120 and
                ' LF_perm_favor. If DR_Side is 0, tempM becomes 0 and the load is always
                ' unfavorable.
                tempM *= DR_Side
                ' A zero moment counts as unfavorable, so a load acting exactly through the check
                ' point gets the higher factor.
                If tempM <= 0.0 Then  ' means that the load is on the unfavorable side
                    '                                                             THEN use load factor LF_perm.
                    LF = LF_perm
                Else    '                         IF MOMENT tempM > 0,  use load factor LF_perm_favor
                    LF = LF_perm_favor
                End If

            End If

' Reached both by GoTo from a forced combination and by falling through after the automatic
' choice.
NoAuto:
            ' 2. Standardization of load factor (typically for stability models)
            If UseStandardFactorB = True Then
                Dim Ldummy = LF
                ' The returned factor is the base factor divided by StandardFactor, and the log
                ' shows it rounded to 3 decimals while the return value is not rounded. Example:
                ' 1.35/1.35=1.0 and 1.0/1.35≈0.741. An ignored load stays 0. Because these are
                ' Doubles, a StandardFactor of 0 gives Infinity, or NaN for 0/0, and raises no
                ' exception.
                LF /= StandardFactor
                If OptionIgnoreParatieCommentsB = False Then echoC = echoC & "* Load factors standardized by LF= LFbase / LFstandard = " & System.Math.Round(Ldummy, 3) & "/" & System.Math.Round(StandardFactor, 3) & "= " & System.Math.Round(LF, 3) & ControlChars.NewLine
            End If

            If OptionIgnoreParatieCommentsB = False Then echoC = echoC & "***** END determination of load factors for strip surcharge load " & MyIndex & ControlChars.NewLine & ControlChars.NewLine
            ' The log text is appended to the caller's string, so a caller looping over loads
            ' collects one block per load. echoC starts as Nothing, which & treats as an empty
            ' string.
            EchoString &= echoC

            Return LF
        End Function

        ''' <summary>
        ''' Same order of steps as for strip surcharges, but the factors are read directly from the
        ''' soil case. The automatic choice uses only the vertical force P at x, with no elevation
        ''' term.
        ''' </summary>
        Public Function LoadFactorSlope_Footing(ByRef MyN1 As Integer,
                                        ByRef MyL As MOD_Footings.Footing,
                                        ByRef MyIndex As Integer, ByRef DS As DEEPEX2014.MOD_DesignSectionClass.DesignSection,
                                        ByRef UseSoilCode As Boolean, ByRef tempUserCode As DEEPEX2014.MOD_SoilCodes.General_SoilCode,
                                        ByRef SoilCase1 As Integer, ByRef EchoString As String, ByRef DR_Side As Integer,
                                        ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef Xcheck As Double, ByRef Zcheck As Double) As Double


            Dim echoC As String
            Dim LF As Double = 1.0
            Dim LFcomboInd As Integer = -1
            Dim CommentC As String
            Dim LF_perm As Double = 1.0 'load Factor for Permanent Loads
            Dim LF_perm_favor As Double = 1.0 ' load factor for favorable permanent loads
            Dim UseSoilCodeB As Boolean = False          ' flag for the use of a soil code
            Dim StripLoadText As String
            Dim i1 As Integer


            i1 = Min(MyN1, MyL.IsActive.GetUpperBound(0))

            echoC &= ControlChars.NewLine
            echoC &= "* Stage: " & MyN1 & ", examine footing " & MyIndex & ", name:" & MyL.Name & " at Elev. " &
                System.Math.Round(MyL.z(i1), 3) & ", x = " & System.Math.Round(MyL.x, 3) & ", y = " & System.Math.Round(MyL.y, 3) & ", P= " & System.Math.Round(MyL.P(i1), 3) & ControlChars.NewLine
            StripLoadText = " permanent load"

            ' A. Load factor if the user defined a soil code and we have stage-dependent soil code
            If UseSoilCode = True Then
                UseSoilCodeB = True
                ' Footings always use the permanent-load factors; there is no variable-load
                ' branch.
                LF_perm = tempUserCode.S(SoilCase1).F_LP  ' Permanent load factor
                LF_perm_favor = tempUserCode.S(SoilCase1).F_LPfavor ' favorable load

            Else
                LF_perm = 1.0    ' permanent load factor
            End If
            LF = LF_perm

            ' see if this stage uses user defined load factor combination; if the combination exists, then assign LF
            If DS.UseLoadCombination = True And DS.LoadCombinationIndex >= 0 Then
                Try
                    Dim TotalLFcombos = LoadCombinations.GetUpperBound(0)
                    LFcomboInd = DS.LoadCombinationIndex
                    If LFcomboInd > TotalLFcombos Then
                        echoC &= "* Load combination " & DS.LoadCombinationIndex & " does not exist, combinations available are " &
                TotalLFcombos & ControlChars.NewLine
                        echoC &= "* Normal load factors used, with automatic selection." & ControlChars.NewLine
                        Exit Try
                    End If
                    ' An out-of-range MyIndex for FootingFactors lands in the Catch and falls back
                    ' to the automatic choice.
                    Select Case LoadCombinations(LFcomboInd).FootingFactors(MyIndex).Behave
                        Case -1
                            LF = 0.0 ' footing load is ignored in this combination
                            echoC &= "*Footing load is ignored in load combination " & LFcomboInd & ". LF= 0" & ControlChars.NewLine
                            GoTo NoAuto
                        Case 0
                            LF = LF_perm   ' footing load is unfavorable
                            echoC &= "* Footing load is treated as unfavorable" &
                    " in load combination " & LFcomboInd & ". LF= " & LF & ControlChars.NewLine
                            GoTo NoAuto
                        Case 1
                            LF = LF_perm_favor   ' footing load is favorable
                            echoC &= "* Footing load is treated as favorable " &
                    " in load combination " & LFcomboInd & ". LF= " & LF & ControlChars.NewLine
                            GoTo NoAuto
                        Case 2
                            'load factor will be calculated below depending on the geometry (automatic procedure)
                            echoC &= "* Footing load is treated automatically in load combination " &
                    LFcomboInd & "." & ControlChars.NewLine
                        Case Else
                            ' continue with auto procedure
                    End Select
                Catch ex As Exception

                    echoC &= "* Load combination " & DS.LoadCombinationIndex & " does not exist." & ControlChars.NewLine
                    echoC &= "* Normal load factors used, with automatic selection." & ControlChars.NewLine
                    Exit Try
                End Try
            End If

            'Automatic determination of load factor if no user-defined load factor exists
            'B. Load factor for footings
            ' Moment of the footing load about the check point
            Dim tempM As Double = (Xcheck - MyL.x) * MyL.P(i1)

            ' Same sign flip as for strip surcharges. A footing directly above the check point, or
            ' DR_Side=0, gives zero and therefore LF_perm.
            tempM *= DR_Side
            If tempM <= 0.0 Then  ' means that the load is on the unfavorable side
                '                                                             THEN use load factor LF_perm.
                LF = LF_perm
            Else    '                         IF MOMENT tempM > 0,  use load factor LF_perm_favor
                LF = LF_perm_favor
            End If

NoAuto:
            ' 2. Standardization of load factor (typically for stability models)
            If UseStandardFactorB = True Then
                Dim Ldummy = LF
                LF /= StandardFactor
                echoC &= "* Load factors standardized by LF= LFbase / LFstandard = " & System.Math.Round(Ldummy, 3) & "/" & System.Math.Round(StandardFactor, 3) & "= " & System.Math.Round(LF, 3) & ControlChars.NewLine
            End If

            echoC = echoC & "***** END determination of load factors for line load " & MyIndex & ControlChars.NewLine & ControlChars.NewLine
            EchoString &= echoC

            Return LF
        End Function

        ''' <summary>
        ''' Takes no Zcheck, because buildings are classed by their horizontal position X0 alone.
        ''' </summary>
        Public Function LoadFactorSlope_Building(ByRef MyN1 As Integer,
                                      ByRef MyL As MOD_Buildings.Building,
                                      ByRef MyIndex As Integer, ByRef DS As DEEPEX2014.MOD_DesignSectionClass.DesignSection,
                                      ByRef UseSoilCode As Boolean,
                                      ByRef tempUserCode As DEEPEX2014.MOD_SoilCodes.General_SoilCode,
                                      ByRef SoilCase1 As Integer,
                                      ByRef EchoString As String, ByRef DR_Side As Integer,
                                      ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef Xcheck As Double) As Double

            Dim echoC As String
            Dim LF As Double = 1.0
            Dim LFcomboInd As Integer = -1
            Dim CommentC As String
            Dim LF_perm As Double = 1.0 ' Nominal load Factor for Permanent Loads
            Dim LF_perm_favor As Double = 1.0 ' load factor for favorable permanent loads
            Dim UseSoilCodeB As Boolean = False          ' flag for the use of a soil code
            Dim StripLoadText As String
            Dim i1 As Integer


            ' Clamped stage index, as for the other load types.
            i1 = Min(MyN1, MyL.IsActive.GetUpperBound(0))

            echoC &= ControlChars.NewLine
            echoC &= "* Stage: " & MyN1 & ", Examine building" & MyIndex & ", name:" & MyL.Name &
                ControlChars.NewLine
            StripLoadText = " permanent load"

            ' A. Load factor if the user defined a soil code and we have stage-dependent soil code
            If UseSoilCode = True Then
                UseSoilCodeB = True
                LF_perm = tempUserCode.S(SoilCase1).F_LP  ' value of permanent load factor
                LF_perm_favor = tempUserCode.S(SoilCase1).F_LPfavor ' value of favorable permanent load factor

            Else
                LF_perm = 1.0    ' permanent load factor
            End If
            LF = LF_perm

            ' see if this stage uses user defined load factor combination; if the combination exists, then assign LF
            If DS.UseLoadCombination = True And DS.LoadCombinationIndex >= 0 Then
                Try
                    Dim TotalLFcombos = LoadCombinations.GetUpperBound(0)
                    LFcomboInd = DS.LoadCombinationIndex
                    If LFcomboInd > TotalLFcombos Then
                        echoC &= "* Load combination " & DS.LoadCombinationIndex & " does not exist, combinations available are " &
                TotalLFcombos & ControlChars.NewLine
                        echoC &= "* Normal load factors used, with automatic selection." & ControlChars.NewLine
                        Exit Try
                    End If
                    ' Indexed by MyIndex, so the building order must match BuildingFactors. An
                    ' out-of-range index falls back to the automatic choice through the Catch.
                    Select Case LoadCombinations(LFcomboInd).BuildingFactors(MyIndex).Behave
                        Case -1
                            LF = 0.0 ' building load is ignored in this combination
                            echoC &= "*Building load is ignored in load combination " & LFcomboInd & ". LF= 0" & ControlChars.NewLine
                            GoTo NoAuto
                        Case 0
                            LF = LF_perm   ' building load is unfavorable
                            echoC &= "* Building load is treated as unfavorable" &
                    " in load combination " & LFcomboInd & ". LF= " & LF & ControlChars.NewLine
                            GoTo NoAuto
                        Case 1
                            LF = LF_perm_favor   ' building load is favorable
                            echoC &= "* Building load is treated as favorable " &
                    " in load combination " & LFcomboInd & ". LF= " & LF & ControlChars.NewLine
                            GoTo NoAuto
                        Case 2
                            'load factor will be calculated below depending on the geometry (automatic procedure)
                            echoC &= "* Building load is treated automatically in load combination " &
                    LFcomboInd & "." & ControlChars.NewLine
                        Case Else
                            ' continue with auto procedure
                    End Select
                Catch ex As Exception
                    echoC &= "* Load combination " & DS.LoadCombinationIndex & " does not exist." & ControlChars.NewLine
                    echoC &= "* Normal load factors used, with automatic selection." & ControlChars.NewLine
                    Exit Try
                End Try
            End If

            'Automatic determination of load factor if no user-defined load factor exists
            'B. Load factor for Buildings
            ' Compare the building position with the check point
            Dim tempM As Double = Xcheck
            ' Only the building's X0 is compared with Xcheck; the load size plays no part. X0
            ' equal to Xcheck counts as the left side, so it is unfavorable with the excavation on
            ' the right and favorable with it on the left.
            If DR_Side <= 0 Then     ' If the excavation is on the right side check Building on the right side first
                ' IF X0<= Xcheck, use load factor LF_perm.
                '                          IF X0>Xcheck,  use load factor LF_perm_favor
                '               ELSE rule is reversed
                If MyL.X0 <= tempM Then  ' means that the load is on the unfavorable side
                    '                                                             THEN use load factor LF_perm.
                    LF = LF_perm
                    echoC &= "* Auto Procedure: Excavation on the right, building is on left side. Load is treated as unfavorable" & StripLoadText & " LF=" & LF & ControlChars.NewLine
                Else    '                                      IF X0>Xcheck,  use load factor LF_perm_favor
                    LF = LF_perm_favor
                    echoC &= "* Auto Procedure: Excavation on the right, building is on right. Load is treated as favorable" & StripLoadText & " LF=" & LF & ControlChars.NewLine
                End If
            Else  ' Excavation ON THE LEFT
                If MyL.X0 <= tempM Then
                    LF = LF_perm_favor
                    echoC &= "* Auto Procedure: Excavation on the left, building is on left side. Load is treated as favorable" & StripLoadText & " LF=" & LF & ControlChars.NewLine
                Else
                    LF = LF_perm
                    echoC &= "* Auto Procedure: Excavation on the left, building is on right side. Load is treated as unfavorable" & StripLoadText & " LF=" & LF & ControlChars.NewLine
                End If
            End If

NoAuto:
            ' 2. Standardization of load factor (typically for stability models)
            If UseStandardFactorB = True Then
                Dim Ldummy = LF
                LF /= StandardFactor
                echoC &= "* Load factors standardized by LF= LFbase / LFstandard = " & System.Math.Round(Ldummy, 3) & "/" & System.Math.Round(StandardFactor, 3) & "= " & System.Math.Round(LF, 3) & ControlChars.NewLine
            End If
            echoC &= "***** END determination of load factors for line load " & MyIndex & ControlChars.NewLine & ControlChars.NewLine
            EchoString &= echoC

            Return LF


        End Function

        ''' <summary>
        ''' Like the building routine, but it also switches between permanent and variable factors
        ''' according to IsPerm.
        ''' </summary>
        Public Function LoadFactorSlope_UniformAreaSurcharge(ByRef MyN1 As Integer,
                                      ByRef MyL As MOD_Surcharges.UniformAreaSurcharge, ByRef MyIndex As Integer, ByRef DS As DEEPEX2014.MOD_DesignSectionClass.DesignSection,
                                      ByRef UseSoilCode As Boolean,
                                      ByRef tempUserCode As DEEPEX2014.MOD_SoilCodes.General_SoilCode,
                                      ByRef SoilCase1 As Integer, ByRef EchoString As String,
                                      ByRef DR_Side As Integer, ByRef UseStandardFactorB As Boolean, ByRef StandardFactor As Double, ByRef Xcheck As Double) As Double


            Dim echoC As String
            Dim LF As Double = 1.0
            Dim LFcomboInd As Integer = -1
            Dim CommentC As String
            Dim LF_perm As Double = 1.0 'load Factor for Permanent Loads
            Dim LF_perm_favor As Double = 1.0 ' load factor for favorable permanent loads
            Dim UseSoilCodeB As Boolean = False          ' flag for the use of a soil code
            Dim StripLoadText As String
            Dim i1 As Integer


            i1 = Min(MyN1, MyL.IsActive.GetUpperBound(0))
            ' IsPerm decides both the text written to the log and which factor pair is read from
            ' the soil case.
            If MyL.IsPerm = True Then
                StripLoadText = " permanent load"
            Else
                StripLoadText = " variable load"
            End If
            echoC &= ControlChars.NewLine
            echoC &= "* Stage: " & MyN1 & ", Examine uniform area surcharge " & MyIndex & " at Elev. " &
                System.Math.Round(MyL.Z(i1), 3) & ", q= " & System.Math.Round(MyL.qZ(i1), 3) &
                ControlChars.NewLine

            ' A. Load factor if the user defined a soil code and we have stage-dependent soil code
            If UseSoilCode = True Then

                UseSoilCodeB = True
                ' For variable loads, LF_perm and LF_perm_favor hold the variable-load factors, so
                ' the code below needs no separate branch.
                If MyL.IsPerm = False Then
                    LF_perm = tempUserCode.S(SoilCase1).F_LV  ' value of variable load factor
                    LF_perm_favor = tempUserCode.S(SoilCase1).F_LVfavor ' value of FAVORABLE variable load factor
                Else
                    LF_perm = tempUserCode.S(SoilCase1).F_LP  ' value of Permanent load factor
                    LF_perm_favor = tempUserCode.S(SoilCase1).F_LPfavor ' value of favorable permanent load factor

                End If
            Else
                LF_perm = 1.0    ' permanent load factor
            End If
            LF = LF_perm

            ' see if this stage uses user defined load factor combination; if the combination exists, then assign LF
            If DS.UseLoadCombination = True And DS.LoadCombinationIndex >= 0 Then
                Try
                    Dim TotalLFcombos = LoadCombinations.GetUpperBound(0)
                    LFcomboInd = DS.LoadCombinationIndex
                    If LFcomboInd > TotalLFcombos Then
                        echoC &= "* Load combination " & DS.LoadCombinationIndex & " does not exist, combinations available are " &
                TotalLFcombos & ControlChars.NewLine
                        echoC &= "* Normal load factors used, with automatic selection." & ControlChars.NewLine
                        Exit Try
                    End If
                    ' Indexed by MyIndex in AreaLoads. An out-of-range index or a missing
                    ' combination array falls back to the automatic choice through the Catch.
                    Select Case LoadCombinations(LFcomboInd).AreaLoads(MyIndex).Behave
                        Case -1
                            LF = 0.0 ' surcharge load is ignored in this combination
                            echoC &= "*Load is ignored in load combination " & LFcomboInd & ". LF= 0" & ControlChars.NewLine
                            GoTo NoAuto
                        Case 0
                            LF = LF_perm   ' every surcharge load is unfavorable
                            echoC &= "* Load is treated as unfavorable" & StripLoadText &
                    " in load combination " & LFcomboInd & ". LF= " & LF & ControlChars.NewLine
                            GoTo NoAuto
                        Case 1
                            LF = LF_perm_favor   ' every surcharge load is favorable
                            echoC &= "* Load is treated as favorable " & StripLoadText &
                    " in load combination " & LFcomboInd & ". LF= " & LF & ControlChars.NewLine
                            GoTo NoAuto
                        Case 2
                            'load factor will be calculated below depending on the geometry (automatic procedure)
                            echoC &= "* Load is treated automatically in load combination " &
                    LFcomboInd & "." & ControlChars.NewLine
                        Case Else
                            ' continue with auto procedure
                    End Select
                Catch ex As Exception
                    echoC &= "* Load combination " & DS.LoadCombinationIndex & " does not exist." & ControlChars.NewLine
                    echoC &= "* Normal load factors used, with automatic selection." & ControlChars.NewLine
                    Exit Try
                End Try
            End If

            'Automatic determination of load factor if no user-defined load factor exists
            'B. Load factor for uniform area surcharge
            ' Compare the start of the area load with the check point
            Dim tempM As Double = Xcheck
            If DR_Side <= 0 Then     ' If the excavation is on the right side check Area_surchage on the right side first
                ' IF X[0]<= Xcheck, use load factor LF_perm.
                '            IF X[0]>Xcheck,  use load factor LF_perm_favor
                '               ELSE rule is reversed
                If MyL.X(0) <= tempM Then  ' means that the load is on the unfavorable side
                    '                                                             THEN use load factor LF_perm.
                    LF = LF_perm
                    echoC &= "* Auto Procedure: Excavation on the right, area load is on left side. Load is treated as unfavorable" & StripLoadText & " LF=" & LF & ControlChars.NewLine
                Else    '                                      IF X0>Xcheck,  use load factor LF_perm_favor
                    LF = LF_perm_favor
                    echoC &= "* Auto Procedure: Excavation on the right, area load is on right. Load is treated as favorable" & StripLoadText & " LF=" & LF & ControlChars.NewLine
                End If
            Else  ' Excavation ON THE LEFT
                If MyL.X(0) <= tempM Then
                    LF = LF_perm_favor
                    echoC &= "* Auto Procedure: Excavation on the left, area load is on left side. Load is treated as favorable" & StripLoadText & " LF=" & LF & ControlChars.NewLine
                Else
                    LF = LF_perm
                    echoC &= "* Auto Procedure: Excavation on the left, area load is on right side. Load is treated as unfavorable" & StripLoadText & " LF=" & LF & ControlChars.NewLine
                End If
            End If


NoAuto:
            ' 2. Standardization of load factor (typically for stability models)
            If UseStandardFactorB = True Then
                Dim Ldummy = LF
                LF /= StandardFactor
                echoC &= "* Load factors standardized by LF= LFbase / LFstandard = " & System.Math.Round(Ldummy, 3) & "/" & System.Math.Round(StandardFactor, 3) & "= " & System.Math.Round(LF, 3) & ControlChars.NewLine
            End If
            echoC &= "***** END determination of load factors for line load " & MyIndex & ControlChars.NewLine & ControlChars.NewLine
            EchoString &= echoC
            Return LF

        End Function

#End Region


    End Class


End Module
End Namespace
