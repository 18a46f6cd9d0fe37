' Computes the steps of a shear check for reinforced concrete sections without shear
' reinforcement, and the crushing limit of the compression strut. CRd,c, k, σcp and ρl feed
' VRd,c1. Vmin and σcp feed VRd,c2. The larger of these two becomes VRd,c, which
' Is_Shear_reinf_needed compares against a design shear taken from the element loads by Return_VE1
' or Return_VE2. Every routine appends its line to the ByRef TempS report and, mostly only when
' Version_Show_Equations is set, adds rows to MyXML, so the order of calls fixes the order of the
' report. Round columns use H/2 as a radius and π·r² as the area wherever other sections use bw·d.
Namespace DEEPEX2014
Partial Module MOD_RCsolver_Calculations
Public Partial Class RCsolver
    Function Return_CRDC_footings(ByRef gc As Double, ByRef TempS As String, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyXML As MOD_XmlResults.MyXML_Result) As Double
        ' Divides 0.15 by the partial factor, so gc = 1.5 gives 0.1. The caller must pass a
        ' non-zero gc, or the result is infinite.
        Dim CRDC As Double = 0.15 / gc

        TempS = TempS & "CRd,c = 0.15 γc = " & CRDC & vbNewLine

        If Version_Show_Equations = True Then
            ' The equation row shows the value rounded to three decimals, while the unrounded
            ' value is returned.
            MyXML.Add_TwoParameterFraction("C", "Rd,c", "0.15", "", GREEK_GAMMA, "c", Math.Round(CRDC, 3), " ")
        End If

        Return CRDC

    End Function

    Function Return_k_shear_beams(ByRef MyCE As MOD_ConcreteSections.ConcreteSection, ByRef TempS As String, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyXML As MOD_XmlResults.MyXML_Result) As Double
        Dim d As Double = Return_D(MyCE)
        ' Rescales d from the project's unit system into the system at index 1 of the conversion
        ' table. The factor 10 that follows brings it to the scale the formula expects, which the
        ' equation row labels as d(mm).
        d = d * MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1).D / MOD_UnitConversions.UnitConvert(1).D
        d = d * 10

        ' For example, d = 400 gives 1 + √0.5 = 1.707, and d = 100 gives 2.414, which the next
        ' line caps at 2. A d of zero makes the square root infinite, and the cap then returns 2.
        Dim mK As Double = 1.0 + Math.Sqrt(200 / d)
        mK = Math.Min(mK, 2)

        TempS = TempS & "k=1+√(200/d) = " & Math.Round(mK, 3) & " " & MyI.UnitMM & vbNewLine

        If Version_Show_Equations = True Then
            MyXML.MyRow.Add("<row><c><x v='k = 1 + '/></c><f v='1'><n><x v='200'/></n><d><x v='d(mm)'/></d></f><c><x v=' = " & Math.Round(mK, 3) & "'/></c></row>")
        End If

        Return mK

    End Function

    ''' <summary>
    ''' Axial stress σcp is N divided by the gross area. N should be a magnitude, as
    ''' Return_AxialLoad_N supplies it with Abs applied, so the stress comes out non-negative.
    ''' </summary>
    Function return_SCP(ByRef MyCE As MOD_ConcreteSections.ConcreteSection, ByRef TempS As String, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyXML As MOD_XmlResults.MyXML_Result, _
                         ByRef N As Double) As Double
        Dim d As Double = Return_D(MyCE)
        Dim Bw As Double
        ' For round columns, H/2 is treated as the radius, and the computed d is not used in the
        ' area.
        If MyCE.Type = ConcreteSectionType.RoundColumn Then
            Bw = MyCE.H / 2
        Else
            Bw = MyCE.Tw
        End If
        Dim SCP As Double

        If MyCE.Type = ConcreteSectionType.RoundColumn Then
            ' ConvE and ConvAE scale the force and the area into the stress unit shown by UnitE.
            ' Both divide, so neither may be zero.
            SCP = N / MyI.ConvE / (Bw * Bw * Math.PI * MyI.ConvAE)
            TempS = TempS & "Scp = N/Ac = N/(r*r*π)= " & Math.Round(SCP, 3) & " " & MyI.UnitE & vbNewLine

            If Version_Show_Equations = True Then
                Dim myA As Object = "<row><c><x v='S'/><s v='cp'/><x v=' = '/></c><f v='0'><n><x v='N'/></n><d><x v='A'/><s v='c'/></d></f>"
                myA = myA + "<c><x v=' = '/></c><f v='0'><n><x v='N'/></n><d><x v='r · r · π'/></d></f><c><x v=' = " & Math.Round(SCP, 3) & MyI.UnitE & "'/></c></row>"
                MyXML.MyRow.Add(myA)
            End If
        Else

            SCP = N / MyI.ConvE / (Bw * d * MyI.ConvAE)
            TempS = TempS & "Scp = N/Ac = N/(bw*d)= " & Math.Round(SCP, 3) & " " & MyI.UnitE & vbNewLine

            If Version_Show_Equations = True Then
                Dim myA As Object = "<row><c><x v='S'/><s v='cp'/><x v=' = '/></c><f v='0'><n><x v='N'/></n><d><x v='A'/><s v='c'/></d></f>"
                myA = myA + "<c><x v=' = '/></c><f v='0'><n><x v='N'/></n><d><x v='b'/><s v='w'/><x v=' · d'/></d></f><c><x v=' = " & Math.Round(SCP, 3) & MyI.UnitE & "'/></c></row>"
                MyXML.MyRow.Add(myA)
            End If
        End If

        Return SCP

    End Function
    ''' <summary>
    ''' Takes the bar count and the bar area from the first layer only, RSbot(0) or RStop(0), so any
    ''' further layers are ignored in ρl.
    ''' </summary>
    Function Return_As_placed(ByRef MyCE As MOD_ConcreteSections.ConcreteSection, ByRef ReturnTOP As Boolean) As Double
        Dim TopTension As Boolean = True

        Dim Nbars As Integer
        Dim Db As Double
        Dim As_placed As Double
        ' TopTension is always True, so the second Case simply matches ReturnTOP = True. The
        ' select therefore covers both Boolean values.
        Select Case ReturnTOP
            Case False
                Nbars = MyCE.RSbot(0).N
                Db = MyCE.RSbot(0).R.Ast
            Case TopTension
                Nbars = MyCE.RStop(0).N
                Db = MyCE.RStop(0).R.Ast
        End Select

        ' For example, 4 bars of 314 area each give As_placed = 1256.
        As_placed = Nbars * Db
        Return As_placed
    End Function
    ''' <summary>
    ''' ρl is the tensile steel ratio for the chosen face, taken from Return_As_placed and divided
    ''' by π·r² for round columns or by bw·d otherwise.
    ''' </summary>
    Function Return_pl(ByRef MyCE As MOD_ConcreteSections.ConcreteSection, ByRef TempS As String, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyXML As MOD_XmlResults.MyXML_Result, _
                       ByRef IsTopReinforcement As Boolean) As Double
        Dim d As Double = Return_D(MyCE)
        Dim Bw As Double
        If MyCE.Type = ConcreteSectionType.RoundColumn Then
            Bw = MyCE.H / 2
        Else
            Bw = MyCE.Tw
        End If
        Dim As_placed As Double = Return_As_placed(MyCE, IsTopReinforcement)

        Dim pl As Double
        If MyCE.Type = ConcreteSectionType.RoundColumn Then
            pl = As_placed / (Bw * Bw * Math.PI)
            ' Capped at 0.02 in both branches. For example, As = 1000, bw = 300 and d = 450 give
            ' 0.0074, which is kept. A ratio of 0.03 would be reduced to 0.02.
            pl = Math.Min(pl, 0.02)
        Else
            pl = As_placed / (Bw * d)
            pl = Math.Min(pl, 0.02)
        End If


        If MyCE.Type = ConcreteSectionType.RoundColumn Then
            TempS = TempS & "Pl = Asl/(r*r*π)= " & Math.Round(pl, 3) & vbNewLine

            If Version_Show_Equations = True Then
                Dim TEmpS0 As Object = "<row><c><x v='P'/><s v='l'/><x v=' = '/></c><f v='0'><n><x v='Asl'/></n><d><x v='r · r · π'/></d></f><c><x v=' = " & Math.Round(pl, 3) & "'/></c></row>"
                MyXML.MyRow.Add(TEmpS0)
            End If
        Else

            TempS = TempS & "Pl = Asl/(bw*d)= " & Math.Round(pl, 3) & vbNewLine
            If Version_Show_Equations = True Then
                Dim TEmpS0 As Object = "<row><c><x v='P'/><s v='l'/><x v=' = '/></c><f v='0'><n><x v='Asl'/></n><d><x v='b'/><s v='w'/><x v=' · d'/></d></f><c><x v=' = " & Math.Round(pl, 3) & "'/></c></row>"
                MyXML.MyRow.Add(TEmpS0)
            End If

        End If

        Return pl

    End Function


    ''' <summary>
    ''' Returns the magnitude of N. Beams always read Load_Max(0). Columns read Load_Max(0) or
    ''' Load_Max(1) by Section_Index. Any other element type or index leaves N at 0, which gives σcp
    ''' = 0 downstream.
    ''' </summary>
    Function Return_AxialLoad_N(ByRef MyCE As MOD_ConcreteElements.ConcreteElement, ByRef Section_Index As Integer) As Double
        Dim N As Double
        Select Case MyCE.Type
            Case ConcreteElementType.Beam
                N = Math.Abs(MyCE.Load_Max(0).N)
            Case ConcreteElementType.Column
                Select Case Section_Index
                    Case 1
                        N = Math.Abs(MyCE.Load_Max(1).N)
                    Case 0
                        N = Math.Abs(MyCE.Load_Max(0).N)
                End Select
        End Select
        Return N
    End Function
    ''' <summary>
    ''' D and Bw arrive already in the caller's section units. ConvFY converts the stress-times-area
    ''' product to the force unit shown by UnitF.
    ''' </summary>
    Function Return_VRD1(ByRef MyCE As MOD_ConcreteSections.ConcreteSection, ByRef CRDC As Double, ByRef k As Double, ByRef pl As Double, ByRef SCP As Double, ByRef D As Double, ByVal Bw As Double,
                         ByRef fck As Double, ByRef k1 As Double, ByRef TempS As String, _
                         ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyXML As MOD_XmlResults.MyXML_Result) As Double

        ' Ratio that converts fck from the project's units into the units of conversion index 1.
        ' This matches the rescaling of d in Return_k_shear_beams, so that the empirical cube-root
        ' term is evaluated in consistent units.
        Dim Unitconverter As Double = MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1).fc / MOD_UnitConversions.UnitConvert(1).fc
        Dim myCalc_fck As Double = fck * Unitconverter
        Dim Myscp As Double = SCP

        Dim vrd1 As Double
        If MyCE.Type = ConcreteSectionType.RoundColumn Then
            ' The cube-root term is computed with converted fck and then divided by Unitconverter
            ' to return to project units before k1·σcp, which is already in project units, is
            ' added. With the 0.02 cap on pl and k at most 2, the bracket stays bounded for a
            ' given fck.
            vrd1 = (CRDC * k * (100 * pl * myCalc_fck) ^ (1 / 3) / Unitconverter + k1 * SCP) * MyI.ConvFY * Bw * Bw * Math.PI
            TempS = TempS & "VRd,c1 = [CRd,ck(100ρl fck)^(1/3) + k1σcp] r r π = " & Math.Round(vrd1, 3) & " " & MyI.UnitF & vbNewLine

            If Version_Show_Equations = True Then
                Dim TEmpS0 As Object = "<row><c><x v='V'/><s v='Rd,c1'/><x v=' = [ Crd, ck (100 · ρl · fck.MPa)'/><e v='1/3'/><x v=' + k1σcp ] · r  · r · π = " & Math.Round(vrd1, 3) & " KN'/></c></row>"
                MyXML.MyRow.Add(TEmpS0)
            End If
        Else
            vrd1 = (CRDC * k * (100 * pl * myCalc_fck) ^ (1 / 3) / Unitconverter + k1 * SCP) * MyI.ConvFY * Bw * D
            TempS = TempS & "VRd,c1 = [CRd,ck(100ρl fck)^(1/3) + k1σcp] bw d = " & Math.Round(vrd1, 3) & " " & MyI.UnitF & vbNewLine

            If Version_Show_Equations = True Then
                Dim TEmpS0 As Object = "<row><c><x v='V'/><s v='Rd,c1'/><x v=' = [ Crd, ck (100 · ρl · fck.MPa)'/><e v='1/3'/><x v=' + k1σcp ] · bw  · d = " & Math.Round(vrd1, 3) & " KN'/></c></row>"
                MyXML.MyRow.Add(TEmpS0)
            End If
        End If


        Return vrd1

    End Function

    ''' <summary>
    ''' Vmin is a stress, not a force. Return_VRD2 multiplies it by the area.
    ''' </summary>
    Function Return_Vmin(ByRef k As Double, ByRef fck As Double, ByRef TempS As String, _
                         ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyXML As MOD_XmlResults.MyXML_Result) As Double
        Dim vmin As Double
        Dim Unitconverter As Double = MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1).fc / MOD_UnitConversions.UnitConvert(1).fc
        Dim myCalc_fck As Double = fck * Unitconverter

        ' For example, k = 2 and fck = 25 give 0.035 · 2.828 · 5 = 0.495. The next line converts
        ' this back from index-1 units into project units, using the inverse of the earlier ratio.
        vmin = 0.035 * k ^ (1.5) * (myCalc_fck) ^ (0.5)
        vmin = vmin * MOD_UnitConversions.UnitConvert(1).fc / MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1).fc

        TempS = TempS & "Vmin = 0.035 * k ^ (1.5) * fck ^ 0.5 = " & Math.Round(vmin, 3) & " " & MyI.UnitFy & vbNewLine

        If Version_Show_Equations = True Then
            Dim TEmpS0 As Object = "<row><c><x v='V'/><s v='min'/><x v=' = 0.035 · k'/><e v='1.5'/><x v=' · fck(MPa)'/><e v='0.5'/><x v=' = " & Math.Round(vmin, 3) & MyI.UnitFy & "'/></c></row>"
            MyXML.MyRow.Add(TEmpS0)
        End If
        Return vmin
    End Function
    Function Return_VRD2(ByRef MyCE As MOD_ConcreteSections.ConcreteSection, ByRef k As Double, ByRef fck As Double, ByRef SCP As Double, ByRef d As Double, ByRef bw As Double, _
                         ByRef k1 As Double, ByRef TempS As String, _
                         ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyXML As MOD_XmlResults.MyXML_Result) As Double

        ' Return_Vmin also writes its own report line, so the Vmin line always precedes the VRD2
        ' line in TempS and MyXML.
        Dim Vmin As Double = Return_Vmin(k, fck, TempS, MyI, MyXML)

        Dim Vrd2 As Double
        If MyCE.Type = ConcreteSectionType.RoundColumn Then
            ' Same area rule as VRD1: π·r² with bw as the radius for round columns, bw·d
            ' otherwise.
            Vrd2 = (Vmin + k1 * SCP) * bw * bw * Math.PI * MyI.ConvFY
            TempS = TempS & "VRD2 = (Vmin + k1 * Scp) * r * r * π = " & Math.Round(Vrd2, 3) & " " & MyI.UnitF & vbNewLine

            If Version_Show_Equations = True Then
                Dim myA As Object = "<row><c><x v='V'/><s v='RD2'/><x v=' = (V'/><s v='min'/><x v=' + k'/><s v='1'/><x v=' · S'/><s v='cp'/><x v=') · r · r · π = " & Math.Round(Vrd2, 3) & " KN'/></c></row>"
                MyXML.MyRow.Add(myA)
            End If
        Else
            Vrd2 = (Vmin + k1 * SCP) * bw * d * MyI.ConvFY
            TempS = TempS & "VRD2 = (Vmin + k1 * Scp) * bw * d = " & Math.Round(Vrd2, 3) & " " & MyI.UnitF & vbNewLine

            If Version_Show_Equations = True Then
                Dim myA As Object = "<row><c><x v='V'/><s v='RD2'/><x v=' = (V'/><s v='min'/><x v=' + k'/><s v='1'/><x v=' · S'/><s v='cp'/><x v=') · b'/><s v='w'/><x v=' · d = " & Math.Round(Vrd2, 3) & " KN'/></c></row>"
                MyXML.MyRow.Add(myA)
            End If
        End If

        Return Vrd2
    End Function
    ''' <summary>
    ''' VRd,c is the larger of the two values, so the Vmin-based value acts as a lower bound on the
    ''' VRD1 result. For example, VRD1 = 85 and VRD2 = 92 give 92.
    ''' </summary>
    Function Return_VRDC(ByRef VRD1 As Double, ByRef VRD2 As Double, ByRef TempS As String, _
                         ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyXML As MOD_XmlResults.MyXML_Result) As Double

        Dim My_VRdc As Double = Math.Max(VRD1, VRD2)
        TempS = TempS & "Design value of shear strength without transverse reinforcement:" & vbNewLine
        TempS = TempS & "VRDC = Max(VRD1, VRD2) = " & Math.Round(My_VRdc, 3) & " " & MyI.UnitF & vbNewLine

        If Version_Show_Equations = True Then
            ' lstr looks up report text by numeric key. The same keys are used in
            ' Is_Shear_reinf_needed and Return_Z for their caption rows.
            MyXML.MyRow.Add("<row><c><x v='" & lstr(6126) & "'/></c></row>")
            Dim myA As Object = "<row><c><x v='V'/><s v='RDC'/><x v=' = Max(VRD1, VRD2) = " & Math.Round(My_VRdc, 3) & " KN'/></c></row>"
            MyXML.MyRow.Add(myA)
        End If

        Return My_VRdc

    End Function

    ''' <summary>
    ''' For beams, the value is signed and taken from Load_Min at section 0, 1 or 2. Any other index
    ''' returns 0. For columns, Section_index is ignored and Load_Max(1) is always read.
    ''' </summary>
    Function Return_VE2(ByRef MyCE As MOD_ConcreteElements.ConcreteElement, ByRef Section_index As Integer) As Double
        Dim Vu As Double
        Select Case MyCE.Type

            Case ConcreteElementType.Beam
                Select Case Section_index
                    Case 0
                        Vu = MyCE.Load_Min(0).Vyy
                    Case 1
                        Vu = MyCE.Load_Min(1).Vyy
                    Case 2
                        Vu = MyCE.Load_Min(2).Vyy
                End Select
            Case ConcreteElementType.Column
                ' Math.Max compares magnitudes. For round columns the value is replaced by the
                ' resultant; for example, Vxx 30 and Vyy 40 give 50. The round-column test looks
                ' only at Sections(0).
                Vu = Math.Max(Math.Abs(MyCE.Load_Max(1).Vxx), Math.Abs(MyCE.Load_Max(1).Vyy))


                If MyCE.Sections(0).Type = ConcreteSectionType.RoundColumn Then
                    Vu = Math.Sqrt(MyCE.Load_Max(1).Vxx ^ 2 + MyCE.Load_Max(1).Vyy ^ 2)
                End If
        End Select

        Return Vu
    End Function
    ''' <summary>
    ''' Unlike Return_VE2, beams read Load_Max with Abs applied, and only indices 0 and 2 are
    ''' handled. Index 1 returns 0. Columns take the larger magnitude of Vxx and Vyy from
    ''' Load_Max(1), with no round-column resultant.
    ''' </summary>
    Function Return_VE1(ByRef MyCE As MOD_ConcreteElements.ConcreteElement, ByRef Section_index As Integer) As Double
        Dim Vu As Double
        Select Case MyCE.Type
            Case ConcreteElementType.Beam
                Select Case Section_index
                    Case 0
                        Vu = Math.Abs(MyCE.Load_Max(0).Vyy)
                    Case 2
                        Vu = Math.Abs(MyCE.Load_Max(2).Vyy)
                End Select
            Case ConcreteElementType.Column

                Vu = Math.Max(Math.Abs(MyCE.Load_Max(1).Vxx), Math.Abs(MyCE.Load_Max(1).Vyy))
        End Select
        Return Vu
    End Function
    ''' <summary>
    ''' Results go back through the ByRef myVal. With Is_Req set, myVal = True means reinforcement
    ''' is required. A demand exactly equal to the capacity counts as not required, and both report
    ''' lines about minimum reinforcement are then added.
    ''' </summary>
    Sub Is_Shear_reinf_needed(ByRef Vdeveloped As Double, ByRef Vcapacity As Double, ByRef TempS As String, ByRef myVal As Boolean, ByRef Is_Req As Boolean, ByRef MyXML As MOD_XmlResults.MyXML_Result)

        If Is_Req = True Then
            ' Only the demand is made absolute. The capacity is expected to be non-negative.
            If Math.Abs(Vdeveloped) > Vcapacity Then
                myVal = True
                TempS = TempS & "Shear reinforcement is needed" & vbNewLine
                MyXML.MyRow.Add("<row><c><x v='" & lstr(6127) & "'/></c></row>")
            Else

                myVal = False
                TempS = TempS & "Shear reinforcement is not needed" & vbNewLine
                MyXML.MyRow.Add("<row><c><x v='" & lstr(6128) & "'/></c></row>")
                TempS = TempS & "The minimum shear reinforcement will be placed" & vbNewLine
                MyXML.MyRow.Add("<row><c><x v='" & lstr(6129) & "'/></c></row>")
            End If

        Else
            ' myVal is True when the capacity is not exceeded (check satisfied). In this branch the
            ' XML rows depend on Version_Show_Equations, while the branch above always writes them.
            If Math.Abs(Vdeveloped) <= Vcapacity Then
                myVal = True
                TempS = TempS & "Check satisfied" & vbNewLine
                If Version_Show_Equations = True Then
                    MyXML.MyRow.Add("<row><c><x v='" & lstr(6130) & "'/></c></row>")
                End If
            Else
                myVal = False
                TempS = TempS & "Check not satisfied" & vbNewLine
                If Version_Show_Equations = True Then
                    MyXML.MyRow.Add("<row><c><x v='" & lstr(6131) & "'/></c></row>")
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' This overload finds d from the element and section index. The overload below takes a single
    ''' section. Both write identical report lines, so callers choose by which object they hold.
    ''' </summary>
    Function Return_Z(ByRef MyCE As MOD_ConcreteElements.ConcreteElement, ByRef Section_index As Integer, ByRef TempS As String, _
                      ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyXML As MOD_XmlResults.MyXML_Result) As Double

        Dim d As Double = Return_D(MyCE, Section_index)
        ' For example, d = 0.5 gives z = 0.45.
        Dim Z As Double = 0.9 * d
        TempS = TempS & "Lever arm of internal forces:" & vbNewLine
        TempS = TempS & "z = 0.9 * d = " & Math.Round(Z, 3) & " " & MyI.UnitD & vbNewLine

        If Version_Show_Equations = True Then
            MyXML.MyRow.Add("<row><c><x v='" & lstr(6132) & "'/></c></row>")
            MyXML.MyRow.Add("<row><c><x v='z = 0.9 · d = " & Math.Round(Z, 3) & " m'/></c></row>")
        End If
        Return Z
    End Function
    Function Return_Z(ByRef MyCE As MOD_ConcreteSections.ConcreteSection, ByRef TempS As String, _
                     ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyXML As MOD_XmlResults.MyXML_Result) As Double

        Dim d As Double = Return_D(MyCE)

        Dim Z As Double = 0.9 * d
        TempS = TempS & "Lever arm of internal forces:" & vbNewLine
        TempS = TempS & "z = 0.9 * d = " & Math.Round(Z, 3) & " " & MyI.UnitD & vbNewLine

        If Version_Show_Equations = True Then
            MyXML.MyRow.Add("<row><c><x v='" & lstr(6132) & "'/></c></row>")
            MyXML.MyRow.Add("<row><c><x v='z = 0.9 · d = " & Math.Round(Z, 3) & " m'/></c></row>")
        End If
        Return Z
    End Function

    ''' <summary>
    ''' Selects the strength reduction factor ν1 by the numeric code index in CC.Index. The caption
    ''' row is added before the select regardless of Version_Show_Equations, and each branch adds
    ''' its equation row unconditionally. Nothing is appended to TempS here.
    ''' </summary>
    Function Return_V1(ByRef MyCE As MOD_ConcreteSections.ConcreteSection, ByRef TempS As String, _
                      ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef CC As MOD_ConcreteCode.ConcreteCode) As Double
        ' fck is converted to the units of conversion index 1, so the divisors 250, 500 and 200
        ' and the 60 threshold apply in those units.
        Dim unitConverFC As Double = MyCE.Fc * MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1).fc / MOD_UnitConversions.UnitConvert(1).fc
        Dim v1 As Double
        Dim v2 As Double
        MyXML.MyRow.Add("<row><c><x v='" & lstr(6133) & "'/></c></row>")
        Select Case CC.Index
            Case 22
                ' For example, fck = 30 gives 0.6 · (1 − 0.12) = 0.528.
                v1 = 0.6 * (1.0 - (unitConverFC / 250))
                MyXML.MyRow.Add("<row><c><x v='V'/><s v='1'/><x v=' = 0.6 ·  (1 - '/></c><f v='0'><n><x v='fck'/></n><d><x v='250'/></d></f><c><x v=') = " & Math.Round(v1, 3) & "'/></c></row>")
            Case 6
                v1 = 0.7 * (1.0 - (unitConverFC / 250))
                MyXML.MyRow.Add("<row><c><x v='V'/><s v='1'/><x v=' = 0.7 ·  (1 - '/></c><f v='0'><n><x v='fck'/></n><d><x v='250'/></d></f><c><x v=') = " & Math.Round(v1, 3) & "'/></c></row>")
            Case 32
                v1 = 0.7 * (1.0 - (unitConverFC / 250))
                MyXML.MyRow.Add("<row><c><x v='V'/><s v='1'/><x v=' = 0.7 ·  (1 - '/></c><f v='0'><n><x v='fck'/></n><d><x v='250'/></d></f><c><x v=') = " & Math.Round(v1, 3) & "'/></c></row>")
            Case 2
                ' For example, fck = 30 gives v2 = 1.04. The cap then makes it 1.0, so v1 = 0.75.
                ' For fck = 60, v2 = 0.98 and v1 = 0.735.
                v2 = 1.1 - (unitConverFC / 500)
                MyXML.MyRow.Add("<row><c><x v='V'/><s v='2'/><x v=' = 1.1 - '/></c><f v='0'><n><x v='fck'/></n><d><x v='500'/></d></f><c><x v=') = " & Math.Round(v2, 3) & "'/></c></row>")

                v2 = Math.Min(v2, 1.0)
                v1 = 0.75 * v2
                MyXML.Add_TwoParameterMultiply("V", "1", "0.75", "", "V", "2", Math.Round(v1, 3), " (V2 smaller equal than 1)")
            Case 11
                ' For example, fck = 40 gives 0.7 · (1 − 0.2) = 0.56.
                v1 = 0.7 * (1.0 - (unitConverFC / 200))
                MyXML.MyRow.Add("<row><c><x v='V'/><s v='1'/><x v=' = 0.7 ·  (1 - '/></c><f v='0'><n><x v='fck'/></n><d><x v='200'/></d></f><c><x v=') = " & Math.Round(v1, 3) & "'/></c></row>")
            Case 31
                v1 = 0.6 * (1.0 - (unitConverFC / 250))
                MyXML.MyRow.Add("<row><c><x v='V'/><s v='1'/><x v=' = 0.6 ·  (1 - '/></c><f v='0'><n><x v='fck'/></n><d><x v='250'/></d></f><c><x v=') = " & Math.Round(v1, 3) & "'/></c></row>")
                Dim Alpha As Double = 0
                MyXML.Add_SimpleText("Alpha is 90 degrees for normal stirrups in program")
                MyXML.Add_TwoParameterMultiply("v", "1", "v", "1", "(1-0.5cos(a))", "", Math.Round(v1, 3), " per singapore code")

            Case Else
                ' For fck up to 60, ν1 is the constant 0.6. Above 60, the reduced formula applies,
                ' so fck = 70 gives 0.6 · (1 − 0.28) = 0.432.
                If unitConverFC <= 60 Then
                    v1 = 0.6
                    MyXML.Add_SimpleEqual("V", "1", Math.Round(v1, 3), " since fck smaller or equal to 60 MPa")
                Else
                    v1 = 0.6 * (1.0 - (unitConverFC / 250))
                    MyXML.MyRow.Add("<row><c><x v='V'/><s v='1'/><x v=' = 0.6 ·  (1 - '/></c><f v='0'><n><x v='fck'/></n><d><x v='250'/></d></f><c><x v=') = " & Math.Round(v1, 3) & "'/></c></row>")
                End If

        End Select

        Return v1
    End Function
    ''' <summary>
    ''' Theta and Alpha are read from the section in degrees and converted to radians. Theta must
    ''' lie strictly between 0 and 90 so that tan and cot stay finite.
    ''' </summary>
    Function Return_VRDmax(ByRef MyCE As MOD_ConcreteSections.ConcreteSection, ByRef bw As Double, ByRef z As Double, ByRef Fcd As Double, ByRef V1 As Double, ByRef acw As Double, ByRef TempS As String, _
                    ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyXML As MOD_XmlResults.MyXML_Result) As Double

        Dim Theta As Double = MyCE.Theta
        Dim Alpha As Double = MyCE.Alpha

        Dim Theta_radian As Double = Theta * Math.PI / 180.0
        Dim Alpha_radian As Double = Alpha * Math.PI / 180.0

        Dim C_Vrdmax As Double
        ' Exact equality with 90 selects the vertical-stirrup form. Mathematically, the general
        ' form with cotα = 0 gives cotθ/(1 + cot²θ) = 1/(cotθ + tanθ), so both branches agree at
        ' 90. For θ = 45, the divisor is 2, and VRd,max is half of acw·bw·z·ν1·fcd·ConvFY.
        If MyCE.Alpha = 90 Then
            C_Vrdmax = (acw * bw * z * V1 * Fcd * MyI.ConvFY) / (1 / Math.Tan(Theta_radian) + Math.Tan(Theta_radian))
            TempS = TempS & "VRd,max =acw*bw*z*ν1*fcd/(cotθ+tanθ)=" & Math.Round(C_Vrdmax, 3) & " " & MyI.UnitF & vbNewLine

        Else
            C_Vrdmax = (acw * bw * z * V1 * Fcd * MyI.ConvFY) * ((1 / Math.Tan(Theta_radian) + 1 / Math.Tan(Alpha_radian)) / (1 + 1 / (Math.Tan(Theta_radian)) ^ 2))
            TempS = TempS & "VRd,max =acw*bw*z*ν1*fcd(cotθ+cotα)/(1+(cotθ)^2)=" & Math.Round(C_Vrdmax, 3) & " " & MyI.UnitF & vbNewLine

        End If
        ' The rounded copy is used only in the equation row. The unrounded C_Vrdmax is what the
        ' function returns.
        Dim Vrdmax As Double = Math.Round(C_Vrdmax, 3)

        If Version_Show_Equations = True Then
            Dim TEmpS0 As String
            If MyCE.Alpha = 90 Then
                TEmpS0 = "<row><c><x v='V'/><s v='Rd,max'/><x v=' = a'/><s v='cw'/><x v=' · b'/><s v='w'/><x v=' · z · v'/><s v='1'/><x v=' · f'/><s v='cd'/></c>"
                TEmpS0 = TEmpS0 & "<f v='0'><n><x v='1'/></n><d><x v='cotθ+tanθ'/></d></f>"
                TEmpS0 = TEmpS0 & "<c><x v=' = " & Vrdmax & " KN'/></c></row>"
            Else
                TEmpS0 = "<row><c><x v='V'/><s v='Rd,max'/><x v=' = a'/><s v='cw'/><x v=' · b'/><s v='w'/><x v=' · z · v'/><s v='1'/><x v=' · f'/><s v='cd'/></c>"
                TEmpS0 = TEmpS0 & "<f v='0'><n><x v='cotθ + cotα'/></n><d><x v='1 + cotθ'/><e v='2'/></d></f>"
                TEmpS0 = TEmpS0 & "<c><x v=' = " & Vrdmax & " KN'/></c></row>"
            End If
            MyXML.MyRow.Add(TEmpS0)

            ' The angles are reported in degrees, as read from the section, rounded to two
            ' decimals.
            MyXML.Add_SimpleEqual(GREEK_ALPHA, "", Math.Round(Alpha, 2), " deg")
            MyXML.Add_SimpleEqual(GREEK_THETA, "", Math.Round(Theta, 2), " deg")
        End If

        Return C_Vrdmax

    End Function

End Class
End Module
End Namespace
