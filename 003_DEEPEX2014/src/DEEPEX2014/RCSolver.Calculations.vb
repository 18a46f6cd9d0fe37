' Works out reinforced-concrete section design values: design strengths of concrete and steel,
' mean tensile strength, effective depth and width, the bending coefficient K, and the required,
' minimum and maximum longitudinal steel areas. Most methods take the section, code and project
' settings ByRef and build on one another: Return_As_calc reaches Return_K through the beam path,
' then combines Return_Fcd, Return_b, Return_D and Return_Fyd. Each reporting method appends a
' plain-text line to the shared TempS string. When Version_Show_Equations is set, it also adds
' markup rows to MyXML.MyRow, so the report follows call order.
Namespace DEEPEX2014
Partial Module MOD_RCsolver_Calculations
    Partial Public Class RCsolver
        ''' <summary>
        ''' Code index compared with CC.Index in Return_Fyd_base; when they match, the steel partial
        ''' factor comes from the code object instead of the caller's value.
        ''' </summary>
        Public Const Code_CN As Integer = 24
        Public Function Return_Fctm(ByRef MyCE As ConcreteSection, ByRef MyI As ProjectInformation) As Double
            ' Fc is converted into the units of UnitConvert(1), so the 50 threshold and both
            ' formulas below are evaluated in that one unit system whatever the project uses.
            Dim tempFc As Double = MyCE.Fc * UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(1).fc
            Dim F0 As Double = Return_Fcm(MyCE, MyI)
            F0 = F0 * UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(1).fc
            Dim Result As Double
            ' Example: tempFc = 30 gives 0.3 * 30^(2/3) ≈ 2.897. At 50 and above, the logarithmic
            ' form based on the converted mean strength F0 is used instead.
            If tempFc < 50 Then
                Result = 0.3 * tempFc ^ (2 / 3)
            Else
                Result = 2.12 * Math.Log(1 + F0 / 10)
            End If
            ' Converts the result back into the project's unit system before rounding, reversing
            ' the conversion applied to the inputs.
            Result = Result * UnitConvert(1).fc / UnitConvert(MyI.UnitSystem - 1).fc

            Result = Math.Round(Result, 3)

            Return Result
        End Function
        Public Function Return_b(ByRef MyCE As ConcreteSection, ByRef IsTopReinforcement As Boolean) As Double

            ' Side effect: a zero flange width is overwritten with the web width on the caller's
            ' section. This stays in place for all later calls.
            If MyCE.Bf = 0 Then MyCE.Bf = MyCE.Tw
            Dim Result As Double
            ' For types 0, 1 and 3, bottom steel uses Bf and top steel uses Tw; type 2 swaps them.
            ' Any other type falls through and returns 0.
            Select Case MyCE.Type
                Case 0, 1, 3
                    Select Case IsTopReinforcement
                        Case False : Result = MyCE.Bf
                        Case True : Result = MyCE.Tw
                    End Select
                Case 2
                    Select Case IsTopReinforcement
                        Case False : Result = MyCE.Tw
                        Case True : Result = MyCE.Bf
                    End Select

            End Select
            Return Result
        End Function
        Public Function Return_Fcd(ByRef MyCE As ConcreteSection, ByRef tempCode_g As Double, ByRef tempCode_acc As Double, ByRef tempCode_kt As Double) As Double
            ' Design concrete strength kt * acc * fck / gamma_c. Example: kt = 1, acc = 0.85, Fc =
            ' 30, gamma = 1.5 gives 17.0.
            Dim Result1 As Double = tempCode_kt * tempCode_acc * MyCE.Fc / tempCode_g

            Result1 = Math.Round(Result1, 3)
            Return Result1
        End Function

        Public Function Return_Fcd(ByRef MyCE As ConcreteSection, ByRef tempCode_g As Double, ByRef tempCode_acc As Double, ByRef tempCode_kt As Double, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation) As Double
            Dim Result1 As Double = tempCode_kt * tempCode_acc * MyCE.Fc / tempCode_g

            ' This overload keeps four decimals in the returned value but shows three in the
            ' report row, so the printed figure can differ slightly from the one used downstream.
            Result1 = Math.Round(Result1, 4)

            MyXML.Add_FractionTwoByOne("f", "cd", "kt acc", "", "", "f", "ck", "", GREEK_GAMMA, "c", "", Math.Round(Result1, 3), MyI.UnitFy)
            Return Result1
        End Function
        Public Function Return_Fcd_with_string(ByRef MyCE As ConcreteElement, ByRef Section_index As Integer, ByRef tempCode_g As Double, ByRef tempCode_acc As Double, ByRef tempCode_kt As Double, ByRef MyXML As MyXML_Result) As Double
            ' Same formula as Return_Fcd, but the strength is read from the element's section at
            ' Section_index, which must be a valid index.
            Dim Result1 As Double = tempCode_kt * tempCode_acc * MyCE.Sections(Section_index).Fc / tempCode_g

            Result1 = Math.Round(Result1, 3)


            If Version_Show_Equations Then
                ' The unit label in this row is fixed text and does not follow MyI, unlike the
                ' overload that passes MyI.UnitFy.
                Dim NewRow_xml_Text = "<row><c><x v='f'/><s v='cd'/><x v=' = kt · acc · '/></c><f v='0'><n><x v='fck'/></n><d><x v='γc'/></d></f><c><x v=" &
                "' = " & Math.Round(Result1, 3) & " MPa'/></c></row>"
                MyXML.MyRow.Add(NewRow_xml_Text)
            End If

            Return Result1
        End Function

        Public Function Return_Fcd(ByVal Fc As Double, ByRef tempCode_g As Double, ByRef tempCode_acc As Double, ByRef tempCode_kt As Double) As Double
            Dim Result1 As Double = tempCode_kt * tempCode_acc * Fc / tempCode_g

            Result1 = Math.Round(Result1, 3)
            Return Result1
        End Function
        Public Function Return_Fyd(ByRef CC As ConcreteCode, ByRef MyCE As ConcreteSection, ByRef tempCode_g As Double, ByRef MyI As ProjectInformation) As Double


            Dim Result1 As Double = Return_Fyd_base(CC, MyCE.Fy, tempCode_g, MyI)

            Return Result1
        End Function

        Public Function Return_Fyd(ByRef CC As ConcreteCode, ByRef Fy As Double, ByRef tempCode_g As Double, ByRef MyI As ProjectInformation) As Double
            Dim Result1 As Double = Return_Fyd_base(CC, Fy, tempCode_g, MyI)


            Return Result1
        End Function

        Public Function Return_Fyd(ByRef Fy As Double, ByRef tempCode_g As Double) As Double


            ' Plain fy / gamma_s with no code-specific factor; the Code_CN substitution in
            ' Return_Fyd_base is not applied here.
            Dim Result1 As Double = Fy / tempCode_g


            Result1 = Math.Round(Result1, 3)

            Return Result1
        End Function
        Public Function Return_Fyd_base(ByRef CC As ConcreteCode, ByRef Fy As Double, ByRef tempCode_g As Double, ByRef MyI As ProjectInformation) As Double


            ' The caller's factor is copied so that the ByRef argument is left untouched when the
            ' code supplies its own factor.
            Dim MytempCode_g As Double = tempCode_g
            ' For the code with index Code_CN, gamma_s depends on Fy and the project settings
            ' through CC.Return_gammaSteel.
            If CC.Index = Code_CN Then MytempCode_g = CC.Return_gammaSteel(Fy, MyI)


            Dim Result1 As Double = Fy / MytempCode_g

            Result1 = Math.Round(Result1, 3)

            Return Result1
        End Function
        Public Function Return_Fyd(ByRef CC As ConcreteCode, ByRef Fy As Double, ByRef tempCode_g As Double, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation) As Double

            Dim Result1 As Double = Return_Fyd_base(CC, Fy, tempCode_g, MyI)

            MyXML.Add_TwoParameterFraction("f", "yd", "f", "y", GREEK_GAMMA, "s", Math.Round(Result1, 3), MyI.UnitFy)
            Return Result1
        End Function
        ''' <summary>
        ''' Mirrors Return_Fyd with a report row, taking fy from the element's section at
        ''' Section_index.
        ''' </summary>
        Public Function Return_Fyd_with_string(ByRef CC As ConcreteCode, ByRef MyCE As ConcreteElement, ByRef Section_index As Integer, ByRef tempCode_g As Double, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation) As Double

            Dim Result1 As Double = Return_Fyd_base(CC, MyCE.Sections(Section_index).Fy, tempCode_g, MyI)

            If Version_Show_Equations Then
                Dim NewRow_xml_Text = "<row><c><x v='f'/><s v='yd'/><x v=' = '/></c><f v='0'><n><x v='fyk'/></n><d><x v='γs'/></d></f><c><x v=" &
                "' = " & Math.Round(Result1, 3) & " MPa'/></c></row>"
                MyXML.MyRow.Add(NewRow_xml_Text)
            End If

            Return Result1
        End Function
        Public Function Return_K(ByRef MyCE As ConcreteSection, ByRef TempS As String, ByRef MyCode As ConcreteCode, ByRef Calcs_resulted As Boolean, ByRef MyXML As MyXML_Result, ByRef M As Double, ByRef IsTopReinforcement As Boolean, ByRef MyI As ProjectInformation) As Double
            ' K uses MyCode.acc, while Return_As_calc computes its fcd with MyCode.accBending, so
            ' the two strengths can differ.
            Dim tempFcd As Double = Return_Fcd(MyCE, MyCode.gConc, MyCode.acc, MyCode.kt)
            Dim bb As Double = Return_b(MyCE, IsTopReinforcement)
            Dim d As Double = Return_D(MyCE)
            ' K = |M| / (b d² fcd), with ConvLD and ConvFY bringing the moment and strength into
            ' consistent units. Example: M = 100, b = 0.3, d = 0.5, fcd = 17000 with both factors
            ' at 1 gives 100 / (0.3 * 0.25 * 17000) ≈ 0.078.
            Dim res As Double = Math.Abs(M * MyI.ConvLD) / (bb * d ^ 2 * tempFcd * MyI.ConvFY)
            ' The text line shows the unconverted input values; only the result reflects the
            ' conversion factors.
            TempS = TempS + "K = M/(b*d^2*Fcd)= " & Math.Abs(M) & "/(" & bb & "*" & d & "^2*" & tempFcd & ")= " & Math.Round(res, 3) & vbCrLf


            If Version_Show_Equations Then
                Dim NewRow_xml_Text = "<row><c><x v='K = '/></c><f v='0'><n><x v='M'/></n><d><x v='b · d'/><e v='2'/><x v=' · f'/><s v='cd'/></d></f>"

                NewRow_xml_Text = NewRow_xml_Text + "<c><x v=' = '/></c><f v='0'><n><x v='" & Math.Abs(M) & "'/></n><d><x v='" & bb & " · " & d & "'/><e v='2'/><x v=' · " & tempFcd & "'/></d></f><c><x v='= " & Math.Round(res, 3) & "'/></c></row>"

                MyXML.MyRow.Add(NewRow_xml_Text)
            End If

            'Check K
            If res < 0 Or res > 0.28 Then
                Calcs_resulted = False
            Else
                Calcs_resulted = True
            End If

            Return res
        End Function

        Public Function Return_Beam_M(ByRef MyCE As ConcreteElement, ByRef Section_Index As Integer) As Double
            Dim Result As Double
            ' Indices 0 to 2 select the matching Load_Max entry; any other index returns 0.
            Select Case Section_Index
                Case 0
                    Result = MyCE.Load_Max(0).Mxx
                Case 1
                    Result = MyCE.Load_Max(1).Mxx
                Case 2
                    Result = MyCE.Load_Max(2).Mxx
            End Select
            Return Result
        End Function
        Public Function Return_D(ByRef MyCE As ConcreteElement, ByRef Section_index As Integer) As Double
            ' Effective depth is the section height minus the cover C of the first entry in RStop.
            ' RStop must hold at least one item.
            Dim a As Double = MyCE.Sections(Section_index).H
            Dim c As Double = MyCE.Sections(Section_index).RStop(0).C
            Dim d As Double = a - c

            Return d
        End Function

        Public Function Return_D(ByRef MyCE As ConcreteSection) As Double
            Dim a As Double = MyCE.H
            Dim c As Double = MyCE.RStop(0).C
            Dim d As Double = a - c

            Return d
        End Function

        Public Sub Temp_Beam_longit_reinforcement_calc(ByRef MyCE As ConcreteSection, ByRef MyVal As Double, ByRef TempS As String, ByRef MyCode As ConcreteCode, ByRef Calcs_resulted As Boolean, ByRef MyXML As MyXML_Result, ByRef M As Double, ByRef IsTopReinforcement As Boolean, ByRef MyI As ProjectInformation)

            ' Return_K both writes the report rows and sets Calcs_resulted; on failure MyVal is
            ' left unchanged.
            Dim K_temp As Double = Return_K(MyCE, TempS, MyCode, Calcs_resulted, MyXML, M, IsTopReinforcement, MyI)
            If Not Calcs_resulted Then
                Exit Sub
            End If
            ' A quadratic in K gives the mechanical ratio used by Return_As_calc. Example: K = 0.1
            ' gives -0.005553 + 0.10129 + 0.0004 ≈ 0.096.
            MyVal = -0.5553 * K_temp ^ 2 + 1.0129 * K_temp + 0.0004
            MyVal = Math.Round(MyVal, 3)
        End Sub
        Public Function Return_As_calc(ByRef MyCE As ConcreteSection, ByRef TempS As String, ByRef MyI As ProjectInformation, ByRef MyCode As ConcreteCode, ByRef Calcs_resulted As Boolean, ByRef MyXML As MyXML_Result, ByRef M As Double, ByRef IsTopReinforcement As Boolean, Optional ByVal IgnoreMinColReinforcement As Boolean = False) As Double
            Dim p1 As Double
            ' Non-rectangular sections take the beam route through K. Rectangular sections go
            ' through Calc_As_col_req, whose p1 is used directly as the steel area.
            If MyCE.Type <> Section_type.rectangle Then
                Temp_Beam_longit_reinforcement_calc(MyCE, p1, TempS, MyCode, Calcs_resulted, MyXML, M, IsTopReinforcement, MyI)   'calculate p from code
            Else
                Calc_As_col_req(MyCE, p1, TempS, MyI, MyCode, Calcs_resulted, MyXML, 0, 0, M, 1, IgnoreMinColReinforcement)
            End If

            ' A failed check returns 0 before any text or markup about the steel area is written.
            If Not Calcs_resulted Then
                Return 0.0#
            End If

            Dim tempFcd As Double = Return_Fcd(MyCE, MyCode.gConc, MyCode.accBending, MyCode.kt)
            Dim b As Double = Return_b(MyCE, IsTopReinforcement)
            Dim D As Double = Return_D(MyCE)
            Dim tempFyd As Double = Return_Fyd(MyCode, MyCE, MyCode.gSteel, MyI)
            Dim Result As Double
            If MyCE.Type <> Section_type.rectangle Then
                ' Converts the mechanical ratio into an area: As = p1 b d fcd / fyd. Example: p1 =
                ' 0.096, b = 0.3, d = 0.5, fcd = 17, fyd = 435 gives about 0.000563 in the same
                ' consistent units.
                Result = p1 * b * D * tempFcd / tempFyd 'Beam Reinforcement
            Else
                Result = p1 'Column reinforcement
            End If

            ' Code-specific scaling: ACI codes multiply by a fixed constant, and EC2 codes divide
            ' by kt. Other codes keep the value unchanged.
            If MyCode.IsACI Then
                Result = Result * 1.1764705882352942
            ElseIf MyCode.IsEC2 Then
                Result = Result * (1.0 / MyCode.kt)
            End If
            Result = Math.Round(Result, 3)
            TempS = TempS + "Required longitudinal reinforcement" & vbCrLf
            TempS = TempS + "As_calc= " & Result & " " & MyI.UnitA & vbCrLf


            If Version_Show_Equations Then
                ' The caption text is looked up by number through lstr; the numbers 6100 to 6105
                ' used in this class each label one reported quantity.
                MyXML.MyRow.Add("<row><c><x v='" & lstr(6102) & "'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='A'/><s v='s,calc'/><x v=' = " & Result & " cm'/><e v='2'/></c></row>")
            End If

            Return Result
        End Function
        Public Function Return_As_min_calc(ByRef MyCE As ConcreteSection, ByRef TempS As String, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result, ByRef IsTopReinforcement As Boolean) As Double
            Dim b As Double = Return_b(MyCE, IsTopReinforcement)
            Dim Fyk As Double = MyCE.Fy
            Dim Fctm As Double = Return_Fctm(MyCE, MyI)
            Dim D As Double = Return_D(MyCE)
            Dim Result As Double
            ' Minimum steel from the tensile strength: 0.26 fctm b d / fyk. Example: fctm = 2.9, b
            ' = 300, d = 500, fyk = 500 gives 226.2.
            Result = 0.26 * Fctm * b * D / Fyk
            Result = Math.Round(Result, 3)

            TempS = TempS + "Calculated minimum longitudinal reinforcement:" & vbCrLf
            TempS = TempS + "As_min_calc = 0.26 * Fctm * b * d / Fyk= " & Result & " " & MyI.UnitA & vbCrLf

            If Version_Show_Equations Then
                MyXML.MyRow.Add("<row><c><x v='" & lstr(6101) & "'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='A'/><s v='s,min,calc'/><x v=' = 0.26 · f'/><s v='ctm'/><x v=' · b · '/></c>" &
                                "<f v='0'><n><x v='d'/></n><d><x v='f'/><s v='yk'/></d></f><c><x v=' = " & Result & " cm'/><e v='2'/></c></row>")
            End If

            Return Result

        End Function
        Public Function Return_pmin(ByRef MyCE As ConcreteSection, ByRef TempS As String, ByRef MyXML As MyXML_Result, ByRef IsTopReinforcement As Boolean, ByRef IsMiddleSection As Boolean, ByRef MyI As ProjectInformation) As Double
            If IsMiddleSection Then

            Else

                Dim Fyk As Double = MyCE.Fy
                Dim Fctm As Double = Return_Fctm(MyCE, MyI)
                Dim b As Double = Return_b(MyCE, IsTopReinforcement)
                Dim D As Double = Return_D(MyCE)
                Dim Result As Double
                ' Here only the ratio 0.26 fctm / fyk is returned, without b and d. Example: 2.9
                ' and 500 give about 0.0015 after rounding.
                Result = 0.26 * Fctm / Fyk
                Result = Math.Round(Result, 3)

                TempS = TempS + "Minimum geometric reinforcement ratio:" & vbCrLf
                TempS = TempS + "pmin = 0.26 * Fctm / Fyk= " & Result & vbCrLf


                If Version_Show_Equations Then
                    MyXML.MyRow.Add("<row><c><x v='" & lstr(6100) & "'/></c>" &
                                    "</row>")

                    MyXML.MyRow.Add("<row><c><x v='p'/><s v='min'/><x v='0.26 · '/></c><f v='0'><n><x v='f'/><s v='ctm'/></n><d><x v='f'/><s v='yk'/></d></f><" &
                                    "c><x v=' = " & Result & "'/></c></row>")
                End If

                Return Result
            End If
        End Function

        Public Function Return_As_min_nom(ByRef MyCE As ConcreteSection, ByRef TempS As String, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result, ByRef IsTopReinforcement As Boolean) As Double
            Dim b As Double = Return_b(MyCE, IsTopReinforcement)
            Dim D As Double = Return_D(MyCE)
            Dim Result As Double
            ' Fixed-ratio minimum, 0.0013 b d. Example: b = 300, d = 500 gives 195.
            Result = 0.0013 * b * D
            Result = Math.Round(Result, 3)

            TempS = TempS + "Required reinforcement independently of the slab support:" & vbCrLf
            TempS = TempS + "As_min_nom = 0.0013 * b  * d= " & Result & " " & MyI.UnitA & vbCrLf

            If Version_Show_Equations Then
                MyXML.MyRow.Add("<row><c><x v='" & lstr(6103) & "'/></c></row>")

                MyXML.MyRow.Add("<row><c><x v='A'/><s v='s,min,nom'/><x v=' = 0.0013 · b · d = " & Result & " cm'/><e v='2'/></c></row>")
            End If


            Return Result
        End Function

        Public Function EC2_Return_As_min(ByRef MyCE As ConcreteSection, ByRef TempS As String, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result, ByRef IsTopReinforcement As Boolean) As Double
            ' The nominal minimum is computed first, so its report lines come before the
            ' calculated minimum in TempS and MyXML.
            Dim p As Double = Return_As_min_nom(MyCE, TempS, MyI, MyXML, IsTopReinforcement)
            Dim As_Min_calc As Double = Return_As_min_calc(MyCE, TempS, MyI, MyXML, IsTopReinforcement)


            ' The governing minimum is the larger of the two, rounded to the project's MyI.RoundA
            ' decimals. This is the only method here that rounds with a setting instead of three
            ' decimals.
            Dim Result As Double = Math.Max(As_Min_calc, p)
            Result = Math.Round(Result, MyI.RoundA)
            TempS = TempS + "Minimum longitudinal reinforcement:" & vbCrLf
            TempS = TempS + "So, As_min= " & Result & " " & MyI.UnitA & vbCrLf


            If Version_Show_Equations Then

                MyXML.MyRow.Add("<row><c><x v='" & lstr(6104) & "'/></c></row>")

                MyXML.MyRow.Add("<row><c><x v='So, A'/><s v='s,min'/><x v=' = " & Result & " cm'/><e v='2'/></c></row>")
            End If


            Return Result
        End Function

        Public Function EC2_Return_As_max(ByRef MyCE As ConcreteSection, ByRef TempS As String, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result, ByRef IsTopReinforcement As Boolean) As Double
            Dim b As Double = Return_b(MyCE, IsTopReinforcement)
            Dim D As Double = Return_D(MyCE)

            Dim Result As Double
            ' Upper limit of 4 % of b d. Example: b = 300, d = 500 gives 6000.
            Result = 0.04 * b * D
            Result = Math.Round(Result, 3)

            TempS = TempS + "Maximum longitudinal reinforcement:" & vbCrLf
            TempS = TempS + "As_max = 0.04 * b * d= " & Result & " " & MyI.UnitA & vbCrLf

            If Version_Show_Equations Then
                MyXML.MyRow.Add("<row><c><x v='" & lstr(6105) & "'/></c></row>")

                MyXML.MyRow.Add("<row><c><x v='A'/><s v='s,max'/><x v=' = 0.04 · b · d = " & Result & " " & MyI.UnitD & "'/><e v='2'/></c></row>")
            End If


            Return Result
        End Function

        Public Function EC2_Return_As_minSlab(ByRef MyCE As ConcreteSection, ByRef TempS As String, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result, ByRef IsTopReinforcement As Boolean) As Double
            ' The slab minimum ratio from Return_pmin_slab is turned into an area by multiplying
            ' by the section area A, not by b d. IsTopReinforcement is not used here.
            Dim Result As Double = Return_pmin_slab(MyCE, TempS, MyI, MyXML)

            Result = Result * MyCE.A

            Return Result
        End Function

    End Class

End Module
End Namespace
