' Works out reinforcement demands for capacity design of reinforced concrete frames. Column work
' turns axial load and biaxial moments into normalized values and reads a mechanical reinforcement
' ratio (omega) from a chart through Return_Graph_Omega. It then turns the larger of a given and a
' computed omega into a required steel area clamped between minimum and maximum limits. Beam shear
' work gathers beam moment resistances at both end nodes, column bending capacities at the joints
' found through the module-level Joints and Elements_Columns collections, and the clear span, then
' designs stirrups for the start, middle and end sections. Report rows are appended to MyXML along
' the way, most of them only when Version_Show_Equations is set.
Imports System.Resources
Namespace DEEPEX2014
Partial Module MOD_RCsolver_Calculations

    Partial Public Class RCsolver


        ''' <summary>
        ''' Finds one omega per load combination. The axial term is shared, while the moment terms
        ''' come from MSD_X(j) and MSD_Y(j). Resulted is only ever set to False here, so the caller
        ''' must preset it. Omega and MSD_Y must hold at least as many entries as MSD_X.
        ''' </summary>
        Public Sub Calculate_omega_for_top_and_bot_all_combinations(ByRef MyCE As ConcreteSection, ByRef Omega() As Double, ByRef MSD_X() As Double, _
                                                            ByRef MSD_Y() As Double, ByRef N_load As Double, ByRef Resulted As Boolean, ByRef Fyd As Double,
                                                          ByRef Fck As Double, ByRef Fyk As Double, ByRef Fcd As Double, ByRef MyXML As MyXML_Result, ByRef Column_Reinf_Type As Integer, ByRef MyI As ProjectInformation)

            Dim OmegaFound As Boolean
            Dim ii_max As Integer = Omega.GetUpperBound(0)
            ' The upper bound of MSD_X drives every loop below, including the indexing of MSD_Y
            ' and Omega.
            Dim i_max As Integer = MSD_X.GetUpperBound(0)

            Dim j As Integer
            Dim ii As Integer

            Dim mmy_col(i_max) As Double
            Dim mmz_col(i_max) As Double
            Dim v_col As Double
            Dim d_div_h As Double

            Dim TEMPS As String

            Dim b As Double
            Dim h, D As Double
            b = MyCE.Tw
            h = MyCE.H
            D = Return_D(MyCE)

            Dim bst As Double = Return_B_st(MyCE)
            d_div_h = Return_d_div_h(MyCE, h, TEMPS, False, MyXML)

            ' N_load is the same for every combination, so the normalized axial force is computed
            ' once, outside the loops.
            v_col = Return_v_col(MyCE, N_load, b, h, Fcd, TEMPS, False, MyXML, MyI)

            For j = 0 To i_max

                mmz_col(j) = Return_mmz_col(MyCE, MSD_X(j), b, h, Fcd, TEMPS, False, MyXML, MyI)

            Next

            For ii = 0 To i_max

                mmy_col(ii) = Return_mmy_col(MyCE, MSD_Y(ii), b, h, Fcd, TEMPS, False, MyXML, MyI)

            Next

            For j = 0 To i_max

                ' The axial term is passed with its sign flipped, and Omega(j) is filled ByRef.
                ' The first failed lookup stops the loop, which leaves the later Omega entries
                ' unchanged.
                OmegaFound = Return_Graph_Omega(MyCE, Column_Reinf_Type, mmy_col(j), mmz_col(j), -v_col, d_div_h, Omega(j), TEMPS)
                If OmegaFound = False Then
                    Resulted = False
                    Exit For
                End If
            Next

        End Sub

        ''' <summary>
        ''' Projects each beam resistance onto X (cosine) or Y (sine) of its angle, so Beam_angles
        ''' are read as radians. The sum is scaled by 1.3 and split between the column ends by Kappa
        ''' = Ntop_C / Nbot_C. Example: sum 100 with Kappa 3 gives MSDbot = 130 / 4 = 32.5 and
        ''' MSDtop = 97.5. With Kappa 1 both get 65.
        ''' </summary>
        Public Sub Calc_MSDy_for_each_column(ByRef Ntop_C As Double, ByRef Nbot_C As Double, _
                                             ByRef MSDtop As Double, ByRef MSDbot As Double,
                                             ByRef MR_beams() As Double,
                                             ByRef Beam_angles() As Double,
                                             ByRef Check_X_dir As Boolean)

            Dim sumMR As Double = 0
            Dim j_max As Integer
            Dim j As Integer
            Dim Kappa As Double

            j_max = MR_beams.GetUpperBound(0)
            If Check_X_dir = True Then

                For j = 0 To j_max
                    sumMR += MR_beams(j) * Math.Cos(Beam_angles(j))
                Next
            Else
                For j = 0 To j_max
                    sumMR += MR_beams(j) * Math.Sin(Beam_angles(j))
                Next

            End If
            ' A zero bottom value falls back to Kappa 1, which splits the scaled sum evenly
            ' between the two ends.
            If Nbot_C <> 0 Then
                Kappa = Ntop_C / Nbot_C
            Else
                Kappa = 1
            End If


            MSDbot = 1.3 * sumMR / (Kappa + 1)
            MSDtop = Kappa * MSDbot


        End Sub

        ''' <summary>
        ''' Reads a beam's top and bottom moment resistance at one of its end nodes. The first
        ''' detail section or first frame result serves Node_index1, and the last one serves
        ''' Node_index2. If NodeIndex matches neither node, both outputs keep their incoming values.
        ''' If both node indexes are equal, the first case wins.
        ''' </summary>
        Public Sub Calc_MRDtop_MRDbot_for_each_beam(ByRef MyCE As ConcreteElement, ByRef NodeIndex As Integer, ByRef MRDtop As Double, _
                                                    ByRef MRDbot As Double, ByRef OptGetFromFrameRes As Boolean)

            Dim imax As Integer = MyCE.DetailSec.GetUpperBound(0)


            If OptGetFromFrameRes = False Then
                Select Case NodeIndex
                    Case MyCE.Node_index1
                        ' The envelope method receives the bottom output before the top output.
                        MyCE.DetailSec(0).DetermineAllowableMomentsFromEnvelope(MRDbot, MRDtop, 0, True)
                    Case MyCE.Node_index2
                        MyCE.DetailSec(imax).DetermineAllowableMomentsFromEnvelope(MRDbot, MRDtop, 0, True)

                End Select
            Else
                ' Frame results are taken as absolute values, so the sums built by the caller stay
                ' non-negative on this path.
                imax = MyCE.Frame_Res.GetUpperBound(0)
                Select Case NodeIndex
                    Case MyCE.Node_index1
                        MRDbot = Math.Abs(MyCE.Frame_Res(0).Mrd_Bot)
                        MRDtop = Math.Abs(MyCE.Frame_Res(0).Mrd_Top)
                    Case MyCE.Node_index2
                        MRDbot = Math.Abs(MyCE.Frame_Res(imax).Mrd_Bot)
                        MRDtop = Math.Abs(MyCE.Frame_Res(imax).Mrd_Top)

                End Select
            End If
        End Sub


        ''' <summary>
        ''' Designs column longitudinal steel for one end section. The design omega is the larger of
        ''' the incoming Omega and the chart value. The resulting area is clamped, stored as both
        ''' the start and end requirement, turned into bars on sections 0 and 1, and passed on for
        ''' the provided-area check. calcs_resulted is not touched.
        ''' </summary>
        Public Sub Calculate_column_longitudinal_Reinf_EC8(ByRef MyCE As ConcreteElement, ByRef Omega As Double, ByRef MyCode As ConcreteCode,
                                                 ByRef calcs_resulted As Boolean, ByRef MyI As ProjectInformation, ByRef Resulted As Boolean, _
                                                  ByRef TempS As String, ByRef Section_from_cap_design As Integer, ByRef MyXML As MyXML_Result)

            Dim As_min_1 As Double, As_max_1 As Double
            Dim omega_1 As Double
            Dim top_or_bot_string As String
            Dim S_section_position As String
            Dim As_req As Double
            Dim D, D_tot As Double
            Dim b, D_st As Double

            Dim Fyd As Double
            Dim fc As Double, fy As Double
            Dim Ned As Double
            Dim d_div_h_col As Double
            Dim v_col As Double, MRC As Double, mmy_col As Double, mmz_col As Double
            Dim Med_Z As Double, M_comp As Double, mm_circ As Double
            Dim myCE_index As Integer
            Dim As_req_1 As Double
            Dim OmegaReq As Boolean = False
            Dim Fcd, Kt As Double


            ' Kt feeds the design concrete strength computed below.
            Kt = Return_kt(MyI, MyCode)

            ' Section_from_cap_design 0 selects section index 1, and any other value selects index
            ' 0. The report labels are swapped to match.
            If Section_from_cap_design = 0 Then
                top_or_bot_string = Reports.lstr(6429)
                myCE_index = 1
                S_section_position = Reports.lstr(6428)
            Else
                top_or_bot_string = Reports.lstr(6428)
                myCE_index = 0
                S_section_position = Reports.lstr(6429)
            End If

            If Version_Show_Equations = True Then

                MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6415) & MyCE.Name_Elem & "'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6427) & top_or_bot_string & ")'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6430) & S_section_position & "'/></c></row>")


            End If


            Fcd = Return_Fcd(MyCE.Sections(0), MyCode.gConc, MyCode.acc, Kt)

            ' For a circular section, both D and D_tot hold half of H. Otherwise they hold the
            ' width Tw and the depth H.
            If MyCE.Sections(0).Type = SectionType.Circular Then
                D = MyCE.Sections(0).H / 2
                D_tot = MyCE.Sections(0).H / 2
            Else
                D = MyCE.Sections(0).Tw
                D_tot = MyCE.Sections(0).H
            End If
            D_st = Return_D(MyCE, 0)
            b = Return_B_st(MyCE.Sections(0))
            Fyd = Return_Fyd(MyCode, MyCE.Sections(0), MyCode.gSteel, MyI)
            fc = MyCE.Sections(0).Fc
            fy = MyCE.Sections(0).Fy
            ' Axial force and both moments are read at the chosen end, so they match the section
            ' used for the chart lookup.
            Ned = Return_Ned(MyCE, myCE_index)
            MRC = Return_MedY(MyCE, myCE_index)
            Med_Z = Return_MedZ(MyCE, myCE_index)

            d_div_h_col = Return_d_div_h(MyCE.Sections(myCE_index), D_tot, TempS, False, MyXML)

            v_col = Return_v_col(MyCE.Sections(myCE_index), Ned, D, D_tot, Fcd, TempS, Version_Show_Equations, MyXML, MyI)

            If MyCE.Sections(myCE_index).Type = SectionType.Circular Then
                M_comp = Return_Comp_Moment(MRC, Med_Z, MyI, MyXML)
                mm_circ = Return_mm_circ_col(MRC, D, D_tot, Fcd, TempS, MyXML, MyI)
            End If

            mmy_col = Return_mmy_col(MyCE.Sections(myCE_index), MRC, D, D_tot, Fcd, TempS, Version_Show_Equations, MyXML, MyI)
            mmz_col = Return_mmz_col(MyCE.Sections(myCE_index), Med_Z, D, D_tot, Fcd, TempS, Version_Show_Equations, MyXML, MyI)

            ' omega_1 is filled ByRef by the lookup. A False result skips all steel design and
            ' leaves the element's required areas unchanged.
            OmegaReq = Return_Graph_Omega(MyCE.Sections(myCE_index), MyCE.Column_Reinf_Type, mmy_col, mmz_col, -v_col, d_div_h_col, omega_1, TempS)

            If OmegaReq = False Then
                Resulted = False
            Else
                If Version_Show_Equations = True Then
                    MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6206) & Math.Round(omega_1, 4) & "'/></c></row>")
                End If

                ' Example: an incoming Omega of 0.2 and a chart value of 0.35 give a design omega
                ' of 0.35. This row is written even when equations are hidden.
                Dim omega_design As Double = Math.Max(Omega, omega_1)
                MyXML.MyRow.Add("<row><c><x v='Omega = max{" & Math.Round(Omega, 4) & " , " & Math.Round(omega_1, 4) & "}=" & Math.Round(omega_design, 4) & "'/></c></row>")
                Dim KF As Double = Return_reduction_multiplier(omega_design, v_col, MyCode)
                As_req = Return_As_Rot_Req(MyCE.Sections(myCE_index), omega_design, D, D_tot, Fcd, Fyd, TempS, MyI, KF, MyXML)
                As_min_1 = Return_As_col_min_EC8(MyCE, 0, D, D_tot, Fcd, Ned, TempS, MyI, MyXML)
                As_max_1 = Return_As_col_max(MyCE.Sections(0), D, D_tot, TempS, MyI, MyXML, MyCode)
                As_req_1 = As_req
                ' Minimum is applied before maximum, so the maximum wins if the limits cross.
                ' Example: a requirement of 8 with minimum 12 and maximum 80 becomes 12.
                If As_req_1 < As_min_1 Then As_req_1 = As_min_1
                If As_req_1 > As_max_1 Then As_req_1 = As_max_1
                ' Start and end receive the same value, so As_req_max below equals As_req_1.
                MyCE.As_required_start = As_req_1
                MyCE.As_required_End = As_req_1

                TempS = TempS & "The required Reinforcement is As_req = " & Math.Round(As_req_1, 2) & " " & MyI.UnitA & vbCrLf


                ' This row writes the unit as cm with a superscript 2, while the text log above
                ' uses MyI.UnitA.
                Dim s = "<row><c><x v='" & Reports.lstr(6217) & "A'/><s v='s,req'/><x v=' = " & Math.Round(As_req_1, 2) & " cm'/><e v='2'/></c></row>"
                MyXML.MyRow.Add(s)
                Resulted = True
                Dim As_req_max As Double = Math.Max(MyCE.As_required_start, MyCE.As_required_End)
                ' Both end sections get bars from the same governing area.
                MyCE.SetBarsFromAutoDesign(True, As_req_max, MyCE.Sections(0), Me, MyI)
                MyCE.SetBarsFromAutoDesign(True, As_req_max, MyCE.Sections(1), Me, MyI)

                ' Relies on module state for the progress callback and the current concrete code.
                Calculate_Column_Provided_As(MyCE, MyCE.As_required_start, MyCE.As_required_End, Calc_progress_S_Column_bot, MyI, ConcreteCodes(CurrentConcreteCode), MyXML)
            End If

        End Sub

        ''' <summary>
        ''' Finds the clear beam span by subtracting half the section-1 size of the column whose top
        ''' node meets each beam end. H is used when the column rotation equals the beam angle,
        ''' rounded to 4 decimals, and Tw otherwise. The last matching column wins, and an end with
        ''' no column subtracts nothing. Example: L 5, sizes 0.4 and 0.6, ConvDX 1 gives 4.5, with
        ''' Start_position 0.2.
        ''' </summary>
        Public Function Return_L_clean_for_beam_EC8(ByRef MyBeam As ConcreteElement, ByRef MyCols() As ConcreteElement, ByRef Beam_angle As Double,
                                                    ByRef Start_position As Double, ByRef MyI As ProjectInformation) As Double

            Dim j_max As Integer = MyCols.GetUpperBound(0)
            Dim j As Integer
            Dim H_cap_start As Double, H_cap_End As Double
            Dim L_net As Double


            For j = 0 To j_max
                If MyBeam.Node_index1 = MyCols(j).Node_index2 Then
                    If Math.Round(Beam_angle, 4) = Math.Round(MyCols(j).Rotation, 4) Then 'the column is in the x direction
                        H_cap_start = MyCols(j).Sections(1).H
                    Else
                        H_cap_start = MyCols(j).Sections(1).Tw
                    End If

                End If
                If MyBeam.Node_index2 = MyCols(j).Node_index2 Then

                    If Math.Round(Beam_angle, 4) = Math.Round(MyCols(j).Rotation, 4) Then 'the column is in the x direction
                        H_cap_End = MyCols(j).Sections(1).H
                    Else
                        H_cap_End = MyCols(j).Sections(1).Tw
                    End If
                End If

            Next

            'the span should be recalculated using the dimensions of the column
            L_net = MyBeam.L - H_cap_start / 2 * MyI.ConvDX - H_cap_End / 2 * MyI.ConvDX
            ' Start_position is an output giving the offset from the beam start to the face of the
            ' support.
            Start_position = H_cap_start / 2 * MyI.ConvDX

            Return L_net
        End Function

        ''' <summary>
        ''' Writes the section heading and designs shear only for MyBeams(0).
        ''' </summary>
        Public Sub Calculate_beams_shear_reinf_EC8(ByRef MyBeams() As ConcreteElement, ByRef MyCols() As ConcreteElement, ByRef CalcsResulted As Boolean,
                                                    ByRef MyCode As ConcreteCode, ByRef OptUseFrameRes As Boolean, ByRef MyXML As MyXML_Result,
                                                    ByRef IsTopReinforcement As Boolean, ByRef MCONC() As StructuralMaterial, ByRef MREB() As StructuralMaterial, ByRef MyGeneralInfo As ProjectInformation)

            MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")
            MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6146) & "'/></c></row>")
            MyXML.MyRow.Add("<row><c><x v='*********************************************'/></c></row>")

            Calculate_one_beam_shear_reinf_EC8(MyBeams(0), MyCols, CalcsResulted,
                                                    MyCode, OptUseFrameRes, MyXML,
                                                    IsTopReinforcement, MCONC, MREB, MyGeneralInfo)

        End Sub


        ''' <summary>
        ''' Designs beam stirrups from capacity-design shear. Beam resistances at both nodes and
        ''' column capacities at both joints feed two design shears. Three sections are then
        ''' designed, spacings are rounded down, support offsets and critical lengths are set, and
        ''' the stirrup position table is built.
        ''' </summary>
        Public Sub Calculate_one_beam_shear_reinf_EC8(ByRef MyBeam As ConcreteElement, ByRef MyCols() As ConcreteElement,
                                                      ByRef CalcsResulted As Boolean, ByRef MyCode As ConcreteCode,
                                                      ByVal OptUseFrameRes As Boolean, ByRef MyXML As MyXML_Result, ByRef IsTopReinforcement As Boolean,
                                                      ByRef MCONC() As StructuralMaterial, ByRef MREB() As StructuralMaterial, ByRef MyGeneralInfo As ProjectInformation)
            Dim MRDtop_i As Double = 0
            Dim MRDbot_i As Double = 0
            Dim MRDtop_j As Double = 0
            Dim MRDbot_j As Double = 0

            Dim MRcbot_Start As Double = 0, MRCtop_Start As Double = 0, MRCbot_End As Double = 0, MRCtop_end As Double = 0
            Dim MRC_col_start_top As Double = 0, MRC_col_start_bot As Double = 0, MRC_col_end_top As Double = 0, MRC_col_end_bot As Double = 0
            Dim MRD_col_start_top As Double = 0, MRD_col_start_bot As Double = 0, MRD_col_end_top As Double = 0, MRD_col_end_bot As Double = 0
            Dim MRC_dummy_1 As Double, MRC_dummy_2 As Double

            Dim MRD_conbined_for_design_shear_from_start_extern As Double = 0, MRD_conbined_for_design_shear_from_end_extern As Double = 0

            Dim i, j As Integer
            Dim KV As Integer
            Dim beam_angle As Double
            Dim size_of_beam As Double
            Dim Pnact_start_min As Double
            Dim Pnact_End_min As Double

            Dim L_clean As Double
            Dim KD As Double
            Dim ql As Double
            Dim ello_cr As Double
            Dim ello_cr_max As Double
            Dim ello_cr_min As Double
            Dim KD_2 As Double
            Dim ql_2 As Double
            Dim ello_cr_2 As Double
            Dim ello_cr_max_2 As Double
            Dim ello_cr_min_2 As Double
            Dim Design_Shear_2 As Double
            Dim condition1 As String
            Dim AswStirrup As Double
            Dim kfi As Double

            Dim MyI As New ProjectInformation
            ' fc takes the value returned by Return_b for the chosen face and is passed on as the
            ' fc argument.
            Dim fc As Double = Return_b(MyBeam.Sections(0), IsTopReinforcement)


            Dim d As Double = Return_D(MyBeam, 0)

            Dim Fyd As Double = Return_Fyd(MyCode, MyBeam.Sections(0), MyCode.gSteel, MyGeneralInfo)


            MyI = MyGeneralInfo
            Dim Z As Double = Return_Z(MyBeam, 0, condition1, MyI, MyXML)

            ' Ductility is module state. Values 0 and 1 give kfi 1, value 2 gives 1.12, and any
            ' other value leaves kfi at 0.
            Select Case Ductility
                Case 0
                    kfi = 1
                Case 1
                    kfi = 1
                Case 2
                    kfi = 1.12
            End Select


            AswStirrup = Return_Asw(MyBeam.Sections(0), condition1, MyI, MyXML)

            Dim Design_Shear As Double

            ' The beam angle is compared, rounded to 4 decimals, with column rotations to decide
            ' which column dimension or capacity applies.
            beam_angle = Mod_Math.FindAnglefromX(MyBeam.P1.X, MyBeam.P1.Y, MyBeam.P0.X, MyBeam.P0.Y)
            ' size_of_beam receives the start offset as a ByRef output.
            L_clean = Return_L_clean_for_beam_EC8(MyBeam, MyCols, beam_angle, size_of_beam, MyGeneralInfo)
            KV = MOD_ConcreteElements.Elements_Columns.GetUpperBound(0)
            Calc_MRDtop_MRDbot_for_each_beam(MyBeam, MyBeam.Node_index1, MRDtop_i, MRDbot_i, OptUseFrameRes)
            ' Adding top and bottom resistances gives the total beam capacity at the start node,
            ' used by the design shear calls.
            Dim MRbeam_Start As Double = MRDtop_i + MRDbot_i

            Calc_MRDtop_MRDbot_for_each_beam(MyBeam, MyBeam.Node_index2, MRDtop_j, MRDbot_j, OptUseFrameRes)
            Dim MRbeam_End As Double = MRDtop_j + MRDbot_j
            ' A start joint with no columns ends the method before any shear design, so no
            ' spacings or offsets are set for this beam.
            If Joints(MyBeam.Node_index1).Column_indexes Is Nothing Then
                Exit Sub
            End If
            Dim i_1 As Integer = Joints(MyBeam.Node_index1).Column_indexes.GetUpperBound(0)
            Dim i_2 As Integer = -1
            ' Leaving i_2 at -1 makes the end-joint loop run zero times when that joint has no
            ' columns.
            If Joints(MyBeam.Node_index2).Column_indexes IsNot Nothing Then i_2 = Joints(MyBeam.Node_index2).Column_indexes.GetUpperBound(0)

            ' Every column is checked against every column listed at the start joint by
            ' Member_Index. A column whose bottom node is the joint fills the top variables, and
            ' one whose top node is the joint fills the bottom variables.
            For i = 0 To KV
                For j = 0 To i_1


                    If Joints(MyBeam.Node_index1).Column_indexes(j).index = Elements_Columns(i).Member_Index Then

                        If Elements_Columns(i).Node_index1 = MyBeam.Node_index1 Then


                            ' Capacity is evaluated with the column's maximum-load axial force.
                            ' The dummy variables take outputs that are not kept.
                            Elements_Columns(i).ReturnBendingCapacity_XX_YY(Elements_Columns(i).Sections(0), Elements_Columns(i).Load_Max(0).N,
                                                   False,
                                                   MRC_dummy_1, MRC_col_start_top,
                                                   MRC_dummy_2, MRCtop_Start, GeneralMode, CurrentConcreteCode, MCONC, MREB, MyGeneralInfo)

                        End If
                        If Elements_Columns(i).Node_index2 = MyBeam.Node_index1 Then

                            Elements_Columns(i).ReturnBendingCapacity_XX_YY(Elements_Columns(i).Sections(0), Elements_Columns(i).Load_Max(0).N,
                                                   False,
                                                   MRC_col_start_bot, MRC_dummy_1,
                                                   MRcbot_Start, MRC_dummy_2, GeneralMode, CurrentConcreteCode, MCONC, MREB, MyGeneralInfo)

                        End If

                    End If

                    ' The first output pair feeds MRD_col_start_bot and the second pair feeds
                    ' MRD_col_start_top. The first pair is chosen when the column rotation equals
                    ' the beam angle. Only a column listed at the joint sets the choice.
                    MRD_col_start_bot = Math.Abs(MRC_col_start_bot) + Math.Abs(MRC_col_start_top)
                    MRD_col_start_top = Math.Abs(MRcbot_Start) + Math.Abs(MRCtop_Start)


                    ' The MRC variables persist across iterations, so a sum can still hold
                    ' capacities set by an earlier column. Only a listed column overwrites the
                    ' chosen combined value, and the last such column wins.
                    If Joints(MyBeam.Node_index1).Column_indexes(j).index = Elements_Columns(i).Member_Index Then
                        If Math.Round(Elements_Columns(i).Rotation, 4) = Math.Round(beam_angle, 4) Then
                            MRD_conbined_for_design_shear_from_start_extern = MRD_col_start_bot
                        Else
                            MRD_conbined_for_design_shear_from_start_extern = MRD_col_start_top
                        End If
                    End If
                Next j


                ' Mirrors the start-joint logic for the columns listed at the end joint.
                For j = 0 To i_2
                    If Joints(MyBeam.Node_index2).Column_indexes(j).index = Elements_Columns(i).Member_Index Then

                        If Elements_Columns(i).Node_index1 = MyBeam.Node_index2 Then

                            Elements_Columns(i).ReturnBendingCapacity_XX_YY(Elements_Columns(i).Sections(0), Elements_Columns(i).Load_Max(0).N, False,
                                                            MRC_dummy_1, MRC_col_end_top,
                                                        MRC_dummy_2, MRCtop_end, GeneralMode, CurrentConcreteCode, MCONC, MREB, MyGeneralInfo)

                        End If
                        If Elements_Columns(i).Node_index2 = MyBeam.Node_index2 Then

                            Elements_Columns(i).ReturnBendingCapacity_XX_YY(Elements_Columns(i).Sections(0), Elements_Columns(i).Load_Max(0).N, False,
                                                                      MRC_col_end_bot, MRC_dummy_1,
                                                                      MRCbot_End, MRC_dummy_2, GeneralMode, CurrentConcreteCode, MCONC, MREB, MyGeneralInfo)
                        End If
                    End If
                    MRD_col_end_bot = Math.Abs(MRC_col_end_bot) + Math.Abs(MRC_col_end_top)
                    MRD_col_end_top = Math.Abs(MRCbot_End) + Math.Abs(MRCtop_end)


                    ' A column rotation equal to the beam angle selects the bottom-based sum, and
                    ' any other rotation selects the top-based sum.
                    If Joints(MyBeam.Node_index2).Column_indexes(j).index = Elements_Columns(i).Member_Index Then
                        If Math.Round(Elements_Columns(i).Rotation, 4) = Math.Round(beam_angle, 4) Then
                            MRD_conbined_for_design_shear_from_end_extern = MRD_col_end_bot
                        Else
                            MRD_conbined_for_design_shear_from_end_extern = MRD_col_end_top
                        End If
                    End If


                Next j
            Next i



            If Version_Show_Equations = True Then
                MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6432) & "'/></c></row>")
            End If

            ' The left value uses the section-0 load shears with the start top and end bottom
            ' resistances. The second call uses section-2 loads with the opposite pair. Both calls
            ' share the joint-capacity and kfi inputs.
            Dim Design_Shear_max As Double = Return_Shear_Capacity_Design_V_for_beam_EC8(MyBeam, L_clean, Pnact_start_min, MyBeam.Load_Min(0).Vyy, MyBeam.Load_Max(0).Vyy, MRDtop_i, MRDbot_j,
                                                       MRbeam_Start, MRbeam_End, MRD_conbined_for_design_shear_from_start_extern,
                                                       MRD_conbined_for_design_shear_from_end_extern, MyCode, kfi)

            Dim Design_Shear_Mid As Double = Return_Shear_Capacity_Design_V_for_beam_EC8(MyBeam, L_clean, Pnact_End_min, MyBeam.Load_Min(2).Vyy, MyBeam.Load_Max(2).Vyy, MRDbot_i, MRDtop_j,
                                                       MRbeam_Start, MRbeam_End, MRD_conbined_for_design_shear_from_start_extern,
                                                       MRD_conbined_for_design_shear_from_end_extern, MyCode, kfi)

            Dim Design_Shear_min As Double = 0


            If Version_Show_Equations = True Then
                MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='V'/><s v='left'/><x v=' =" & Math.Round(Design_Shear_max, 3) & " " & MyGeneralInfo.UnitF & "'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='V'/><s v='right'/><x v=' =" & Math.Round(Design_Shear_Mid, 3) & " " & MyGeneralInfo.UnitF & "'/></c></row>")

            End If

            If Version_Show_Equations = True Then
                MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6147) & Reports.lstr(6435) & "'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='-------------------------------'/></c></row>")
            End If


            ' Section 0 is designed with the left shear. Section 2 is designed with the second
            ' shear. Section 1 is designed with a design shear of zero. The last two calls share
            ' their output variables, so the third call overwrites the second call's results.
            Calc_shear_reinf_beam_one_section_EC8(MyBeam, 0, Design_Shear, ql, Design_Shear_max, KD,
                                                  d, fc, MyCode, ello_cr_max, AswStirrup, ello_cr, ello_cr_min, Z, MyI, Fyd, condition1, L_clean, MyXML)

            If Version_Show_Equations = True Then
                MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6148) & Reports.lstr(6435) & "'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='-------------------------------'/></c></row>")
            End If

            Calc_shear_reinf_beam_one_section_EC8(MyBeam, 2, Design_Shear_2, ql_2, Design_Shear_Mid, KD_2, d, fc, MyCode, ello_cr_max_2, AswStirrup, ello_cr_2, ello_cr_min_2, Z, MyI, Fyd, condition1, L_clean, MyXML)


            If Version_Show_Equations = True Then
                MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6125) & Reports.lstr(6436) & "'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='-------------------------------'/></c></row>")
            End If

            Calc_shear_reinf_beam_one_section_EC8(MyBeam, 1, Design_Shear_2, ql_2, Design_Shear_min, KD_2, d, fc, MyCode, ello_cr_max_2, AswStirrup, ello_cr_2, ello_cr_min_2, Z, MyI, Fyd, condition1, L_clean, MyXML)

            ' Int rounds spacings down, so 17.8 becomes 17.
            MyBeam.Sections(0).Shear_Spacing = Int(MyBeam.Sections(0).Sv)
            MyBeam.Sections(0).Shear_Spacing_Critical = Int(MyBeam.Sections(0).Sv_crit)

            MyBeam.Sections(2).Shear_Spacing = Int(MyBeam.Sections(2).Sv)
            MyBeam.Sections(2).Shear_Spacing_Critical = Int(MyBeam.Sections(2).Sv_crit)

            ' The middle spacing takes the tighter of the two end spacings, and the middle has no
            ' critical spacing.
            MyBeam.Sections(1).Shear_Spacing = Math.Min(MyBeam.Sections(0).Shear_Spacing, MyBeam.Sections(2).Shear_Spacing)
            MyBeam.Sections(1).Shear_Spacing_Critical = 0

            MyBeam.ShearReinfSpacing_NotCritical = Int(MyBeam.Sections(1).Shear_Spacing)

            Define_Reinf_Drawing_Lengths_for_beams(MyBeam, MyCols, MyGeneralInfo)


            ' The critical length is twice the section-0 height, scaled by ConvDX, at both ends.
            ' Example: H 0.5 gives 1.0.
            MyBeam.Lcrit_Start = 2 * MyBeam.Sections(0).H * MyGeneralInfo.ConvDX
            MyBeam.Lcrit_End = MyBeam.Lcrit_Start

            Dim L1 As Double = MyBeam.L
            Dim L1crit_start As Double = MyBeam.Lcrit_Start
            ' This is the length between the two critical zones, floored at zero. Example: a clear
            ' span of 4.5 with 1.0 zones gives 2.5.
            Dim L1crit_end As Double = Math.Max(L_clean - 2 * L1crit_start, 0)

            Calculate_Shear_reinf_possitions_Table_Beams(MyBeam, L1, L1crit_start, L1crit_end, MyGeneralInfo)


        End Sub

        ''' <summary>
        ''' Sets the support offsets at each beam end to half the size of the column whose top node
        ''' meets that end. A circular column uses H. A rectangular column uses Tw when its rotation
        ''' equals the beam angle, rounded to 4 decimals, and H otherwise, read from section 0. The
        ''' last matching column wins, and an end with no column gets 0.
        ''' </summary>
        Public Sub Define_Reinf_Drawing_Lengths_for_beams(ByRef MyBeam As ConcreteElement, ByRef MyCols() As ConcreteElement, ByRef MyGeneralInfo As ProjectInformation)

            Dim ibeam, icol As Integer
            Dim beam_angle As Double
            Dim D_start, D_end As Double


            D_start = 0 : D_end = 0
            beam_angle = Mod_Math.FindAnglefromX(MyBeam.P1.X, MyBeam.P1.Y, MyBeam.P0.X, MyBeam.P0.Y)
            ibeam = MyCols.GetUpperBound(0)
            For icol = 0 To ibeam

                If MyCols(icol).Node_index2 = MyBeam.Node_index1 Then
                    If MyCols(icol).Sections(0).Type = SectionType.Circular Then
                        D_start = MyCols(icol).Sections(0).H
                    Else
                        If Math.Round(MyCols(icol).Rotation, 4) = Math.Round(beam_angle, 4) Then
                            D_start = MyCols(icol).Sections(0).Tw
                        Else
                            D_start = MyCols(icol).Sections(0).H
                        End If
                    End If


                End If

                If MyCols(icol).Node_index2 = MyBeam.Node_index2 Then
                    If MyCols(icol).Sections(0).Type = SectionType.Circular Then
                        D_end = MyCols(icol).Sections(0).H
                    Else
                        If Math.Round(MyCols(icol).Rotation, 4) = Math.Round(beam_angle, 4) Then
                            D_end = MyCols(icol).Sections(0).Tw
                        Else
                            D_end = MyCols(icol).Sections(0).H
                        End If
                    End If
                End If

            Next

            MyBeam.L_offser_Start = D_start * MyGeneralInfo.ConvDX / 2
            MyBeam.L_offset_End = D_end * MyGeneralInfo.ConvDX / 2

        End Sub
    End Class

End Module
End Namespace
