Imports System.Math

Namespace DEEPEX2014
Partial Module MOD_RCsolver_Calculations
    Partial Class RCsolver
        ''' <summary>
        ''' Fills Vx and Vy with the capacity-design shear of MyCols(Current_Column). The column end
        ''' moments come from the column itself and the column meeting it at one joint. The beam
        ''' moment sums come from every beam meeting either of its nodes.
        ''' </summary>
        Sub Column_Shear_Capacity_Design(ByRef MyCols() As ConcreteElement, ByRef MyBeams() As ConcreteElement, ByRef Current_Column As Integer, ByRef Vx As Double,
                                           ByRef Vy As Double, ByRef Hclear As Double, ByRef GRD As Double, ByRef MyCode As ConcreteCode, ByRef OptUseFrameRes As Boolean,
                                           ByRef MCONC() As StructuralMaterial, ByRef MREB() As StructuralMaterial, ByRef MyGeneralInfo As ProjectInformation)
            '=====================================================================================================================================================
            '(Local Or Regional ductility assemblies of ductile RC but Not specifically for a storey mechanism as in Coupled RC walls).
            'As per TBEC-2018 p.468 (Eq 7.3, Eq 7.4, Eq 7.5)
            'As per ACI 318-14 21.6.5, p427: V=Sum(Mpr-top + Mpr-bot)/l+ (Vg/Ag, 2Vg/Ag)
            'As per Eurocode 8, PartIII A.4.1.3.3
            'Through "Capacity design", the shear force in Columns is derived from the column moment capacity at top and bottom
            'of columns. The column moment capacity depends on the attached beam strength (strong column - weak beam).
            'For both cases of columns, i.e. first storey columns where we have a column base (0=Bottom) or fixed connection in upper storeys (1=top).
            '=====================================================================================================================================================
            Const NofRoundDigits As Integer = 4
            Dim MRD_col_Top_X As Double = 0         'Column moment capacity at the top, X direction
            Dim MRD_col_Top_Y As Double = 0         'Column moment capacity at the top, Y direction
            Dim MRD_col_Bot_X As Double = 0         'Column moment capacity at the bottom, X direction
            Dim MRD_col_Bot_Y As Double = 0         'Column moment capacity at the bottom, Y direction
            Dim MRD_col_X_Min As Double = 0
            Dim MRD_col_Y_Min As Double = 0
            Dim MRDb_Up_X_2a1a As Double = 0
            Dim MRDb_Low_X_2a1a As Double = 0
            Dim MRDb_Up_X_1a2a As Double = 0
            Dim MRDb_Low_X_1a2a As Double = 0
            Dim MRDb_Up_Y_1a2a As Double = 0
            Dim MRDb_Low_Y_1a2a As Double = 0
            Dim MRDb_Up_Y_2a1a As Double = 0
            Dim MRDb_Low_Y_2a1a As Double = 0
            Dim Sum_MRD_beam_X As Double = 0
            Dim Sum_MRD_beam_Y As Double = 0
            Dim V_column_X_from_columns As Double
            Dim V_column_Y_from_columns As Double
            Dim My_Angle As Double
            Dim Has_beams_up As Boolean = False
            Dim DirBooll As Boolean = False
            ' GetUpperBound(0) is -1 for an empty array, so an empty beam or column list skips its
            ' loop and leaves the moments at 0.
            Dim MaxB_number As Integer = MyBeams.GetUpperBound(0)         'All the beams, regardless of the storey
            Dim MaxC_number As Integer = MyCols.GetUpperBound(0)          'All the columns, regardless of the Storey
            '========================================================================================================
            'Calculate Mu, Nu and MRd for When we have a column at the top of the Building or at some intermediate Storey
            'In case we have a fixed connection in an upper storey first calculate the bending capacities at the connection
            '1. Sum MRd from all beams coming to node of interest
            '2. Calculate MRd of the column entering the node of interest
            '3. Multiply the MRd of column by Ratio = MRd_beam/MRd_column
            '4. Vsd = (Sum Mrd-beam_Lower + Sum Mrd-beam_Upper)/Hclear
            If MyCols(Current_Column).Node_index2 = 0 Or MyCols(Current_Column).Node_index2 = 1 Then    'Now for this pair of columns we will have to consider the beams that enter it above after the connection :-)
                '-----------------------------------------------------------------------------------------------------
                'valid if Mpl-end1/end2 and Mpl-end2/end1 of column under consideration have the same rotation, 
                Call MyCols(Current_Column).ReturnBendingCapacity_XX_YY(MyCols(Current_Column).Sections(1), MyCols(Current_Column).Load_Max(1).N, False, MRD_col_Top_X, MRD_col_X_Min, MRD_col_Top_Y, MRD_col_Y_Min, GeneralMode, CurrentConcreteCode, MCONC, MREB, MyGeneralInfo)
                ' Every column is scanned and the capacities are overwritten on each match, so if
                ' several columns share the joint, the last one in the array wins.
                For CurrentColumnLoop = 0 To MaxC_number
                    If MyCols(CurrentColumnLoop).Node_index1 = MyCols(Current_Column).Node_index2 Then
                        If Round(MyCols(CurrentColumnLoop).Rotation, 4) = Round(MyCols(Current_Column).Rotation, 4) Then
                            Call MyCols(CurrentColumnLoop).ReturnBendingCapacity_XX_YY(MyCols(CurrentColumnLoop).Sections(0), MyCols(CurrentColumnLoop).Load_Max(0).N, False, MRD_col_X_Min, MRD_col_Bot_X, MRD_col_Y_Min, MRD_col_Bot_Y, GeneralMode, CurrentConcreteCode, MCONC, MREB, MyGeneralInfo)
                        Else
                            ' The X and Y output slots are swapped against the call above, so a
                            ' neighbour rotated relative to this column has its axes exchanged.
                            ' Rotations are compared after rounding to 4 digits: 0.00004 and
                            ' 0.00001 both round to 0 and count as equal.
                            Call MyCols(CurrentColumnLoop).ReturnBendingCapacity_XX_YY(MyCols(CurrentColumnLoop).Sections(0), MyCols(CurrentColumnLoop).Load_Max(0).N, False, MRD_col_X_Min, MRD_col_Bot_Y, MRD_col_Y_Min, MRD_col_Bot_X, GeneralMode, CurrentConcreteCode, MCONC, MREB, MyGeneralInfo)
                        End If
                    End If
                Next
                'The below is not right and requires elaboration, depends on the geometry of the structure.
                V_column_X_from_columns = Abs(MRD_col_Top_X) + Abs(MRD_col_Bot_X)
                V_column_Y_from_columns = Abs(MRD_col_Top_Y) + Abs(MRD_col_Bot_Y)
            Else                                                                                         'This is an external column and only columns from below enter so we consider only the beams above the this column
                '-----------------------------------------------------------------------------------------------------
                'Now for this pair of columns we will have to consider the beams that enter it below the connection :-)
                Call MyCols(Current_Column).ReturnBendingCapacity_XX_YY(MyCols(Current_Column).Sections(0), MyCols(Current_Column).Load_Max(0).N, False, MRD_col_X_Min, MRD_col_Bot_X, MRD_col_Y_Min, MRD_col_Bot_Y, GeneralMode, CurrentConcreteCode, MCONC, MREB, MyGeneralInfo)
                For CurrentColumnLoop = 0 To MaxC_number
                    If MyCols(CurrentColumnLoop).Node_index2 = MyCols(Current_Column).Node_index1 Then
                        If Round(MyCols(CurrentColumnLoop).Rotation, 4) = Round(MyCols(Current_Column).Rotation, 4) Then
                            Call MyCols(CurrentColumnLoop).ReturnBendingCapacity_XX_YY(MyCols(CurrentColumnLoop).Sections(1), MyCols(CurrentColumnLoop).Load_Max(1).N, False, MRD_col_Top_X, MRD_col_X_Min, MRD_col_Top_Y, MRD_col_Y_Min, GeneralMode, CurrentConcreteCode, MCONC, MREB, MyGeneralInfo)
                        Else
                            Call MyCols(CurrentColumnLoop).ReturnBendingCapacity_XX_YY(MyCols(CurrentColumnLoop).Sections(1), MyCols(CurrentColumnLoop).Load_Max(1).N, False, MRD_col_Top_Y, MRD_col_X_Min, MRD_col_Top_X, MRD_col_Y_Min, GeneralMode, CurrentConcreteCode, MCONC, MREB, MyGeneralInfo)
                        End If
                    End If
                Next
                'The below is not right and requires elaboration, depends on the geometry of the structure.
                V_column_X_from_columns = Abs(MRD_col_Top_X) + Abs(MRD_col_Bot_X)
                V_column_Y_from_columns = Abs(MRD_col_Top_Y) + Abs(MRD_col_Bot_Y)
            End If
            '====================================================================================================================
            ' Now that we know the geometry, loading condition, boundary condtions we sum up the MRDb of the beams in X and Y
            For i = 0 To MaxB_number
                'get the rotation of each beam, otherwise the case of a short column is tricky :-)
                My_Angle = FindAnglefromX(MyBeams(i).P1.X, MyBeams(i).P1.Y, MyBeams(i).P0.X, MyBeams(i).P0.Y)      'I need the rotation of the beam
                ' Beams meeting either node of the column with their end 1 feed the *_1a2a
                ' moments. Those meeting with their end 2 feed the *_2a1a moments (below).
                If (MyBeams(i).Node_index1 = MyCols(Current_Column).Node_index1 Or (MyBeams(i).Node_index1 = MyCols(Current_Column).Node_index2)) Then
                    If MyBeams(i).Node_index1 = MyCols(Current_Column).Node_index1 Then     'This means that the beam is entering with end 1 to the column
                        DirBooll = True     'end 1 of beam
                    Else                                                                    'Else this beam enters with end_2 = 1 to the column
                        ' Has_beams_up is set once any beam end meets the column's Node_index2. It
                        ' later decides whether the top or the bottom column moment is reduced by
                        ' the beam ratio.
                        Has_beams_up = True     'end 2 if beam
                    End If
                    ' The beam's direction is mapped onto the column's axes. A beam whose angle
                    ' equals the column rotation goes to X when that rotation is 0, and to Y
                    ' otherwise. A beam at any other angle gets the opposite axis.
                    If Round(MyCols(Current_Column).Rotation, NofRoundDigits) = Round(My_Angle, NofRoundDigits) Then     'then even if both beam and column have the same rotation
                        If Round(MyCols(Current_Column).Rotation, NofRoundDigits) = 0 Then                               'we need to discriminate so we now take the coordinate from the column/beam
                            Call Calc_MRDtop_MRDbot_for_each_beam(MyBeams(i), MyBeams(i).Node_index1, MRDb_Up_X_1a2a, MRDb_Low_X_1a2a, OptUseFrameRes)
                        Else            'while is we have the same angle 
                            Call Calc_MRDtop_MRDbot_for_each_beam(MyBeams(i), MyBeams(i).Node_index1, MRDb_Up_Y_1a2a, MRDb_Low_Y_1a2a, OptUseFrameRes)
                        End If
                    Else
                        If Round(MyCols(Current_Column).Rotation, NofRoundDigits) = 0 Then
                            Call Calc_MRDtop_MRDbot_for_each_beam(MyBeams(i), MyBeams(i).Node_index1, MRDb_Up_Y_1a2a, MRDb_Low_Y_1a2a, OptUseFrameRes)
                        Else
                            Call Calc_MRDtop_MRDbot_for_each_beam(MyBeams(i), MyBeams(i).Node_index1, MRDb_Up_X_1a2a, MRDb_Low_X_1a2a, OptUseFrameRes)
                        End If
                    End If
                End If
                If (MyBeams(i).Node_index2 = MyCols(Current_Column).Node_index1 Or (MyBeams(i).Node_index2 = MyCols(Current_Column).Node_index2)) Then
                    '========================================================================================================
                    'CASE 2 of 2 Now we take also the MRd for the beams after the end NODE_2 or in other words beam entering with node 2 to column
                    If MyBeams(i).Node_index2 = MyCols(Current_Column).Node_index1 Then     'This means that the beam is entering with end 1 to the column
                        DirBooll = True     'end 1 of beam
                    Else                                                                    'Else this beam enters with end_2 = 1 to the column
                        Has_beams_up = True     'end 2 if beam
                    End If
                    If Round(MyCols(Current_Column).Rotation, NofRoundDigits) = Round(My_Angle, NofRoundDigits) Then
                        If Round(MyCols(Current_Column).Rotation, NofRoundDigits) = 0 Then
                            Call Calc_MRDtop_MRDbot_for_each_beam(MyBeams(i), MyBeams(i).Node_index2, MRDb_Up_X_2a1a, MRDb_Low_X_2a1a, OptUseFrameRes)
                        Else
                            Call Calc_MRDtop_MRDbot_for_each_beam(MyBeams(i), MyBeams(i).Node_index2, MRDb_Up_Y_2a1a, MRDb_Low_Y_2a1a, OptUseFrameRes)
                        End If
                    Else
                        If Round(MyCols(Current_Column).Rotation, NofRoundDigits) = 0 Then
                            Call Calc_MRDtop_MRDbot_for_each_beam(MyBeams(i), MyBeams(i).Node_index2, MRDb_Up_Y_2a1a, MRDb_Low_Y_2a1a, OptUseFrameRes)
                        Else
                            Call Calc_MRDtop_MRDbot_for_each_beam(MyBeams(i), MyBeams(i).Node_index2, MRDb_Up_X_2a1a, MRDb_Low_X_2a1a, OptUseFrameRes)
                        End If
                    End If
                End If

            Next
            'At first we assume/consider that the beams with larger resistance will fail first.
            Sum_MRD_beam_X = Abs(MRDb_Up_X_2a1a) + Abs(MRDb_Low_X_2a1a) + Abs(MRDb_Up_X_1a2a) + Abs(MRDb_Low_X_1a2a)
            Sum_MRD_beam_Y = Abs(MRDb_Up_Y_1a2a) + Abs(MRDb_Low_Y_1a2a) + Abs(MRDb_Up_Y_2a1a) + Abs(MRDb_Low_Y_2a1a)

            Call Return_Shear_Capacity_Design_V_for_Column_EC8(Hclear, MRD_col_Top_X, MRD_col_Bot_X, MRD_col_Top_Y,
                                    MRD_col_Bot_Y, Sum_MRD_beam_X, Sum_MRD_beam_Y, MyCode, GRD, Has_beams_up, Vx, Vy)
        End Sub
        
        ''' <summary>
        ''' Capacity-design shear per direction: V = GRD * (fTop * Mtop + fBot * Mbot) / L_clear.
        ''' Only one end is scaled by the column/beam ratio; the other keeps factor 1. L_clear must
        ''' be nonzero, because a zero divisor gives an infinite or NaN shear rather than an error.
        ''' </summary>
        Sub Return_Shear_Capacity_Design_V_for_Column_EC8(ByRef L_clear As Double, ByRef MRD_col_Top_X As Double, ByRef MRD_col_Bot_X As Double, ByRef MRD_col_Top_Y As Double, ByRef MRD_col_Bot_Y As Double,
                                                           ByRef Sum_MRD_beam_X As Double, ByRef Sum_MRD_beam_Y As Double, ByRef MyCode As ConcreteCode, ByRef GRD As Double, ByRef Has_beams_up As Boolean,
                                                           ByRef V_X As Double, ByRef V_Y As Double)
            'HERE WE WILL APPLY EC 8 Technique
            '============================================================================================================================
            Dim By_M_Factor_Top_X As Double
            Dim By_M_Factor_Top_Y As Double
            Dim By_M_Factor_Bot_X As Double
            Dim By_M_Factor_Bot_Y As Double
            '----------------------------------------------------------------------------------------------------------------------------
            '...and now put the shear capacity in X and Y directions
            If Has_beams_up Then
                ' The ratio is capped at 1, so the moment is only reduced, never increased.
                ' Example: column 300 with beams 400 gives 0.75; with beams 200 the ratio is 1.5,
                ' capped to 1. A zero beam sum gives 1 instead of dividing by zero.
                By_M_Factor_Top_X = If(Sum_MRD_beam_X <> 0, Min(1, Abs(MRD_col_Top_X / Sum_MRD_beam_X)), 1)
                By_M_Factor_Top_Y = If(Sum_MRD_beam_Y <> 0, Min(1, Abs(MRD_col_Top_Y / Sum_MRD_beam_Y)), 1)
                By_M_Factor_Bot_X = 1
                By_M_Factor_Bot_Y = 1
            Else
                'If the Column top does not have beams entering then the top ratio becomes 1
                By_M_Factor_Top_X = 1
                By_M_Factor_Top_Y = 1
                By_M_Factor_Bot_X = If(Sum_MRD_beam_X <> 0, Min(1, Abs(MRD_col_Bot_X / Sum_MRD_beam_X)), 1)
                By_M_Factor_Bot_Y = If(Sum_MRD_beam_Y <> 0, Min(1, Abs(MRD_col_Bot_Y / Sum_MRD_beam_Y)), 1)
            End If
            '-----------------------------------------------------------------------------------------------------------
            'V_X is derived from moment and shear equilibrium of the column in X direction
            '-----------------------------------------------------------------------------------------------------------
            V_X = GRD * (By_M_Factor_Top_X * MRD_col_Top_X + By_M_Factor_Bot_X * MRD_col_Bot_X) / L_clear
            V_Y = GRD * (By_M_Factor_Top_Y * MRD_col_Top_Y + By_M_Factor_Bot_Y * MRD_col_Bot_Y) / L_clear
            '-----------------------------------------------------------------------------------------------------------
        End Sub
        ''' <summary>
        ''' Designs shear links for one section. It checks whether concrete alone carries the shear,
        ''' sets the link spacing (Sv for beams, Sh for columns), and stores the factored capacity
        ''' in MyCE.VcapX. Every step is written to MyXML.
        ''' </summary>
        Sub Calculate_Shear_Reinforcement_for_Beam_Section_CSA(ByRef MyCE As ConcreteSection, ByRef TempS As String, ByRef MyI As ProjectInformation, ByRef MyCode As ConcreteCode,
                                                                ByRef SectionForShearIsGoodB As Boolean, ByRef MyXML As MyXML_Result, ByRef IsColumnB As Boolean,
                                                               ByRef VE2 As Double, ByRef VE1 As Double, ByRef Nu As Double, ByRef Mu As Double, ByRef Vu As Double)
            'This very interesting article from Canada advices that we are on the safe-side if we design the shear links to take the full shear force (see engineering article)
            '============================================================================================================================================================
            Dim A_v_actual As Double        'mm2
            Dim fy As Double                'MPa
            Dim H As Double    'mm
            Dim Aw As Double                'mm2
            Dim AsLongBalPossitive As Double    'mm2
            Dim Sv_Required As Double               'mm
            Dim Sv_max As Double            'in case s2 > Max s
            Dim s_min As Double
            Dim fck As Double                   'MPa 
            Dim Asw As Double               'Area of Reinforcing steel
            Dim Bw As Double                'Section width under consideration       
            Dim IsDesignOk As Boolean
            Dim NetArea As Double
            Dim tempD As Double
            Dim RoundF As Double
            Dim PHI_Vc As Double    'KN
            Dim VcN As Double       'Concrete shear resistance KN
            Dim PHI_Vn As Double        'Negative shear resistance of section
            Dim PHI_Vs_Req As Double    'Reinforcement shear resistance
            Dim PHI_Vs_Max As Double    'Maximum shear resistance of steel
            Dim A_v_min As Double       'Minimum area of shear reinforcement required strength
            Dim Vvd As Double
            Dim VvY As Double
            Dim NO_NEED_FOR_SHEAR_REINF As Boolean = False  'Temporary variable
            Dim mpa424 As Double        'Shear stress       
            Dim DD As Double
            Dim InputF As Integer       'Metric[InputF=1] or Imperial[InputF=2]
            Dim fy_min As Double    'Paragraph 24.4.2.2 when design load include earthquake load
            Dim IsLS_Column As Boolean
            Dim Shear_span As Double
            Dim Is_Prestressed_Element As Boolean

            DD = Return_D(MyCE)         'Depth of concrete
            Bw = MyCE.Tw                    'Section width
            fck = MyCE.Fc                 'Concrete compressive strength
            fy = MyCE.Fy                  'Steel Tensile yield Strength
            ''=============================================================
            'PART 1: Check concrete shear capacity, NO REINFORCEMENT YET IF SECTION IS ENOUGH
            'OK, first phase is to apply the checks on CA article 8.9.3.4 
            Aw = MyCE.A                   'Gross area of section
            mpa424 = MyCE.Return_ACI_pw(DD)            'mpa424=𝜏c / √fc'  
            Asw = Return_Asw(MyCE, TempS, MyI, MyXML)           'Area of shear reinforcement

            'Next step is to calculate if the shear reinforcement is adequate according to the following article.
            'Based on the beam design in the 9th edition of "Reinforced Concrete" by Mosley, Bungey and Hulse:
            'Article 9.5.3 shear reinforcement design Vu - phi Vc = phi Av*fyv*d/s
            NetArea = ACI_ReturnConcreteShearArea(MyCE, False, MyXML, MyI)
            ' Index 27 takes the ACI minimum link area, index 30 the 2021 AREMA one, and any other
            ' index the older AREMA one.
            Select Case MyCode.Index
                Case 27
                    A_v_min = ACI_AvMin(fck, MyXML, NetArea, MyCode, MyCE.Sv, fy, DD, Bw, MyI)
                Case 30
                    A_v_min = AREMA_AvMin_2021(fck, MyXML, NetArea, MyCode, MyCE.Sv, fy, DD, Bw,
                                             MyI, 0)
                Case Else
                    A_v_min = AREMA_AvMin(fck, MyXML, NetArea, MyCode, MyCE.Sv, fy, DD, Bw, MyI, 0)
            End Select
            Shear_span = DD / 2
            If MyCE.PrestressType <> 0 Then
                Shear_span = MyCE.H / 2
                Is_Prestressed_Element = True
            End If
            VcN = CSA_23_2019_Shear_stress_vc(fck, MyXML, Asw, A_v_min, Nu, MyCE.A, mpa424, DD, MyI)  'Check formula 8.11.3.4 CA 23 -2014

            PHI_Vc = ACI_Return_PHI_Vc(NetArea, MyCode.Fv, VcN, MyXML, MyI)
            Vvd = VE2
            ' The design shear is taken as the magnitude of VE2 only, so negative shear is treated
            ' like positive.
            Vvd = Abs(Vvd)
            Call MyXML.Add_SimpleEqual("Design shear force V", "des", Round(Vvd, MyI.RoundF), MyI.UnitF)
            Call MyXML.Add_SimpleEqual("Shear reinforcement required if shear force exceeds 0.5 " & GREEK_PHI & "V", "c", Round(0.5 * PHI_Vc, MyI.RoundF), MyI.UnitF)
            ' Links are only needed when the design shear exceeds half of phi*Vc; this call sets
            ' NO_NEED_FOR_SHEAR_REINF. Example: phi*Vc = 80 kN gives a threshold of 40 kN.
            Call Is_Shear_reinf_needed(Vvd, 0.5 * PHI_Vc, TempS, NO_NEED_FOR_SHEAR_REINF, True, MyXML)
            '=====================================================
            ' PART 2: If concrete is not enough we need to calculate the shear reinforcement Vs
            PHI_Vs_Req = ACI_Shear_Required_SteelResistance_PHI_Vs(MyCode.Fv, PHI_Vc, Vvd, MyXML, MyI)
            PHI_Vs_Max = ACI_MaxShearReinforcementStrength(PHI_Vc, MyCode.Fv, MyXML, MyI)
            ' No links are needed by strength here, so the spacing is set from the
            ' minimum-reinforcement rule rather than from PHI_Vs_Req.
            If (NO_NEED_FOR_SHEAR_REINF = False) Then
                s_min = ACI_ShearReinforcementSpacingMinReinf(DD, MyXML, MyI)
                ' Beams store the spacing in Sv and Sv_crit, columns in Sh and Sh_crit. Code
                ' reading the result must look at the field that matches IsColumnB.
                If Not IsColumnB Then     'Assign variables
                    MyCE.Sv = s_min
                    MyCE.Sv_crit = s_min
                Else
                    'MIN DIST for Columns is smaller from the one of beams so we need to calculate again only for columns.
                    Dim S_max As Double = ACI_Column_ShearTies_MaxSpacing(MyCE, MyCE.Rv, MyXML, MyI)
                    If S_max < s_min Then
                        Call MyXML.Add_SimpleEqual("Set shear reinforcement spacing to S", "max", Round(S_max, MyI.RoundDX), MyI.UnitD)
                        s_min = S_max
                    End If
                    MyCE.Sh = s_min
                    MyCE.Sh_crit = s_min
                End If
                Asw = Return_Asw(MyCE, TempS, MyI, MyXML)
                SectionForShearIsGoodB = True
            Else
                'We should check if the section is strong enough to infer the required reinforcement given Vc and Vs
                If (PHI_Vs_Req <= PHI_Vs_Max) Then
                    SectionForShearIsGoodB = True
                Else
                    Call MyXML.Add_SimpleText("WARNING: Required steel strength exceeds maximum permitted by ACI, section must be resized!")
                    SectionForShearIsGoodB = False
                End If
                Asw = Return_Asw(MyCE, TempS, MyI, MyXML)
                s_min = ACI_ShearReinforcementSpacing(PHI_Vs_Req, DD, Asw, fy, MyXML, MyI)
                'PRINT-DOWN MAXIMUM SPACING WHEN HAVE TO CONSIDER COLUMNS
                If IsColumnB Then
                    Dim S_max As Double = ACI_Column_ShearTies_MaxSpacing(MyCE, MyCE.Rv, MyXML, MyI)
                    If S_max < s_min Then
                        Call MyXML.Add_SimpleEqual("Set shear reinforcement spacing to S", "max", Round(S_max, MyI.RoundDX), MyI.UnitD)
                        s_min = S_max
                    End If
                End If
                ' Round to 0 digits uses .NET's default banker's rounding: 152.5 becomes 152 and
                ' 153.5 becomes 154.
                s_min = Round(s_min, 0)
                Call MyXML.Add_SimpleEqual("Rounded shear bar spacing S", "v", Round(s_min, MyI.RoundDX), MyI.UnitD)
                If Not IsColumnB Then     'Assign variables
                    MyCE.Sv = s_min
                    MyCE.Sv_crit = s_min
                Else
                    MyCE.Sh = s_min        'Assign variables
                    MyCE.Sh_crit = s_min
                End If
            End If
            A_v_actual = ACI_Shear_ResistanceSteel(MyCode.Fv, Asw, fy, s_min, DD, MyXML, MyI)           'Area of Reinforcing steel
            ' The steel contribution is capped at the maximum steel shear strength. Example:
            ' phi*Vc 80, steel 150, cap 120 gives VcapX = 120 + 80 = 200.
            A_v_actual = Min(A_v_actual, PHI_Vs_Max)
            MyCE.VcapX = A_v_actual + PHI_Vc
            Call MyXML.Add_TwoParameterAdd(GREEK_PHI & "V", "n.x", GREEK_PHI & " V", "r.st", GREEK_PHI & " V", "c", Round(MyCE.VcapX, MyI.RoundF), MyI.UnitF)
            Exit Sub
        End Sub

    End Class

End Module
End Namespace
