' Works out the provided slab reinforcement for one section of a reinforced concrete slab, with
' one routine for one-way slabs and one for two-way slabs. Each routine first sets a spacing step
' from the project unit system and lets Calc_D_Slab set the section depths. For each designed
' direction it then gets a value from Slab_Return_As_min and a spacing from
' Return_Smax_slab_Place, and rounds that spacing down to the step before storing it in the
' section's S_x(0) or S_y(0). The plain-text report in TempS and the rows in MyXML grow as the
' calculation runs, so the order of calls fixes the order of the report. Edge reinforcement is
' added per direction by the EC2 or ACI edge routine, chosen from MyCode.
Namespace DEEPEX2014

Partial Module MOD_RCsolver_Calculations

    Partial Public Class RCsolver


        ''' <summary>
        ''' Designs a one-way slab. Only the direction named by MyCE.MainDirection is designed from
        ''' moments, and the crossing bars get a secondary spacing derived from the main spacing. If
        ''' MainDirection is neither X nor Y, only the depths are computed and nothing is reported.
        ''' </summary>
        Public Sub Calculate_Provided_Reinf_slabs_One_Way(ByRef MyCE As Slab_RC, ByRef Section_index As Integer, ByRef TempS As String, ByRef TempUserCode_g As Double, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result, ByRef MyCode As ConcreteCode, ByRef RebarSteel() As StructuralMaterial)

            ' The d_As_min values are the Slab_Return_As_min results and go on to the edge
            ' routine; the d_As_place values are the rounded spacings printed after the bar name.
            Dim d_As_min_x As Double, d_As_min_y As Double
            Dim d_As_place_x As Double, d_As_place_y As Double
            ' Handed to the As_min and spacing routines; this method never reads them afterwards.
            Dim As_other As Double, d_other As Double, As_min_other As Double
            Dim S_calc_x As Double, S_calc_y As Double

            Dim smallest As Double, dx As Double, dy As Double
            ' Handed to Return_Smax_slab_Place but never tested here, unlike the two-way routine,
            ' which warns when its counterpart is above zero.
            Dim smallestD_As As Double

            ' The spacing step is 10 in unit system 2 and 1 in unit system 1. In any other system
            ' it is 10 scaled by UnitConvert(1).Dx over the Dx of entry UnitSystem - 1; if that
            ' ratio were 0.5, the step would be 5.
            smallest = 10.0R
            If MyI.UnitSystem = 1 Then
                smallest = 1.0R
            ElseIf MyI.UnitSystem <> 2 Then
                smallest = smallest * UnitConvert(1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx
            End If

            ' dx and dy are read back from the section after Calc_D_Slab, so they hold whatever
            ' that call leaves in Sections(Section_index).
            Calc_D_Slab(MyCE, Section_index, MyCE.Sections(Section_index).Dx, MyCE.Sections(Section_index).Dy, MyI)
            dx = MyCE.Sections(Section_index).Dx
            dy = MyCE.Sections(Section_index).Dy

            ' CASE IS ONE WAY SLAB CALC
            If MyCE.MainDirection = SejkDirection.X Then

                TempS += "Main direction (x-x direction) calculations" + vbNewLine
                TempS += "Slab span" + vbNewLine
                ' X DIRECTION FIRST --------------------------------------------------------
                MyXML.MyRow.Add("<row><c><x v='" + lstr(6312) + "'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='******************************'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='" + lstr(6331) + "'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='------------------------------'/></c></row>")

                ' Direction is set before the design calls, and this value is what the edge
                ' routine later receives.
                MyCE.Sections(Section_index).Direction = SejkDirection.X
                ' The X main direction passes dy as the depth argument, while the Y branch passes
                ' dx.
                d_As_min_x = Slab_Return_As_min(MyCE, Section_index, As_min_other, d_other, dy, TempS, MyI, MyXML, MyCode, TempUserCode_g)
                ' The main spacing uses bar Rx(0) and moment Myy(1); the rounded result is stored
                ' in S_y(0) on the next line.
                S_calc_x = Return_Smax_slab_Place(MyCE, Section_index, MyCE.Sections(Section_index).Rx(0), MyCE.Myy(1), d_As_min_x, As_other, TempS, MyI, MyCode, MyXML, smallestD_As, RebarSteel)
                ' Rounds down to a whole multiple of the step. With S_calc_x = 187 and a step of
                ' 10, Int(18.7) = 18 gives 180. Any spacing below one step becomes 0.
                MyCE.Sections(Section_index).S_y(0) = Int(S_calc_x / smallest) * smallest
                d_As_place_y = MyCE.Sections(Section_index).S_y(0)
                ' The number printed after the Ry(0) bar name is the rounded spacing, not an area.
                TempS += "Provided Reinforcement: " + MyCE.Sections(Section_index).Ry(0).Name + " / " + CStr(d_As_place_y)
                MyXML.MyRow.Add("<row><c><x v='" + lstr(6307) + "'/></c>" + "<f v='0'><n><x v='" + MyCE.Sections(Section_index).Ry(0).Name + "'/></n><d><x v='" + CStr(d_As_place_y) + "'/></d></f></row>")
                TempS += vbNewLine

                MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")


                ' calculate bottom edgebeam reinforcement on X-frames
                If MyCode.IsEC2 Then
                    ' EC2 and ACI both run the EC2 edge routine here, and any other code adds no
                    ' edge reinforcement in this branch.
                    EC2_Calculate_Extra_Reinf_For_edges(MyCE, MyCE.Sections(Section_index).Direction, d_As_min_x, TempS, MyI, MyCode, MyXML, RebarSteel)
                ElseIf MyCode.IsACI Then
                    EC2_Calculate_Extra_Reinf_For_edges(MyCE, MyCE.Sections(Section_index).Direction, d_As_min_x, TempS, MyI, MyCode, MyXML, RebarSteel)
                End If

                MyXML.Add_SimpleText("Examine secondary reinforcement spacing in X direction:")


                ' SECONDARY REIFNFORCEMENT IN SLAB IN Y-Y DIRECTION
                S_calc_y = Slab_MaxSecondaryReinforcementSpacing(MyCE.Sections(Section_index), MyCE.Sections(Section_index).S_y(0), MyI, MyXML, MyCode)
                ' The secondary spacing is computed from the S_y(0) just stored, so this must stay
                ' after that assignment. It is rounded to the same step and stored in S_x(0).
                MyCE.Sections(Section_index).S_x(0) = Int(S_calc_y / smallest) * smallest

                MyXML.MyRow.Add("<row><c><x v='******************************'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='" + lstr(6311) + "'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='******************************'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='" + lstr(6309) + "'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='-------------'/></c></row>")
                d_As_place_x = MyCE.Sections(Section_index).S_x(0)
                ' This row uses a literal label, whereas the main-direction row uses the lstr
                ' text.
                MyXML.MyRow.Add("<row><c><x v='Provided Reinforcement: '/></c>" + "<f v='0'><n><x v='" + MyCE.Sections(Section_index).Rx(0).Name + "'/></n><d><x v='" + CStr(d_As_place_x) + "'/></d></f></row>")

            ElseIf MyCE.MainDirection = SejkDirection.Y Then

                TempS += "Main direction (y-y direction) calculations" + vbNewLine
                TempS += "Slab span" + vbNewLine

                ' Direction is Y for the rest of this branch, including the edge routine call.
                MyCE.Sections(Section_index).Direction = SejkDirection.Y

                MyXML.MyRow.Add("<row><c><x v='" + lstr(6311) + "'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='******************************'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='" + lstr(6331) + "'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='-------------'/></c></row>")
                ' The Y main direction passes dx as the depth and later uses moment Mx(1), still
                ' with bar Rx(0).
                d_As_min_y = Slab_Return_As_min(MyCE, Section_index, As_min_other, d_other, dx, TempS, MyI, MyXML, MyCode, TempUserCode_g)
                S_calc_y = Return_Smax_slab_Place(MyCE, Section_index, MyCE.Sections(Section_index).Rx(0), MyCE.Mx(1), d_As_min_y, As_other, TempS, MyI, MyCode, MyXML, smallestD_As, RebarSteel)
                ' Same round-down as the X branch, with the result stored in S_x(0) and printed
                ' with the Rx(0) bar name.
                MyCE.Sections(Section_index).S_x(0) = Int(S_calc_y / smallest) * smallest
                d_As_place_x = MyCE.Sections(Section_index).S_x(0)
                TempS += "Provided Reinforcement: " + MyCE.Sections(Section_index).Rx(0).Name + " / " + CStr(d_As_place_x) + vbNewLine

                MyXML.MyRow.Add("<row><c><x v='" + lstr(6307) + "'/></c>" + "<f v='0'><n><x v='" + MyCE.Sections(Section_index).Rx(0).Name + "'/></n><d><x v='" + CStr(d_As_place_x) + "'/></d></f></row>")
                TempS += vbNewLine

                MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")


                ' calculate bottom edgebeam reinforcement on Y-frames
                If MyCode.IsEC2 Then
                    ' Unlike the X branch, the Else here sends every non-EC2 code, ACI included,
                    ' to the EC2 edge routine.
                    EC2_Calculate_Extra_Reinf_For_edges(MyCE, MyCE.Sections(Section_index).Direction, d_As_min_y, TempS, MyI, MyCode, MyXML, RebarSteel)
                Else
                    EC2_Calculate_Extra_Reinf_For_edges(MyCE, MyCE.Sections(Section_index).Direction, d_As_min_y, TempS, MyI, MyCode, MyXML, RebarSteel)
                End If
                ' ------------------------------------------------------------------------------------

                MyXML.Add_SimpleText("Examine secondary reinforcement spacing in Y direction:")


                ' The secondary spacing comes from the main S_x(0) set above and is rounded down
                ' into S_y(0).
                S_calc_x = Slab_MaxSecondaryReinforcementSpacing(MyCE.Sections(Section_index), MyCE.Sections(Section_index).S_x(0), MyI, MyXML, MyCode)
                MyCE.Sections(Section_index).S_y(0) = Int(S_calc_x / smallest) * smallest


                MyXML.MyRow.Add("<row><c><x v='******************************'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='" + lstr(6312) + "'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='******************************'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='" + lstr(6309) + "'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='-------------'/></c></row>")
                ' The printed value is the rounded secondary spacing, shown with the Ry(0) bar
                ' name.
                d_As_place_y = MyCE.Sections(Section_index).S_y(0)

                MyXML.MyRow.Add("<row><c><x v='" + lstr(6307) + "'/></c>" + "<f v='0'><n><x v='" + MyCE.Sections(Section_index).Ry(0).Name + "'/></n><d><x v='" + CStr(d_As_place_y) + "'/></d></f></row>")
            End If

        End Sub

        ''' <summary>
        ''' Designs a two-way slab. Both directions are designed from moments in turn: first the
        ''' pass labelled y-y, then the pass labelled x-x. Each pass has its own As_min, spacing,
        ''' adequacy warning and edge reinforcement, and the two passes share only the depths and
        ''' the spacing step.
        ''' </summary>
        Public Sub Calculate_Provided_Reinf_slabs_Two_Way(ByRef MyCE As Slab_RC, ByRef Section_index As Integer, ByRef TempS As String, ByRef TempUserCode_g As Double, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result, ByRef MyCode As ConcreteCode, ByRef RebarSteel() As StructuralMaterial)

            Dim d_As_min_x As Double, d_As_min_y As Double
            Dim d_As_place_x As Double, d_As_place_y As Double
            Dim As_other_x As Double, As_other_y As Double
            Dim d_other_x As Double, d_other_y As Double
            Dim As_min_other_x As Double, As_min_other_y As Double
            Dim S_calc_x As Double, S_calc_y As Double

            Dim smallest As Double, largest As Double, dx As Double, dy As Double
            Dim smallestD_As_x As Double, smallestD_As_y As Double

            ' The step is 5 here, half the one-way step, with the same unit handling: 1 in unit
            ' system 1, and scaled through UnitConvert for systems other than 1 and 2.
            smallest = 5.0R
            If MyI.UnitSystem = 1 Then
                smallest = 1.0
            ElseIf MyI.UnitSystem <> 2 Then
                smallest = smallest * UnitConvert(1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx
            End If

            largest = 45.0R
            If MyI.UnitSystem <> 2 Then
                largest = largest * UnitConvert(1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx
            End If

            Calc_D_Slab(MyCE, Section_index, MyCE.Sections(Section_index).Dx, MyCE.Sections(Section_index).Dy, MyI)
            dx = MyCE.Sections(Section_index).Dx
            dy = MyCE.Sections(Section_index).Dy

            TempS += "y-y direction calculations" + vbNewLine
            TempS += "Slab span" + vbNewLine
            ' The pass labelled y-y sets Direction to Y but designs with dx, moment Myy(1) and bar
            ' Rx(0), and it stores its spacing into S_x(0).
            MyCE.Sections(Section_index).Direction = SejkDirection.Y
            MyXML.MyRow.Add("<row><c><x v='" + lstr(6311) + "'/></c></row>")
            MyXML.MyRow.Add("<row><c><x v='******************************'/></c></row>")
            MyXML.MyRow.Add("<row><c><x v='" + lstr(6306) + "'/></c></row>")
            MyXML.MyRow.Add("<row><c><x v='-------------'/></c></row>")
            d_As_min_x = Slab_Return_As_min(MyCE, Section_index, As_min_other_x, d_other_x, dx, TempS, MyI, MyXML, MyCode, TempUserCode_g)
            S_calc_x = Return_Smax_slab_Place(MyCE, Section_index, MyCE.Sections(Section_index).Rx(0), MyCE.Myy(1), d_As_min_x, As_other_x, TempS, MyI, MyCode, MyXML, smallestD_As_x, RebarSteel)
            ' Rounds down to a multiple of the step: in unit system 2, 93.4 gives Int(18.68) = 18,
            ' so 90.
            MyCE.Sections(Section_index).S_x(0) = Int(S_calc_x / smallest) * smallest

            ' A positive smallestD_As_x from the spacing routine is the only adequacy check. The
            ' warning goes only to the XML report, with nothing added to TempS, and the spacing is
            ' still stored and printed.
            If smallestD_As_x > 0 Then
                MyXML.Add_SimpleText("*** WARNING : SLAB NOT ADEQUATE")
                MyXML.Add_SimpleText("Moment loads on center X-X direction exceed max. permitted tensile reinforcement requirements")
                MyXML.Add_SimpleText("Compressive reinforcement required but current version does not place compression reinforcement on slabs")
                MyXML.Add_SimpleText("Please increase slab thickness!")
            End If

            d_As_place_x = MyCE.Sections(Section_index).S_x(0)
            TempS += "Provided Reinforcement X-X: " + MyCE.Sections(Section_index).Rx(0).Name + " / " + CStr(d_As_place_x) + vbNewLine
            MyXML.MyRow.Add("<row><c><x v='" + lstr(6307) + "'/></c>" + "<f v='0'><n><x v='" + MyCE.Sections(Section_index).Rx(0).Name + "'/></n><d><x v='" + CStr(d_As_place_x) + "'/></d></f></row>")
            TempS += vbNewLine

            MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")

            ' calculate bottom edgebeam reinforcement on X-frames
            If MyCode.IsEC2 Then
                ' The edge routines get d_As_min_x from this pass, so they must run before the
                ' second pass overwrites Direction.
                EC2_Calculate_Extra_Reinf_For_edges(MyCE, MyCE.Sections(Section_index).Direction, d_As_min_x, TempS, MyI, MyCode, MyXML, RebarSteel)
            ElseIf MyCode.IsACI Then
                ' ACI has its own edge routine, which also receives the As_min value a second time
                ' and the spacing step. Codes other than EC2 and ACI get no edge reinforcement.
                ACI_Calculate_Reinf_For_edges(MyCE, MyCE.Sections(Section_index).Direction, d_As_min_x, TempS, MyI, MyCode, MyXML, d_As_min_x, smallest, RebarSteel)
            End If


            ' --------------------------------------------------------------------------------
            TempS += "x-x direction" + vbNewLine
            TempS += "Slab span" + vbNewLine
            MyXML.MyRow.Add("<row><c><x v='" + lstr(6312) + "'/></c></row>")
            MyXML.MyRow.Add("<row><c><x v='*******************************'/></c></row>")
            MyXML.MyRow.Add("<row><c><x v='" + lstr(6306) + "'/></c></row>")
            MyXML.MyRow.Add("<row><c><x v='-----------'/></c></row>")
            ' Direction switches to X before the second pass, so the edge routine below receives
            ' X.
            MyCE.Sections(Section_index).Direction = SejkDirection.X
            ' The second pass uses dy and moment Mx(1), still with bar Rx(0).
            d_As_min_y = Slab_Return_As_min(MyCE, Section_index, As_min_other_y, d_other_y, dy, TempS, MyI, MyXML, MyCode, TempUserCode_g)
            S_calc_y = Return_Smax_slab_Place(MyCE, Section_index, MyCE.Sections(Section_index).Rx(0), MyCE.Mx(1), d_As_min_y, As_other_y, TempS, MyI, MyCode, MyXML, smallestD_As_y, RebarSteel)
            ' Rounded down like the first pass and stored in S_y(0), which is then printed with
            ' the Ry(0) bar name.
            MyCE.Sections(Section_index).S_y(0) = Int(S_calc_y / smallest) * smallest
            ' Same adequacy check for this pass; the warning again reaches only the XML report.
            If smallestD_As_y > 0 Then
                MyXML.Add_SimpleText("*** WARNING : SLAB NOT ADEQUATE")
                MyXML.Add_SimpleText("Moment loads on center Y-Y direction exceed max. permitted tensile reinforcement requirements")
                MyXML.Add_SimpleText("Compressive reinforcement required but current version does not place compression reinforcement on slabs")
                MyXML.Add_SimpleText("Please increase slab thickness!")
            End If
            d_As_place_y = MyCE.Sections(Section_index).S_y(0)

            TempS += "Provided Reinforcement Y-Y: " + MyCE.Sections(Section_index).Ry(0).Name + " / " + CStr(d_As_place_y)
            MyXML.MyRow.Add("<row><c><x v='" + lstr(6307) + "'/></c>" + "<f v='0'><n><x v='" + MyCE.Sections(Section_index).Ry(0).Name + "'/></n><d><x v='" + CStr(d_As_place_y) + "'/></d></f></row>")
            TempS += vbNewLine

            MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")


            ' calculate bottom edgebeam reinforcement on Y-frames
            If MyCode.IsEC2 Then
                ' Edge reinforcement for the second pass uses d_As_min_y, following the same EC2
                ' and ACI split as the first pass.
                EC2_Calculate_Extra_Reinf_For_edges(MyCE, MyCE.Sections(Section_index).Direction, d_As_min_y, TempS, MyI, MyCode, MyXML, RebarSteel)
            ElseIf MyCode.IsACI Then
                ACI_Calculate_Reinf_For_edges(MyCE, MyCE.Sections(Section_index).Direction, d_As_min_y, TempS, MyI, MyCode, MyXML, d_As_min_y, smallest, RebarSteel)

            End If

            ' --------------------------------------------------------------------------------

        End Sub

    End Class

End Module

End Namespace
