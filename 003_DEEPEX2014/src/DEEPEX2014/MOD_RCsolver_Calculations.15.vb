' Works out the stirrup spacing for one column and the position of each stirrup along it, and
' writes report rows to MyXML.MyRow as it goes. The main routine first collects the design
' strengths, the clear height and the critical length. It takes the larger of the capacity-design
' shear and the analysis shear, solves a quadratic for a confinement spacing, and combines that
' with a load-based spacing and ductility-dependent caps into a critical and a non-critical
' spacing. It then sets drawing offsets from the beams at the top node and fills
' ShearReinfPosition. The helper functions are formulas that read the class fields Ductility,
' q_behavior and T_in_Frame_plane.
Option Explicit On
Imports System.Math

Namespace DEEPEX2014
Partial Module MOD_RCsolver_Calculations
    Partial Public Class RCsolver


        ''' <summary>
        ''' Results are written into MyCols(Column_Index) and go back through it: Lcrit_Start and
        ''' Lcrit_End, Sh and Sh_crit on Sections(0) and (1) with their truncated Shear_Spacing
        ''' copies, ShearReinfSpacing_NotCritical, the end offsets and ShearReinfPosition.
        ''' </summary>
        Public Sub Calculate_Shear_Reinforcement_for_One_Column_EC8(ByRef MyCols() As ConcreteElement, ByRef Column_Index As Integer, ByRef MyBeams() As ConcreteElement,
                                                                    ByRef calcs_resulted As Boolean, ByRef MyCode As ConcreteCode, ByRef MyI As ProjectInformation, ByRef OptUseFrameRes As Boolean,
                                                                    ByRef MyXML As MyXML_Result, ByRef MCONC() As StructuralMaterial, ByRef MREB() As StructuralMaterial, ByRef MyGeneralInfo As ProjectInformation)


            ' Column_Shear_Capacity_Design fills these two through ByRef; they start at zero so
            ' the Max calls below have a value to use.
            Dim TeskXX As Double = 0.0
            Dim TeskYY As Double = 0.0

            Dim dbl As Double ' stirrups diameter in m for shear calculation
            Dim Column_Length As Double
            Dim pw_min As Double
            Dim TempS As String
            Dim TempRow As Object
            Dim fcd, fyd_stirrups, Ls As Double
            Dim sindex As Integer = 0

            With Me

                ' The column length returned here is used only by the two Return_pw calls further
                ' down.
                Column_Length = .Return_Z(MyCols(Column_Index), sindex, TempS, MyI, MyXML)


                ' pw_min is 1.1 for Ductility 0 or 1 and 1.3 for 2, and it is passed to
                ' Column_Shear_Capacity_Design; any other Ductility leaves it at 0.
                Select Case Ductility
                    Case 0, 1
                        pw_min = 1.1
                    Case 2
                        pw_min = 1.3
                End Select

                Dim Asw As Double = Return_Asw(MyCols(Column_Index).Sections(0), TempS, MyI, MyXML)

                ' fcd comes from Fc of Sections(0) with the code factors gConc, acc and kt; it
                ' feeds vd, the A2 ratio and the capacity design.
                fcd = Return_Fcd(MyCols(Column_Index).Sections(0).Fc, MyCode.gConc, MyCode.acc, MyCode.kt)
                fyd_stirrups = Return_Fyd(MyCode, MyCols(Column_Index).Sections(0).Fy, MyCode.gSteel, MyI)
                Dim fyd_longitud As Double = Return_Fyd(MyCode, MyCols(Column_Index).Sections(0).Fy, MyCode.gSteel, MyI)

                'Return the clear length of the column
                Dim Hclear As Double
                ' Hclear is used both by the critical length below and by the capacity design
                ' call.
                Hclear = Return_Hclear(MyCols(Column_Index), MyBeams, MyGeneralInfo)

                MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='" & lstr(6431) & MyCols(Column_Index).Name_Elem & "'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='-------------------------------'/></c></row>")

                ' The same critical length is used at both ends of the column.
                MyCols(Column_Index).Lcrit_Start = Return_Column_Lctit_EC8(MyCols(Column_Index), Hclear, MyGeneralInfo)
                MyCols(Column_Index).Lcrit_End = (MyCols(Column_Index).Lcrit_Start)


                'find the stirrups diameter and then the sections dimentions and length that stirups are resisting based on mean lines
                'finaly the direction of stirrups dimeter
                Dim l_ As Double

                ' dbl and l_ are the two section sides used from here on. A circular section uses
                ' half of H for both. A rectangular one with Rotation 0 (after rounding to 4
                ' decimals) takes dbl = Tw and l_ = H, so Tw 0.30 and H 0.40 give dbl 0.30 and l_
                ' 0.40; any other rotation swaps them.
                If MyCols(Column_Index).Sections(0).Type = enumSectionTypes.Circular_line Then
                    dbl = MyCols(Column_Index).Sections(0).H / 2
                    l_ = dbl
                Else
                    If Round(MyCols(Column_Index).Rotation, 4) = 0 Then
                        dbl = MyCols(Column_Index).Sections(0).Tw
                        l_ = MyCols(Column_Index).Sections(0).H
                    Else
                        dbl = MyCols(Column_Index).Sections(0).H
                        l_ = MyCols(Column_Index).Sections(0).Tw

                    End If

                End If

                If Version_Show_Equations Then
                    MyXML.MyRow.Add("<row><c><x v='" & lstr(6432) & "'/></c></row>")
                End If

                ' TeskXX and TeskYY come back as the capacity-design shears about each axis.
                Column_Shear_Capacity_Design(MyCols, MyBeams, Column_Index, TeskXX, TeskYY, Hclear, pw_min, MyCode, OptUseFrameRes, MCONC, MREB, MyGeneralInfo)

                If Version_Show_Equations Then
                    MyXML.MyRow.Add("<row><c><x v='" & "V" & "'/><s v='" & "cap,X" & "'/><x v=' =" & Math.Round(TeskXX, 3) & " " & MyGeneralInfo.UnitF & "'/></c></row>")
                    MyXML.MyRow.Add("<row><c><x v='" & "V" & "'/><s v='" & "cap,Y" & "'/><x v=' =" & Math.Round(TeskYY, 3) & " " & MyGeneralInfo.UnitF & "'/></c></row>")
                End If
                'the required shear force for critical areas
                Dim vd_Serkos_x As Double = Math.Max(Math.Abs(TeskXX), Math.Abs(MyCols(Column_Index).Load_Max(0).Vxx)) 'force "Vd" for stirrup calculation,V_D is the max action shear force considering also the column capacity design
                Dim vd_Serkos_y As Double = Math.Max(Math.Abs(TeskYY), Math.Abs(MyCols(Column_Index).Load_Max(0).Vyy)) 'force "Vd" for stirrup calculation,V_D is the max action shear force considering also the column capacity design
                'length and shear force for middle area of the column
                Dim Zero_index As Boolean
                ' Zero_index is only written to the report. For Ductility 0 or 1 it is True only
                ' when Node_index2 is 0 or 1.
                Select Case Ductility
                    Case 0, 1 ' DCM'
                        If MyCols(Column_Index).Node_index2 = 0 Or MyCols(Column_Index).Node_index2 = 1 Then
                            Zero_index = True
                        Else
                            Zero_index = False
                        End If
                    Case 2 'DCH
                        If MyCols(Column_Index).Node_index2 = 0 Or MyCols(Column_Index).Node_index2 = 1 Then
                            Zero_index = True
                        Else
                            Zero_index = True
                        End If
                End Select
                If Version_Show_Equations Then
                    MyXML.MyRow.Add("<row><c><x v='" & lstr(6437) & Zero_index & "'/></c></row>")
                End If

                Dim TB, TC, TD, S As Double
                ' Of the four spectrum values only TC is used, to select the mf branch.
                Calculate_TB_TC_TD_S_Spectrum_parameters(SoilClass, SpectrumType, TB, TC, TD, S)

                Dim mf As Double = Return_mf_EC8(TC)
                '3. Defining the action shear forces along the member length
                Dim vd As Double = Return_vd_col_EC8(MyCols(Column_Index), l_, dbl, fcd, MyGeneralInfo)
                '4. The required ultimate strain of the longitudinal reinforcement
                Dim esyd As Double = Return_esyd_EC8(fyd_stirrups, MyCols(Column_Index).Sections(0).E)
                ' hw_ and Bw_ are core widths: the side minus cover and stirrup diameter on both
                ' faces. For example, l_ 0.40, C 0.03 and Rv.D 0.008 give 0.40 - 0.06 - 0.016 =
                ' 0.324.
                Dim hw_ As Double = Return_Section_Length_in_stirrups(MyCols(Column_Index), l_, MyCols(Column_Index).Sections(0).RSbot(0).C, MyCols(Column_Index).Sections(0).Rv.D, MyCols(Column_Index).Sections(0).N_stirrup_legs)
                Dim Bw_ As Double = Return_Section_Length_in_stirrups(MyCols(Column_Index), dbl, MyCols(Column_Index).Sections(0).RSleft(0).C, MyCols(Column_Index).Sections(0).Rv.D, MyCols(Column_Index).Sections(0).N_stirrup_legs)
                '5. The required volumetric ratio of stirrups in the critical regions
                Dim a_w_req As Double = Return_a_w_required_EC8(mf, vd, esyd, dbl, Bw_)
                'Return the critical length
                Dim Ltotal As Double = Return_L_wd(MyCols(Column_Index).Sections(0).N_stirrup_legs, MyCols(Column_Index).Sections(0).N_stirrup_legs, Bw_, hw_)
                ' Ltotal is the total stirrup leg length from Return_L_wd, and A2 turns it into a
                ' mechanical ratio of the stirrups against the core.
                Dim AreaShear_2 As Double = Return_temp_A2_parameter_Shear_EC8(MyCols(Column_Index), Ltotal, Asw, fyd_stirrups, Bw_, hw_, fcd)

                Dim AreaShear_1 As Double = Return_Temp_A1_parameter_shear_EC8(Bw_, hw_, MyCols(Column_Index).Sections(0).N_stirrup_legs, MyCols(Column_Index).Sections(0).N_stirrup_legs)

                ' p_tempw_Col is the required ratio divided by both factors; it becomes the
                ' coefficient of the linear term in the quadratic below.
                Dim p_tempw_Col As Double = a_w_req / (AreaShear_1 * AreaShear_2)

                Dim test_a As Double = 1.0
                ' With a = 1 the equation s² - (4·h·b·p + 2b + 2h)·s + 4·h·b = 0 is the same as (1
                ' - s/(2·Bw_))·(1 - s/(2·hw_)) = p_tempw_Col·s. Its roots are the spacings at
                ' which the confinement requirement is met exactly.
                Dim test_b As Double = -(4 * hw_ * Bw_ * p_tempw_Col + 2 * Bw_ + 2 * hw_)
                Dim test_c As Double = 4 * hw_ * Bw_
                Dim root1, root2 As Double


                ' When no roots are found confinement does not limit the spacing, so the load
                ' based spacing and the caps govern.
                If Not Solve_Quadratic(root1, root2, test_a, test_b, test_c) Then
                    Ls = Double.MaxValue
                Else
                    ' The smallest positive root is kept. For example, roots 12.4 and 85 give
                    ' 12.4, which Int turns into 12; a single positive root is used as it stands.
                    If root1 > 0 And root2 > 0 Then
                        Ls = Math.Min(root1, root2)    'Take the smallest of 2 roots
                    ElseIf root1 > 0 And root2 <= 0 Then
                        Ls = root1
                    ElseIf root1 <= 0 And root2 > 0 Then
                        Ls = root2
                    Else 'both roots zero so no more control of shear requeirements
                        ' Confinement does not limit the spacing, so the load based spacing and
                        ' the caps govern.
                        Ls = Double.MaxValue
                    End If
                End If
                    ' Ls is truncated to whole units, like the load based spacing and the caps it is
                    ' compared with.
                    Ls = Int(Ls)

                    ' Smin is the confinement limit on spacing and acts as an upper cap below,
                    ' despite its name.
                    Dim Smin As Double = Ls

                    '='7. The maximum spacing of the stirrups
                    Dim Smax, Smax_crit As Double
                    ' Both caps are worked out on the core widths Bw_ and hw_, not on the full
                    ' section.
                    Calc_Smax_Column_EC8(MyCols(Column_Index), Smax, Smax_crit, Bw_, hw_, MyGeneralInfo)
                    ' Spacings are printed multiplied by 10 after the bar name Rv.Name.
                    TempRow = "<row><c><x v='" & lstr(6433) & MyCols(Column_Index).Sections(0).Rv.Name & "/" & Smax_crit * 10 & " '/></c></row>"
                    MyXML.MyRow.Add(TempRow)
                    TempRow = "<row><c><x v='" & lstr(6434) & MyCols(Column_Index).Sections(0).Rv.Name & "/" & Smax * 10 & " '/></c></row>"
                    MyXML.MyRow.Add(TempRow)

                    ' One shear, the larger of the two axes, sizes the stirrups in both
                    ' directions.
                    Dim Shear_smax As Double = Math.Max(Math.Abs(vd_Serkos_x), Math.Abs(vd_Serkos_y))
                    Dim pw_req As Double


                    Dim S_req_shear_max, S_req_shear_max_crit As Double
                    ' Section index 0 is used, with l_ as the height and dbl as the width, so the
                    ' load-based spacing follows the same side assignment as the confinement.
                    Calc_Req_shear_reinf_col_from_loads_EC8(MyCols(Column_Index), 0, pw_req, Shear_smax, S_req_shear_max, l_, dbl, MyCode, Asw, MyI, fyd_longitud, TempS, MyXML)

                    S_req_shear_max = Int(S_req_shear_max)

                    ' The critical spacing is the minimum of the confinement, load and critical
                    ' caps, and the non-critical spacing uses Smax instead. For example, Smin 12,
                    ' load 18, Smax_crit 10 and Smax 24 give a critical spacing of 10 and a
                    ' non-critical spacing of 12.
                    S_req_shear_max_crit = Math.Min(Smin, S_req_shear_max)
                    S_req_shear_max_crit = Math.Min(S_req_shear_max_crit, Smax_crit)

                    S_req_shear_max = Math.Min(Smin, S_req_shear_max)
                    S_req_shear_max = Math.Min(S_req_shear_max, Smax)

                    ' Both end sections receive the same pair of spacings.
                    MyCols(Column_Index).Sections(1).Sh = S_req_shear_max
                    MyCols(Column_Index).Sections(1).Sh_crit = S_req_shear_max_crit
                    MyCols(Column_Index).Sections(0).Sh = S_req_shear_max
                    MyCols(Column_Index).Sections(0).Sh_crit = S_req_shear_max_crit

                    If Version_Show_Equations Then
                        TempRow = "<row><c><x v='" & lstr(6141) & MyCols(Column_Index).Sections(0).Rv.Name & "/" & MyCols(Column_Index).Sections(0).Sh_crit * 10 & " '/></c></row>"
                        MyXML.MyRow.Add(TempRow)
                    End If

                    ' vv is the stirrup ratio at the critical spacing and is printed as a
                    ' percentage, times 100 with 2 decimals.
                    Dim vv As Double = Return_pw(MyCols(Column_Index).Sections(0), Asw, MyCols(Column_Index).Sections(0).Sh_crit, dbl, Column_Length, TempS, MyI, MyXML)


                    If Version_Show_Equations Then
                        MyXML.MyRow.Add("<row><c><x v='" & lstr(6439) & Math.Round(vv * 100, 2) & " %'/></c></row>")
                    End If


                    If Version_Show_Equations Then
                        TempRow = "<row><c><x v='" & lstr(6142) & MyCols(Column_Index).Sections(0).Rv.Name & "/" & MyCols(Column_Index).Sections(0).Sh * 10 & " '/></c></row>"
                        MyXML.MyRow.Add(TempRow)
                    End If

                    vv = Return_pw(MyCols(Column_Index).Sections(0), Asw, MyCols(Column_Index).Sections(0).Sh, dbl, Column_Length, TempS, MyI, MyXML)


                    If Version_Show_Equations Then
                        MyXML.MyRow.Add("<row><c><x v='" & lstr(6439) & Math.Round(vv * 100, 2) & " %'/></c></row>")
                    End If

                    ' The spacings are already whole numbers after the Int and Min steps above, so
                    ' these copies keep the same values.
                    MyCols(Column_Index).Sections(1).Shear_Spacing = Int(MyCols(Column_Index).Sections(1).Sh)
                    MyCols(Column_Index).Sections(1).Shear_Spacing_Critical = Int(MyCols(Column_Index).Sections(1).Sh_crit)
                    MyCols(Column_Index).Sections(0).Shear_Spacing = Int(MyCols(Column_Index).Sections(0).Sh)
                    MyCols(Column_Index).Sections(0).Shear_Spacing_Critical = Int(MyCols(Column_Index).Sections(0).Sh_crit)


                    ' The position table reads the non-critical spacing from this field, not from
                    ' the sections.
                    MyCols(Column_Index).ShearReinfSpacing_NotCritical = MyCols(Column_Index).Sections(1).Sh

                    'Return Lwd and the life length of drawing to use for TB and RZ

                    Define_Reinf_Drawing_Lengths_for_Column(MyCols(Column_Index), MyBeams, MyGeneralInfo)

                    ' The offsets read on the next line are the ones just set by
                    ' Define_Reinf_Drawing_Lengths_for_Column, so that call has to come first. For
                    ' example, L 3.0, Lcrit 0.5, offsets 0 and 0.4 and first-bar distances of 0.05
                    ' each give a middle length of 3.0 - 1.0 - 0.4 - 0.1 = 1.5.
                    Dim Ltot As Double = MyCols(Column_Index).L
                    Dim Ltemp_crit As Double = MyCols(Column_Index).Lcrit_Start
                    Dim Ltemp_rest As Double = Ltot - 2 * Ltemp_crit - MyCols(Column_Index).L_offser_Start - MyCols(Column_Index).L_offset_End - MyCols(Column_Index).L_first_bar_End - MyCols(Column_Index).L_first_bar_Start

                    Calculate_shear_reinf_possition_table_columns(MyCols(Column_Index), Ltot, Ltemp_crit, Ltemp_rest, MyGeneralInfo)
            End With

        End Sub

        ''' <summary>
        ''' Finds every beam with either node equal to the column's Node_index2 and takes the
        ''' deepest Sections(0).H. The end offset is that depth converted by ConvDX, less
        ''' L_first_bar_End; the start offset is always 0. For example, a 0.50 deep beam with ConvDX
        ''' 1 and L_first_bar_End 0.05 gives 0.45.
        ''' </summary>
        Public Sub Define_Reinf_Drawing_Lengths_for_Column(ByRef MyCol As ConcreteElement, ByRef MyBeams() As ConcreteElement, ByRef MyGeneralInfo As ProjectInformation)

            Dim nodeselection_index, temp_iterate As Integer
            Dim Beams_Hclear() As Double
            Dim Max_Hclear As Double
            Dim Beam_counter As Integer


            ' -1 means that no framing beam has been found; each match grows Beams_Hclear by one
            ' slot through ReDim Preserve.
            Beam_counter = -1

            nodeselection_index = MyBeams.GetUpperBound(0)

            'iterate beams framing to this column
            For temp_iterate = 0 To nodeselection_index
                If MyCol.Node_index2 = MyBeams(temp_iterate).Node_index1 Or MyCol.Node_index2 = MyBeams(temp_iterate).Node_index2 Then
                    Beam_counter = Beam_counter + 1
                    ReDim Preserve Beams_Hclear(Beam_counter)
                    Beams_Hclear(Beam_counter) = MyBeams(temp_iterate).Sections(0).H
                End If
            Next temp_iterate
            If Beam_counter >= 0 Then
                Max_Hclear = Beams_Hclear(0)
                For temp_iterate = 0 To Beam_counter
                    If Beams_Hclear(temp_iterate) > Max_Hclear Then
                        Max_Hclear = Beams_Hclear(temp_iterate)
                    End If
                Next temp_iterate
            End If

            MyCol.L_offser_Start = 0
            MyCol.L_offset_End = Max_Hclear * MyGeneralInfo.ConvDX - MyCol.L_first_bar_End

        End Sub

        ''' <summary>
        ''' Fills ShearReinfPosition in three runs: the start critical zone, the middle and the end
        ''' critical zone. Each run divides its length evenly, so the last position equals
        ''' L_first_bar_Start plus the start zone, the middle length and the end zone.
        ''' </summary>
        Public Sub Calculate_shear_reinf_possition_table_columns(ByRef MyCol As ConcreteElement,
                                                                 ByRef Ltot As Double, ByRef Ltemp_crit As Double, ByRef Ltemp_rest As Double, ByRef MyGeneralInfo As ProjectInformation)

            ' Ltemp1 is the critical spacing of Sections(0) converted by ConvDX into the units of
            ' the lengths.
            Dim Ltemp1 As Double = MyCol.Sections(0).Sh_crit * MyGeneralInfo.ConvDX
            Dim temp3 As Integer
            Dim temp3_length As Double
            ' For example, with a zone of 0.5 + 0 and a spacing of 0.1, the count is Int(5) + 2 =
            ' 7 points, and the step is 0.5 / 6 = 0.0833, since 7 points span 6 gaps.
            temp3 = CType(Int(((Ltemp_crit + MyCol.L_offser_Start) / Ltemp1) + 2), Integer) 'Add two for the extra reinforcements from second layer
            If temp3 > 0 Then
                temp3_length = (Ltemp_crit + MyCol.L_offser_Start) / (temp3 - 1)
            Else
                temp3_length = 0
            End If

            Dim Ltemp1_end As Double = MyCol.Sections(1).Sh_crit * MyGeneralInfo.ConvDX
            Dim temp3_end As Integer
            Dim temp3_length_end As Double
            ' The end zone uses temp3_end steps of equal length; with 0.5 + 0.45 and a spacing of
            ' 0.1 this gives Int(9.5) + 1 = 10 steps of 0.095.
            temp3_end = CType(Int(((Ltemp_crit + MyCol.L_offset_End) / Ltemp1_end) + 1), Integer) 'Add one for the extra reinforcements from second layer
            temp3_length_end = (Ltemp_crit + MyCol.L_offset_End) / temp3_end

            Dim Limit_Ltemp2 As Double = MyCol.ShearReinfSpacing_NotCritical * MyGeneralInfo.ConvDX
            ' For example, a middle length of 1.5 with a spacing of 0.12 gives Int(12.5) + 1 = 13
            ' steps of 0.1154, which is never wider than the spacing.
            Dim temp4 As Integer = Int(Ltemp_rest / Limit_Ltemp2) + 1
            Dim temp4_length As Double = Ltemp_rest / temp4


            ' The run above gives 7 + 13 + 10 - 1 = 29, so the array holds indices 0 to 29. Index
            ' 0 is shared as the start point, and each later index adds one step of its zone.
            Dim temp5 As Integer = temp3 + temp4 + temp3_end - 1
            ReDim MyCol.ShearReinfPosition(temp5)
            'Find the column stirrups' horizontal offset from the center of axes and asign it to the "MyCol.ShearReinfPosition"
            MyCol.ShearReinfPosition(0) = MyCol.L_first_bar_Start
            Dim iteratetemp As Integer
            For iteratetemp = 1 To temp3 - 1
                MyCol.ShearReinfPosition(iteratetemp) = MyCol.ShearReinfPosition(iteratetemp - 1) + temp3_length
            Next iteratetemp
            For iteratetemp = temp3 To temp3 + temp4 - 1
                MyCol.ShearReinfPosition(iteratetemp) = MyCol.ShearReinfPosition(iteratetemp - 1) + temp4_length
            Next iteratetemp
            For iteratetemp = temp3 + temp4 To temp5
                MyCol.ShearReinfPosition(iteratetemp) = MyCol.ShearReinfPosition(iteratetemp - 1) + temp3_length_end
            Next iteratetemp

        End Sub

        ''' <summary>
        ''' Works out the required stirrup ratio from the shear V over width bc and height Hc, then
        ''' the spacing that Asw gives at that ratio, using Alpha of the section at SectionIndex
        ''' after CInt. z is only the truncated value for the report.
        ''' </summary>
        Public Sub Calc_Req_shear_reinf_col_from_loads_EC8(ByRef MyCol As ConcreteElement, ByRef SectionIndex As Double, ByRef pw_req As Double,
                                            ByRef V As Double,
                                            ByRef S_calc As Double,
                                            ByRef Hc As Double, ByRef bc As Double, ByRef MyCode As ConcreteCode,
                                            ByRef Asw As Double, ByRef MyI As ProjectInformation, ByRef fywd As Double, ByRef TempS As String, ByRef MyXML As MyXML_Result)

            Dim z As Double

            Dim hw As Double = Hc

            pw_req = Return_pw_req_beam_EC8(V, MyCol, bc, hw, fywd, MyCode, MyXML, MyI)

            S_calc = Return_sw_calc_EC8(Asw, pw_req, bc, MyCol.Sections(CInt(SectionIndex)).Alpha)

            If Version_Show_Equations Then
                z = Int(S_calc)
                MyXML.MyRow.Add("<row><c><x v='" & lstr(6135) & "S = " & Math.Round(S_calc, 3) & " cm'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='" & lstr(6136) & MyCol.Sections(CInt(SectionIndex)).Rv.Name & "/" & z & "'/></c></row>")
            End If

        End Sub
        ''' <summary>
        ''' Sets the ductility-dependent spacing caps and truncates both to whole units. For
        ''' Ductility 0 or 1, Smax_crit is min(8·Db1, min_bh/2, 17.5·SysTemp5); for 2 it is
        ''' min(6·Db1, min_bh/3, 12.5·SysTemp5); Smax is min(20·Db1, min_bh, 40·SysTemp5). For
        ''' example, Db1 1.6, b0 24, h0 30 and SysTemp5 1 give 12 and 24 under Ductility 0 or 1.
        ''' </summary>
        Public Sub Calc_Smax_Column_EC8(ByRef MyCol As ConcreteElement,
                                        ByRef Smax As Double, ByRef Smax_crit As Double,
                                        ByRef b0 As Double, ByRef h0 As Double,
                                        ByRef MyGeneralInfo As ProjectInformation)

            Dim Db1 As Double 'diamter of longitudinal bar
            Dim Dbw As Double ' stirrups diameter in m for shear calculation
            Dim min_bh As Double


            min_bh = Math.Min(b0, h0)

            Db1 = MyCol.Sections(0).RSbot(0).R.D
            Dbw = MyCol.Sections(0).Rv.D

            ' SysTemp5 scales the fixed caps by the ratio of two UnitConvert entries; it is 1 when
            ' UnitSystem is 2.
            Dim SysTemp5 As Double = UnitConvert(1).D / UnitConvert(MyGeneralInfo.UnitSystem - 1).D

            Select Case Ductility

                Case 0, 1 ' DCM
                    Smax_crit = Math.Min(8 * Db1, min_bh / 2)

                    Smax_crit = Math.Min(Smax_crit, 17.5 * SysTemp5)

                Case 2 'DCH

                    Smax_crit = Math.Min(6 * Db1, min_bh / 3)

                    Smax_crit = Math.Min(Smax_crit, 12.5 * SysTemp5)


            End Select


            Smax = Math.Min(20 * Db1, min_bh)

            Smax = Math.Min(Smax, 40 * SysTemp5)

            Smax = Int(Smax)

            Smax_crit = Int(Smax_crit)

        End Sub

        ''' <summary>
        ''' Both leg counts must exceed 1, or a division by zero follows. For example, b0 0.24, h0
        ''' 0.30 and 2 legs each way give 1 - (0.8 + 1.25) / 3 = 0.3167.
        ''' </summary>
        Public Function Return_Temp_A1_parameter_shear_EC8(ByRef b0 As Double, ByRef h0 As Double, ByRef nn As Double, ByRef nb As Double) As Double

            Return 1 - ((((b0) / (nn - 1) / h0) + ((h0) / (nb - 1) / b0)) / 3)
        End Function

        ''' <summary>
        ''' The result is Lwd·Aswd·fyd / (b0·h0·fcd); a circular section also divides by PI.
        ''' </summary>
        Public Function Return_temp_A2_parameter_Shear_EC8(ByRef MyCol As ConcreteElement, ByRef Lwd As Double, ByRef Aswd As Double, ByRef fyd As Double,
                                                           ByRef b0 As Double, ByRef h0 As Double, ByRef fcd As Double) As Double

            If MyCol.Sections(0).Type = enumSectionTypes.Circular_line Then
                Return (Lwd * Aswd * fyd) / (b0 * h0 * PI * fcd)
            Else
                Return (Lwd * Aswd * fyd) / (b0 * h0 * fcd)
            End If

        End Function
        ''' <summary>
        ''' For example, two legs of 0.24 and two of 0.30 give 0.48 + 0.60 = 1.08.
        ''' </summary>
        Public Function Return_L_wd(ByRef nb As Double, ByRef nn As Double, ByRef b0 As Double, ByRef h0 As Double) As Double

            Return (nb * b0 + nn * h0)
        End Function

        ''' <summary>
        ''' For example, mf 5.8, vd 0.2, esyd 0.00189, bc 0.30 and b0 0.24 give 0.0822 - 0.035 =
        ''' 0.0472. A small product can give a negative result.
        ''' </summary>
        Public Function Return_a_w_required_EC8(ByRef mf As Double, ByRef vd As Double, ByRef esyd As Double, ByRef bc As Double, ByRef b0 As Double) As Double

            Return 30 * mf * vd * esyd * bc / b0 - 0.035

        End Function

        ''' <summary>
        ''' A circular section subtracts one cover and one stirrup diameter, and a rectangular one
        ''' subtracts both faces.
        ''' </summary>
        Public Function Return_Section_Length_in_stirrups(ByRef MyCol As ConcreteElement, ByRef hc As Double, ByRef C As Double, ByRef Dw As Double, ByRef N_stirrups As Integer) As Double

            If MyCol.Sections(0).Type = enumSectionTypes.Circular_line Then
                Return hc - C - Dw
            Else
                Return hc - 2 * C - 2 * Dw
            End If

        End Function
        ''' <summary>
        ''' This is the normalised axial load |N| / (hc·bc·fcd·ConvFY), with an extra PI for
        ''' circular sections. For example, N -1200, hc 0.40, bc 0.30, fcd 20000 and ConvFY 1 give
        ''' 0.5.
        ''' </summary>
        Public Function Return_vd_col_EC8(ByRef MyCol As ConcreteElement, ByRef hc As Double, ByRef bc As Double, ByRef fcd As Double, ByRef MyGeneralInfo As ProjectInformation) As Double

            If MyCol.Sections(0).Type = enumSectionTypes.Circular_line Then
                Return Abs((MyCol.Load_Max(0).N) / (hc * bc * Math.PI * fcd * MyGeneralInfo.ConvFY))
            Else
                Return Abs((MyCol.Load_Max(0).N) / (hc * bc * fcd * MyGeneralInfo.ConvFY))
            End If

        End Function
        ''' <summary>
        ''' Both branches read the class fields q_behavior and T_in_Frame_plane; T_in_Frame_plane
        ''' must be nonzero for the first branch.
        ''' </summary>
        Public Function Return_mf_EC8(ByRef TC As Double) As Double

            ' Example: q_behavior 3, T_in_Frame_plane 0.5 and TC 0.6 give 1 + 4·1.2 = 5.8. With TC ≤
            ' 0.5 the result is 5.
            If TC > T_in_Frame_plane Then
                Return (1 + 2 * (q_behavior - 1) * TC / T_in_Frame_plane)
            Else

                Return (2 * q_behavior - 1)
            End If

        End Function

        ''' <summary>
        ''' For example, a Fyd of 400 and an Es of 200000 give 0.002.
        ''' </summary>
        Public Function Return_esyd_EC8(ByRef Fyd As Double, ByRef Es As Double) As Double

            Return (Fyd / Es)

        End Function

        Public Function Return_Column_Lctit_EC8(ByRef MyCol As ConcreteElement, ByRef Hclear As Double, ByRef MyGeneralInfo As ProjectInformation) As Double

            Dim Lcrit As Double
            Dim lMin As Double
            Dim lDCH As Double

            ' For UnitSystem 1 the fixed limits of 0.45 and 0.6 are divided by 0.0254 and then by
            ' 12, which gives 1.476 and 1.969.
            If MyGeneralInfo.UnitSystem = 1 Then
                lMin = Math.Round(0.45 / 0.0254 / 12, 3)
                lDCH = Math.Round(0.6 / 0.0254 / 12, 3)
            Else
                lMin = CDbl(0.45)
                lDCH = CDbl(0.6)
            End If

            Select Case Ductility

                Case 0, 1 ' DCM

                    ' Example with ConvDX 1: H 0.40, Tw 0.30 and Hclear 3.0 give max(0.40, 0.45,
                    ' 0.50) = 0.50. DCH gives max(0.60, 0.6, 0.50) = 0.60.
                    Lcrit = Math.Max(MyCol.Sections(0).H * MyGeneralInfo.ConvDX, MyCol.Sections(0).Tw * MyGeneralInfo.ConvDX)
                    Lcrit = Math.Max(Lcrit, lMin) 'Lcrit = Max(h,Lcrit,0.45)
                    Lcrit = Math.Max(Lcrit, Hclear / 6)

                Case 2 'DCH

                    Lcrit = Math.Max(1.5 * MyCol.Sections(0).H * MyGeneralInfo.ConvDX, 1.5 * MyCol.Sections(0).Tw * MyGeneralInfo.ConvDX)
                    Lcrit = Math.Max(Lcrit, lDCH) 'Lcrit= Max(1.5h,0.6,Lcrit)
                    Lcrit = Math.Max(Lcrit, Hclear / 6)

            End Select

            ' The critical length is rounded to 3 decimals before it is stored on the element.
            Return Math.Round(Lcrit, 3)

        End Function
    End Class

End Module
End Namespace
