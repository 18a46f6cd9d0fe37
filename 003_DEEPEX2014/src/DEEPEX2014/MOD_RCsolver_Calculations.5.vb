Imports System.Math
Imports DEEPEX2014.MOD_ConcreteElements
Imports DEEPEX2014.MOD_ConcreteCode
Imports DEEPEX2014.MOD_RCsolver_Calculations
Imports DEEPEX2014.MODsectionProperties
Imports DEEPEX2014.MOD_ConcreteSections

Namespace DEEPEX2014
Partial Module MOD_RCsolver_Calculations

    Partial Class RCsolver

#Region "shear reinforcement"

        ''' <summary>
        ''' Asw is the leg count times the bar area Rv.Ast. This writes two report lines and, when
        ''' Version_Show_Equations is set, two equation rows.
        ''' </summary>
        Function Return_Asw(ByRef MyCE As ConcreteSection, ByRef TempS As String, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result) As Double
            ''--------------------------------------------------
            ''Definition of the area of shear reinforcement
            ''--------------------------------------------------
            ''Asw : Total area of shear reinforcement
            ''        total area of stirrup reinforcement within the cross section
            Dim N As Integer = CInt(MyCE.N_stirrup_legs)
            Dim A As Double = MyCE.Rv.Ast
            ' Type 4 always counts two legs, whatever N_stirrup_legs holds. The single-layer rule
            ' below only touches type 0, so it never changes this.
            If MyCE.Type = 4 Then N = 2
            '20150511s
            If Not MyCE.UseMultipleLayers Then
                If MyCE.Type = 0 Then
                    ' A type 0 section with a single layer and without multiple layers counts no
                    ' legs, so Asw is 0 and the spacing derived from it in Return_S_Rv is 0 as
                    ' well.
                    If MyCE.UseSingleLayer Then N = 0
                End If
            End If
            '20150511e
            Dim Asw As Double = N * A
            ''--------------------------------------------------
            ''Show the results and/or equations
            ''--------------------------------------------------
            ''Add line in the Temp S
            TempS &= "Area of stirrup " & MyCE.Rv.Name & vbNewLine
            TempS &= "Asw= " & CStr(Math.Round(Asw, 3)) & " " & MyI.UnitA & vbNewLine
            ''Equations - XML
            If Version_Show_Equations Then
                MyXML.MyRow.Add("<row><c><x v='" & lstr(6134) & MyCE.Rv.Name & "'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='A'/><s v='SW'/><x v=' = " & CStr(Math.Round(Asw, 3)) & " cm'/><e v='2'/></c></row>")
            End If
            Return Asw
        End Function

        ''' <summary>
        ''' The result goes out through myVal as the required Asw per unit length. TempS is not
        ''' written here.
        ''' </summary>
        Sub Temp_Val_For_Shear_Reinf_Calculations(ByRef MyCE As ConcreteSection, ByRef z As Double, ByRef VED As Double, ByRef myVal As Double, ByRef TempS As String, ByRef MyGamma As Double, ByRef CC As ConcreteCode, ByRef MyI As ProjectInformation)
            ''--------------------------------------------------
            'Definition of the shear reinforcement
            ''--------------------------------------------------
            ''fyd : Design stress of the shear reinforcement
            '-- in Beams and slabs --
            Dim fyd As Double = Return_Fyd(CC, MyCE, MyGamma, MyI)
            ''--------------------------------------------------
            ''Definition of the required shear reinforcement
            ''--------------------------------------------------
            ''Inclination of compressive struts and of shear reinforcement:
            Dim theta As Double = MyCE.Theta
            ' The required area per unit length is VED / (z fyd ConvFY (cotθ + cotα) sinα). With θ
            ' = 45 and α = 90 the bracket is 1 and sinα is 1, so it reduces to VED / (z fyd
            ' ConvFY). An α of 0 makes the cot term infinite and sinα zero, giving NaN.
            Dim alpha As Double = MyCE.Alpha
            Dim B As Double = theta * PI / 180
            Dim Cc_rad As Double = alpha * PI / 180

            ''Required shear reinforcement
            myVal = VED / (z * fyd * MyI.ConvFY * (1 / Tan(B) + 1 / Tan(Cc_rad)) * Sin(Cc_rad))
        End Sub

        Function Return_S_Rv(ByRef MyCE As ConcreteSection, ByRef z As Double, ByRef TempS As String, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result, ByRef VED As Double, ByRef MyCode As ConcreteCode) As Double
            Dim MyVal As Double
            ' Return_Asw runs first so that its report lines come before the spacing line.
            Dim Asw As Double = Return_Asw(MyCE, TempS, MyI, MyXML) 'SW
            Temp_Val_For_Shear_Reinf_Calculations(MyCE, z, VED, MyVal, TempS, MyCode.gSteel, MyCode, MyI)
            ' This is the spacing that delivers the required area per unit length. For example,
            ' Asw = 1.0 and MyVal = 0.05 give S = 20. A MyVal of 0 gives an infinite spacing.
            Dim S_Rv As Double = Asw / MyVal
            ''Add line in the Temp S
            TempS &= "The calculated spacing of the shear reinforcement is S= " & CStr(Math.Round(S_Rv, 3)) & " " & MyI.UnitD & vbNewLine
            ''Equations-XML
            If Version_Show_Equations Then
                MyXML.MyRow.Add("<row><c><x v='" & lstr(6135) & "S = " & CStr(Math.Round(S_Rv, 3)) & " cm'/></c></row>")
            End If
            Return S_Rv
        End Function

        ''' <summary>
        ''' Beams read Load_Min at the section index, and slabs take the larger absolute value of
        ''' Vyy and Vxx from Load_Max(1). Types 3 and 4 return 0, as does a beam with a section
        ''' index other than 0 or 2.
        ''' </summary>
        Function Return_VED(ByRef MyCE As ConcreteElement, ByRef Section_index As Integer) As Double
            Dim VED As Double
            Select Case MyCE.Type
                Case 0 'Rectangular Beam
                    Select Case Section_index
                        Case 0 'Beam start
                            VED = Math.Abs(MyCE.Load_Min(0).Vyy)
                        Case 2  'Beam finish
                            VED = Math.Abs(MyCE.Load_Min(2).Vyy)
                    End Select
                Case 1 'Slab 
                    VED = Math.Max(Math.Abs(MyCE.Load_Max(1).Vyy), Math.Abs(MyCE.Load_Max(1).Vxx))
                Case 3 'Bore Pile 
                Case 4 'Circular Column
            End Select
            Return VED
        End Function

        Function Return_Calculated_Spacing_String(ByRef MyCE As ConcreteSection, ByRef z As Double, ByRef S_Rv As Double, ByRef TempS As String, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result, ByRef VED As Double, ByRef MyCode As ConcreteCode) As String
            ' Return_S_Rv writes the Asw and spacing lines to TempS and MyXML before the string
            ' built here. S_Rv is ByRef and is overwritten.
            S_Rv = Return_S_Rv(MyCE, z, TempS, MyI, MyXML, VED, MyCode)
            ''Modify the result to fit to the applied units
            Dim Vout As Double
            Dim Display_Invert As String ''final shear reinf to show-- for 2S12 /10 , for 12 /20, for 3S21-10, for 3S20-8, for 3/20, for 16/20
            Dim step_mm As Double = 10 '2012
            If MyI.UnitSystem = 1 Then 'If cm
                step_mm = 1
            ElseIf MyI.UnitSystem = 2 Then 'If m
                step_mm = 10
            Else
                ' For other unit systems the step of 10 is scaled by the ratio of the UnitConvert
                ' D factors of entry 1 and entry UnitSystem-1.
                step_mm = 10 * UnitConvert(1).D / UnitConvert(MyI.UnitSystem - 1).D
            End If
            ' Rounds down to a whole multiple of step_mm, e.g. 137 with a step of 10 becomes 130.
            ' S_Rv is ByRef, so the caller keeps the rounded value.
            S_Rv = Int(S_Rv / step_mm) * step_mm ''In this way the selection is k*step_mm  with k integer

            Vout = S_Rv
            Display_Invert = "Calculated shear reinforcement: " & MyCE.Rv.Name & " / " & CStr(Vout)
            ''Add to Temp S
            TempS &= Display_Invert & vbNewLine
            ''Equation - XML
            Dim tempo
            ' This row is added whether or not Version_Show_Equations is set, unlike the other
            ' equation rows.
            tempo = "<row><c><x v='" & lstr(6136) & "'/></c>"
            tempo += "<f v='0'><n><x v='" & MyCE.Rv.Name & "'/></n>"
            tempo += "<d><x v='" & Vout & "'/></d></f></row>"
            MyXML.MyRow.Add(CStr(tempo))
            Return Display_Invert
        End Function

#Region "New part"


        Function Return_pw_min(ByRef MyCE As ConcreteSection, ByRef TempS As String, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result) As Double
            ''--------------------------------------------------
            ''Definition of the minimum shear reinforcement ratio - Beams and slabs (cl.  - EC2 - )
            ''--------------------------------------------------
            ''B500 
            Dim fyk As Double = MyCE.Fy
            Dim fck As Double = MyCE.Fc '20150512
            '---
            If MyI.UnitSystem <> 2 Then
                ' When UnitSystem isn't 2, both strengths are rescaled with the fc factor so the
                ' MPa formula below applies. With UnitSystem 2 they are used as stored.
                Dim FyCor As Double = UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(1).fc
                fyk = fyk * FyCor
                fck = fck * FyCor
            End If
            '---
            Dim pw_min As Double = 0.08 * Sqrt(fck) / fyk
            ' For example, fck = 30 and fyk = 500 give 0.08 × 5.477 / 500 = 0.00088, which the
            ' report shows rounded to 0.001.
            TempS &= "Minimum shear reinforcement ratio:" & vbNewLine
            TempS &= "ρw,min = 0.08 √fck (MPa) / fyk (MPa) = " & CStr(Math.Round(pw_min, 3)) & vbNewLine
            ''Equations - XML
            If Version_Show_Equations Then
                MyXML.MyRow.Add("<row><c><x v='" & lstr(6137) & "'/></c></row>")
                Dim tempo
                tempo = "<row><c><x v='ρ'/><s v='w,min'/><x v=' = 0.08'/></c>" &
                    "<f v='2'><n><x v='fck (MPa)'/></n>" &
                    "<d><x v='fyk (MPa)'/></d></f>" &
                    "<c><x v=' = " & CStr(Math.Round(pw_min, 3)) & "'/></c></row>"
                MyXML.MyRow.Add(CStr(tempo))
            End If
            Return pw_min
        End Function

        Function Return_pw(ByRef MyCE As ConcreteSection, ByRef Asw As Double, ByRef S As Double, ByRef bw As Double, ByRef z As Double, ByRef TempS As String, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result) As Double
            ''--------------------------------------------------
            ''Definition of the provided shear reinforcement ratio - Beams and slabs 
            ''--------------------------------------------------
            'ρw = Αsw / (s bw sinα)
            Dim alpha As Double = MyCE.Alpha
            Dim alpha_rad As Double = alpha * PI / 180
            ' A zero spacing, width or α gives an infinite ratio. Example: Asw = 1.57, s = 20, bw
            ' = 30 and α = 90 give 1.57 / 600 = 0.0026, shown as 0.003.
            Dim pw As Double = Asw / (S * bw * Sin(alpha_rad))
            TempS &= "Provided shear reinforcement ratio:" & vbNewLine
            TempS &= "ρw = Αsw / (s bw sinα) = " & CStr(Math.Round(pw, 3)) & vbNewLine
            ''Equations - XML
            If Version_Show_Equations Then
                MyXML.MyRow.Add("<row><c><x v='" & lstr(6138) & "'/></c></row>")
                Dim tempo
                tempo = "<row><c><x v='ρ'/><s v='w'/><x v=' = '/></c>" &
                    "<f v='0'><n><x v='Asw'/></n>" &
                    "<d><x v='s · b'/><s v='w'/><x v=' · sinα'/></d></f>" &
                    "<c><x v=' = " & CStr(Math.Round(pw, 3)) & "'/></c></row>"
                MyXML.MyRow.Add(CStr(tempo))
            End If
            Return pw
        End Function

        Function Return_Calculated_maximum_Spacing(ByRef MyCE As ConcreteSection, ByRef Asw As Double, ByRef bw As Double, ByRef pw_min As Double, ByRef TempS As String, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result) As Double
            ''--------------------------------------------------
            ''Definition of the calculated maximum distance between stirrups
            ''--------------------------------------------------
            Dim alpha As Double = MyCE.Alpha
            Dim alpha_rad As Double = alpha * PI / 180
            ' This is the spacing at which the provided ratio would fall to pw_min. With Asw =
            ' 1.57, pw_min = 0.00088, bw = 30 and α = 90 it is about 59.5.
            Dim Sprime As Double = Asw / (pw_min * bw * Sin(alpha_rad))
            TempS &= "Resulting maximum distance between stirrups:" & vbNewLine
            TempS &= "s'= Αsw / (ρw,min bw sinα) = " & CStr(Math.Round(Sprime, 3)) & " " & MyI.UnitD & vbNewLine
            ''Equations - XML
            If Version_Show_Equations Then
                MyXML.MyRow.Add("<row><c><x v='" & lstr(6139) & "'/></c></row>")
                Dim tempo
                tempo = "<row><c><x v='s'/><e v='|'/></c>" &
                    "<f v='0'><n><x v='Asw'/></n>" &
                    "<d><x v='ρ'/><s v='w,min'/><x v=' · b'/><s v='w'/><x v=' · sinα'/></d></f>" &
                    "<c><x v=' = " & CStr(Math.Round(Sprime, 3)) & " cm'/></c></row>"
                MyXML.MyRow.Add(CStr(tempo))
            End If
            Return Sprime
        End Function

        Function Return_Maximum_Spacing(ByRef MyCE As ConcreteSection, ByRef TempS As String, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result) As Double
            ''--------------------------------------------------
            'Definition of the maximum longitudinal distance between shear assemblies s(trans) (cl  )
            ''--------------------------------------------------
            Dim d As Double = Return_D(MyCE)
            ' Smax depends only on d, with no dependence on α or on the section type.
            Dim S As Double = 0.75 * d
            TempS &= "Maximum distance between stirrups:" & vbNewLine
            TempS &= "Smax = 0.75 d = " & CStr(Math.Round(S, 3)) & vbNewLine
            ''Equations - XML
            If Version_Show_Equations Then
                MyXML.MyRow.Add("<row><c><x v='" & lstr(6140) & "'/></c></row>")
                Dim tempo
                tempo = "<row><c><x v='S'/><s v='max'/><x v=' = 0.75 · d = " & CStr(Math.Round(S, 3)) & MyI.UnitD & "'/></c></row>"
                MyXML.MyRow.Add(CStr(tempo))
            End If
            Return S
        End Function

        Function Return_Final_Spacing(ByRef MyCE As ConcreteSection, ByRef Asw As Double, ByRef bw As Double, ByRef pw_min As Double, ByRef S_calc As Double, ByRef z As Double, ByRef TempS As String, ByRef Myi As ProjectInformation, ByRef MyXML As MyXML_Result) As Double
            ''--------------------------------------------------
            ''Final Spacing of stirrups
            ''--------------------------------------------------
            Dim Sprime As Double = Return_Calculated_maximum_Spacing(MyCE, Asw, bw, pw_min, TempS, Myi, MyXML)
            Dim S_max As Double = Return_Maximum_Spacing(MyCE, TempS, Myi, MyXML)
            ' The final spacing is the smallest of the calculated, minimum-ratio and 0.75 d
            ' limits, then capped at 60 in the same units. Both helpers above write their report
            ' lines even when their limit does not govern.
            Dim S As Double = Math.Min(S_calc, Sprime)
            S = Math.Min(S, S_max)
            S = Math.Min(S, 60) 'EN1998-1 - 150' - we define a maximum value for the stirrups spacing
            Return S
        End Function

        Function Return_Final_Spacing_Columns(ByRef MyCE As ConcreteSection, ByRef Asw As Double, ByRef bw As Double, ByRef pw_min As Double, ByRef S_calc As Double, ByRef z As Double, ByRef TempS As String, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result) As Double
            ''--------------------------------------------------
            ''Definition of the maximum spacing between hoops
            ''--------------------------------------------------
            ''Modify the result to fit to the accepted units
            Dim S_16 As Double
            Dim S_Crit_16 As Double
            Dim Display_string As String
            Dim Display_string1 As String
            Dim step_mm As Double = 1
            If MyI.UnitSystem = 1 Then 'If cm
            ElseIf MyI.UnitSystem = 2 Then 'If m
                step_mm = 10
            Else
                step_mm = 10 * UnitConvert(1).D / UnitConvert(MyI.UnitSystem - 1).D
            End If

            Dim DLB As Double  'diameter of the longitudinal bar
            DLB = MyCE.RSbot(0).R.D
            ''-----------------------------------------------------------------------------

            Dim S_crit As Double = Math.Min(20 * DLB, 40) ' critical lon spacing
            S_crit = Math.Min(S_calc * 10, S_crit) 'S_crit is in cm and S_calc is in mm
            ' Sh and Sh_crit are stored on the section as side effects. With S_crit = 32, Sh = 3.2
            ' and Sh_crit = Int(19.2) / 10 = 1.9, shown as 19. The S_crit that is displayed and
            ' returned is not truncated.
            MyCE.Sh = Int(S_crit) / 10 'in cm - provided shear reinforcement  
            MyCE.Sh_crit = Int(0.6 * S_crit) / 10 'in cm - provided shear reinforcement  
            S_Crit_16 = MyCE.Sh_crit * 10
            ''We change from cm to mm
            S_16 = Int(S_crit) * 10
            Display_string = MyCE.Rv.Name & " / " & CStr(S_crit)
            Display_string1 = MyCE.Rv.Name & " / " & CStr(S_Crit_16)
            'Add line in the Temp S
            TempS &= "Provided shear reinf. inside the critical length: " & Display_string1 & vbNewLine
            TempS &= "Provided shear reinf. outside the critical length: " & Display_string & vbNewLine
            ''---Equations XML
            Dim tempo
            tempo = "<row><c><x v='" & lstr(6141) & "'/></c>"
            tempo += "<f v='0'><n><x v='" & MyCE.Rv.Name & "'/></n><d><x v='" & S_Crit_16 & "'/></d></f></row>"
            MyXML.MyRow.Add(CStr(tempo))
            tempo = "<row><c><x v='" & lstr(6142) & "'/></c>"
            tempo += "<f v='0'><n><x v='" & MyCE.Rv.Name & "'/></n><d><x v='" & S_crit & "'/></d></f></row>"
            MyXML.MyRow.Add(CStr(tempo))
            Return S_crit
        End Function

        Function Return_Placed_Shear_Reinf_String(ByRef MyCE As ConcreteSection, ByRef Asw As Double, ByRef bw As Double, ByRef pw_min As Double, ByRef S_calc As Double, ByRef z As Double, ByRef TempS As String, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result, ByRef ElementType As Integer) As String
            ''We evaluate the final spacing
            Dim Display_string As String
            Dim S As Double
            Select Case ElementType
                Case 1 'columns
                    S = Return_Final_Spacing_Columns(MyCE, Asw, bw, pw_min, S_calc, z, TempS, MyI, MyXML)
                    Display_string = MyCE.Rv.Name & " / " & CStr(S)
                    Return Display_string
                Case 0 'beams
                    S = Return_Final_Spacing(MyCE, Asw, bw, pw_min, S_calc, z, TempS, MyI, MyXML)
                    ' Sv_crit is stored before the truncation below.
                    MyCE.Sv_crit = S
                    ''---
            End Select
            ' Truncates to a whole number and then multiplies by 10, so 23.7 becomes 230. S_calc
            ' is ByRef and receives the truncated 23. An ElementType other than 0 or 1 leaves S at
            ' 0, so the string shows a spacing of 0.
            S = Int(S) * 10  ''cm to mm
            S_calc = S / 10
            Display_string = MyCE.Rv.Name & " / " & CStr(S)
            ''Add line in the TempS'''
            TempS &= "Provided shear reinforcement: " & Display_string & vbNewLine
            ''---- equations in XML
            If Version_Show_Equations Then
                Dim tempo
                tempo = "<row><c><x v='" & lstr(6143) & "'/></c>"
                tempo += "<f v='0'><n><x v='" & MyCE.Rv.Name & "'/></n><d><x v='" & S & "'/></d></f></row>"
                MyXML.MyRow.Add(CStr(tempo))
            End If
            Return Display_string
        End Function

        Function Return_minimum_shear_reinf_String_Columns(ByRef MyCE As ConcreteSection, ByRef Asw As Double, ByRef bw As Double, ByRef S_max As Double, ByRef Smax_crit As Double, ByRef z As Double, ByRef TempS As String, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result) As String
            ''--------------------------------------------------
            ''Definition of the maximum spacing between hoops
            ''--------------------------------------------------
            ''Modify the result to fit to the accepted units
            Dim DLB As Double = MyCE.RSbot(0).R.D * 10  'diameter of the longitudinal bar mm
            '-------------Variables
            Dim Display_String_Crit As String 'final shear reinf to show-- for 2S12 /10 , for 12 /20, for 3S21-10, for 3S20-8, for 3/20, for 16/20
            ''---------------
            S_max = Math.Min(20 * DLB, 400) ' critical lon spacing
            ' S_max and Smax_crit are ByRef and are handed back after Int(/10). For example, DLB =
            ' 16 gives S_max = 320 and Smax_crit = 192, stored as 32 and 19 and displayed as 320
            ' and 190.
            Smax_crit = 0.6 * S_max
            S_max = Int(S_max / 10)  ''this is in units
            Smax_crit = Int(Smax_crit / 10)

            Dim Display_string As String
            ''Show the results
            Display_string = MyCE.Rv.Name & " / " & CStr(S_max * 10)
            Display_String_Crit = MyCE.Rv.Name & " / " & CStr(Smax_crit * 10)
            ''Add line in the Temp S
            TempS &= "Provided shear reinf. inside the critical length: " & Display_String_Crit & vbNewLine
            TempS &= "Provided shear reinf. outside the critical length: " & Display_string & vbNewLine
            ''Equations - XML
            If Version_Show_Equations Then
                Dim tempo
                tempo = "<row><c><x v='" & lstr(6144) & "'/></c>"
                tempo += "<f v='0'><n><x v='" & MyCE.Rv.Name & "'/></n><d><x v='" & (Smax_crit * 10) & "'/></d></f></row>"
                MyXML.MyRow.Add(CStr(tempo))
                tempo = "<row><c><x v='" & lstr(6145) & "'/></c>"
                tempo += "<f v='0'><n><x v='" & MyCE.Rv.Name & "'/></n><d><x v='" & (S_max * 10) & "'/></d></f></row>"
                MyXML.MyRow.Add(CStr(tempo))
            End If
            Return Display_String_Crit
        End Function

        Function Return_minimum_shear_reinf_String_Beams(ByRef MyCE As ConcreteSection, ByRef S_max As Double, ByRef Smax_crit As Double, ByRef z As Double, ByRef TempS As String, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result) As String
            ''--------------------------------------------------
            ''Definition of the maximum spacing between hoops
            ''--------------------------------------------------
            'Definition of the maximum longitudinal distance between shear assemblies s(trans) (cl  )
            Dim d As Double = Return_D(MyCE)
            ' Beams use 0.75 d rescaled by ConvDX / ConvDC for both limits, so the inside and
            ' outside strings are always equal. For example, 337.5 is stored as 33 and displayed
            ' as 330.
            S_max = 0.75 * d * MyI.ConvDX / MyI.ConvDC
            Smax_crit = S_max
            ''Modify the result to fit to the accepted units
            S_max = Int(S_max / 10)  ''this is in units
            Smax_crit = Int(Smax_crit / 10)

            Dim Display_string As String
            ''Show the results
            Display_string = MyCE.Rv.Name & " / " & CStr(S_max * 10)
            Dim Display_String_Crit As String 'final shear reinf to show-- for 2S12 /10 , for 12 /20, for 3S21-10, for 3S20-8, for 3/20, for 16/20
            Display_String_Crit = MyCE.Rv.Name & " / " & CStr(Smax_crit * 10)
            ''Add line in the Temp S
            TempS &= "Provided shear reinf. inside the critical length: " & Display_String_Crit & vbNewLine
            TempS &= "Provided shear reinf. outside the critical length: " & Display_string & vbNewLine
            ''Equations - XML
            If Version_Show_Equations Then
                Dim tempo
                ' Only the critical-length row is written, and it uses the same label as the
                ' placed reinforcement row.
                tempo = "<row><c><x v='" & lstr(6143) & "'/></c>"
                tempo += "<f v='0'><n><x v='" & MyCE.Rv.Name & "'/></n><d><x v='" & (Smax_crit * 10) & "'/></d></f></row>"
                MyXML.MyRow.Add(CStr(tempo))

            End If
            Return Display_String_Crit

        End Function

#End Region

#End Region

    End Class

End Module
End Namespace
