' Computes the required longitudinal tension steel of reinforced concrete sections under the
' selected design code and turns it into a count of placed bars. Each step is written both to a
' plain-text log string and to XML report rows. For a beam element, the left, right and middle
' sections are computed in turn, then the element-wide largest and smallest bar types are found
' and pushed back into every section's top and bottom layers. A stand-alone section path clamps
' the required area between the code minimum and maximum, then adds bars one at a time until a
' detailed interaction check shows the design moment within capacity. Bar counts round the area
' quotient up and can be raised by an ACI spacing limit and by the number of stirrup legs.
Imports DEEPEX.OPENGL_Geometry
Imports DEEPEX.OPENGL_Functions
Imports DEEPEX.Useful_Functions
Imports DeepExLinkCsharp.AngleUnitMath

Imports System.Math
Imports DEEPEX_Combos
Imports DEEPEX.MOD_Combination_of_Loads
Imports DEEPEX.XlsxWriter.SharedStringTable.STRING
Imports DEEPEX.MOD_FORMS

Namespace DEEPEX2014
Partial Module MOD_RCsolver_Calculations

    Partial Public Class RCsolver

        ''' <summary>
        ''' Fills As_req for one section of a beam element: index 1 is handled as the span and any
        ''' other index as an edge. Calc_resulted False on return means Return_As_calc failed or a
        ''' code maximum was exceeded, and on those exits As_req is left as the caller passed it.
        ''' </summary>
        Public Sub ConcreteSection_Calculate_As_req(ByRef MyCE As ConcreteElement, ByRef Section_index As Integer,
                                                     ByRef As_req As Double,
                                                     ByRef TempS As String, ByRef MyI As ProjectInformation, ByRef MyCode As ConcreteCode,
                                                     ByRef Calc_resulted As Boolean, ByRef MyXML As MyXML_Result
                                                     )

            Dim As_max As Double
            Dim As_min As Double
            Dim As_calc As Double

            Dim tempD As Double
            Dim CalcInfo As String

            Dim N_bars As Integer
            Dim As_bar As Double
            Dim Reinf_name As String

            Dim IsTopOut As Boolean

            ' The tension side comes from the minimum-load moment, where a negative moment means
            ' the top is in tension. At edge sections 0 and 2 a zero moment also counts as top
            ' tension, while at the span a zero moment keeps the bottom.
            IsTopOut = False
            If MyCE.Load_Min(Section_index).Mxx < 0 Then IsTopOut = True


            If Section_index = 0 Or Section_index = 2 Then
                If MyCE.Load_Min(Section_index).Mxx <= 0 Then IsTopOut = True

            End If


            If Section_index = 1 Then

                ' For the span, the computed area is only raised to the code minimum. With type 0
                ' (EC2 routines) or type 3 (AS3600 routine, maximum 8% of A), an area above the
                ' maximum ends the call as a failure. Type 1 (ACI) applies no maximum here, and
                ' type 5 or any other type keeps the computed area unchanged.
                As_calc = Return_As_calc(MyCE.Sections(Section_index), TempS, MyI, MyCode, Calc_resulted, MyXML, MyCE.Load_Min(Section_index).Mxx, IsTopOut, False)
                TempS = TempS & Reports.lstr(6121) & "As_req= " & As_calc & " " & MyI.UnitA & vbCrLf
                If Calc_resulted = False Then Exit Sub


                Select Case MyCode.GeneralType
                    Case 0
                        As_max = EC2_Return_As_max(MyCE.Sections(Section_index), TempS, MyI, MyXML, IsTopOut)
                        As_min = EC2_Return_As_min(MyCE.Sections(Section_index), TempS, MyI, MyXML, IsTopOut)
                        If As_min > As_calc Then As_calc = As_min
                        If As_calc > As_max Then
                            Calc_resulted = False
                            Exit Sub
                        End If


                    Case 1
                        ' tempD is passed while it still holds its default 0; it is overwritten
                        ' further down with the provided area.
                        As_min = ACI_BeamMinReinforcement(tempD, As_calc, MyCE.Sections(Section_index).Fc, MyCE.Sections(Section_index).Fy, MyCE.Sections(Section_index), MyXML, IsTopOut, MyCode, MyI)
                        If As_min > As_calc Then As_calc = As_min

                    Case 3

                        As_max = 0.08 * MyCE.Sections(Section_index).A
                        As_min = AS3600_2018_Return_As_min(MyCE.Sections(Section_index), TempS, MyI, MyXML, IsTopOut)
                        If As_min > As_calc Then As_calc = As_min
                        If As_calc > As_max Then
                            Calc_resulted = False
                            Exit Sub
                        End If


                    Case 5

                End Select
                As_req = As_calc

                ' The XML row always labels the area with a fixed cm text, whereas the text log
                ' uses MyI.UnitA.
                MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6121) & "A'/><s v='s,req'/><x v=' = " & As_calc & " cm'/><e v='2'/></c></row>")


                ' Bar placement uses As_calc after the minimum was applied. Inside, the tension
                ' face is chosen from Load_Max, not Load_Min as IsTopOut is, and the count is
                ' stored in layer 0 of that face. N_bars already comes back at least equal to the
                ' stirrup-leg count.
                Beams_Return_Number_of_placed_bars(MyCE, Section_index, N_bars, As_bar, Reinf_name, As_calc, MyCode, MyXML, MyI)
                If N_bars < MyCE.Sections(Section_index).N_stirrup_legs Then N_bars = CInt(MyCE.Sections(Section_index).N_stirrup_legs)

                ' Provided area is the count times one bar's area, rounded to 3 decimals; for
                ' example, 4 bars of 2.011 give 8.044.
                tempD = N_bars * As_bar
                tempD = Round(tempD, 3)

                TempS = TempS & "Provided tensile reinforcement: " & N_bars & Reinf_name & " ( " & tempD & " " & MyI.UnitA & " )" & vbCrLf

                MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6149) & N_bars & Reinf_name & " ( " & tempD & " cm'/><e v='2'/><x v=' )'/></c></row>")


            Else

                ' Edge sections are clamped as As_req = Max(Min(As_calc, As_max), As_min), rounded
                ' to 3 decimals. With As_max 40 and As_min 3.1, As_calc 12.4 stays 12.4 while
                ' As_calc 1.5 becomes 3.1.
                Select Case MyCode.GeneralType
                    Case 1

                        ' Under ACI the minimum is computed before Return_As_calc, so it receives
                        ' As_calc while it still holds 0. This edge path never fails on the
                        ' maximum: an area above 8% of A is capped instead.
                        As_min = ACI_BeamMinReinforcement(tempD, As_calc, MyCE.Sections(Section_index).Fc, MyCE.Sections(Section_index).Fy, MyCE.Sections(Section_index), MyXML, IsTopOut, MyCode, MyI)

                        As_calc = Return_As_calc(MyCE.Sections(Section_index), TempS, MyI, MyCode, Calc_resulted, MyXML, MyCE.Load_Min(Section_index).Mxx, IsTopOut, False)
                        If Calc_resulted = False Then Exit Sub
                        Calc_resulted = True
                        As_max = 0.08 * MyCE.Sections(Section_index).A
                        As_req = Min(As_calc, As_max)
                        As_req = Max(As_req, As_min)
                        As_req = Round(As_req, 3)


                    Case 0
                        ' Type 0 splits further on the module-level Code_Selected_Str. Value 0
                        ' applies the EC2 limits and fails above the maximum, so the later Min
                        ' cannot lower As_calc. Value 1 applies the EC8 minimum and bar-diameter
                        ' limit with no maximum check. Any other value leaves As_req as passed.
                        Select Case Code_Selected_Str
                            Case 0

                                As_max = EC2_Return_As_max(MyCE.Sections(Section_index), TempS, MyI, MyXML, IsTopOut)
                                As_min = EC2_Return_As_min(MyCE.Sections(Section_index), TempS, MyI, MyXML, IsTopOut)

                                As_calc = Return_As_calc(MyCE.Sections(Section_index), TempS,
                                                        MyI, MyCode, Calc_resulted, MyXML, MyCE.Load_Min(Section_index).Mxx, IsTopOut, False)
                                If Calc_resulted = False Then Exit Sub

                                If As_calc > As_max Then
                                    Calc_resulted = False
                                    Exit Sub
                                End If
                                Calc_resulted = True
                                As_req = Min(As_calc, As_max)
                                As_req = Max(As_req, As_min)
                                As_req = Round(As_req, 3)

                            Case 1
                                As_min = Return_As_min_calc_EC8(MyCE.Sections(Section_index), TempS, MyI, MyXML, True, False)
                                Calc_Final_pmin_EC8(MyCE.Sections(Section_index), As_min, MyXML, IsTopOut)
                                ' This step also receives the module-level Elements_Columns and
                                ' Joints, so it depends on more than this element.
                                Calc_maximun_bar_diameter_for_Beam(MyCE, Elements_Columns, Joints, MyCode, TempS, MyXML, MyI)
                                As_calc = Return_As_calc(MyCE.Sections(Section_index), TempS,
                                                        MyI, MyCode, Calc_resulted, MyXML, MyCE.Load_Min(Section_index).Mxx, IsTopOut, False)
                                If Calc_resulted = False Then Exit Sub

                                As_req = Max(As_calc, As_min)
                                As_req = Round(As_req, 3)
                        End Select


                    Case 3
                        ' Same order as the EC2 branch, with 8% of the gross area A as the
                        ' maximum.
                        As_min = AS3600_2018_Return_As_min(MyCE.Sections(Section_index), TempS, MyI, MyXML, IsTopOut)


                        As_calc = Return_As_calc(MyCE.Sections(Section_index), TempS,
                                                        MyI, MyCode, Calc_resulted, MyXML, MyCE.Load_Min(Section_index).Mxx, IsTopOut, False)

                        If Calc_resulted = False Then Exit Sub
                        As_max = 0.08 * MyCE.Sections(Section_index).A

                        If As_calc > As_max Then
                            Calc_resulted = False
                            Exit Sub
                        End If
                        Calc_resulted = True
                        As_req = Min(As_calc, As_max)
                        As_req = Max(As_req, As_min)
                        As_req = Round(As_req, 3)


                End Select
                TempS = TempS & "So, As_req= " & As_req & MyI.UnitA & vbCrLf
                MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6121) & "A'/><s v='s,req'/><x v=' = " & As_req & " cm'/><e v='2'/></c></row>")

                ' Edge sections pass the clamped and rounded As_req to bar placement, whereas the
                ' span passes As_calc.
                Beams_Return_Number_of_placed_bars(MyCE, Section_index, N_bars, As_bar, Reinf_name, As_req, MyCode, MyXML, MyI)

                tempD = N_bars * As_bar
                tempD = Round(tempD, 3)

                TempS = TempS & "Provided tensile reinforcement: " & N_bars & Reinf_name & " ( " & tempD & " " & MyI.UnitA & " )" & vbCrLf
                MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6149) & N_bars & Reinf_name & " ( " & tempD & " cm'/><e v='2'/><x v=' )'/></c></row>")

                If Code_Selected = 1 Then

                End If
            End If

        End Sub

        ''' <summary>
        ''' Picks the tension face from Load_Max's moment via Get_If_Top_Reinforcement and records
        ''' it in IsTopReinforcement, which pass_reinf_to_compressed_section later reads. Only layer
        ''' 0's bar type is used, and the final count is written into layer 0 of that face.
        ''' </summary>
        Public Sub Beams_Return_Number_of_placed_bars(ByRef MyCE As ConcreteElement, ByRef Section_index As Integer,
                                                        ByRef N_bars As Integer, ByRef As_bar As Double,
                                                        ByRef Reinf_name As String,
                                                        ByRef As_req As Double, ByRef CC As ConcreteCode,
                                                        ByRef MyXML As MyXML_Result,
                                                        ByRef MyI As ProjectInformation
                                                        )
            Dim C As Double
            Dim c_min As Double
            Dim testAs As Double

            MyCE.IsTopReinforcement(Section_index) = Get_If_Top_Reinforcement(MyCE.Load_Max(Section_index).Mxx)


            If MyCE.IsTopReinforcement(Section_index) = False Then
                As_bar = MyCE.Sections(Section_index).RSbot(0).R.Ast
                Reinf_name = MyCE.Sections(Section_index).RSbot(0).R.Name
            Else
                As_bar = MyCE.Sections(Section_index).RStop(0).R.Ast
                Reinf_name = MyCE.Sections(Section_index).RStop(0).R.Name
            End If


            ' The count is the area ratio rounded up: 7.0 / 2.011 = 3.48 gives 4, while an exact
            ' quotient such as 6.0 / 2.0 = 3 stays 3.
            testAs = As_req / As_bar

            If Int(testAs) = testAs Then
                N_bars = Int(testAs)
            Else
                N_bars = Int(testAs) + 1
            End If

            ' Only for ACI, a maximum bar spacing is obtained from Fy, the layer cover c and the
            ' bar type, and it can raise the count.
            If CC.IsACI Then
                If MyCE.IsTopReinforcement(Section_index) = False Then
                    C = MyCE.Sections(Section_index).RSbot(0).c
                    c_min = ACI_MaxTensileBarSpacing(MyCE.Sections(Section_index).Fy, C, MyCE.Sections(Section_index).RSbot(0).R, MyXML, MyI)
                Else
                    C = MyCE.Sections(Section_index).RStop(0).c
                    c_min = ACI_MaxTensileBarSpacing(MyCE.Sections(Section_index).Fy, C, MyCE.Sections(Section_index).RStop(0).R, MyXML, MyI)
                End If

                ' The ACI spacing limit sets a minimum count over the web width less cover on both
                ' faces. Example: (40 - 2*5) / 10 = 3 bars. A fractional value is rounded up to
                ' the next whole count before Max, whose result is converted into the Integer
                ' N_bars, so the stored count is not below the fractional count.
                Dim testN As Double = (MyCE.Sections(Section_index).Tw - 2 * C) / c_min
                If Int(testN) <> testN Then testN = Int(testN) + 1
                N_bars = Max(N_bars, testN)

            End If

            ' The count never drops below the stirrup-leg count; for example, 2 bars with 4 legs
            ' become 4.
            If N_bars < MyCE.Sections(Section_index).N_stirrup_legs Then N_bars = CInt(MyCE.Sections(Section_index).N_stirrup_legs)

            If MyCE.IsTopReinforcement(Section_index) = False Then
                MyCE.Sections(Section_index).RSbot(0).N = N_bars
            Else
                MyCE.Sections(Section_index).RStop(0).N = N_bars
            End If

        End Sub

        ''' <summary>
        ''' Counts bars the same way as Beams_Return_Number_of_placed_bars but for a stand-alone
        ''' section. The face comes from IsTop, nothing is written back into MySEC, and the
        ''' stirrup-leg raise applies only when OptCheckStirrupsB is True.
        ''' </summary>
        Public Function ConcreteSection_Return_Number_of_placed_bars(ByRef MySEC As ConcreteSection, ByRef MyP As PointLoading,
                                                                     ByRef As_bar As Double, ByRef Reinf_name As String,
                                                                     ByRef As_req As Double, ByRef CC As ConcreteCode,
                                                                     ByRef MyXML As MyXML_Result, ByRef IsTop As Boolean,
                                                                     ByRef OptCheckStirrupsB As Boolean, ByRef MyI As ProjectInformation) As Integer

            Dim C As Double
            Dim c_min As Double
            Dim N_bars As Integer
            Dim testAs As Double

            If IsTop = False Then
                As_bar = MySEC.RSbot(0).R.Ast
                Reinf_name = MySEC.RSbot(0).R.Name
            Else
                As_bar = MySEC.RStop(0).R.Ast
                Reinf_name = MySEC.RStop(0).R.Name
            End If

            testAs = As_req / As_bar

            If Int(testAs) = testAs Then
                N_bars = Int(testAs)
            Else
                N_bars = Int(testAs) + 1
            End If


            If CC.IsACI Then
                If IsTop = False Then
                    C = MySEC.RSbot(0).c
                    c_min = ACI_MaxTensileBarSpacing(MySEC.Fy, C, MySEC.RSbot(0).R, MyXML, MyI)
                Else
                    C = MySEC.RStop(0).c
                    c_min = ACI_MaxTensileBarSpacing(MySEC.Fy, C, MySEC.RStop(0).R, MyXML, MyI)
                End If

                ' Same ACI rule as above; for example, (30 − 2·4) / 12 = 1.83 rounds up to 2 bars.
                Dim testN As Double = (MySEC.Tw - 2 * C) / c_min
                If Int(testN) <> testN Then testN = Int(testN) + 1
                N_bars = Max(N_bars, testN)

            End If

            If OptCheckStirrupsB = True Then
                If N_bars < MySEC.N_stirrup_legs Then N_bars = CInt(MySEC.N_stirrup_legs)
            End If


            Return N_bars

        End Function

        ''' <summary>
        ''' Rounds As_Req / As_Bar up to whole bars; for example, 5.0 / 1.54 = 3.25 gives 4.
        ''' </summary>
        Public Function Return_Nbars(ByRef As_Req As Double, ByRef As_Bar As Double) As Integer
            Dim N_bars As Integer
            Dim testAs As Double

            testAs = As_Req / As_Bar

            If Int(testAs) = testAs Then
                N_bars = Int(testAs)
            Else
                N_bars = Int(testAs) + 1
            End If

            Return N_bars
        End Function

        ''' <summary>
        ''' For every section, the top layer takes the element-wide RmaxTOP and the bottom layer
        ''' takes RmaxBOT. The face opposite the recorded tension face gets its count set to the
        ''' stirrup-leg count. This needs IsTopReinforcement set per section and
        ''' Find_maximum_minimum_Rebar_diameter run first.
        ''' </summary>
        Public Sub pass_reinf_to_compressed_section(ByRef MyCE As ConcreteElement)
            Dim i As Integer

            For i = 0 To MyCE.Sections.GetUpperBound(0)

                If MyCE.IsTopReinforcement(i) = True Then
                    MyCE.Sections(i).RStop(0).R = MyCE.RmaxTOP
                    MyCE.Sections(i).RSbot(0).R = MyCE.RmaxBOT
                    MyCE.Sections(i).RSbot(0).N = MyCE.Sections(i).N_stirrup_legs
                Else
                    MyCE.Sections(i).RSbot(0).R = MyCE.RmaxBOT
                    MyCE.Sections(i).RStop(0).R = MyCE.RmaxTOP
                    MyCE.Sections(i).RStop(0).N = MyCE.Sections(i).N_stirrup_legs
                End If

            Next

        End Sub

        ''' <summary>
        ''' Scans only sections 0 to 2 and layer 0 of each face, keeping the bar with the largest D
        ''' per face. Rmax is looked up in Rebars from the larger of the two diameters, and Rmin
        ''' from a diameter 0.2 smaller; for example, 2.0 gives 1.8.
        ''' </summary>
        Public Sub Find_maximum_minimum_Rebar_diameter(ByRef MyCE As ConcreteElement)
            Dim dmin As Double, dmax As Double
            Dim i As Integer


            ' Resetting D to zero lets any bar with a positive diameter replace the stored one at
            ' the first comparison.
            MyCE.RmaxTOP.D = 0.0#
            MyCE.RmaxBOT.D = 0.0#
            For i = 0 To 2
                If MyCE.Sections(i).RStop(0).R.D > MyCE.RmaxTOP.D Then MyCE.RmaxTOP = MyCE.Sections(i).RStop(0).R
                If MyCE.Sections(i).RSbot(0).R.D > MyCE.RmaxBOT.D Then MyCE.RmaxBOT = MyCE.Sections(i).RSbot(0).R
            Next

            dmax = Max(MyCE.RmaxBOT.D, MyCE.RmaxTOP.D)
            dmin = dmax - 0.2
            MyCE.Rmax = RebarFromDiameter(Rebars, dmax)
            MyCE.Rmin = RebarFromDiameter(Rebars, dmin)

        End Sub

        ''' <summary>
        ''' Checks every layer in every section, not only layer 0: a bar with D below Rmin.D is
        ''' replaced by Rmin, and larger bars are kept. Counts N are not changed, so provided area
        ''' can grow only through the bar type.
        ''' </summary>
        Public Sub Recheck_All_Sections_And_Pass_Minimum_Diameter_if_less_than_Minimum(ByRef MyCE As ConcreteElement)
            Dim i As Integer, j As Integer, l As Integer
            Dim n_top As Integer
            Dim n_bottom As Integer

            For i = 0 To MyCE.Sections.GetUpperBound(0)
                n_top = MyCE.Sections(i).RStop.GetUpperBound(0)
                n_bottom = MyCE.Sections(i).RSbot.GetUpperBound(0)
                For j = 0 To n_top
                    If MyCE.Sections(i).RStop(j).R.D < MyCE.Rmin.D Then MyCE.Sections(i).RStop(j).R = MyCE.Rmin
                Next

                For l = 0 To n_bottom
                    If MyCE.Sections(i).RSbot(l).R.D < MyCE.Rmin.D Then MyCE.Sections(i).RSbot(l).R = MyCE.Rmin
                Next
            Next

        End Sub

        ''' <summary>
        ''' Runs the section calculations in the order left edge (index 0), right edge (2), span
        ''' (1), each with its own progress string and headed XML rows. The three closing steps must
        ''' stay in this order, because Find_maximum_minimum_Rebar_diameter sets RmaxTOP, RmaxBOT
        ''' and Rmin, which the next two read.
        ''' </summary>
        Public Sub Calculate_Beam_longitudinal_As_req(ByRef MyCE As ConcreteElement, ByRef Calcs_Resulted As Boolean, ByRef MyXML As MyXML_Result, ByRef MyCode As ConcreteCode, ByRef MyI As ProjectInformation)

            Dim i As Integer

            Try
                Create_input_data_string_for_Single_beam(MyCE, MyI, False, MyXML, MyCode)

                Calc_progress_S_Beam_Left = "***************************************" & vbCrLf
                Calc_progress_S_Beam_Left &= "Longitudinal Reinforcement Calculations" & vbCrLf
                Calc_progress_S_Beam_Left &= "***************************************" & vbCrLf
                Calc_progress_S_Beam_Left &= " " & vbCrLf
                Calc_progress_S_Beam_Left &= "Beam calculations at left edge" & vbCrLf
                Calc_progress_S_Beam_Left &= "---------------------------" & vbCrLf
                Calc_progress_S_Beam_Left &= " " & vbCrLf

                MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6122) & "'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='*************************************************'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")

                MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6123) & "'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='-----------------------------------------'/></c></row>")
                i = 0
                ' Index 0 is the left edge, with MyCE.As_required_start passed as the result
                ' argument.
                Beams_Calculate_As_req(MyCE, i,
                                            MyCE.As_required_start, Calc_progress_S_Beam_Left,
                                            MyI, MyCode, Calcs_Resulted, MyXML)

                'End calculations on one edge beam

                Calc_progress_S_Beam_Right = " " & vbCrLf
                Calc_progress_S_Beam_Right &= "Beam calculations at right edge" & vbCrLf
                Calc_progress_S_Beam_Right &= "--------------------------------" & vbCrLf
                Calc_progress_S_Beam_Right &= " " & vbCrLf

                MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6124) & "'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='-----------------------------------------'/></c></row>")

                i = 2


                Beams_Calculate_As_req(MyCE, i,
                                            MyCE.As_required_End, Calc_progress_S_Beam_Right,
                                            MyI, MyCode, Calcs_Resulted, MyXML)

                'End calculations on one edge beam
                Calc_progress_S_Beam_Middle = " " & vbCrLf
                Calc_progress_S_Beam_Middle &= "Beam Span Calculations" & vbCrLf
                Calc_progress_S_Beam_Middle &= "-----------------------" & vbCrLf
                Calc_progress_S_Beam_Middle &= " " & vbCrLf

                MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6125) & "'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='---------------------------------'/></c></row>")
                i = 1


                Beams_Calculate_As_req(MyCE, i,
                                            MyCE.As_required_middle, Calc_progress_S_Beam_Middle,
                                            MyI, MyCode, Calcs_Resulted, MyXML)
                Find_maximum_minimum_Rebar_diameter(MyCE)
                pass_reinf_to_compressed_section(MyCE)
                Recheck_All_Sections_And_Pass_Minimum_Diameter_if_less_than_Minimum(MyCE)
            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try

        End Sub

        ''' <summary>
        ''' Returns True only when a trial bar count passes the capacity check, and then As_req
        ''' holds the provided area of those bars rather than the computed requirement. Every other
        ''' exit returns False with As_req at -1. TreatAsSlab switches ACI and EC2 to slab minimums,
        ''' AdditionalAmin raises the minimum only when positive, and IgnoreMinReinforcement is
        ''' handed to Return_As_calc.
        ''' </summary>
        Public Function ConcreteSectionDirect_Calculate_As_req(ByRef MySEC As ConcreteSection,
                        ByRef TempS As String, ByRef MyI As ProjectInformation, ByRef MyCode As ConcreteCode,
                        ByRef MyP As PointLoading, ByRef MyXML As MyXML_Result,
                        ByRef OptCheckStirrupNoBars As Boolean, ByRef IsTopB As Boolean, ByRef MsgBack As String, ByRef As_req As Double, ByRef MyConcCodeIndex As Integer, ByRef RebarSteel As StructuralMaterial(), ByRef Concrete As StructuralMaterial(),
                           ByRef MyGeneralInfo As ProjectInformation, Optional TreatAsSlab As Boolean = False, Optional AdditionalAmin As Double = -1.0, Optional IgnoreMinReinforcement As Boolean = False) As Boolean
            As_req = -1.0
            Dim As_max As Double
            Dim As_Min As Double
            Dim tempD As Double
            Dim NBars As Integer
            Dim AsBar As Double
            Dim TestInfo As String = ""
            Dim Reinf_name As String
            Dim CalcInfo As String
            Dim Asreq As Double
            Dim Calcresulted As Boolean
            Dim ECheckAsReqAsmax As Boolean = True
            Dim MRdPos As Double
            Dim MRdNeg As Double

            ConcreteSectionDirect_Calculate_As_req = False
            If MySEC.Fcd = 0 Then
                MySEC.Pass_Fcd_Fyd(MyCode)
            End If

            ' A zero moment skips the flexural calculation, so the area starts at 0 and only the
            ' code minimum applies below.
            If MyP.Mxx <> 0.0# Then
                Asreq = Return_As_calc(MySEC, TempS, MyI, MyCode, Calcresulted, MyXML, MyP.Mxx, IsTopB, IgnoreMinReinforcement)

            Else
                Asreq = 0.0#
                Calcresulted = True
            End If
            TempS = TempS & Reports.lstr(6121) & "As_req= " & Asreq & " " & MyI.UnitA & vbCrLf

            If Calcresulted = False Then
                Exit Function
            Else
                ' Calcresulted is cleared here and not set again; from this point success is
                ' reported only through the function result.
                Calcresulted = False

                If MyCode.IsACI Then
                    If TreatAsSlab = False Then
                        As_Min = ACI_BeamMinReinforcement(tempD, Asreq, MySEC.Fc, MySEC.Fy, MySEC, MyXML, IsTopB, MyCode, MyGeneralInfo)
                    Else
                        As_Min = ACI_Slab_ShrinkageReinforcement(MySEC.Fy, MySEC.Bf, MySEC.H, MyXML, MyGeneralInfo)
                    End If

                    If AdditionalAmin > 0.0 Then
                        As_Min = Max(As_Min, AdditionalAmin)
                    End If
                    As_max = 0.08 * MySEC.A
                    If As_Min > Asreq Then Asreq = As_Min
                ElseIf MyCode.IsEC2 Then
                    If MySEC.Type <> 4 Then
                        If TreatAsSlab = False Then
                            As_Min = EC2_Return_As_min(MySEC, TempS, MyI, MyXML, IsTopB)
                        Else
                            As_Min = EC2_Return_As_minSlab(MySEC, TempS, MyI, MyXML, IsTopB)
                        End If

                        If AdditionalAmin > 0.0 Then
                            As_Min = Max(As_Min, AdditionalAmin)
                        End If
                        As_max = EC2_Return_As_max(MySEC, TempS, MyI, MyXML, IsTopB)
                        If As_Min > Asreq Then Asreq = As_Min
                    End If
                ElseIf MyCode.IsAS3600_2018 Then
                    If MySEC.Type <> 4 Then
                        As_Min = AS3600_2018_Return_As_min(MySEC, TempS, MyI, MyXML, IsTopB)
                        If AdditionalAmin > 0.0 Then
                            As_Min = Max(As_Min, AdditionalAmin)

                        End If
                        As_max = 0.08 * MySEC.A
                        If As_Min > Asreq Then Asreq = As_Min
                    End If

                ElseIf MyCode.IsCSA Then
                    ' For CSA, both branches take 2% of A as the minimum; for example, A = 1200
                    ' gives 24 against a maximum of 96.
                    If TreatAsSlab = False Then
                        As_Min = 0.02 * MySEC.A
                    Else
                        As_Min = 0.02 * MySEC.A
                    End If
                    If AdditionalAmin > 0.0 Then
                        As_Min = Max(As_Min, AdditionalAmin)
                    End If
                    As_max = 0.08 * MySEC.A
                    If As_Min > Asreq Then Asreq = As_Min
                End If

                ' Type 4 sections skip this maximum check, and under EC2 and AS3600 they also skip
                ' the minimum. If no code flag matches, As_max stays 0, so any positive area ends
                ' the function here with the message.
                If MySEC.Type <> 4 Then
                    If Asreq > As_max Then
                        Calcresulted = False
                        MsgBack = "Initial calculated area exceeds maximum permitted area of steel: AsMax = " & Round(As_max, 4) & MyI.UnitA

                        Exit Function
                    End If
                End If
                MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6121) & "A'/><s v='s,req'/><x v=' = " & Asreq & " cm'/><e v='2'/></c></row>")

                ' The starting count is the rounded-up area quotient, raised by the ACI spacing
                ' limit and, when OptCheckStirrupNoBars is True, by the stirrup legs.
                NBars = ConcreteSection_Return_Number_of_placed_bars(MySEC, MyP, AsBar, TestInfo, Asreq, MyCode, MyXML, IsTopB, OptCheckStirrupNoBars, MyGeneralInfo)

                tempD = NBars * AsBar
                tempD = Round(tempD, 3)
                TempS = TempS & "Provided tensile reinforcement: " & NBars & TestInfo & " ( " & tempD & " " & MyI.UnitA & " )" & vbCrLf

                ' Trial counts are written to TempSec, not to MySEC.
                Dim TempSec As New ConcreteSection(0)
                Dim TempDetSec As New ConcreteDetailedSection
                Dim MaxIT As Integer = 10
                Dim Counter As Integer
                Dim Asprov As Double
                Dim MYUC As Double
                Dim d_prov As Double

                MySEC.Copy(TempSec)
                ' Counter starts at 0 and the limit is tested before each trial, so counts NBars
                ' through NBars + 9 are tried, ten in all. After that the loop stops with MsgBack
                ' set and the result False.
                Do
                    If Counter = MaxIT Then
                        MsgBack = "Maximum number of iterations for optimization reached. Nbars= " & NBars
                        Exit Do
                    End If
                    If IsTopB = True Then
                        TempSec.RStop(0).N = NBars
                    Else
                        TempSec.RSbot(0).N = NBars
                    End If
                    TempDetSec = New ConcreteDetailedSection
                    ' Fcd and Fyd are recomputed for each trial from the code's partial factors
                    ' before the detailed section is built from TempSec.
                    TempSec.Fcd = Return_Fcd(TempSec, MyCode.gConc, MyCode.acc, MyCode.kt)
                    TempSec.Fyd = Return_Fyd(MyCode, TempSec, MyCode.gSteel, MyI)

                    ' Each trial builds a fresh detailed section and its interaction envelope,
                    ' then reads the allowable positive and negative moments at the axial load
                    ' MyP.N.
                    Call TempDetSec.SetFromConcreteSection(TempSec, 0.0#, True, True, True, 0, True, 1, Concrete, RebarSteel, MyI)
                    Call TempDetSec.GenerateEnvelope(RebarSteel, Concrete, TempSec, MyCode,
                                                     GFRP_DesignCode.Return_PHI_MAT(True, True), MyGeneralInfo, False, False, 0.0#)
                    Call TempDetSec.DetermineAllowableMomentsFromEnvelope(MRdPos, MRdNeg, MyP.N, True)
                    ' Utilization starts at 100, so a zero capacity on the checked face counts as
                    ' failing. Top tension is checked against the negative capacity and bottom
                    ' tension against the positive. For example, |Mxx| 120 against MRdPos 100
                    ' gives 1.2, so a bar is added; if the next trial gives 130, then 120 / 130 =
                    ' 0.92 passes.
                    MYUC = 100.0
                    If IsTopB = True Then
                        If Abs(MRdNeg) > 0.0 Then MYUC = Abs(MyP.Mxx) / Abs(MRdNeg)
                    Else
                        If Abs(MRdPos) > 0.0 Then MYUC = Abs(MyP.Mxx) / Abs(MRdPos)
                    End If
                    If MYUC <= 1.0 Then
                        If IsTopB = True Then
                            Asprov = TempSec.RStop(0).R.Ast * NBars
                        Else
                            Asprov = TempSec.RSbot(0).R.Ast * NBars
                        End If
                        ' The returned As_req is one bar's area times the accepted count, so it
                        ' can exceed the clamped Asreq; for example, 5 bars of 2.011 give 10.055.
                        As_req = Asprov
                        ConcreteSectionDirect_Calculate_As_req = True
                        Exit Do
                    End If
                    NBars = NBars + 1
                    Counter = Counter + 1

                Loop

            End If

        End Function

    End Class


End Module
End Namespace
