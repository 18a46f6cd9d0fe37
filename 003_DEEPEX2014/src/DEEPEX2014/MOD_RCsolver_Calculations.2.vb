' Builds the report rows and text for designing the tension steel of a reinforced concrete beam
' checked at three sections, indices 0, 1 and 2. Create_input_data_string_for_Single_beam appends
' heading, geometry, load and material rows to the MyXML result. Beams_Calculate_As_req then finds
' the required steel area for one section index and bounds it by the active code's limits. It also
' picks bars and appends the outcome both to MyXML and to the TempS text. Both methods only append
' to MyXML.MyRow, so the order in which they are called fixes the order of rows in the report.
' Calc_resulted is the flag a caller reads to see whether a section's design went through.
Imports DEEPEX2014.MOD_ConcreteElements

Namespace DEEPEX2014
Partial Module MOD_RCsolver_Calculations

    ' -----------------------------------------------------------------------------------------------------------------------------
    ' -----------------------------------------------------------------------------------------------------------------------------
    ' -----------------------------------------------------------------------------------------------------------------------------
    ' -----------------------------------------------------------------------------------------------------------------------------
    ' BEAMS     BEAMS     BEAMS     BEAMS     BEAMS     BEAMS     BEAMS     BEAMS     BEAMS     BEAMS     BEAMS     BEAMS
    ' -----------------------------------------------------------------------------------------------------------------------------
    ' -----------------------------------------------------------------------------------------------------------------------------

    Partial Class RCsolver

        ''' <summary>
        ''' Appends the input block for one beam to MyXML.MyRow. A standalone beam (Is_part_of_frame
        ''' False) gets the code heading, partial factors and table titles. A beam inside a frame
        ''' gets only a line naming its two end joints. Geometry, loads for the three sections and
        ''' material strengths follow in both cases.
        ''' </summary>
        Public Sub Create_input_data_string_for_Single_beam(ByRef MyCe As ConcreteElement, ByRef MyI As ProjectInformation,
                                                          ByRef Is_part_of_frame As Boolean,
                                                          ByRef MyXML As MyXML_Result, ByRef MyCode As ConcreteCode)

            Dim kt As Double
            ' kt is fetched once and used twice: it is printed after text 6152 and passed to the
            ' EC2 design concrete strength helper below.
            kt = Return_kt(MyI, MyCode)

            Dim Fcd As Double, fyd As Double


            ' bending titles
            If Is_part_of_frame = False Then

                ' When Version_Show_Equations is False, two extra heading rows and a blank spacer
                ' row come before the common heading.
                If Version_Show_Equations = False Then

                    MyXML.MyRow.Add("<row><c><x v='" & lstr(6156) & "'/></c></row>")
                    MyXML.MyRow.Add("<row><c><x v='" & lstr(6157) & "'/></c></row>")

                    ' add a black row
                    MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")
                End If

                MyXML.MyRow.Add("<row><c><x v='" & lstr(6106) & "'/></c></row>")
                ' Joins the selected code name and national annex strings between text pieces 6107
                ' and 6108.
                MyXML.MyRow.Add("<row><c><x v='" & lstr(6107) & Code_Selected_Str & lstr(6108) & National_Annex_Selected_Str & "'/></c></row>")

                If MyCode.IsEC2 = True Then
                    ' gConc and gSteel printed here are the same values later passed to the Fcd
                    ' and fyd helpers.
                    MyXML.MyRow.Add("<row><c><x v=' γc = " & MyCode.gConc & "'/></c></row>")
                    MyXML.MyRow.Add("<row><c><x v=' γs = " & MyCode.gSteel & "'/></c></row>")
                    MyXML.MyRow.Add("<row><c><x v=' acc = " & MyCode.acc & "'/></c></row>")
                End If

                If MyCode.IsACI = True Then

                    ' Each Add_SimpleEqual row takes a label, a symbol suffix, a value and a
                    ' trailing note. The reduction factors are rounded to 3 decimals, e.g. 0.6499
                    ' prints as 0.65.
                    MyXML.Add_SimpleEqual("Pure bending " & GREEK_PHI, "b", Math.Round(MyCode.Fb, 3), " ACI 318-11")
                    MyXML.Add_SimpleEqual("Compression ties " & GREEK_PHI, "a", Math.Round(MyCode.Fa, 3), " ACI 318-11")
                    MyXML.Add_SimpleEqual("Compression spiral " & GREEK_PHI, "as", Math.Round(MyCode.FaSpriral, 3), " ACI 318-11")
                    MyXML.Add_SimpleEqual("Shear " & GREEK_PHI, "v", Math.Round(MyCode.Fv, 3), " ACI 318-11")
                    ' The failure strain is passed as the fixed text 0.003, not read from MyCode.
                    MyXML.Add_SimpleEqual("Concrete strain at failure " & GREEK_Epsilon, "c", "0.003", " ACI 318-11")

                End If

                MyXML.MyRow.Add("<row><c><x v='" & lstr(6152) & kt & "'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v=' eRu = " & MyCode.eTension & "'/></c></row>")

                MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")

                ' add table title
                MyXML.MyRow.Add("<row><c><x v='" & lstr(6109) & "'/></c></row>")

            End If

            ' in-plane titles
            If Is_part_of_frame = True Then

                ' Frame members are titled by the names of the joints at Node_index1 and
                ' Node_index2, so both indices must be valid positions in Joints.
                MyXML.MyRow.Add("<row><c><x v='" & lstr(6441) & Joints(MyCe.Node_index1).Name & lstr(6442) &
                                Joints(MyCe.Node_index2).Name & "'/></c></row>")

            End If

            MyXML.MyRow.Add("<row><c><x v='" & lstr(6110) & "L = " & MyCe.L & " " & MyI.UnitL & "'/></c></row>")


            ' Only Sections(0) describes the geometry. Types 0 to 3 are matched as literal
            ' integers, while the circular case uses ConcreteSectionType.CCircle. A type matching
            ' no case adds no geometry row.
            Select Case MyCe.Sections(0).Type

                Case 0 ' rectangular beam

                    ' The rectangular case adds two rows with the same b and h values, one
                    ' starting with fixed text and one with text 6111. Bf is printed as b with the
                    ' suffix w in a separate s element.
                    MyXML.MyRow.Add("<row><c><x v='Column Section: Rectangular section, b'/><s v='w'/><x v=' = " & MyCe.Sections(0).Bf & " " & MyI.UnitL & " , h = " & MyCe.Sections(0).H & " " & MyI.UnitL & "'/></c></row>")
                    MyXML.MyRow.Add("<row><c><x v='" & lstr(6111) & "b'/><s v='w'/><x v=' = " & MyCe.Sections(0).Bf & " " & MyI.UnitL & " , h = " & MyCe.Sections(0).H & " " & MyI.UnitL & "'/></c></row>")

                Case 1 ' T- beam

                    ' Flanged shapes print Bf as b with suffix eff, Tw as b with suffix w, and H
                    ' as the depth h.
                    MyXML.MyRow.Add("<row><c><x v='" & lstr(6112) & "b'/><s v='eff'/><x v=' = " & MyCe.Sections(0).Bf & " " & MyI.UnitL & " , b'/><s v='w'/><x v=' =" & MyCe.Sections(0).Tw & " " & MyI.UnitL & " , h = " & MyCe.Sections(0).H & " " & MyI.UnitL & "'/></c></row>")

                Case 2 ' L- beam

                    MyXML.MyRow.Add("<row><c><x v='" & lstr(6113) & "b'/><s v='eff'/><x v=' = " & MyCe.Sections(0).Bf & " " & MyI.UnitL & " , b'/><s v='w'/><x v=' =" & MyCe.Sections(0).Tw & " " & MyI.UnitL & " , h = " & MyCe.Sections(0).H & " " & MyI.UnitL & "'/></c></row>")

                Case 3 ' channel beam

                    MyXML.MyRow.Add("<row><c><x v='" & lstr(6114) & "b'/><s v='eff'/><x v=' = " & MyCe.Sections(0).Bf & " " & MyI.UnitL & " , b'/><s v='w'/><x v=' =" & MyCe.Sections(0).Tw & " " & MyI.UnitL & " , h = " & MyCe.Sections(0).H & " " & MyI.UnitL & "'/></c></row>")

                Case ConcreteSectionType.CCircle ' circular

                    MyXML.MyRow.Add("<row><c><x v='" & lstr(6115) & "b'/><s v='eff'/><x v=' = " & MyCe.Sections(0).Bf & " " & MyI.UnitL & " , b'/><s v='w'/><x v=' =" & MyCe.Sections(0).Tw & " " & MyI.UnitL & " , h = " & MyCe.Sections(0).H & " " & MyI.UnitL & "'/></c></row>")

            End Select

            ' Based on negative moment load
            ' add loads
            MyXML.MyRow.Add("<row><c><x v='" & lstr(6116) & "'/></c></row>")
            ' Sections 0 and 2 print moment and shear, while section 1 prints the moment only.
            ' Moments come from Load_Max, whereas shears come from Load_Min.
            MyXML.MyRow.Add("<row><c><x v='" & lstr(6117) & "M = " & MyCe.Load_Max(0).Mxx & " " & MyI.UnitM & " , V = " & MyCe.Load_Min(0).Vyy & " " & MyI.UnitF & "'/></c></row>")


            ' add loads
            MyXML.MyRow.Add("<row><c><x v='" & lstr(6118) & "M = " & MyCe.Load_Max(1).Mxx & " " & MyI.UnitM & "'/></c></row>")


            ' add loads
            MyXML.MyRow.Add("<row><c><x v='" & lstr(6119) & "M = " & MyCe.Load_Max(2).Mxx & " " & MyI.UnitM & " , V = " & MyCe.Load_Min(2).Vyy & " " & MyI.UnitF & "'/></c></row>")


            ' add materials data

            If MyCode.IsEC2 = True Then

                MyXML.MyRow.Add("<row><c><x v=' fck = " & MyCe.Sections(0).Fc & " " & MyI.UnitFy & "'/></c></row>")
                ' Return_Fcd_with_string and Return_Fyd_with_string write their own rows to MyXML
                ' as well as returning the design strengths. This keeps fcd right after fck and
                ' fyd right after fyk in the report.
                Fcd = Return_Fcd_with_string(MyCe, 0, MyCode.gConc, MyCode.accBending, kt, MyXML)
                MyXML.MyRow.Add("<row><c><x v=' fyk = " & MyCe.Sections(0).Fy & " " & MyI.UnitFy & "'/></c></row>")
                fyd = Return_Fyd_with_string(MyCode, MyCe, 0, MyCode.gSteel, MyXML, MyI)
                MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")

            End If

            If MyCode.IsACI Then

                ' ACI rows round fc and fy to MyI.RoundF decimals, whereas the EC2 rows above
                ' print them unrounded.
                MyXML.Add_SimpleEqual("f", "c", Math.Round(MyCe.Sections(0).Fc, MyI.RoundF), MyI.UnitFy)
                MyXML.Add_SimpleEqual("f", "y", Math.Round(MyCe.Sections(0).Fy, MyI.RoundF), MyI.UnitFy)

            End If

            ' The closing title (text 6120) is only added for standalone beams, matching the table
            ' title opened above.
            If Is_part_of_frame = False Then
                MyXML.MyRow.Add("<row><c><x v='" & lstr(6120) & "'/></c></row>")
            End If

        End Sub

        ''' <summary>
        ''' Finds the required tension steel area for one section of MyCE, writes it to As_req,
        ''' TempS and MyXML, and chooses bars for it. Calc_resulted comes back False when
        ''' Return_As_calc fails. For section 1 under EC2 or AS3600, it also comes back False when
        ''' the bounded area exceeds As_max. The method then exits before As_req or any bar rows are
        ''' written.
        ''' </summary>
        Public Sub Beams_Calculate_As_req(ByRef MyCE As ConcreteElement, ByRef Section_index As Integer,
                                        ByRef As_req As Double, ByRef TempS As String, ByRef MyI As ProjectInformation,
                                        ByRef MyCode As ConcreteCode, ByRef Calc_resulted As Boolean, ByRef MyXML As MyXML_Result)

            Dim As_calc As Double = 0
            Dim Str_numb As String = ""
            Dim Code_Unlimited As Boolean = False
            Dim Selected_Number_of_bars As Integer
            Dim Selected_single_bar_area As Double
            Dim Selected_As As Double

            Dim As_max As Double
            Dim As_temp_min As Double

            ' Code_Unlimited is passed to every area helper below. For any section it turns True
            ' when the Load_Min moment is negative.
            Select Case MyCE.Load_Min(Section_index).Mxx
                Case Is < 0
                    Code_Unlimited = True
            End Select

            If Section_index = 0 Or Section_index = 2 Then

                ' Sections 0 and 2 also set it for a zero moment, so there a moment of 0 counts
                ' like a negative one. In section 1 a zero moment leaves it False.
                Select Case MyCE.Load_Min(Section_index).Mxx
                    ' in case the BC for max section
                    Case Is <= 0
                        Code_Unlimited = True
                End Select

            End If


            ' Index 1 is the only section that prints the stirrup-adjusted bar count.
            If Section_index = 1 Then

                ' In section 1 the raw area is computed first, so it can be printed before the
                ' code limits change it.
                As_calc = Return_As_calc(MyCE.Sections(Section_index), TempS, MyI, MyCode, Calc_resulted, MyXML, MyCE.Load_Min(Section_index).Mxx, Code_Unlimited, False)

                TempS = TempS & lstr(6121) & "As_req= " & As_calc & " " & MyI.UnitA & vbCrLf

                ' On failure TempS already holds the raw area line, but As_req and the bar rows
                ' are left untouched.
                If Calc_resulted = False Then Exit Sub

                Select Case MyCode.GeneralType


                    Case MOD_ConcreteCode.ConcreteCode.GENERALTYPE_ACI

                        ' ACI only raises the area to its minimum here; section 1 has no ACI
                        ' maximum check that stops the design.
                        As_temp_min = ACI_BeamMinReinforcement(Selected_As, As_calc, MyCE.Sections(Section_index).Fc, MyCE.Sections(Section_index).Fy, MyCE.Sections(Section_index), MyXML, Code_Unlimited, MyCode, MyI)
                        If As_temp_min > As_calc Then
                            As_calc = As_temp_min
                        End If

                    Case MOD_ConcreteCode.ConcreteCode.GENERALTYPE_EC2

                        As_max = EC2_Return_As_max(MyCE.Sections(Section_index), TempS, MyI, MyXML, Code_Unlimited)

                        As_temp_min = EC2_Return_As_min(MyCE.Sections(Section_index), TempS, MyI, MyXML, Code_Unlimited)

                        ' The minimum is applied before the maximum check, so a section whose
                        ' minimum exceeds As_max also fails. For example, a minimum of 12 with a
                        ' maximum of 10 gives As_calc 12 and Calc_resulted False.
                        If As_temp_min > As_calc Then
                            As_calc = As_temp_min
                        End If

                        If As_calc > As_max Then

                            ' In case of the section can NOT sustain the loads, stop the design 
                            Calc_resulted = False

                            Exit Sub

                        End If

                    Case MOD_ConcreteCode.ConcreteCode.GENERALTYPE_AS3600_2018

                        ' AS3600 caps the area at 8 percent of the gross area A. For example, A =
                        ' 1200 gives As_max = 96 in the same area units.
                        As_max = 0.08 * MyCE.Sections(Section_index).A
                        As_temp_min = AS3600_2018_Return_As_min(MyCE.Sections(Section_index), TempS, MyI, MyXML, Code_Unlimited)

                        If As_temp_min > As_calc Then
                            As_calc = As_temp_min
                        End If

                        If As_calc > As_max Then

                            ' In case of the section can NOT sustain the loads, stop the design 
                            Calc_resulted = False

                            Exit Sub

                        End If

                End Select
                ' As_req is set only after all bounds pass. A code type other than these three
                ' leaves As_calc as Return_As_calc gave it.
                As_req = As_calc


                ' The <e v='2'/> element follows the cm text as the exponent of the area unit.
                MyXML.MyRow.Add("<row><c><x v='" & lstr(6121) & "A'/><s v='s,req'/><x v=' = " & As_calc & " cm'/><e v='2'/></c></row>")

                ' Beams_Return_Number_of_placed_bars fills the bar count, the single bar area and
                ' the bar description string through its ByRef arguments.
                Beams_Return_Number_of_placed_bars(MyCE, Section_index, Selected_Number_of_bars, Selected_single_bar_area, Str_numb, As_calc, MyCode, MyXML, MyI)


                ' The count is raised to at least the number of stirrup legs, e.g. 2 bars needed
                ' with 4 legs gives 4 bars. The provided area then grows with the count.
                If Selected_Number_of_bars < MyCE.Sections(Section_index).N_stirrup_legs Then
                    Selected_Number_of_bars = MyCE.Sections(Section_index).N_stirrup_legs
                End If

                ' The provided area is the count times the single bar area, rounded to 3 decimals.
                ' For example, 4 bars of 1.131 give 4.524.
                Selected_As = Selected_Number_of_bars * Selected_single_bar_area : Selected_As = Math.Round(Selected_As, 3)

                TempS = TempS & "Provided tensile reinforcement: " & Selected_Number_of_bars & Str_numb & " ( " & Selected_As & " " & MyI.UnitA & " )" & vbCrLf

                MyXML.MyRow.Add("<row><c><x v='" & lstr(6149) & Selected_Number_of_bars & Str_numb & " ( " & Selected_As & " cm'/><e v='2'/><x v=' )'/></c></row>")

            Else ' beams



                ' Sections other than 1 bound the area by clamping instead of failing. Only ACI
                ' and AS3600 are handled here; for any other code type, As_req keeps the value it
                ' had on entry.
                Select Case MyCode.GeneralType


                    Case MOD_ConcreteCode.ConcreteCode.GENERALTYPE_ACI


                        As_temp_min = ACI_BeamMinReinforcement(Selected_As, As_calc, MyCE.Sections(Section_index).Fc, MyCE.Sections(Section_index).Fy, MyCE.Sections(Section_index), MyXML, Code_Unlimited, MyCode, MyI)

                        As_calc = Return_As_calc(MyCE.Sections(Section_index), TempS, MyI, MyCode, Calc_resulted, MyXML, MyCE.Load_Min(Section_index).Mxx, Code_Unlimited, False)
                        If Calc_resulted = False Then Exit Sub
                        Calc_resulted = True
                        ' Both codes in this branch cap the area at 8 percent of the gross area.
                        As_max = 0.08 * MyCE.Sections(Section_index).A

                        ' The clamp order lets the minimum win. With As_calc 10, As_max 8 and a
                        ' minimum of 3 the result is 8; with a minimum of 9 it becomes 9, even
                        ' though that exceeds As_max.
                        As_req = Math.Min(As_calc, As_max)
                        As_req = Math.Max(As_req, As_temp_min)
                        As_req = Math.Round(As_req, 3)


                    Case MOD_ConcreteCode.ConcreteCode.GENERALTYPE_AS3600_2018

                        As_temp_min = AS3600_2018_Return_As_min(MyCE.Sections(Section_index), TempS, MyI, MyXML, Code_Unlimited)

                        As_calc = Return_As_calc(MyCE.Sections(Section_index), TempS, MyI, MyCode, Calc_resulted, MyXML, MyCE.Load_Min(Section_index).Mxx, Code_Unlimited, False)
                        If Calc_resulted = False Then Exit Sub
                        Calc_resulted = True
                        As_max = 0.08 * MyCE.Sections(Section_index).A

                        As_req = Math.Min(As_calc, As_max)
                        As_req = Math.Max(As_req, As_temp_min)
                        As_req = Math.Round(As_req, 3)

                End Select


                TempS = TempS & "So, As_req= " & As_req & MyI.UnitA & vbCrLf
                MyXML.MyRow.Add("<row><c><x v='" & lstr(6121) & "A'/><s v='s,req'/><x v=' = " & As_req & " cm'/><e v='2'/></c></row>")

                ' Unlike section 1, the bar count here is not raised to the stirrup leg count.
                Beams_Return_Number_of_placed_bars(MyCE, Section_index, Selected_Number_of_bars, Selected_single_bar_area, Str_numb, As_req, MyCode, MyXML, MyI)


                Selected_As = Selected_Number_of_bars * Selected_single_bar_area : Selected_As = Math.Round(Selected_As, 3)

                TempS = TempS & "Provided tensile reinforcement: " & Selected_Number_of_bars & Str_numb & " ( " & Selected_As & " " & MyI.UnitA & " )" & vbCrLf

                MyXML.MyRow.Add("<row><c><x v='" & lstr(6149) & Selected_Number_of_bars & Str_numb & " ( " & Selected_As & " cm'/><e v='2'/><x v=' )'/></c></row>")

            End If

            Exit Sub

            End Sub

    End Class
End Module
End Namespace
