' Builds the calculation report for one reinforced concrete slab and decides where its edges need
' extra bars. Calculate_Slab_longitudinal_As_req is the entry point: it resets the progress text,
' writes the input data through Create_input_data_string_for_Single_Slab, runs
' Calculate_Provided_Reinf_slabs, then hands results to Pass_To_SlabReinforcements. Everything is
' appended to MyXML.MyRow, so the order of calls is the order of rows in the report. The edge
' routine reads Sections(0) as the span section and Sections(1) to (4) as the top, bottom, left
' and right edges. For each edge it compares the area provided by the span bars at double spacing
' against the area the edge moment needs, and records extra bars in S_add when that area falls
' short.
Option Explicit On
Imports DEEPEX2014.Reports
Imports System.Math
Imports System.Xml.Serialization

Namespace DEEPEX2014
Partial Module MOD_RCsolver_Calculations
    Partial Public Class RCsolver
        ''' <summary>
        ''' Appends the design inputs in a fixed sequence: the code header and partial factors, the
        ''' tension strain limits, the span lengths, the thickness, the edge and mid moments and
        ''' shears, then the material strengths. Fcd and Fyd are set only under EC2; under ACI they
        ''' stay 0.
        ''' </summary>
        Sub Create_input_data_string_for_Single_Slab(ByRef MyCe As Slab_RC, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result, ByRef MyCode As ConcreteCode)

            ' The value from Return_kt is printed on the lstr(6153) row and, under EC2, is also
            ' passed to the Fcd helper, so both use the same figure.
            Dim eTension_Design As Double = Return_kt(MyI, MyCode)

            Dim Fcd As Double
            Dim Fyd As Double

            ' When equations are hidden, two extra heading rows and a blank row open the section
            ' ahead of the shared heading.
            If Not Version_Show_Equations Then
                MyXML.MyRow.Add("<row><c><x v='" & lstr(6156) & "'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='" & lstr(6157) & "'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")
            End If
            MyXML.MyRow.Add("<row><c><x v='" & lstr(6313) & "'/></c></row>")

            ' EC2 prints the selected code and national annex strings along with γc, γs and acc,
            ' exactly as they are stored on MyCode.
            If MyCode.IsEC2() Then
                MyXML.MyRow.Add("<row><c><x v='" & lstr(6107) & Code_Selected_Str & lstr(6108) & National_Annex_Selected_Str & "'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v=' γc = " & MyCode.gConc & "'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v=' γs = " & MyCode.gSteel & "'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v=' acc = " & MyCode.acc & "'/></c></row>")
            End If

            ' ACI prints each φ factor rounded to three decimals and a fixed concrete failure
            ' strain of 0.003, not a value taken from MyCode.
            If MyCode.IsACI Then
                MyXML.Add_SimpleEqual("Pure bending " & GREEK_PHI, "b", Round(MyCode.Fb, 3), " ACI 318-11")
                MyXML.Add_SimpleEqual("Compression ties " & GREEK_PHI, "a", Round(MyCode.Fa, 3), " ACI 318-11")
                MyXML.Add_SimpleEqual("Compression spiral " & GREEK_PHI, "as", Round(MyCode.FaSpriral, 3), " ACI 318-11")
                MyXML.Add_SimpleEqual("Shear " & GREEK_PHI, "v", Round(MyCode.Fv, 3), " ACI 318-11")
                MyXML.Add_SimpleEqual("Concrete strain at failure " & GREEK_Epsilon, "c", "0.003", " ACI 318-11")
            End If

            MyXML.MyRow.Add("<row><c><x v='" & lstr(6152) & "'/></c></row>")

            ' Two strain limits are shown side by side: the value computed above and the one
            ' stored on MyCode.eTension.
            MyXML.MyRow.Add("<row><c><x v='" & lstr(6153) & eTension_Design & "'/></c></row>")
            MyXML.MyRow.Add("<row><c><x v=' eRu = " & MyCode.eTension & "'/></c></row>")
            MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")

            MyXML.MyRow.Add("<row><c><x v='" & lstr(6109) & "'/></c></row>")

            ' In each row, plain text goes in <x> elements and the direction letter after L, M or
            ' V goes in its own <s> element.
            MyXML.MyRow.Add("<row><c><x v='" & lstr(6332) & "L'/><s v='x'/><x v=' = " & MyCe.Lx & " " & MyI.UnitL & " , L'/><s v='y'/><x v=' = " & MyCe.Ly & " " & MyI.UnitL & "'/></c></row>")

            ' Only the thickness of the span section, Sections(0), is reported, even though the
            ' edge sections are used later.
            MyXML.MyRow.Add("<row><c><x v='" & lstr(6314) & "h = " & MyCe.Sections(0).h & " " & MyI.UnitD & "'/></c></row>")
            MyXML.MyRow.Add("<row><c><x v='" & lstr(6315) & "'/></c></row>")
            ' Index 0 and index 2 of Myy/Vy and Mx/Vx are the two ends in each direction. The same
            ' indices are fed to As_req_slab for the top, bottom, left and right edges in
            ' EC2_Calculate_Extra_Reinf_For_edges. Index 1 holds the mid values printed below.
            MyXML.MyRow.Add("<row><c><x v='" & lstr(6316) & "M'/><s v='y'/><x v=' = " & MyCe.Myy(0) & " " & MyI.UnitM & " , V'/><s v='y'/><x v=' = " & MyCe.Vy(0) & " " & MyI.UnitF & "'/></c></row>")
            MyXML.MyRow.Add("<row><c><x v='" & lstr(6317) & "M'/><s v='y'/><x v=' = " & MyCe.Myy(2) & " " & MyI.UnitM & " , V'/><s v='y'/><x v=' = " & MyCe.Vy(2) & " " & MyI.UnitF & "'/></c></row>")

            MyXML.MyRow.Add("<row><c><x v='" & lstr(6318) & "M'/><s v='y'/><x v=' = " & MyCe.Mx(0) & " " & MyI.UnitM & " , V'/><s v='y'/><x v=' = " & MyCe.Vx(0) & " " & MyI.UnitF & "'/></c></row>")
            MyXML.MyRow.Add("<row><c><x v='" & lstr(6319) & "M'/><s v='y'/><x v=' = " & MyCe.Mx(2) & " " & MyI.UnitM & " , V'/><s v='y'/><x v=' = " & MyCe.Vx(2) & " " & MyI.UnitF & "'/></c></row>")
            MyXML.MyRow.Add("<row><c><x v='" & lstr(6320) & "M'/><s v='y'/><x v=' = " & MyCe.Myy(1) & " " & MyI.UnitM & " , M'/><s v='x'/><x v=' = " & MyCe.Mx(1) & " " & MyI.UnitM & "'/></c></row>")

            ' The EC2 helpers append their own derivation rows to MyXML, so the fck and fyk rows
            ' must come first for each derivation to sit under its input value.
            If MyCode.IsEC2() Then
                MyXML.MyRow.Add("<row><c><x v=' fck = " & MyCe.Sections(0).Fc & " " & MyI.UnitFy & "'/></c></row>")
                Fcd = Return_Fcd_Slab_with_string(MyCe, 0, MyCode.gConc, MyCode.acc, eTension_Design, MyXML)
                MyXML.MyRow.Add("<row><c><x v=' fyk = " & MyCe.Sections(0).Fy & " " & MyI.UnitFy & "'/></c></row>")
                Fyd = Return_Fyd_slab_with_string(MyCe, 0, MyCode.gSteel, MyXML)
            End If
            If MyCode.IsACI Then
                ' ACI shows the raw strengths, rounded to MyI.RoundF, and derives no design
                ' values.
                MyXML.Add_SimpleEqual("f", "c", Round(MyCe.Sections(0).Fc, MyI.RoundF), MyI.UnitFy)
                MyXML.Add_SimpleEqual("f", "y", Round(MyCe.Sections(0).Fy, MyI.RoundF), MyI.UnitFy)
            End If

            MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")
            MyXML.MyRow.Add("<row><c><x v='" & lstr(6120) & "'/></c></row>")
        End Sub
        ''' <summary>
        ''' Shear handling is decided here: it is turned off for ACI and on for all other codes
        ''' before the results are passed on.
        ''' </summary>
        Sub Calculate_Slab_longitudinal_As_req(ByRef MyCE As Slab_RC, ByRef MyXML As MyXML_Result, ByRef MyCode As ConcreteCode, ByRef RebarSteel() As StructuralMaterial, ByRef MyI As ProjectInformation)

            ' This value comes from the ConcreteCodes entry at CurrentConcreteCode, not from
            ' MyCode, so both must refer to the same code.
            Dim gConc As Double = MOD_Concrete.ConcreteCodes(CurrentConcreteCode).gConc

            ' Any exception in these steps is shown in a message box and ends the run. Rows
            ' already added to MyXML stay there, so the report can be left incomplete.
            Try

                ' The string is reset on each run. Calculate_Provided_Reinf_slabs receives it
                ' ByRef and appends its progress text to it.
                Calc_progress_S_Slab = "Slab Calculations" + vbNewLine
                Create_input_data_string_for_Single_Slab(MyCE, MyI, MyXML, MyCode)

                Calculate_Provided_Reinf_slabs(MyCE, Calc_progress_S_Slab, gConc, MyI, MyXML, MyCode, RebarSteel)

                Dim DoShear As Boolean = True

                If MyCode.IsACI Then DoShear = False

                MyCE.Pass_To_SlabReinforcements(DoShear, MyI)

            Catch ex As Exception
                MsgBox(ex.ToString)
            End Try
        End Sub

        ''' <summary>
        ''' Counts the bars over the length MyI.ConvLD as Int(ConvLD / S) + 1 and multiplies by the
        ''' single-bar area. With ConvLD 100 and S 15, Int(6.67) = 6, giving 7 bars and 7 × R.Ast.
        ''' An S of zero makes the quotient infinite, and the conversion to Integer then throws an
        ''' OverflowException.
        ''' </summary>
        Function Return_As_prov_from_spacing(ByRef S As Double, ByRef R As Rebar, ByRef MyI As ProjectInformation) As Double
            Dim No As Integer
            No = Int(MyI.ConvLD / S) + 1
            Return No * R.Ast
        End Function
        ''' <summary>
        ''' Spacing is scaled by ConvDX / ConvDC before display. The returned text, which is also
        ''' appended to TempS through ByRef, includes the area. The XML row carries only the bar
        ''' name and spacing, as a fraction.
        ''' </summary>
        Function Return_As_prov_String_from_spacing(ByRef S As Double, ByRef R As Rebar, ByRef As_prov As Double, ByRef TempS As String, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result) As String
            Dim ConvRebarD As Double = MyI.ConvDX / MyI.ConvDC
            Dim temp As String = "Existing Reinforcement: " + R.Name + "/" + CStr(S * ConvRebarD) + " (" + CStr(As_prov) + " " + MyI.UnitA + " )"
            TempS = TempS + temp + vbNewLine

            ' Temp2 is typed Object, so += is a late-bound string concatenation, and CStr converts
            ' the result back to a String for the list.
            Dim Temp2 As Object = "<row><c><x v='" & lstr(6322) & "'/></c>"

            Temp2 += "<f v='0'><n><x v='" & R.Name & "'/></n><d><x v='" & S * ConvRebarD & "'/></d></f></row>"
            MyXML.MyRow.Add(CStr(Temp2))
            Return temp
        End Function
        ''' <summary>
        ''' Mirrors the existing-reinforcement helper but prints no area, and adds a blank line to
        ''' both TempS and the XML report to close the edge block.
        ''' </summary>
        Function Return_Extra_reinf_String(ByRef S As Double, ByRef R As Rebar, ByRef TempS As String, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation) As String
            Dim ConvRebarD As Double = MyI.ConvDX / MyI.ConvDC
            Dim temp As String = "Extra Reinforcement: " + R.Name + "/" + CStr(S * ConvRebarD)
            TempS = TempS + temp + vbNewLine
            TempS = TempS + vbNewLine


            Dim Temp2 As Object = "<row><c><x v='" & lstr(6322) & "'/></c>"

            Temp2 += "<f v='0'><n><x v='" & R.Name & "'/></n><d><x v='" & S * ConvRebarD & "'/></d></f></row>"
            MyXML.MyRow.Add(CStr(Temp2))
            MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")
            Return temp
        End Function
        ''' <summary>
        ''' Unlike the two helpers above, S is printed as given, with no ConvDX / ConvDC scaling,
        ''' followed by MyI.UnitD.
        ''' </summary>
        Sub XML_report_AddSpacedReinforcement(ByRef initText As String, ByRef R As Rebar, ByRef S As Double, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation)
            MyXML.Add_SimpleText(initText + R.Name + "/" + CStr(S) + MyI.UnitD)
        End Sub

        ''' <summary>
        ''' Direction 1 checks the bottom and top edges (Sections 2 and 1, with moments Myy(2) and
        ''' Myy(0)) and returns. Direction 0 falls through to the left and right edges (Sections 3
        ''' and 4, with Mx(0) and Mx(2)). Any other value returns without writing anything.
        ''' </summary>
        Sub EC2_Calculate_Extra_Reinf_For_edges(ByRef MyCE As Slab_RC, ByRef Direction As Integer, ByRef As_min As Double, ByRef TempS As String, ByRef MyI As ProjectInformation, ByRef MyCode As ConcreteCode, ByRef MyXML As MyXML_Result, ByRef RebarSteel() As StructuralMaterial)
            ' Slot 0 and slot 1 hold the two edges of whichever direction is being checked.
            Dim As_prov(1) As Double
            Dim As_req(1) As Double
            Dim extrareinforcementisneeded(1) As Double
            Dim temp As String

            Select Case Direction
                Case 1
                    TempS = TempS + "Bottom Edge Calculations" + vbNewLine
                    MyXML.MyRow.Add("<row><c><x v='" & lstr(6323) & "'/></c></row>")
                    MyXML.MyRow.Add("<row><c><x v='--------------------------'/></c></row>")
                    ' The edge spacing is overwritten with twice the span spacing, so a span S_x
                    ' of 150 gives 300 at the edge, and As_prov is then counted at that wider
                    ' spacing.
                    MyCE.Sections(2).S_x(0) = MyCE.Sections(0).S_x(0) * 2
                    As_prov(0) = Return_As_prov_from_spacing(MyCE.Sections(2).S_x(0), MyCE.Sections(2).Rx(0), MyI)
                    temp = Return_As_prov_String_from_spacing(MyCE.Sections(2).S_x(0), MyCE.Sections(2).Rx(0), As_prov(0), TempS, MyI, MyXML)
                    ' The True argument and the edge's own section index go to As_req_slab. That
                    ' call also sets extrareinforcementisneeded(0) through ByRef, and any positive
                    ' value triggers the warning rows.
                    As_req(0) = As_req_slab(MyCE, 2, MyCE.Myy(2), As_min, TempS, True, MyI, MyCode, MyXML, extrareinforcementisneeded(0), RebarSteel)
                    If extrareinforcementisneeded(0) > 0 Then
                        MyXML.Add_SimpleText("*** WARNING : SLAB NOT ADEQUATE")
                        MyXML.Add_SimpleText("Moment loads on bottom edge Y-Y direction exceed max. permitted tensile reinforcement requirements.")
                        MyXML.Add_SimpleText("Compressive reinforcement required but current version does not place compression reinforcement on slabs")
                        MyXML.Add_SimpleText("Please increase slab thickness!")
                    End If
                    ' An exact match between provided and required area counts as enough.
                    ' Otherwise S_add is set to the edge spacing, so the extra layer uses the same
                    ' bar and spacing as the existing edge bars.
                    If As_prov(0) >= As_req(0) Then
                        TempS = TempS + "No Extra reinforcement is needed for bottom edge" + vbNewLine
                        TempS = TempS + vbNewLine
                        MyXML.MyRow.Add("<row><c><x v='" & lstr(6324) & "'/></c></row>")
                        MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")
                    Else
                        MyCE.Sections(2).S_add(0) = MyCE.Sections(2).S_x(0)
                        temp = Return_Extra_reinf_String(MyCE.Sections(2).S_add(0), MyCE.Sections(2).Rx(0), TempS, MyXML, MyI)
                        TempS = TempS + vbNewLine
                    End If
                    TempS = TempS + "Top Edge Calculations" + vbNewLine
                    MyXML.MyRow.Add("<row><c><x v='" & lstr(6325) & "'/></c></row>")
                    MyXML.MyRow.Add("<row><c><x v='--------------------------'/></c></row>")
                    MyCE.Sections(1).S_x(0) = MyCE.Sections(0).S_x(0) * 2
                    As_prov(1) = Return_As_prov_from_spacing(MyCE.Sections(1).S_x(0), MyCE.Sections(1).Rx(0), MyI)
                    temp = Return_As_prov_String_from_spacing(MyCE.Sections(1).S_x(0), MyCE.Sections(1).Rx(0), As_prov(1), TempS, MyI, MyXML)
                    ' The top edge is checked against Myy(0), the same end moment printed on the
                    ' first y-direction row of the input data.
                    As_req(1) = As_req_slab(MyCE, 1, MyCE.Myy(0), As_min, TempS, True, MyI, MyCode, MyXML, extrareinforcementisneeded(1), RebarSteel)
                    If extrareinforcementisneeded(1) > 0 Then
                        MyXML.Add_SimpleText("*** WARNING : SLAB NOT ADEQUATE")
                        MyXML.Add_SimpleText("Moment loads on top edge Y-Y direction exceed max. permitted tensile reinforcement requirements.")
                        MyXML.Add_SimpleText("Compressive reinforcement required but current version does not place compression reinforcement on slabs")
                        MyXML.Add_SimpleText("Please increase slab thickness!")
                    End If
                    If As_prov(1) >= As_req(1) Then
                        TempS = TempS + "No Extra reinforcement is needed for top edge" + vbNewLine
                        TempS = TempS + vbNewLine
                        MyXML.MyRow.Add("<row><c><x v='" & lstr(6326) & "'/></c></row>")
                        MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")
                    Else
                        MyCE.Sections(1).S_add(0) = MyCE.Sections(1).S_x(0)
                        temp = Return_Extra_reinf_String(MyCE.Sections(1).S_add(0), MyCE.Sections(1).Rx(0), TempS, MyXML, MyI)
                        TempS = TempS + vbNewLine
                    End If
                    Return
                ' Case 0 is deliberately empty, so control leaves the Select and continues to the
                ' left and right edge checks below.
                Case 0
                Case Else
                    Return
            End Select


            TempS = TempS + "Left Edge Calculations" + vbNewLine
            MyXML.MyRow.Add("<row><c><x v='" & lstr(6327) & "'/></c></row>")
            MyXML.MyRow.Add("<row><c><x v='--------------------------'/></c></row>")
            ' The x-direction edges follow the same pattern using S_y and Ry: twice the span
            ' spacing, area from that spacing, then a comparison with As_req_slab.
            MyCE.Sections(3).S_y(0) = MyCE.Sections(0).S_y(0) * 2
            As_prov(0) = Return_As_prov_from_spacing(MyCE.Sections(3).S_y(0), MyCE.Sections(3).Ry(0), MyI)
            temp = Return_As_prov_String_from_spacing(MyCE.Sections(3).S_y(0), MyCE.Sections(3).Ry(0), As_prov(0), TempS, MyI, MyXML)
            As_req(0) = As_req_slab(MyCE, 3, MyCE.Mx(0), As_min, TempS, True, MyI, MyCode, MyXML, extrareinforcementisneeded(0), RebarSteel)
            If extrareinforcementisneeded(0) > 0 Then
                MyXML.Add_SimpleText("*** WARNING : SLAB NOT ADEQUATE")
                MyXML.Add_SimpleText("Moment loads on left edge X-X direction exceed max. permitted tensile reinforcement requirements.")
                MyXML.Add_SimpleText("Compressive reinforcement required but current version does not place compression reinforcement on slabs")
                MyXML.Add_SimpleText("Please increase slab thickness!")
            End If
            If As_prov(0) >= As_req(0) Then
                TempS = TempS + "No Extra reinforcement is needed for left edge" + vbNewLine
                TempS = TempS + vbNewLine
                MyXML.MyRow.Add("<row><c><x v='" & lstr(6328) & "'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")
            Else
                MyCE.Sections(3).S_add(0) = MyCE.Sections(3).S_y(0)
                temp = Return_Extra_reinf_String(MyCE.Sections(3).S_add(0), MyCE.Sections(3).Ry(0), TempS, MyXML, MyI)
                TempS = TempS + vbNewLine
            End If

            TempS = TempS + "Right Edge Calculations" + vbNewLine
            MyXML.MyRow.Add("<row><c><x v='" & lstr(6329) & "'/></c></row>")
            MyXML.MyRow.Add("<row><c><x v='--------------------------'/></c></row>")
            ' The right edge reuses slot 1 of the arrays, which the top-edge check would have
            ' filled under Direction 1; the two cases never run in the same call.
            MyCE.Sections(4).S_y(0) = MyCE.Sections(0).S_y(0) * 2
            As_prov(1) = Return_As_prov_from_spacing(MyCE.Sections(4).S_y(0), MyCE.Sections(4).Ry(0), MyI)
            temp = Return_As_prov_String_from_spacing(MyCE.Sections(4).S_y(0), MyCE.Sections(4).Ry(0), As_prov(1), TempS, MyI, MyXML)
            As_req(1) = As_req_slab(MyCE, 4, MyCE.Mx(2), As_min, TempS, True, MyI, MyCode, MyXML, extrareinforcementisneeded(1), RebarSteel)
            If extrareinforcementisneeded(1) > 0 Then
                MyXML.Add_SimpleText("*** WARNING : SLAB NOT ADEQUATE")
                MyXML.Add_SimpleText("Moment loads on right edge X-X direction exceed max. permitted tensile reinforcement requirements.")
                MyXML.Add_SimpleText("Compressive reinforcement required but current version does not place compression reinforcement on slabs")
                MyXML.Add_SimpleText("Please increase slab thickness!")
            End If
            If As_prov(1) >= As_req(1) Then
                TempS = TempS + "No Extra reinforcement is needed for right edge" + vbNewLine
                TempS = TempS + vbNewLine
                MyXML.MyRow.Add("<row><c><x v='" & lstr(6330) & "'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")
            Else
                MyCE.Sections(4).S_add(0) = MyCE.Sections(4).S_y(0)
                temp = Return_Extra_reinf_String(MyCE.Sections(4).S_add(0), MyCE.Sections(4).Ry(0), TempS, MyXML, MyI)
                TempS = TempS + vbNewLine
            End If

        End Sub
        ''' <summary>
        ''' Dispatches on the concrete code. The EC2 rule receives the primary spacing S_y, while
        ''' the ACI rule does not. If neither code matches, the function reaches its end without a
        ''' Return and yields the Double default of 0.
        ''' </summary>
        Function Slab_MaxSecondaryReinforcementSpacing(ByRef MyCE As Slab_Section, ByRef S_y As Double, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result, ByRef MyCode As ConcreteCode) As Double
            If MyCode.IsEC2 Then
                Return EC2_Slab_MaxSecondaryReinforcementSpacing(MyCE, S_y, MyI, MyXML)
            ElseIf MyCode.IsACI Then
                Return ACI_Slab_MaxReinforcementSpacing(MyCE, MyI, MyXML)
            End If

        End Function

    End Class
End Module
End Namespace
