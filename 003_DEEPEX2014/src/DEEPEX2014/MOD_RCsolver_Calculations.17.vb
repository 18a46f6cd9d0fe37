' Designs an EC8 frame's reinforcement in a fixed order: beam longitudinal steel first, then
' column longitudinal steel driven by joint capacity design, then shear steel for beams and then
' columns. Calculate_Frame_EC8 runs this sequence and calls Capacity_design_EC8_for_each_joint for
' joint 0 and then joint 1. That routine reads the resisting moments of the beams framing into the
' joint and the governing loads of the columns above and below it. From five load combinations it
' derives the largest reinforcement ratio omega for each column end. These omegas go back to the
' caller, which passes them to the column design; -1 is kept as the value that means none was
' found.
Option Strict Off
Imports System.Math

Namespace DEEPEX2014
Partial Module MOD_RCsolver_Calculations
    Partial Public Class RCsolver

        'generate capacity design data for adjacent beams in order to
        'be used in the calculation of shear reinforcement for each column
        Sub Capacity_design_EC8_for_each_joint(ByRef NodeIndex As Integer, ByRef omega_up As Double, _
                                        ByRef omega_down As Double, ByRef MyI As MODprojectInfo.ProjectInformation, _
                                        ByRef No_Columns As Boolean, ByRef No_beams As Boolean, ByRef MyCode As ConcreteCode, _
                                        ByRef Resulted As Boolean, ByRef OptUseFrameRes As Boolean, ByRef MyXML As MyXML_Result)
            ' Works out the largest omega for the column that starts at NodeIndex (omega_up) and
            ' for the column that ends there (omega_down). Beam resisting moments and their
            ' directions (alpha) are gathered first, then the column loads. Eight
            ' Calc_MSDy_for_each_column calls fill the capacity-design moment slots 1 to 4. Each
            ' combination's omega is then computed and the maximum per column end is kept.
            Dim i, ii, j, k, u, v As Integer
            Dim Mxx_max As Double
            Dim As1_top(), As2_top() As Double
            Dim As1_bot(), As2_bot() As Double
            Dim Myy_max As Double
            Dim Fyd_col As Double
            Dim Fc_col As Double
            Dim Fy_col As Double
            Dim Fcd_col As Double
            Dim Fyd_beam As Double
            Dim Fc_beam As Double
            Dim Fy_beam As Double
            Dim Fcd_beam As Double
            Dim N_cf As Double
            Dim N_cd As Double
            Dim MRDxx_top(), MRDxx_bot() As Double
            Dim alpha() As Double
            Dim MRDmin_top, MRDmin_bot As Double
            Dim beta As Double
            ' Starts at -1 so the first matching beam is stored at index 0; for a joint with two
            ' beams it ends at 1 and the arrays hold two entries.
            Dim n_ctr As Integer = -1
            Dim length_beam As Double

            ' The flags are cleared on entry, so after the call they describe only this joint.
            MRDmin_top = 0
            MRDmin_bot = 0
            No_Columns = False
            No_beams = False

            ' Equation rows are written to the XML report only when equation display is switched
            ' on.
            If MOD_RCsolver_Calculations.Version_Show_Equations = True Then
                MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='" & lstr(6418) & NodeIndex & "'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")
            End If

            'first calculate all MRDtop and MRDbot of all beams of node NodeIndex
            v = UBound(Elements_Beams)
            ' With no beams at the joint, everything below is skipped and omega_up/omega_down keep
            ' the values the caller passed in, which Calculate_Frame_EC8 sets to -1 beforehand.
            If (Joints(NodeIndex).Beam_indexes Is Nothing) Then
                If (MOD_RCsolver_Calculations.Version_Show_Equations = True) Then MyXML.MyRow.Add("<row><c><x v='" & lstr(6421) & "'/></c></row>")
                No_beams = True
            Else
                k = UBound(Joints(NodeIndex).Beam_indexes) 'number of beams connected with node NodeIndex
                j = UBound(Elements_Columns)
                ' A joint without columns has nothing to design, so the routine leaves at once and
                ' the omegas again keep the caller's values.
                If (Joints(NodeIndex).Column_indexes Is Nothing) Then
                    If (MOD_RCsolver_Calculations.Version_Show_Equations = True) Then MyXML.MyRow.Add("<row><c><x v='" & lstr(6422) & "'/></c></row>")
                    No_Columns = True
                    Exit Sub
                Else

                    u = UBound(Joints(NodeIndex).Column_indexes) 'number of columns connected with node NodeIndex

                    ' Every beam in the model is checked against every beam index of the joint, so
                    ' the arrays are filled in Elements_Beams order rather than in the joint's own
                    ' order.
                    For i = 0 To v
                        For ii = 0 To k
                            If (Joints(NodeIndex).Beam_indexes(ii).index = Elements_Beams(i).Member_Index) Then
                                n_ctr = n_ctr + 1
                                ' Each match grows the three parallel arrays by one, keeping the
                                ' earlier entries, so MRDxx_top, MRDxx_bot and alpha stay aligned
                                ' index by index.
                                ReDim Preserve MRDxx_bot(n_ctr), MRDxx_top(n_ctr), alpha(n_ctr)

                                Calc_MRDtop_MRDbot_for_each_beam(Elements_Beams(i), NodeIndex, MRDxx_top(n_ctr), MRDxx_bot(n_ctr), OptUseFrameRes)
                                ' Rounded to three decimals before use and display, e.g. 123.45678
                                ' becomes 123.457.
                                MRDxx_top(n_ctr) = Math.Round(MRDxx_top(n_ctr), 3)
                                MRDxx_bot(n_ctr) = Math.Round(MRDxx_bot(n_ctr), 3)
                                'antistixise th zwnh alpha gia kathe beam
                                alpha(n_ctr) = FindAnglefromX(Elements_Beams(i).P1.X, Elements_Beams(i).P1.Y, Elements_Beams(i).P0.X, Elements_Beams(i).P0.Y)
                                If (MOD_RCsolver_Calculations.Version_Show_Equations = True) Then
                                    MyXML.MyRow.Add("<row><c><x v='" & Elements_Beams(i).Name_Elem & " :'/></c></row>")
                                    MyXML.MyRow.Add("<row><c><x v='M'/><s v='RD,top'/><x v=' = " & MRDxx_top(n_ctr) & " " & MyI.UnitM & "'/></c></row>")
                                    MyXML.MyRow.Add("<row><c><x v='M'/><s v='RD,bot'/><x v=' = " & MRDxx_bot(n_ctr) & " " & MyI.UnitM & "'/></c></row>")
                                End If
                            End If
                        Next ii

                    Next i
                    ' Slot 0 of each array holds the governing analysis values; slots 1 to 4 are
                    ' filled by the capacity-design calls further down.
                    Dim Mxx_max_c(4), Mxx_max_d(4), Myy_max_c(4), Myy_max_d(4) As Double

                    For i = 0 To j
                        For ii = 0 To u
                            ' If more than one column of the joint plays the same role, the values
                            ' of the last match overwrite the earlier ones.
                            If (Joints(NodeIndex).Column_indexes(ii).index = Elements_Columns(i).Member_Index) Then
                                '1) EINAI I STILI POU ERXETE SE EMAS
                                If (Elements_Columns(i).Node_index1 = NodeIndex) Then

                                    'prosdiorismos  N,Msd,x kai Msd,y apo stili i
                                    N_cf = Elements_Columns(i).Load_Max(0).N
                                    Mxx_max_c(0) = Elements_Columns(i).Load_Max(0).Mxx
                                    Myy_max_c(0) = Elements_Columns(i).Load_Max(0).Myy
                                    Fyd_col = Return_Fyd(MyCode, Elements_Columns(i).Sections(0), MyCode.gSteel, MyI)
                                    Fc_col = Elements_Columns(i).Sections(0).Fc
                                    Fy_col = Elements_Columns(i).Sections(0).Fy
                                    Fcd_col = Return_Fcd(Elements_Columns(i).Sections(0), MyCode.gConc, MyCode.acc, MyCode.kt)

                                Else
                                    ' A column whose second node is this joint takes its loads
                                    ' from Load_Max(1); the _beam variables then hold this
                                    ' column's material values, read from its Sections(0).
                                    If (Elements_Columns(i).Node_index2 = NodeIndex) Then
                                        N_cd = Elements_Columns(i).Load_Max(1).N
                                        Mxx_max_d(0) = Elements_Columns(i).Load_Max(1).Mxx
                                        Myy_max_d(0) = Elements_Columns(i).Load_Max(1).Myy
                                        Fyd_beam = Return_Fyd(MyCode, Elements_Columns(i).Sections(0), MyCode.gSteel, MyI)
                                        Fc_beam = Elements_Columns(i).Sections(0).Fc
                                        Fy_beam = Elements_Columns(i).Sections(0).Fy
                                        Fcd_beam = Return_Fcd(Elements_Columns(i).Sections(0), MyCode.gConc, MyCode.acc, MyCode.kt)
                                    End If
                                End If
                            End If
                        Next ii
                    Next i

                    ' Slots 1 and 2 use the top and then the bottom beam moments, passing the Mxx
                    ' slot with True and the Myy slot with False.
                    Calc_MSDy_for_each_column(N_cd, N_cf, Mxx_max_c(1), Mxx_max_d(1), _
                                         MRDxx_top, alpha, True)

                    Call Calc_MSDy_for_each_column(N_cd, N_cf, Myy_max_c(1), Myy_max_d(1), _
                                         MRDxx_top, alpha, False)

                    Call Calc_MSDy_for_each_column(N_cd, N_cf, Mxx_max_c(2), Mxx_max_d(2), _
                                         MRDxx_bot, alpha, True)

                    Call Calc_MSDy_for_each_column(N_cd, N_cf, Myy_max_c(2), Myy_max_d(2), _
                                         MRDxx_bot, alpha, False)

                    ' Slots 3 and 4 swap the pairing, passing the Myy slot with True and the Mxx
                    ' slot with False, again first with the top and then with the bottom moments.
                    Call Calc_MSDy_for_each_column(N_cd, N_cf, Myy_max_c(3), Myy_max_d(3), _
                                         MRDxx_top, alpha, True)

                    Call Calc_MSDy_for_each_column(N_cd, N_cf, Mxx_max_c(3), Mxx_max_d(3), _
                                         MRDxx_top, alpha, False)

                    Call Calc_MSDy_for_each_column(N_cd, N_cf, Myy_max_c(4), Myy_max_d(4), _
                                         MRDxx_bot, alpha, True)
                    Call Calc_MSDy_for_each_column(N_cd, N_cf, Mxx_max_c(4), Mxx_max_d(4), _
                                         MRDxx_bot, alpha, False)

                    Dim omega_bot(4), omega_top(4) As Double

                    ' -1 means no omega computed yet; any real omega from the Math.Max below
                    ' replaces it, and the caller tests > -1 to see whether one was found.
                    omega_up = -1
                    omega_down = -1

                    For i = 0 To j
                        For ii = 0 To u
                            If (Joints(NodeIndex).Column_indexes(ii).index = Elements_Columns(i).Member_Index) Then

                                'If the column is the first column
                                If (Elements_Columns(i).Node_index1 = NodeIndex) Then
                                    ' k is reused here as the last index of the five combination
                                    ' slots (4).
                                    k = UBound(omega_top)
                                    If MOD_RCsolver_Calculations.Version_Show_Equations = True Then
                                        MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")
                                        MyXML.MyRow.Add("<row><c><x v='" & lstr(6423) & Elements_Columns(i).Name_Elem & "'/></c></row>")
                                        MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")
                                    End If
                                    ' The starting column's omega is computed from its first
                                    ' section for all five combinations, using the moments in the
                                    ' _c arrays.
                                    Call Calculate_omega_for_top_and_bot_all_combinations(Elements_Columns(i).Sections(0), omega_top, Mxx_max_c, Myy_max_c, N_cd, Resulted, Fyd_col, Fc_col, Fy_col, Fcd_col, MyXML, Elements_Columns(i).Column_Reinf_Type, MyI)

                                    ' j is reused as the combination counter; the outer For limit
                                    ' was evaluated on entry to that loop, so this does not change
                                    ' how many columns it visits.
                                    For j = 0 To k
                                        If MOD_RCsolver_Calculations.Version_Show_Equations = True Then
                                            Select Case j
                                                Case 0
                                                    MyXML.MyRow.Add("<row><c><x v='" & lstr(6425) & "'/></c></row>")
                                                Case 1
                                                    MyXML.MyRow.Add("<row><c><x v='" & lstr(6419) & " (+)'/></c></row>")
                                                Case 2
                                                    MyXML.MyRow.Add("<row><c><x v='" & lstr(6419) & " (-)'/></c></row>")
                                                Case 3
                                                    MyXML.MyRow.Add("<row><c><x v='" & lstr(6420) & " (+)'/></c></row>")
                                                Case 4
                                                    MyXML.MyRow.Add("<row><c><x v='" & lstr(6420) & " (-)'/></c></row>")
                                            End Select
                                            MyXML.MyRow.Add("<row><c><x v='M'/><s v='sd,y'/><x v=' = " & Myy_max_c(j) & " ,M'/><s v='sd,x'/><x v=' = " & Mxx_max_c(j) & " ,N =" & N_cd & " ,omega =" & Math.Round(omega_top(j), 4) & "'/></c></row>")
                                        End If
                                        ' Keeps the governing value, e.g. omegas 0.12, 0.30, 0.25,
                                        ' 0.18, 0.22 leave omega_up = 0.30.
                                        omega_up = Math.Max(omega_up, omega_top(j))

                                    Next
                                    ' The resulting omega row is written to the report whether or
                                    ' not equation display is on.
                                    MyXML.MyRow.Add("<row><c><x v='" & lstr(6426) & omega_up & "'/></c></row>")
                                    MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")

                                    '2) AN H STILI EXEI ARXISEI KAI ALLOU
                                Else
                                    If (Elements_Columns(i).Node_index2 = NodeIndex) Then
                                        k = UBound(omega_bot)
                                        If MOD_RCsolver_Calculations.Version_Show_Equations = True Then
                                            MyXML.MyRow.Add("<row><c><x v='" & lstr(6423) & Elements_Columns(i).Name_Elem & "'/></c></row>")
                                        End If

                                        ' The ending column uses its second section, the _d
                                        ' moments and a fixed reinforcement type of 1, instead of
                                        ' the column's own type.
                                        Call Calculate_omega_for_top_and_bot_all_combinations(Elements_Columns(i).Sections(1), omega_bot, Mxx_max_d, Myy_max_d, N_cf, Resulted, Fyd_beam, Fc_beam, Fy_beam, Fcd_beam, MyXML, 1, MyI)
                                        For j = 0 To k

                                            If MOD_RCsolver_Calculations.Version_Show_Equations = True Then
                                                Select Case j
                                                    Case 0
                                                        MyXML.MyRow.Add("<row><c><x v='" & lstr(6425) & "'/></c></row>")
                                                    Case 1
                                                        MyXML.MyRow.Add("<row><c><x v='" & lstr(6419) & " (+)'/></c></row>")
                                                    Case 2
                                                        MyXML.MyRow.Add("<row><c><x v='" & lstr(6419) & " (-)'/></c></row>")
                                                    Case 3
                                                        MyXML.MyRow.Add("<row><c><x v='" & lstr(6420) & " (+)'/></c></row>")
                                                    Case 4
                                                        MyXML.MyRow.Add("<row><c><x v='" & lstr(6420) & " (-)'/></c></row>")
                                                End Select
                                                MyXML.MyRow.Add("<row><c><x v='M'/><s v='sd,y'/><x v=' = " & Myy_max_d(j) & " ,M'/><s v='sd,x'/><x v=' = " & Mxx_max_d(j) & " ,N =" & N_cf & " ,omega =" & Math.Round(omega_bot(j), 4) & "'/></c></row>")
                                            End If
                                            ' Same maximum over the five combinations as for the
                                            ' starting column, collected into omega_down.
                                            omega_down = Math.Max(omega_down, omega_bot(j))
                                        Next
                                        MyXML.MyRow.Add("<row><c><x v='" & lstr(6426) & Math.Round(omega_down, 4) & "'/></c></row>")
                                        MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")
                                    End If
                                End If

                            End If
                        Next ii

                    Next i
                End If
            End If
            If No_beams = True Then
            End If
        End Sub

        ''' <summary>
        ''' Computes the required longitudinal steel at the beam's start, end and middle, then
        ''' derives the bar diameters and passes the reinforcement on to the compressed section. The
        ''' results are stored on MyCe.
        ''' </summary>
        Sub Calculate_Beam_longitudinal_reinf_EC8(ByRef MyCe As ConcreteElement, ByRef MyCode As ConcreteCode, ByRef calcs_resulted As Boolean, ByRef MyXML As MyXML_Result, ByRef MyGeneralInfo As ProjectInformation)
            Dim temp0 As Double, temp3, temp6, temp1, temp2, temp4, temp5 As Double
            Dim i As Integer
            Try

                MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='" & lstr(6415) & MyCe.Name_Elem & "'/></c></row>")

                MyXML.MyRow.Add("<row><c><x v='" & lstr(6122) & "'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='*************************************************'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='" & lstr(6123) & "'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='-----------------------------------------'/></c></row>")
                ' Position 0 is the start section; its result goes into As_required_start.
                Beams_Calculate_As_req(MyCe, 0, MyCe.As_required_start, Calc_progress_S_Beam_Left, MyGeneralInfo, ConcreteCodes(CurrentConcreteCode), calcs_resulted, MyXML)
                MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='" & lstr(6124) & "'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='-----------------------------------------'/></c></row>")
                ' Position 2 is the end section, computed before the middle; its result goes into
                ' As_required_End.
                Beams_Calculate_As_req(MyCe, 2, MyCe.As_required_End, Calc_progress_S_Beam_Right, MyGeneralInfo, ConcreteCodes(CurrentConcreteCode), calcs_resulted, MyXML)
                MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='" & lstr(6125) & "'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='---------------------------------'/></c></row>")
                ' Position 1 is the middle section; its result goes into As_required_middle.
                Beams_Calculate_As_req(MyCe, 1, MyCe.As_required_middle, Calc_progress_S_Beam_Middle, MyGeneralInfo, ConcreteCodes(CurrentConcreteCode), calcs_resulted, MyXML)

                ' Runs only after all three required areas exist, since the diameters are chosen
                ' from them.
                Find_maximum_minimum_Rebar_diameter_EC8(MyCe, temp0)

                ' The compressed-section transfer and the minimum-diameter recheck follow, in this
                ' order, once the diameters are set.
                pass_reinf_to_compressed_section(MyCe)
                Recheck_All_Sections_And_Pass_Minimum_Diameter_if_less_than_Minimum(MyCe)

            Catch ex As Exception
                ' Any exception is shown in a message box and swallowed, so the caller goes on
                ' with whatever the element holds and calcs_resulted is not changed here.
                MsgBox(ex.ToString)

            End Try

        End Sub


        ''' <summary>
        ''' Runs the whole EC8 design for the frame. Design forces are built first, then beams are
        ''' designed and detailed, then columns at joints 0 and 1 using capacity-design omegas.
        ''' Shear reinforcement is designed last, for beams and then for columns.
        ''' </summary>
        Sub Calculate_Frame_EC8(ByRef calcs_resulted As Boolean, ByRef optResclice As Boolean, ByRef MyXML As MyXML_Result, ByRef MCONC() As StructuralMaterial, ByRef MREB() As StructuralMaterial, ByRef MyGeneralInfo As ProjectInformation)
            Dim Mxx_beam_top, Mxx_beam_bot, N_column, Mxx_column_top, Mxx_column_bot As Double
            Dim i, ii, ncol1, ncol2, nbeam1, nbeam2 As Integer
            Dim MyCode As New ConcreteCode
            ' The active code from ConcreteCodes replaces the new instance and is used for all the
            ' calls below.
            MyCode = ConcreteCodes(CurrentConcreteCode)
            Dim nlayers As Integer
            Dim totalng As Integer
            Dim MyI As New ProjectInformation
            Dim cover As String
            Dim calculateasc As Boolean
            Dim ElemName As String
            Dim omega_up, omega_down As Double
            ' All omegas start at -1 so that a joint without beams or columns leaves them at the
            ' "not found" value. Joint 1 gets its own pair of variables, so joint 0 results cannot
            ' carry over.
            omega_up = -1
            omega_down = -1
            Dim omega_up_2 As Double = -1
            Dim omega_down_2 As Double = -1


            Dim No_Columns As Boolean = False
            Dim No_beams As Boolean = False
            Dim OptUseFrameRes As Boolean = False
            ' Frame results are used only when Frame_Analysis_Type is 0.
            If Frame_Analysis_Type = 0 Then OptUseFrameRes = True

            ' Design forces and their envelopes must exist before any member is designed, so this
            ' call comes first.
            MyI = MyGeneralInfo
            'Create_input_data_for_all_frame_objects calculates design forces for all sections and the max and min design forces
            'for all elements
            Create_input_data_for_all_frame_objects(MyI, MyXML, MyCode)


            If Not (Elements_Beams Is Nothing) Then

                ncol2 = UBound(Elements_Beams)


                ' For any analysis type other than 1, every beam gets the full longitudinal design
                ' and detailed sections.
                If Frame_Analysis_Type <> 1 Then
                    For i = 0 To ncol2
                        Call Calculate_Beam_longitudinal_reinf_EC8(Elements_Beams(i), MyCode, calcs_resulted, MyXML, MyGeneralInfo)
                        Elements_Beams(i).Generate_DetailedSections(Sections_Beams, 0, False, optResclice, True, Me, GeneralMode, CurrentConcreteCode, MCONC, MREB, MyGeneralInfo)
                    Next i
                Else

                    ' With analysis type 1 only the first beam is fully designed. Beams 1 onward
                    ' get only simple detailed sections built from their first section's type.
                    i = 0
                    Call Calculate_Beam_longitudinal_reinf_EC8(Elements_Beams(i), MyCode, calcs_resulted, MyXML, MyGeneralInfo)
                    Elements_Beams(i).Generate_DetailedSections(Sections_Beams, 0, False, optResclice, True, Me, GeneralMode, CurrentConcreteCode, MCONC, MREB, MyGeneralInfo)
                    If ncol2 > 0 Then
                        For i = 1 To ncol2
                            Elements_Beams(i).Generate_DetailedSectionsSimple(Elements_Beams(i).Sections(0).Type, False, optResclice, True, Me, GeneralMode, CurrentConcreteCode, MCONC, MREB, MyGeneralInfo)


                        Next i
                    End If
                End If

            End If


            '==========================================================
            'end of beam calculation

            '---Calculation of column longitudinal reinforcement
            'generate capacity design data for adjacent beams in order to
            'be used in the calculation of shear reinforcement for each column
            If Not (Elements_Columns Is Nothing) Then

                ncol2 = UBound(Elements_Columns)
                ' Capacity design at joint 0 gives the omegas for the columns starting and ending
                ' there.
                Call Capacity_design_EC8_for_each_joint(0, omega_up, omega_down, MyI, No_Columns, No_beams, MyCode, calcs_resulted, OptUseFrameRes, MyXML)

                ' Columns starting at joint 0 are designed with omega_up only when the joint
                ' produced one; the trailing 0 selects the start end.
                If omega_up > -1 Then
                    For nbeam1 = 0 To ncol2
                        If Elements_Columns(nbeam1).Node_index1 = 0 Then
                            Call Calculate_column_longitudinal_Reinf_EC8(Elements_Columns(nbeam1), omega_up, MyCode, calcs_resulted, MyI, calculateasc, ElemName, 0, MyXML)
                            Elements_Columns(nbeam1).Generate_DetailedSections(Sections_Columns, 2, True, optResclice, True, Me, GeneralMode, CurrentConcreteCode, MCONC, MREB, MyGeneralInfo)
                        End If
                    Next
                End If
                ' Columns ending at joint 0 are designed with omega_down; the trailing 1 selects
                ' the end.
                For nbeam1 = 0 To ncol2
                    If Elements_Columns(nbeam1).Node_index2 = 0 Then
                        Call Calculate_column_longitudinal_Reinf_EC8(Elements_Columns(nbeam1), omega_down, MyCode, calcs_resulted, MyI, calculateasc, ElemName, 1, MyXML)
                        Elements_Columns(nbeam1).Generate_DetailedSections(Sections_Columns, 2, True, optResclice, True, Me, GeneralMode, CurrentConcreteCode, MCONC, MREB, MyGeneralInfo)
                    End If
                Next

                ' Joint 1 is handled in the same way with its own omega pair.
                Call Capacity_design_EC8_for_each_joint(1, omega_up_2, omega_down_2, MyI, No_Columns, No_beams, MyCode, calcs_resulted, OptUseFrameRes, MyXML)
                If omega_up_2 > -1 Then
                    For nbeam1 = 0 To ncol2
                        If Elements_Columns(nbeam1).Node_index1 = 1 Then
                            Call Calculate_column_longitudinal_Reinf_EC8(Elements_Columns(nbeam1), omega_up_2, MyCode, calcs_resulted, MyI, calculateasc, ElemName, 0, MyXML)
                            Elements_Columns(nbeam1).Generate_DetailedSections(Sections_Columns, 2, True, optResclice, True, Me, GeneralMode, CurrentConcreteCode, MCONC, MREB, MyGeneralInfo)
                        End If
                    Next
                End If
                ' Columns ending at joint 1 use omega_down_2 and end selector 1.
                For nbeam1 = 0 To ncol2
                    If Elements_Columns(nbeam1).Node_index2 = 1 Then
                        Call Calculate_column_longitudinal_Reinf_EC8(Elements_Columns(nbeam1), omega_down_2, MyCode, calcs_resulted, MyI, calculateasc, ElemName, 1, MyXML)
                        Elements_Columns(nbeam1).Generate_DetailedSections(Sections_Columns, 2, True, optResclice, True, Me, GeneralMode, CurrentConcreteCode, MCONC, MREB, MyGeneralInfo)
                    End If

                Next
            End If

            '==========================================================
            'end of column calculation
            Call Calculate_beams_shear_reinf_EC8(Elements_Beams, Elements_Columns, calcs_resulted, MyCode, OptUseFrameRes, MyXML, True, MCONC, MREB, MyGeneralInfo)
            ' Column shear is designed after beam shear and after all longitudinal reinforcement,
            ' using both element arrays.
            Call Calculate_shear_reinf_for_ALL_columns_EC8(Elements_Columns, Elements_Beams, calcs_resulted, MyCode, OptUseFrameRes, MyXML, MCONC, MREB, MyGeneralInfo)


        End Sub


    End Class
End Module
End Namespace
