' Supports the RCsolver reinforced-concrete design checks. It computes ACI minimum shear area,
' flange effective width, top-bar width, the d/h ratio, design actions, normalized axial force and
' moments, an ω-based reduction factor, and required and minimum column steel. Most helpers write
' a plain-text trace by appending to the ByRef string tempS, and they add formatted rows to MyXML
' when Show_Equations or the global Version_Show_Equations is set. Results come back as return
' values or through ByRef arguments. For column design, v, mmy and mmz feed Return_Omega_User; ω
' and the reduction factor then feed Return_As_Rot_Req, which is compared with Return_As_col_min.
Namespace DEEPEX2014
Partial Module MOD_RCsolver_Calculations
    Partial Public Class RCsolver
        Public Function ACI_AvMin(ByRef fc As Double, ByRef MyXML As MyXML_Result, ByRef Avc As Double, ByRef CC As ConcreteCode, ByRef Sv As Double, ByRef fy As Double, _
                                  ByRef d As Double, ByRef bw As Double, ByRef MyI As ProjectInformation)

            'utilizzo le unità metriche per i calcoli dritti ...
            Dim FC2 As Double = fc
            Dim FY2 As Double = fy
            Dim BW2 As Double = bw
            Dim vc1 As Double
            Dim SV2 As Double = Sv
            ' For unit systems above 1, stresses and lengths are scaled from the project's
            ' UnitConvert entry to entry 0, and the result is scaled back afterwards. fy uses the
            ' same fc stress factor as concrete.
            If MyI.UnitSystem > 1 Then
                FC2 = FC2 * (UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(0).fc)
                FY2 = FY2 * (UnitConvert(MyI.UnitSystem - 1).fc / UnitConvert(0).fc)
                BW2 = BW2 * (UnitConvert(MyI.UnitSystem - 1).D / UnitConvert(0).D)
                SV2 = SV2 * (UnitConvert(MyI.UnitSystem - 1).D / UnitConvert(0).D)
            End If

            'Calcolo delle area minima
            MyXML.Add_SimpleText("ACI 318-19 min shear area calculations, english units, Table 9.6.3.4")
            ' The formulas below take psi, so both stresses are multiplied by 1000 after the
            ' scaling step. For example, fc = 4 and fy = 60 become 4000 and 60000.
            FC2 = FC2 * 1000 ' # converto da ksi a psi
            FY2 = FY2 * 1000
            MyXML.Add_SimpleEqual("converted f", "c", System.Math.Round(FC2, 2), " psi")
            vc1 = Math.Sqrt(FC2)
            MyXML.Add_TwoParameterLastParenthesesPower("Value of f", "vc1", "", "", "f", "c", "0.5", System.Math.Round(vc1, 1), " psi")
            ' Example: sqrt(4000) = 63.25, bw = 12, s = 6 and fy = 60000 give 0.75·63.25·72/60000
            ' = 0.0569.
            Dim avMin1 As Double = 0.75 * vc1 * BW2 * SV2 / FY2
            MyXML.Add_FractionTwoByOne("A", "v.min1", "0.75 s b", "w", "", "(fc)", "", "0.5", "f", "yt", "", System.Math.Round(avMin1, 3), "in2")
            'alternative second formula
            Dim avMin2 As Double = 50 * BW2 * SV2 / FY2
            MyXML.Add_FractionTwoByOne("A", "v.min2", "50 s", "", "", "b", "w", "", "f", "yt", "", System.Math.Round(avMin2, 3), "in2")
            'choose the larger of the two formulas
            Dim avMin As Double = Math.Max(avMin2, avMin1)
            MyXML.Add_TwoParameterMaxComma("A", "v.min", "A", "v.min1", "A", "v.max", System.Math.Round(avMin, 3), "in2")
            'converting back to the project units
            If MyI.UnitSystem > 1 Then
                ' Only the area is converted back, with the inverse ratio of the A factors. The
                ' value is re-reported with the project's rounding and unit label.
                avMin = avMin * (UnitConvert(0).A / UnitConvert(MyI.UnitSystem - 1).A)
                MyXML.Add_SimpleEqual("A", "v.min", System.Math.Round(avMin, MyI.RoundA + 1), MyI.UnitA)
            End If
            Return avMin

        End Function

        ''' <summary>
        ''' Computes the flange overhangs b1 and b2, the lengths L01 and L02, and the effective
        ''' widths Beff1 and Beff2. The flange overhangs are half of each span less the web width,
        ''' and all results go back through ByRef arguments. The final Beff is capped at the full
        ''' geometric width b. Each step is appended to TempS as "name = formula = value".
        ''' </summary>
        Public Sub Calc_Beff(ByRef MyCe As ConcreteSection, ByRef L1 As Double, ByRef L2 As Double, _
                             ByRef L01 As Double, ByRef L02 As Double, ByRef bw As Double, _
                             ByRef Beff As Double, ByRef Beff1 As Double, ByRef Beff2 As Double, _
                             ByRef b1 As Double, ByRef b2 As Double, ByRef b As Double, _
                             ByRef Problem_Type_Beff As Integer, ByRef TempS As String)

            'Note per il calcolo della larghezza efficace. Le curve in esame hanno sempre spigoli interni vivi.
            'Nel calcolo della larghezza efficace di trave si prende in considerazione il bordo interno, 
            'non quello medio. Questa impostazione è prudentemente conservativa.

            bw = MyCe.Tw

            ' If Problem_Type_Beff is outside 0–3, no case runs. Beff and b are then built from
            ' whatever b1, b2, Beff1 and Beff2 the caller passed in.
            Select Case Problem_Type_Beff
                Case 0 'T beam doppio U
                    ' Example: L1 = L2 = 400 and bw = 30 give b1 = b2 = 185 and L01 = L02 = 280.
                    ' Then Beff1 = Beff2 = 0.2·185 + 0.1·280 = 65.
                    b1 = (L1 - bw) / 2
                    TempS = TempS & "b1 = (L1 - bw) / 2 = " & b1 & vbCrLf
                    b2 = (L2 - bw) / 2
                    TempS = TempS & "b2 = (L2 - bw) / 2 = " & b2 & vbCrLf
                    L01 = 0.7 * L1
                    TempS = TempS & "L01 = 0.7 * L1 = " & L01 & vbCrLf
                    L02 = 0.7 * L2
                    TempS = TempS & "L02 = 0.7 * L2 = " & L02 & vbCrLf
                    Beff1 = 0.2 * b1 + 0.1 * L01
                    TempS = TempS & "Beff1 = 0.2 * b1 + 0.1 * L01 = " & Beff1 & vbCrLf
                    Beff2 = 0.2 * b2 + 0.1 * L02
                    TempS = TempS & "Beff2 = 0.2 * b2 + 0.1 * L02 = " & Beff2 & vbCrLf

                ' This case assigns only b1, L01 and Beff1, and sets Beff2 to 0. The later b = b1
                ' + b2 + bw therefore uses b2 exactly as the caller passed it.
                Case 1 'T beam singolo U
                    b1 = (L1 - bw) / 2
                    TempS = TempS & "b1 = (L1 - bw) / 2 = " & b1 & vbCrLf
                    L01 = 0.85 * L1
                    TempS = TempS & "L01 = 0.85 * L1 = " & L01 & vbCrLf
                    Beff1 = 0.2 * b1 + 0.1 * L01
                    TempS = TempS & "Beff1 = 0.2 * b1 + 0.1 * L01 = " & Beff1 & vbCrLf
                    Beff2 = 0
                    TempS = TempS & "Beff2 = " & Beff2 & vbCrLf
                Case 2 'L beam doppio U
                    b1 = (L1 - bw) / 2
                    TempS = TempS & "b1 = (L1 - bw) / 2 = " & b1 & vbCrLf
                    b2 = (L2 - bw) / 2
                    TempS = TempS & "b2 = (L2 - bw) / 2 = " & b2 & vbCrLf
                    L01 = 0.7 * L1
                    TempS = TempS & "L01 = 0.7 * L1 = " & L01 & vbCrLf
                    ' Unlike the other cases, L02 here is 0.15·L1 plus the full L2.
                    L02 = 0.15 * L1 + L2
                    TempS = TempS & "L02 = 0.15 * L1 + L2 = " & L02 & vbCrLf
                    Beff1 = 0.2 * b1 + 0.1 * L01
                    TempS = TempS & "Beff1 = 0.2 * b1 + 0.1 * L01 = " & Beff1 & vbCrLf
                    Beff2 = 0.2 * b2 + 0.1 * L02
                    TempS = TempS & "Beff2 = 0.2 * b2 + 0.1 * L02 = " & Beff2 & vbCrLf
                Case 3 'L beam singolo U
                    b1 = (L1 - bw) / 2
                    TempS = TempS & "b1 = (L1 - bw) / 2 = " & b1 & vbCrLf
                    b2 = (L2 - bw) / 2
                    TempS = TempS & "b2 = (L2 - bw) / 2 = " & b2 & vbCrLf
                    L01 = 0.85 * L1
                    TempS = TempS & "L01 = 0.85 * L1 = " & L01 & vbCrLf
                    L02 = 0.7 * L2
                    TempS = TempS & "L02 = 0.7 * L2 = " & L02 & vbCrLf
                    Beff1 = 0.2 * b1 + 0.1 * L01
                    TempS = TempS & "Beff1 = 0.2 * b1 + 0.1 * L01 = " & Beff1 & vbCrLf
                    Beff2 = 0.2 * b2 + 0.1 * L02
                    TempS = TempS & "Beff2 = 0.2 * b2 + 0.1 * L02 = " & Beff2 & vbCrLf
            End Select
            'L eff finale e L max possibile
            Beff = Beff1 + Beff2 + bw
            TempS = TempS & "Beff = Beff1 + Beff2 + bw = " & Beff & vbCrLf
            b = (b1 + b2 + bw)
            TempS = TempS & "b = b1 + b2 + bw = " & b & vbCrLf
            ' When Beff exceeds the geometric width, it is replaced by b. The trace text then says
            ' "Beff > b".
            If Beff <= b Then
                TempS = TempS & "Beff < b " & vbCrLf
            Else
                Beff = b
                TempS = TempS & "Beff > b , so Beff = " & Beff & vbCrLf
            End If
        End Sub

        ''' <summary>
        ''' Returns the section width less the C value of the first top reinforcement layer.
        ''' Circular sections (Type 4) use H instead of Tw.
        ''' </summary>
        Public Function Return_B_st(ByRef MyCE As ConcreteSection) As Double
            Dim b As Double
            Dim bst As Double
            If MyCE.Type <> 4 Then 'General case
                b = MyCE.Tw
            Else 'circular section
                b = MyCE.H
            End If
            Dim C As Double = MyCE.RStop(0).C
            bst = b - C

            Return bst
        End Function
        Public Function Return_d_div_h(ByRef MyCE As ConcreteSection, ByRef h As Double, ByRef tempS As String, ByRef Show_Equations As Boolean, ByRef MyXML As MyXML_Result) As Double
            ' d comes from the C value of the first bottom reinforcement layer. The ratio is
            ' reported as d1/r for circular sections and as d1/h otherwise. If h is 0, the Double
            ' division gives Infinity or NaN rather than an exception.
            Dim d As Double = MyCE.RSbot(0).C
            Dim d1_div_h As Double
            d1_div_h = d / h
            If MyCE.Type = 4 Then
                tempS = tempS & "d1/r = h'/r = " & Math.Round(d1_div_h, 3) & vbCrLf
                If Show_Equations = True Then
                    MyXML.MyRow.Add("<row><f v='0'><n><x v='d'/><s v='1'/></n><d><x v='r'/></d></f><c><x v=' = " & Math.Round(d1_div_h, 3) & "'/></c></row>")
                End If
            Else
                tempS = tempS & "d1/h = h'/h = " & Math.Round(d1_div_h, 3) & vbCrLf
                If Show_Equations = True Then
                    MyXML.MyRow.Add("<row><f v='0'><n><x v='d'/><s v='1'/></n><d><x v='h'/></d></f><c><x v=' = " & Math.Round(d1_div_h, 3) & "'/></c></row>")
                End If
            End If
            Return d1_div_h
        End Function

        ''' <summary>
        ''' Return_Ned, Return_MedY and Return_MedZ read Load_Max(Section_index). Any Section_index
        ''' other than 0 or 1 leaves retValue at its default of 0. Return_MedZ takes the Mxx
        ''' component.
        ''' </summary>
        Public Function Return_Ned(ByRef MyCE As ConcreteElement, ByRef Section_index As Integer) As Double
            Dim retValue As Double

            Select Case Section_index
                Case 1
                    retValue = MyCE.Load_Max(1).N
                Case 0
                    retValue = MyCE.Load_Max(0).N
            End Select
            Return retValue
        End Function
        Public Function Return_MedY(ByRef MyCE As ConcreteElement, ByRef Section_index As Integer) As Double
            Dim retValue As Double

            Select Case Section_index
                Case 1
                    retValue = MyCE.Load_Max(1).Myy
                Case 0
                    retValue = MyCE.Load_Max(0).Myy
            End Select
            Return retValue
        End Function
        Public Function Return_MedZ(ByRef MyCE As ConcreteElement, ByRef Section_index As Integer) As Double
            Dim retValue As Double

            Select Case Section_index
                Case 1
                    retValue = MyCE.Load_Max(1).Mxx

                Case 0
                    retValue = MyCE.Load_Max(0).Mxx
            End Select
            Return retValue
        End Function
        Public Function Return_Comp_Moment(ByRef MedX As Double, ByRef MedY As Double, ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result) As Double
            Dim retValue As Double
            ' Vector sum of the two moments, so signs drop out. For example, Mx = 3 and My = 4
            ' give 5.
            retValue = Math.Sqrt((MedX ^ 2) + (MedY ^ 2))
            ' Output is gated by the global Version_Show_Equations, not by a parameter.
            If Version_Show_Equations = True Then
                MyXML.MyRow.Add("<row><c><x v='" & lstr(6333) & "'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v=' M = (Mx'/><e v='2'/><x v=' + My'/><e v='2'/><x v=')'/><e v='0.5'/><x v=' = " & Math.Round(retValue, 3) & " " & MyI.UnitM & "'/></c></row>")
            End If
            Return retValue

        End Function
        Public Function Return_v_col(ByRef MyCE As ConcreteSection, ByRef Ned As Double, ByRef b As Double, ByRef h As Double, _
                                     ByRef fcd As Double, ByRef tempS As String, ByRef Show_Equations As Boolean, ByRef MyXML As MyXML_Result, _
                                     ByRef MyI As ProjectInformation) As Double
            Dim v As Double
            ' For circular sections the area term is h·h·π, so h is used as the radius. Example
            ' for a rectangle with ConvFY = 1: Ned = 1000, b = 30, h = 50 and fcd = 14.17 give
            ' 1000/21255 = 0.047.
            If MyCE.Type = 4 Then  'circular section
                v = Ned / (h * h * Math.PI * fcd * MyI.ConvFY)
            Else
                v = Ned / (b * h * fcd * MyI.ConvFY)
            End If
            tempS = tempS & "Normalized axial force:" & vbCrLf
            tempS = tempS & "v = Ned / (b * h * fcd)= " & Math.Round(v, 3) & vbCrLf
            If Show_Equations = True Then
                MyXML.MyRow.Add("<row><c><x v='" & lstr(6200) & "'/></c></row>")
                If MyCE.Type = 4 Then
                    MyXML.MyRow.Add("<row><c><x v=' v = '/></c><f v='0'><n><x v='N'/><s v='ED'/></n><d><x v='r · r · π · f'/><s v='cd'/></d></f><c><x v=' = " & Math.Round(v, 3) & "'/></c></row>")
                Else
                    MyXML.MyRow.Add("<row><c><x v=' v = '/></c><f v='0'><n><x v='N'/><s v='ED'/></n><d><x v='b · h · f'/><s v='cd'/></d></f><c><x v=' = " & Math.Round(v, 3) & "'/></c></row>")
                End If
            End If
            Return v
        End Function

        Public Function Return_mm_circ_col(ByRef MedY As Double, ByRef b As Double, ByRef h As Double, _
                                           ByRef fcd As Double, ByRef tempS As String, ByRef MyXML As MyXML_Result, _
                                           ByRef MyI As ProjectInformation) As Double
            Dim mmy As Double
            ' circular columns
            mmy = Math.Abs(MedY * MyI.ConvLD) / (2 * System.Math.PI * h ^ 3 * fcd * MyI.ConvFY)
            tempS = tempS & "Normalized bending moment my:" & vbCrLf
            tempS = tempS & "my = ΜEd,y / (r^2 * d * PI* fcd)= " & Math.Round(mmy, 3) & vbCrLf
            If Version_Show_Equations = True Then
                MyXML.MyRow.Add("<row><c><x v='" & lstr(6201) & "m:'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v=' m = '/></c><f v='0'><n><x v='M'/><s v='Ed'/></n><d><x v='2· π ·r'/><e v='3'/><x v=' · f'/><s v='cd'/></d></f><c><x v=' = " & Math.Round(mmy, 3) & "'/></c></row>")
            End If
            Return mmy
        End Function
        Public Function Return_mmy_col(ByRef MyCE As ConcreteSection, ByRef MedY As Double, ByRef b As Double, ByRef h As Double, _
                                       ByRef fcd As Double, ByRef tempS As String, ByRef Show_Equations As Boolean, ByRef MyXML As MyXML_Result, _
                                       ByRef MyI As ProjectInformation) As Double
            Dim mmy As Double
            ' Circular sections use the same formula as Return_mm_circ_col and add only the tempS
            ' text, with no XML row.
            If MyCE.Type = 4 Then ' circular columns
                mmy = Math.Abs(MedY * MyI.ConvLD) / (2 * System.Math.PI * h ^ 3 * fcd * MyI.ConvFY)
                tempS = tempS & "Normalized bending moment my:" & vbCrLf
                tempS = tempS & "my = ΜEd,y / (r^2 * d * PI* fcd)= " & Math.Round(mmy, 3) & vbCrLf ' solo risposta
            Else ' rectangular sections
                ' The rectangular y-moment divides by b²·h. Example with conversion factors of 1:
                ' |M| = 1000, b = 30, h = 50 and fcd = 14.17 give 1000/(900·50·14.17) = 0.00157.
                mmy = Math.Abs(MedY * MyI.ConvLD) / (b ^ 2 * h * fcd * MyI.ConvFY)
                tempS = tempS & "Normalized bending moment my:" & vbCrLf
                tempS = tempS & "my = ΜEd,y / (b^2 * h * fcd)= " & Math.Round(mmy, 3) & vbCrLf
                If Show_Equations = True Then
                    MyXML.MyRow.Add("<row><c><x v='" & lstr(6201) & "my:'/></c></row>")
                    MyXML.MyRow.Add("<row><c><x v=' m'/><s v='y'/><x v=' = '/></c><f v='0'><n><x v='M'/><s v='Ed,y'/></n><d><x v='b'/><e v='2'/><x v=' · h · f'/><s v='cd'/></d></f><c><x v=' = " & Math.Round(mmy, 3) & "'/></c></row>")
                End If
            End If
            Return mmy
        End Function
        Public Function Return_mmz_col(ByRef MyCE As ConcreteSection, ByRef MedZ As Double, ByRef b As Double, ByRef h As Double, _
                                       ByRef fcd As Double, ByRef tempS As String, ByRef Show_Equations As Boolean, ByRef MyXML As MyXML_Result, _
                                       ByRef MyI As ProjectInformation) As Double
            Dim mmz As Double
            If MyCE.Type = 4 Then ' circular columns
                mmz = Math.Abs(MedZ * MyI.ConvLD) / (2 * System.Math.PI * h ^ 3 * fcd * MyI.ConvFY)
                tempS = tempS & "Normalized bending moment mz:" & vbCrLf
                tempS = tempS & "mz = ΜEd,z / (d * r^2 * π * fcd)= " & Math.Round(mmz, 3) & vbCrLf
            Else ' rectangular section
                ' The z-moment divides by b·h², the transpose of the y case. With the same numbers
                ' it gives 1000/(30·2500·14.17) = 0.00094.
                mmz = Math.Abs(MedZ * MyI.ConvLD) / (b * h ^ 2 * fcd * MyI.ConvFY)
                tempS = tempS & "Normalized bending moment mz:" & vbCrLf
                tempS = tempS & "mz = ΜEd,z / (b * h^2 * fcd)= " & Math.Round(mmz, 3) & vbCrLf
                If Show_Equations = True Then
                    MyXML.MyRow.Add("<row><c><x v='" & lstr(6201) & "mz:'/></c></row>")
                    MyXML.MyRow.Add("<row><c><x v=' m'/><s v='z'/><x v=' = '/></c><f v='0'><n><x v='M'/><s v='Ed,z'/></n><d><x v='h'/><e v='2'/><x v=' · b · f'/><s v='cd'/></d></f><c><x v=' = " & Math.Round(mmz, 3) & "'/></c></row>")
                End If

            End If
            Return mmz
        End Function
        ''' <summary>
        ''' The factor starts at 1. A code with acc other than 1 therefore gets no reduction. Only
        ''' the first matching Case runs.
        ''' </summary>
        Public Function Return_reduction_multiplier(ByRef omega As Double, ByRef v As Double, ByRef MyCode As ConcreteCode) As Double
            Dim retValue As Double = 1
            If MyCode.acc = 1 Then
                ' The Case tests run in order, so each is effectively a band above the previous
                ' bound. For example, v = 0.3 lands in the 0.25–0.35 band, where ω = 0.5 < 0.9
                ' gives 0.94. v = 0.55 exactly falls into the "<= 0.55" case.
                Select Case v
                    Case Is < -0.07
                        If omega < 0.4 Then
                            retValue = 0.94
                        Else
                            retValue = 1
                        End If
                    ' v from -0.07 up to 0.1: values below -0.07 are taken by the case above.
                    Case Is < 0.1
                        If omega < 0.2 Then
                            retValue = 0.94
                        Else
                            retValue = 1
                        End If
                    Case Is < 0.15
                        retValue = 1
                    Case Is < 0.25
                        If omega < 0.5 Then
                            retValue = 0.94
                        Else
                            retValue = 1
                        End If
                    Case Is < 0.35
                        If omega < 0.9 Then
                            retValue = 0.94
                        Else
                            retValue = 1
                        End If
                    Case Is < 0.45
                        If omega < 0.4 Then
                            retValue = 0.89
                        Else
                            retValue = 0.94
                        End If

                    ' In the higher axial bands the factor climbs in steps as ω grows. At v = 0.5
                    ' and ω = 0.25, for example, the result is 0.84.
                    Case Is <= 0.55
                        If omega < 0.1 Then
                            retValue = 0.79
                        ElseIf omega < 0.3 Then
                            retValue = 0.84
                        ElseIf omega < 0.6 Then
                            retValue = 0.89
                        Else
                            retValue = 0.94
                        End If
                    Case Is > 0.55
                        If omega < 0.2 Then
                            retValue = 0.75
                        ElseIf omega < 0.3 Then
                            retValue = 0.79
                        ElseIf omega < 0.4 Then
                            retValue = 0.84
                        ElseIf omega < 0.8 Then
                            retValue = 0.89
                        Else
                            retValue = 0.94
                        End If
                End Select
            End If

            Return retValue
        End Function
        Public Function Return_Omega_User(ByRef MyCE As ConcreteElement, ByRef Section_index As Integer, ByRef mmy As Double, _
                                          ByRef mmz As Double, ByRef v As Double, ByRef D_H As Double, _
                                          ByRef tempS As String, ByRef MyXML As MyXML_Result) As Double
            Dim Omega As Double
            ' Omega is handed to the FRM_Omega constructor together with v, mmy, mmz and D_H. What
            ' is reported and returned is the value Omega holds once construction finishes.
            Dim OmegaForm As New FRM_Omega(0, Section_index, 0, Omega, v, mmy, mmz, D_H)
            tempS = tempS & "Mechanical reinforcement ratio:" & vbCrLf
            tempS = tempS & "Omega = " & Omega & vbCrLf
            If Version_Show_Equations = True Then
                MyXML.MyRow.Add("<row><c><x v='" & lstr(6202) & "'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='" & lstr(6206) & Omega & "'/></c></row>")
            End If
            Return Omega
        End Function
        ''' <summary>
        ''' As = Red_Factor·ω·Ac·fcd/fyd. No unit factor is needed because fcd/fyd is a ratio of
        ''' stresses and the units cancel. Example: factor 1, ω = 0.2, b = 30, h = 50, fcd = 14.17 and
        ''' fyd = 391.3 give 0.2·1500·14.17/391.3 = 10.86.
        ''' </summary>
        Public Function Return_As_Rot_Req(ByRef MyCE As ConcreteSection, ByRef omega As Double, ByRef b As Double, ByRef h As Double, _
                                          ByRef fcd As Double, ByRef fyd As Double, ByRef tempS As String, ByRef MyI As ProjectInformation, _
                                          ByRef Red_Factor As Double, ByRef MyXML As MyXML_Result) As Double
            Dim As_rot_req As Double
            ' As in Return_v_col, h serves as the radius of a circular section.
            If MyCE.Type = 4 Then ' circular columns
                As_rot_req = Red_Factor * omega * h * h * System.Math.PI * fcd / fyd
                tempS = tempS & "Area of calculated required reinforcement:" & vbCrLf
                tempS = tempS & "As_rot_req = omega * r  * r  * π * fcd / fyd = " & Math.Round(As_rot_req, 2) & " " & MyI.UnitA & vbCrLf
            Else ' rectangular sections
                As_rot_req = Red_Factor * omega * b * h * fcd / fyd
                tempS = tempS & "Area of calculated required reinforcement:" & vbCrLf
                tempS = tempS & "As_rot_req = omega * b  * h  * fcd / fyd = " & Math.Round(As_rot_req, 2) & " " & MyI.UnitA & vbCrLf
            End If
            ' The XML row always labels the area in cm², whereas tempS uses MyI.UnitA. The
            ' circular row rounds to 3 decimals and the rectangular row to 2.
            If Version_Show_Equations = True Then
                MyXML.MyRow.Add("<row><c><x v='" & lstr(6203) & "'/></c></row>")
                If MyCE.Type = 4 Then
                    MyXML.MyRow.Add("<row><c><x v='A'/><s v='s,rot,req'/><x v=' = omega · r  · r · π · '/></c>" & "<f v='0'><n><x v='f'/><s v='cd'/></n><d><x v='f'/><s v='yd'/></d></f><c><x v=' = " & Math.Round(As_rot_req, 3) & " cm" & "'/><e v='2'/></c></row>")
                Else
                    MyXML.MyRow.Add("<row><c><x v='A'/><s v='s,rot,req'/><x v=' = omega · b  · h  · '/></c>" & "<f v='0'><n><x v='f'/><s v='cd'/></n><d><x v='f'/><s v='yd'/></d></f><c><x v=' = " & Math.Round(As_rot_req, 2) & " cm" & "'/><e v='2'/></c></row>")
                End If

            End If

            Return As_rot_req
        End Function

        Public Function Return_As_col_min(ByRef MyCE As ConcreteSection, ByRef b As Double, ByRef h As Double, _
                                          ByRef fyd As Double, ByRef Ned As Double, ByRef tempS As String, _
                                          ByRef MyI As ProjectInformation, ByRef MyXML As MyXML_Result, _
                                          ByRef MyC As ConcreteCode) As Double
            Dim As_min As Double
            ' Eurocode branch: the larger of the axial-load term and 0.2% of the gross area.
            ' Example with ConvFY = 1: Ned = 1000 and fyd = 39.13 give 2.556. Ac = 30·50 gives
            ' 3.0, so As_min = 3.0.
            If MyC.IsEC2 Then
                Dim As_min1 As Double = 0.1 * Ned / (fyd * MyI.ConvFY)
                Dim As_min2 As Double
                If MyCE.Type = 4 Then  'circular columns
                    ' For circular sections Ac is h·h·π, again treating h as the radius.
                    As_min2 = 0.002 * h * h * Math.PI
                Else
                    As_min2 = 0.002 * b * h
                End If
                As_min = Math.Max(As_min1, As_min2)
                tempS = tempS & "The minimum area of reinforcement is As_min = Max(0.1 * Ned / fyd, 0.002 * Ac) = " & Math.Round(As_min, 3) & " " & MyI.UnitA & vbCrLf
                If Version_Show_Equations = True Then
                    MyXML.MyRow.Add("<row><c><x v='" & lstr(6204) & "'/></c></row>")
                    MyXML.MyRow.Add("<row><c><x v='A'/><s v='s,min'/><x v=' = Max( 0.1 · '/></c>" & "<f v='0'><n><x v='N'/><s v='ED'/></n><d><x v='f'/><s v='yd'/></d></f><c><x v=', 0.002 · A'/><s v='c'/><x v=' ) = " & Math.Round(As_min, 3) & " cm" & "'/><e v='2'/></c></row>")
                End If
            ElseIf MyC.IsACI Then
                ' For ACI codes the minimum is delegated entirely to
                ' ACI_Column_MinimumReinforcement. If the code is neither EC2 nor ACI, As_min
                ' stays 0.
                As_min = ACI_Column_MinimumReinforcement(MyCE, MyXML, MyI)
            End If
            Return As_min
        End Function

    End Class

End Module
End Namespace
