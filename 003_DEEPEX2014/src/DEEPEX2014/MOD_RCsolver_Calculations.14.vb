Imports System.Math
Imports Clipper2Lib
Imports DEEPEX2014.MOD_CadPoint
Imports DEEPEX2014.MOD_ConcreteCode
Imports DEEPEX2014.MOD_ConcreteElements
Imports DEEPEX2014.MOD_Entities
Imports DEEPEX2014.MOD_Nodes
Imports DEEPEX2014.MOD_ReinfDesignCalcsAndTables
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.MOD_YieldPointCalcs
Imports DEEPEX2014.MODreports
Imports DEEPEX2014.MyAnnotations

Namespace DEEPEX2014
Partial Module MOD_RCsolver_Calculations
    Partial Public Class RCsolver

        Public Sub Calculate_Shear_reinf_possitions_Table_Beams(ByRef MyBeam As ConcreteElement, ByRef Ltot As Double,
                                                                ByRef Ltemp_crit As Double, ByRef Ltemp_rest As Double,
                                                                ByRef MyGeneralInfo As ProjectInformation)
            Dim Nstart As Integer ' start stirrup numbers
            Dim Nrest As Integer ' end stirrup numbers
            Dim Nend As Integer ' end stirrup numbers

            Dim Lstart As Double ' spacing distance at start
            Dim Lmid As Double ' spacing distance in the middle
            Dim Lend As Double ' spacing distance at the end

            Dim S_start As Double ' stirrup vertical spacing  at start
            Dim S_end As Double ' stirrup vertical spacing at the end
            Dim S_rest As Double ' stirrup vertical spacing in the middle

            Dim Ntotal As Integer
            Dim i As Integer

            If Ltemp_crit > 0 Then
                S_start = MyBeam.Sections(0).Sv_crit * MyGeneralInfo.ConvDX  ' Potential strring spacing (converted to m)
                ' The count is the whole gaps that fit plus two, so the Nstart-1 gaps always
                ' number more than span/S_start and Lstart never exceeds S_start. Example:
                ' Ltemp_crit 0.90, first bar 0.05, S_start 0.20 gives Int(4.25)+2 = 6 stirrups and
                ' Lstart = 0.85/5 = 0.17.
                Nstart = Int((Ltemp_crit - MyBeam.L_first_bar_Start) / S_start) + 2  ' number of stirrups start (plus one to count for the first one)
                Lstart = (Ltemp_crit - MyBeam.L_first_bar_Start) / (Nstart - 1)  ' calculated spacing at the start
                S_end = MyBeam.Sections(2).Sv_crit * MyGeneralInfo.ConvDX  ' Potential strring spacing (converted to m)
                ' Only one is added here because the first stirrup of the end zone is the last
                ' middle one. Nend counts gaps, so Lend = span/Nend also stays below S_end.
                Nend = Int((Ltemp_crit - MyBeam.L_first_bar_End) / S_end) + 1  ' number of stirrups end (plus one to count for the first one)
                ' Nend is zero or negative when L_first_bar_End is longer than the critical
                ' length, and Lend is then set to zero instead of being divided out.
                If Nend > 0 Then
                    Lend = (Ltemp_crit - MyBeam.L_first_bar_End) / Nend  ' calculated spacing at the end
                Else
                    Lend = 0
                End If
                S_rest = MyBeam.Sections(1).Shear_Spacing * MyGeneralInfo.ConvDX  ' Potential strring spacing (converted to m)
                ' Nrest also counts gaps, so Lmid = Ltemp_rest/Nrest is below S_rest.
                Nrest = Int(Ltemp_rest / S_rest) + 1  ' numer of stirrups (plus one to count for the first one)
                Lmid = Ltemp_rest / Nrest  ' calculated spacing at the start
                ' Ntotal is the last index, not the count. The array holds Ntotal+1 =
                ' Nstart+Nrest+Nend positions, one per stirrup.
                Ntotal = Nstart + Nrest + Nend - 1 ' total number of stirrups ( minus to exclude the first stirrup of the rest part)

                ReDim MyBeam.ShearReinfPosition(Ntotal) ' set the increased size of array shear reinF positions

                MyBeam.ShearReinfPosition(0) = MyBeam.L_offser_Start + MyBeam.L_first_bar_Start  ' first stirrup possition ( centerline of the column L_offser=0.5*column width)

                ' The loops add Nstart-1 steps of Lstart, Nrest of Lmid and Nend of Lend. These
                ' sum to 2·Ltemp_crit + Ltemp_rest - L_first_bar_Start - L_first_bar_End, so the
                ' last stirrup sits L_first_bar_End before the end of the right critical zone.
                For i = 1 To Nstart - 1
                    MyBeam.ShearReinfPosition(i) = MyBeam.ShearReinfPosition(i - 1) + Lstart
                Next
                For i = Nstart To Nstart + Nrest - 1
                    MyBeam.ShearReinfPosition(i) = MyBeam.ShearReinfPosition(i - 1) + Lmid
                Next
                For i = Nstart + Nrest To Ntotal
                    MyBeam.ShearReinfPosition(i) = MyBeam.ShearReinfPosition(i - 1) + Lend
                Next
            Else
                Nstart = 0  ' start stirrup numbers
                Lstart = 0  ' spacing distance at start
                Nend = 0 ' end stirrup numbers
                Lend = 0 ' spacing distance at the end

                S_rest = MyBeam.Sections(1).Shear_Spacing * MyGeneralInfo.ConvDX  ' Potential strring spacing (converted to m)
                ' With no critical zones, both first-bar offsets come off Ltemp_rest and the rest
                ' is split into Nrest-1 equal gaps. That gives Nrest stirrups, the last one
                ' L_first_bar_End short of the far end.
                Nrest = Int((Ltemp_rest - MyBeam.L_first_bar_End - MyBeam.L_first_bar_Start) / S_rest) + 2  ' numer of stirrups (plus two so the Nrest-1 gaps never exceed S_rest)
                Lmid = (Ltemp_rest - MyBeam.L_first_bar_End - MyBeam.L_first_bar_Start) / (Nrest - 1)  ' calculated spacing at the start
                Ntotal = Nstart + Nrest + Nend - 1 ' total number of stirrups ( minus to exclude the first stirrup of the rest part)

                ReDim MyBeam.ShearReinfPosition(Ntotal) ' set the increased size of array shear reinF positions

                MyBeam.ShearReinfPosition(0) = MyBeam.L_offser_Start + MyBeam.L_first_bar_Start  ' first stirrup possition ( centerline of the column L_offser=0.5*column width)

                For i = 1 To Ntotal
                    MyBeam.ShearReinfPosition(i) = MyBeam.ShearReinfPosition(i - 1) + Lmid
                Next
            End If
        End Sub
        Public Sub Calculate_Shear_reinf_possitions_Table_Beams(ByRef MyBeam As ConcreteElement, ByRef Ltot As Double,
                                                                ByRef Ltemp_critL As Double, ByRef Ltemp_critR As Double, ByRef Ltemp_rest As Double,
                                                                ByRef MyGeneralInfo As ProjectInformation)
            Dim Nstart As Integer ' start stirrup numbers
            Dim Nrest As Integer ' end stirrup numbers
            Dim Nend As Integer ' end stirrup numbers

            Dim Lstart As Double ' spacing distance at start
            Dim Lmid As Double ' spacing distance in the middle
            Dim Lend As Double ' spacing distance at the end

            Dim S_start As Double ' stirrup vertical spacing  at start
            Dim S_end As Double ' stirrup vertical spacing at the end
            Dim S_rest As Double ' stirrup vertical spacing in the middle

            Dim Ntotal As Integer
            Dim i As Integer

            ' Left and right critical lengths are handled separately. A right length that is not
            ' positive leaves its count and spacing at zero; a left one counts only the first stirrup.
            If Ltemp_critL > 0 Then
                S_start = MyBeam.Sections(0).Sv_crit * MyGeneralInfo.ConvDX  ' Potential strring spacing (converted to m)
                Nstart = Int((Ltemp_critL - MyBeam.L_first_bar_Start) / S_start) + 2  ' number of stirrups start (plus one to count for the first one)
                Lstart = (Ltemp_critL - MyBeam.L_first_bar_Start) / (Nstart - 1)  ' calculated spacing at the start
            Else
                Nstart = 1 ' only the first stirrup, at ShearReinfPosition(0)
            End If
            If Ltemp_critR > 0 Then
                S_end = MyBeam.Sections(2).Sv_crit * MyGeneralInfo.ConvDX  ' Potential strring spacing (converted to m)
                Nend = Int((Ltemp_critR - MyBeam.L_first_bar_End) / S_end) + 1  ' number of stirrups end (plus one to count for the first one)
                If Nend > 0 Then
                    Lend = (Ltemp_critR - MyBeam.L_first_bar_End) / Nend  ' calculated spacing at the end
                Else : Lend = 0
                End If
            End If

            S_rest = MyBeam.Sections(1).Shear_Spacing * MyGeneralInfo.ConvDX  ' Potential strring spacing (converted to m)
            Nrest = Int(Ltemp_rest / S_rest) + 1  ' numer of stirrups (plus one to count for the first one)
            Lmid = Ltemp_rest / Nrest  ' calculated spacing at the start
            Ntotal = Nstart + Nrest + Nend - 1 ' total number of stirrups ( minus to exclude the first stirrup of the rest part)

            ReDim MyBeam.ShearReinfPosition(Ntotal) ' set the increased size of array shear reinF positions

            MyBeam.ShearReinfPosition(0) = MyBeam.L_offser_Start + MyBeam.L_first_bar_Start ' first stirrup possition ( centerline of the column L_offser=0.5*column width)

            For i = 1 To Nstart - 1
                MyBeam.ShearReinfPosition(i) = MyBeam.ShearReinfPosition(i - 1) + Lstart
            Next
            For i = Nstart To Nstart + Nrest - 1
                MyBeam.ShearReinfPosition(i) = MyBeam.ShearReinfPosition(i - 1) + Lmid
            Next
            For i = Nstart + Nrest To Ntotal
                MyBeam.ShearReinfPosition(i) = MyBeam.ShearReinfPosition(i - 1) + Lend
            Next
        End Sub

        Public Sub Calc_shear_reinf_beam_one_section_EC8(ByRef MyBeam As ConcreteElement, ByRef SectionIndex As Double,
                                                         ByRef pw_req As Double, ByRef pw_prov As Double, ByRef V As Double, ByRef S_calc As Double, ByRef d As Double, ByRef b As Double,
                                                         ByRef MyCode As ConcreteCode, ByRef S_temp As Double, ByRef Asw As Double, ByRef Smax As Double, ByRef Smax_crit As Double,
                                                         ByRef z As Double,
                                                         ByRef MyI As ProjectInformation, ByRef fywd As Double, ByRef TempS As String, ByRef Lclear As Double, ByRef MyXML As MyXML_Result)

            Dim Vmaxcrit As Double ' Nominal shear force on the EDGE of the critical surface (enlargement area of the column)
            Dim V1 As Double
            Dim V2 As Double
            Dim Lcrit As Double
            Dim Dcrit As Double  ' max inside Lcrit(3 times meambr heigth times cos alpha)
            Dim i As Integer
            Dim Dbl_section_index As Integer

            ' Only the middle section replaces the incoming V, using the end load cases over Lcrit
            ' = 2·d scaled by ConvDX. The end sections keep the V passed in.
            If SectionIndex = 1 Then
                Lcrit = 2 * d * MyI.ConvDX
                V1 = Return_V_in_Lcrit_distance_from_shear_diagram(MyBeam.Load_Min(0).Vyy, MyBeam.Load_Min(2).Vyy, Lcrit, Lclear)
                V2 = Return_V_in_Lcrit_distance_from_shear_diagram(MyBeam.Load_Min(2).Vyy, MyBeam.Load_Min(0).Vyy, Lcrit, Lclear)
                V = Math.Max(V1, V2)
            End If

            pw_req = Return_pw_req_beam_EC8(V, MyBeam, b, d, fywd, MyCode, MyXML, MyI)
            S_calc = Return_sw_calc_EC8(Asw, pw_req, b, MyBeam.Sections(SectionIndex).Alpha) 'calculated spacing

            ' Int rounds the calculated spacing down, so S_temp is never wider than S_calc.
            S_temp = Int(S_calc)

            If Version_Show_Equations = True Then

                MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6135) & "S = " & Math.Round(S_calc, 3) & " cm'/></c></row>")

                Dim DUMMY_VAR = "<row><c><x v='" & Reports.lstr(6136) & MyBeam.Sections(SectionIndex).Rv.Name & "/" & S_temp & "'/></c></row>"
                MyXML.MyRow.Add(DUMMY_VAR)
            End If

            If SectionIndex <> 1 Then
                Minimum_shear_reinf_String_and_value_Beams_EC8(MyBeam, SectionIndex, Smax, Smax_crit, Asw, z, TempS, MyI)
                ' The tighter Smax_crit limit applies inside the critical length. Sv holds the
                ' spacing for the rest of the end section.
                MyBeam.Sections(SectionIndex).Sv_crit = Math.Min(S_temp, Smax_crit)
                MyBeam.Sections(SectionIndex).Sv = Math.Min(S_temp, Smax)

                If Version_Show_Equations = True Then
                    ' Spacings are in cm, as reported on the S row, so the factor 10 shows them in
                    ' mm.
                    Dim DUMMY_VAR = "<row><c><x v='" & Reports.lstr(6433) & MyBeam.Sections(SectionIndex).Rv.Name & "/" & MyBeam.Sections(SectionIndex).Sv_crit * 10 & " '/></c></row>"
                    MyXML.MyRow.Add(DUMMY_VAR)

                    Dim DUMMY_VAR2 = "<row><c><x v='" & Reports.lstr(6434) & MyBeam.Sections(SectionIndex).Rv.Name & "/" & MyBeam.Sections(SectionIndex).Sv * 10 & " '/></c></row>"
                    MyXML.MyRow.Add(DUMMY_VAR2)
                End If
            Else
                ' The middle spacing is capped by the outside-zone spacing of both end sections,
                ' so sections 0 and 2 must be computed before section 1.
                Dim mySvMIN As Double = Math.Min(MyBeam.Sections(0).Sv, MyBeam.Sections(2).Sv)
                MyBeam.Sections(SectionIndex).Sv = Math.Min(S_temp, mySvMIN)
            End If

            If SectionIndex <> 1 Then
                If Version_Show_Equations = True Then
                    Dim DUMMY_VAR = "<row><c><x v='" & Reports.lstr(6143) & MyBeam.Sections(SectionIndex).Rv.Name & "/" & MyBeam.Sections(SectionIndex).Sv_crit * 10 & " '/></c></row>"
                    MyXML.MyRow.Add(DUMMY_VAR)
                End If

                ' End sections check the provided ratio at the critical spacing Sv_crit, while the
                ' middle section uses Sv.
                pw_prov = Return_pw(MyBeam.Sections(SectionIndex), Asw, MyBeam.Sections(SectionIndex).Sv_crit, b, z, TempS, MyI, MyXML)

                If Version_Show_Equations = True Then MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6439) & Math.Round(pw_prov, 4) & "'/></c></row>")
            Else
                If Version_Show_Equations = True Then
                    Dim DUMMY_VAR = "<row><c><x v='" & Reports.lstr(6143) & MyBeam.Sections(SectionIndex).Rv.Name & "/" & MyBeam.Sections(SectionIndex).Sv * 10 & " '/></c></row>"
                    MyXML.MyRow.Add(DUMMY_VAR)
                End If

                pw_prov = Return_pw(MyBeam.Sections(SectionIndex), Asw, MyBeam.Sections(SectionIndex).Sv, b, z, TempS, MyI, MyXML)

                If Version_Show_Equations = True Then MyXML.MyRow.Add("<row><c><x v='" & Reports.lstr(6439) & Math.Round(pw_prov, 4) & "'/></c></row>")
            End If

        End Sub

        Public Sub Minimum_shear_reinf_String_and_value_Beams_EC8(ByRef MyCE As ConcreteElement, ByRef Section_index As Integer,
                                                                  ByRef S_max As Double, ByRef Smax_crit As Double, ByRef Asw As Double,
                                                                  ByRef z As Double,
                                                                  ByRef TempS As String, ByRef MyI As ProjectInformation)
            Dim dl As Double  'min long bar diameter
            Dim b As Double 'section widht
            Dim hw As Double ' total section heigth
            Dim dbw As Double
            Dim S_max_String As String
            Dim Scrit_max_string As String

            hw = Return_D(MyCE, Section_index)
            ' The width b is read from Sections.H here.
            b = MyCE.Sections(Section_index).H
            dl = MyCE.Sections(Section_index).RSbot(0).R.D ' set outer long bar diameters  of section_low - this is left end but in symmetrical nothing is changing
            dbw = MyCE.Sections(Section_index).Rv.D
            S_max = 0.75 * hw

            ' The fixed limits 22.5 and 17.5 below are multiplied by dblnew, so they change with
            ' MyI.UnitSystem.
            Dim dblnew As Double = UnitConvert(1).D / UnitConvert(MyI.UnitSystem - 1).D

            ' Ductility 0 or 1 uses 8 bar diameters and 22.5, and 2 uses 6 and 17.5. Any other
            ' value leaves Smax_crit as passed in.
            Select Case Ductility
                Case 0, 1
                    Smax_crit = Min((8 * dl), (b / 4))
                    Smax_crit = Min((Smax_crit), (24 * dbw))
                    Smax_crit = Min((Smax_crit), (22.5 * dblnew))
                Case 2
                    Smax_crit = Min((6 * dl), (b / 4))
                    Smax_crit = Min((Smax_crit), (24 * dbw))
                    Smax_crit = Min((Smax_crit), (17.5 * dblnew))
            End Select

            S_max = S_max
            Smax_crit = Smax_crit

            ' Int rounds both limits down so the chosen spacing never exceeds them. Example:
            ' min(8·1.6, 30/4, 24·0.8, 22.5) = 7.5 becomes 7.
            S_max = Int(S_max)
            Smax_crit = Int(Smax_crit)
            S_max_String = MyCE.Sections(Section_index).Rv.Name & " / " & S_max * 10 ' return as text
            Scrit_max_string = MyCE.Sections(Section_index).Rv.Name & " / " & Smax_crit * 10 ' return as text

            ' TempS is appended to, so text from earlier sections stays in front.
            TempS = TempS & "Provided shear reinf. inside the critical length: " & Scrit_max_string & vbCrLf
            TempS = TempS & "Provided shear reinf. outside the critical length: " & S_max_String & vbCrLf
        End Sub
        Public Function Return_V_in_Lcrit_distance_from_shear_diagram(ByRef Vclose As Double, ByRef Vfar As Double, ByRef Lcrit As Double, ByRef Lclear As Double) As Double
            Dim a As Double

            a = Math.Abs(Vclose) / Math.Abs(Vfar) ' ratio of Vclose/Vfar
            ' Because a = |Vclose|/|Vfar|, the drop over Lcrit reduces to (|Vclose| + |Vfar|) · Lcrit / Lclear,
            ' and it is taken off |Vclose|. Example: Vclose 100, Vfar 50,
            ' Lcrit 1, Lclear 5 gives a = 2, a drop of 100·1·3/(2·5) = 30 and 100 - 30 = 70.
            Return_V_in_Lcrit_distance_from_shear_diagram = Math.Abs(Vclose) - Math.Abs(Vclose) * Lcrit * (1 + a) / (a * Lclear)
        End Function
        Public Function Return_sw_calc_EC8(ByRef Asw As Double, ByRef preq As Double, ByRef b As Double, ByRef a As Double) As Double
            Dim alpha As Double
            Dim Sbl As Double

            alpha = a * PI / 180
            ' The angle a comes in degrees. Example: Asw 1.0, preq 0.002, b 30, a 90° gives
            ' 1/(0.002·30·1) = 16.7.
            Sbl = Asw / (preq * b * Sin(alpha))
            Return Sbl
        End Function
        Public Function Return_pw_req_beam_EC8(ByRef V_design As Double, ByRef MyBeam As ConcreteElement, ByRef b As Double,
                                             ByRef d As Double, ByRef fywd As Double, ByRef MyCode As ConcreteCode,
                                             ByRef MyXML As MyXML_Result, ByRef MyGeneralInfo As ProjectInformation) As Double
            Dim pw As Double

            ' Here 0.9·d serves as the lever arm, so pw = V/(b·0.9d·fywd). Example: V 200, b 0.3,
            ' d 0.5, fywd·ConvFY 435000 gives 200/58725 = 0.0034. The absolute value makes either
            ' shear sign give a positive ratio.
            pw = Math.Abs(V_design) / (0.9 * b * d * fywd * MyGeneralInfo.ConvFY)

            If Version_Show_Equations = True Then
                Dim a = "<row><c><x v='p'/><s v='w,req'/><x v=' = '/></c><f v='0'><n><x v='V'/></n><d><x v='b'/><s v='w'/><x v=' · d · f'/><s v='ywd'/><x v=' = '/></d></f><c><x v=' = " & Math.Round(pw, 3) & "'/></c></row>"
                MyXML.MyRow.Add(a)
            End If

            Return pw
        End Function

        Public Function Return_Shear_Capacity_Design_V_for_beam_EC8(ByRef MyBeam As ConcreteElement, ByRef L_clear As Double, ByRef V_cap As Double, ByRef V_norm As Double, ByRef V_eq As Double, ByRef MRD_beam_Left As Double, ByRef MRD_beam_Right As Double, ByRef Sum_MRD_beam_Left As Double, ByRef Sum_MRD_beam_Right As Double, ByRef MRD_Col_Left As Double, ByRef MRD_Col_Right As Double, ByRef MyCode As ConcreteCode, ByRef GRD As Double) As Double ' Returns Design shear force according DEC8 60-2012 and return captured force V_cap
            Dim a As Double
            Dim b As Double
            Dim V_shear_max As Double

            ' The factors are capped at 1, so column strength above the summed beam resistance
            ' never raises the design shear. Example: column/beam ratios of 1.5 and 0.8 give a = 1
            ' and b = 0.8.
            a = Math.Min(1.0, MRD_Col_Left / Sum_MRD_beam_Left) ' dimensionless
            b = Math.Min(1.0, MRD_Col_Right / Sum_MRD_beam_Right) ' dimensionless

            ' Example: GRD 1.0, beam moments 200 and 150, a 1, b 0.8, L_clear 5 and V_eq 30 give
            ' (200+120)/5 + 30 = 94. V_cap is also passed back through its ByRef argument.
            V_cap = GRD * (a * MRD_beam_Left + b * MRD_beam_Right) / L_clear + V_eq
            ' Whichever of the capacity shear and the analysis shear V_norm is larger in absolute
            ' value governs.
            V_shear_max = Math.Max(Math.Abs(V_cap), Math.Abs(V_norm))

            Return V_shear_max
        End Function
        Public Sub Calculate_shear_reinf_for_ALL_columns_EC8(ByRef MyCols() As ConcreteElement, ByRef MyBeams() As ConcreteElement,
                                                             ByRef Calcs_resulted As Boolean,
                                                             ByRef MyCode As ConcreteCode, ByRef OptUseFrameRes As Boolean,
                                                             ByRef MyXML As MyXML_Result, ByRef MCONC() As StructuralMaterial, ByRef MREB() As StructuralMaterial, ByRef MyGeneralInfo As ProjectInformation)

            Dim i As Integer ' COLUMN INDEX
            Dim j As Integer ' END
            Dim m_InfoTemp As ProjectInformation = MyGeneralInfo

            If MyCols IsNot Nothing Then  ' ELEMENT LOOP
                Dim upperBound As Integer = MyCols.GetUpperBound(0)
                For i = 0 To upperBound  ' LOOP OVER ALL COLUMNS

                    ' Each call receives the whole column array together with the index i.
                    Calculate_Shear_Reinforcement_for_One_Column_EC8(MyCols, i, MyBeams, Calcs_resulted, MyCode, m_InfoTemp, OptUseFrameRes, MyXML, MCONC, MREB, MyGeneralInfo)
                Next
            End If
        End Sub
        Public Function Return_Hclear(ByRef MyCol As ConcreteElement, ByRef Mybeams() As ConcreteElement, ByRef MyGeneralInfo As ProjectInformation) As Double
            Dim i As Integer
            Dim j As Integer
            Dim beam_index As Integer = -1
            Dim beam_index2 As Integer = -1

            Dim MyH() As Double
            Dim MaxH As Double
            Dim BeamMaxIndex As Integer

            MaxH = 0
            i = Mybeams.GetUpperBound(0)
            ' Only beams at the column's Node_index2 joint reduce the height.
            If Joints(MyCol.Node_index2).Beam_indexes IsNot Nothing Then beam_index = Joints(MyCol.Node_index2).Beam_indexes.GetUpperBound(0)

            If beam_index > -1 Then
                For j = 0 To i
                    For BeamMaxIndex = 0 To beam_index
                        ' A beam counts when its Member_Index matches an index listed at that
                        ' joint. The deepest Sections(0).H among them is subtracted.
                        If Joints(MyCol.Node_index2).Beam_indexes(BeamMaxIndex).index = Mybeams(j).Member_Index Then
                            beam_index2 += 1
                            ReDim Preserve MyH(beam_index2)
                            MyH(beam_index2) = Mybeams(j).Sections(0).H
                        End If
                    Next
                Next

                For BeamMaxIndex = 0 To beam_index2
                    MaxH = Math.Max(MaxH, MyH(BeamMaxIndex))
                Next

                ' Beam depth is converted with ConvDX while MyCol.L is used as stored. If no
                ' listed beam matched, MaxH stays 0 and the full length is returned.
                Return MyCol.L - MaxH * MyGeneralInfo.ConvDX
            Else
                Return MyCol.L
            End If

        End Function
    End Class

End Module
End Namespace
