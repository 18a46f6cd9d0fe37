' Computes slab spacing and shear checks and ductility-dependent beam detailing limits, and writes
' each step as rows in the XML result (MyXML), with TempS collecting a plain-text trace. Section
' properties come in through helpers such as Return_Fctm, Return_b, Return_D, Return_Fcd and
' Return_Fyd. They become limits: maximum secondary spacing, minimum beam reinforcement ratio and
' area, and maximum beam bar diameter at beam-column joints. Return_Factor_KD's result feeds
' Return_Factor_K2, which enters the bar-diameter formula. The shared Ductility setting picks the
' DCM or DCH branch, and equation rows are added only when Version_Show_Equations is True.
Option Strict Off
Option Explicit On
Imports DEEPEX2014.MOD_Concrete
Imports DEEPEX2014.MOD_Parameters
Imports System.Math
Imports DEEPEX2014.MOD_Eurocode7
Imports DEEPEX2014.OptionsSoilSpringSupportModel
Imports DEEPEX2014.MOD_RC_Slab
Imports DEEPEX2014.MOD_Frame
Imports DEEPEX2014.MOD_Diaph
Namespace DEEPEX2014
Partial Module MOD_RCsolver_Calculations

    Partial Public Class RCsolver
        ''' <summary>
        ''' Returns the smallest of three spacing limits: 5 times the main spacing S_y, 3.5 times
        ''' the slab depth h, and a fixed 45 held in the SI length unit. Example with cm inputs: S_y
        ''' = 15 and h = 20 give 75, 70 and 45, so 45 is returned and logged as the final row.
        ''' </summary>
        Public Function EC2_Slab_MaxSecondaryReinforcementSpacing(ByRef MyCE As Slab_Section, ByRef S_y As Double, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyXML As MOD_XmlResults.MyXML_Result) As Double
            Dim Sm As Double
            Dim tempd As Double = 45.0#
            ' The 45 is stored in the SI length unit, so for any other unit system it is rescaled
            ' by the ratio of the two Dx conversion factors before it is compared with the other
            ' two limits.
            If MyI.UnitSystem <> UnitSystem.SI Then
                tempd *= UnitConvert(UnitSystem.SI - 1).Dx / UnitConvert(MyI.UnitSystem - 1).Dx
            End If
            Sm = 5 * S_y

            ' Each candidate limit gets its own XML row, keyed "2max.1" to "2max.3", before the
            ' minimum is taken; the rounding only affects the displayed values, not the Sm that is
            ' returned.
            MyXML.Add_TwoParameterMultiply("Max. secondary reinf. spacing S", "2max.1", "5", "", "main reinf. spacing", "", Math.Round(Sm, MyI.RoundDX), MyI.UnitD)

            Dim sl As Double = 3.5 * MyCE.h
            MyXML.Add_TwoParameterMultiply("Max. secondary reinf. spacing S", "2max.2", "3.5", "", "h", "", Math.Round(sl, MyI.RoundDX), MyI.UnitD)

            MyXML.Add_TwoParameterMultiply("Max. secondary reinf. spacing S", "2max.3", "45", "", "cm", "", Math.Round(tempd, MyI.RoundDX), MyI.UnitD)

            ' Taking the minimum in two steps gives the same result as taking the minimum of all
            ' three candidates.
            Dim stemp As Double = Min(sl, tempd)
            Sm = Min(Sm, stemp)

            MyXML.Add_SimpleEqual("Thus maximum secondary reinf. spacing S", "2max", Math.Round(Sm, MyI.RoundDX), MyI.UnitD)

            Return Sm
        End Function
        ''' <summary>
        ''' Compares the shear capacity of the first slab section with the largest shear value found
        ''' in Vx and Vy, and writes a pass or warning message to MyXML; nothing is returned.
        ''' </summary>
        Public Sub Slab_Examine_Shear(ByRef MyCE As Slab_RC, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef MyCode As MOD_ConcreteCode.ConcreteCode)
            Dim Vc As Double = ACI_Slab_ShearCap(MyCE.Sections(0), MyCode, False, MyI, MyXML)

            ' V starts at 0 and is raised only by larger entries, so no absolute value is taken.
            ' For example, Vx = {12, -30} and Vy = {18} give V = 18. If both arrays are Nothing, V
            ' stays 0.
            Dim V As Double
            Dim i As Integer
            If MyCE.Vx IsNot Nothing Then
                For i = 0 To MyCE.Vx.GetUpperBound(0)
                    V = Max(V, MyCE.Vx(i))
                Next
            End If
            If MyCE.Vy IsNot Nothing Then
                For i = 0 To MyCE.Vy.GetUpperBound(0)
                    V = Max(V, MyCE.Vy(i))
                Next
            End If
            MyXML.Add_SimpleEqual("Maximum shear force on slab, V", "max", Math.Round(V, MyI.RoundF), MyI.UnitF & "/" & MyI.UnitL)
            ' Equality counts as adequate; only a capacity strictly below V produces the two
            ' warning lines.
            If Vc >= V Then
                MyXML.Add_SimpleText("Slab shear capacity is greater than maximum shear force.")
            Else
                MyXML.Add_SimpleText("WARNING: Slab shear capacity is smaller than maximum shear force.")
                MyXML.Add_SimpleText("Slab is not adequate for shear.")
            End If
        End Sub
        ''' <summary>
        ''' Gives the minimum geometric reinforcement ratio 0.5·Fctm/fyk, rounded to three decimals.
        ''' For example, Fctm = 2.9 and fyk = 500 give 0.0058, which is shown and returned as 0.006.
        ''' Middle points exit at once with Nothing, which is 0 for a Double, and add no text or
        ''' rows.
        ''' </summary>
        Public Function Return_pmin_beams_EC8(ByRef MyCE As MOD_ConcreteSections.ConcreteSection, ByRef TempS As String, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef IsTopB As Boolean, ByRef IsMiddlePoint As Boolean, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            If IsMiddlePoint = True Then
                Return Nothing
            End If
            Dim pmin As Double
            Dim fyk As Double = MyCE.Fy
            Dim Fctm As Double = Return_Fctm(MyCE, MyI)
            Dim b As Double = Return_b(MyCE, IsTopB)
            Dim h As Double = Return_D(MyCE)
            pmin = 0.5 * Fctm / fyk
            ' Because of the rounding to three decimals, both the text in TempS and the later area
            ' calculation use the rounded ratio, not the exact one.
            pmin = Math.Round(pmin, 3)
            TempS &= "Minimum geometric reinforcement ratio:" & vbCrLf
            TempS &= "pmin = 0.5 * Fctm / Fyk= " & pmin & vbCrLf

            If Version_Show_Equations = True Then
                MyXML.MyRow.Add("<row><c><x v='" & lstr(6100) & "'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='p'/><s v='min'/><x v='0.5 · '/></c><f v='0'><n><x v='f'/><s v='ctm'/></n><d><x v='f'/><s v='yk'/></d></f><c><x v=' = " & pmin & "'/></c></row>")
            End If

            Return pmin
        End Function
        ''' <summary>
        ''' Computes the minimum longitudinal area as pmin·b·d. Under DCH it also applies a fixed
        ''' floor of 3.08 cm², shown as two 14 mm bars, and the larger value wins. Middle points
        ''' return 0 before any text is added.
        ''' </summary>
        Public Function Return_As_min_calc_EC8(ByRef MyCE As MOD_ConcreteSections.ConcreteSection, ByRef TempS As String, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef IsTopB As Boolean, ByRef IsMiddlePoint As Boolean) As Double
            If IsMiddlePoint = True Then
                Return Nothing
            End If
            Dim As_min_calc As Double
            Dim As_min_2 As Double
            Dim As_min As Double
            Dim pmin As Double
            Dim B, D As Double
            Dim Fy As Double
            ' This call appends its own lines to TempS and MyXML first, so the ratio text always
            ' comes before the area text.
            pmin = Return_pmin_beams_EC8(MyCE, TempS, MyXML, IsTopB, IsMiddlePoint, MyI)
            B = Return_b(MyCE, IsTopB)
            Fy = MyCE.Fy
            D = Return_D(MyCE)
            ' Example: pmin = 0.003, b = 30 and d = 50 give 4.5, which is above the DCH floor of
            ' 3.08, so 4.5 is returned.
            As_min_calc = pmin * B * D
            As_min_calc = Math.Round(As_min_calc, 3)
            TempS &= "Calculated minimum longitudinal reinforcement:" & vbCrLf
            TempS &= "As_min_calc = pmin * b * d = " & As_min_calc & " " & MyI.UnitA & vbCrLf

            If Version_Show_Equations = True Then
                MyXML.MyRow.Add("<row><c><x v='" & lstr(6101) & "'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='A'/><s v='s,min,calc'/><x v=' = pmin · b · d'/></c><c><x v=' = " & As_min_calc & " cm'/><e v='2'/></c></row>")
            End If

            If IsMiddlePoint = True Then
                Return Nothing
            End If
            If Ductility = ConcreteStructureDuctilityClass.DCH Then
                As_min_2 = 3.08 ' cm2
                ' The floor is defined in cm², so outside SI it is scaled by the ratio of the area
                ' conversion factors and then rounded to the project's area precision.
                If MyI.UnitSystem <> UnitSystem.SI Then
                    As_min_2 *= UnitConvert(UnitSystem.SI - 1).A / UnitConvert(MyI.UnitSystem - 1).A
                    As_min_2 = Math.Round(As_min_2, MyI.RoundA)
                End If
                If Version_Show_Equations = True Then
                    MyXML.MyRow.Add("<row><c><x v='A'/><s v='s,min,2'/><x v=' = " & As_min_2 & MyI.UnitD & "'/><e v='2'/><x v=' (2Φ14)'/></c></row>")
                End If
                As_min = Math.Max(As_min_calc, As_min_2)
                If Version_Show_Equations = True Then
                    MyXML.MyRow.Add("<row><c><x v='A'/><s v='s,min'/><x v=' = max{A'/><s v='s,min,1'/><x v=', A'/><s v='s,min,2'/><x v='}'/></c></row>")
                End If
            Else
                As_min = As_min_calc
            End If

            Return As_min
        End Function
        ''' <summary>
        ''' Back-calculates the ratio Asmin/(b·d) from a chosen minimum area, so it reverses the
        ''' area step above. The ratio is only written as an XML row when equations are shown;
        ''' nothing is returned or stored. If b·d is zero, Double division gives Infinity or NaN
        ''' rather than an exception.
        ''' </summary>
        Public Sub Calc_Final_pmin_EC8(ByRef MyCE As MOD_ConcreteSections.ConcreteSection, ByRef Asmin As Double, ByRef MyXML As MOD_XmlResults.MyXML_Result, ByRef IsTopReinforcement As Boolean)
            Dim Fy, b, d, pmin As Double
            b = Return_b(MyCE, IsTopReinforcement)
            Fy = MyCE.Fy
            d = Return_D(MyCE)
            pmin = Asmin / (b * d)
            If Version_Show_Equations = True Then
                MyXML.MyRow.Add("<row><c><x v='p'/><s v='min'/><x v=' = " & Math.Round(pmin, 7) & " %'/></c></row>")
            End If
        End Sub
        ''' <summary>
        ''' Returns 1.0 when the shared Ductility setting is DCM and 1.12 for every other class. The
        ''' branches differ only in the value and in which localized label (6406 or 6407) is
        ''' written.
        ''' </summary>
        Public Function Return_simulation_uncertainty_factor(ByRef MyXML As MOD_XmlResults.MyXML_Result) As Double
            Dim alfa_u As Double
            If Ductility = ConcreteStructureDuctilityClass.DCM Then
                alfa_u = 1.0#
                If Version_Show_Equations = True Then
                    MyXML.MyRow.Add("<row><c><x v='" & lstr(6402) & "'/></c></row>")
                    MyXML.MyRow.Add("<row><c><x v='" & lstr(6406) & " => Factor = " & alfa_u & "'/></c></row>")
                End If
            Else
                alfa_u = 1.12
                If Version_Show_Equations = True Then
                    MyXML.MyRow.Add("<row><c><x v='" & lstr(6402) & "'/></c></row>")
                    MyXML.MyRow.Add("<row><c><x v='" & lstr(6407) & " => Factor = " & alfa_u & "'/></c></row>")
                End If
            End If
            Return alfa_u
        End Function
        ''' <summary>
        ''' Returns KD for a joint from its ductility class and whether it is external. For internal
        ''' joints, DCM gives 1.0 and DCH gives 0.666667. Any other class leaves the default 0.
        ''' </summary>
        Public Function Return_Factor_KD(ByRef TempDuctilityClass As Integer, ByRef Selected_joint As Joint, ByRef MyXML As MOD_XmlResults.MyXML_Result) As Double
            Dim KD As Double
            If Version_Show_Equations = True Then
                MyXML.MyRow.Add("<row><c><x v='" & lstr(6404) & "'/></c></row>")
            End If

            If Selected_joint.Is_External_joint = False Then
                Select Case TempDuctilityClass
                    Case ConcreteStructureDuctilityClass.DCM
                        KD = 1.0#
                        If Version_Show_Equations = True Then
                            MyXML.MyRow.Add("<row><c><x v='" & lstr(6406) & " => K'/><s v='Rd'/><x v=' = " & KD & "'/></c></row>")
                        End If
                    Case ConcreteStructureDuctilityClass.DCH
                        KD = 0.666667
                        If Version_Show_Equations = True Then
                            MyXML.MyRow.Add("<row><c><x v='" & lstr(6407) & " => K'/><s v='Rd'/><x v=' = " & KD & "'/></c></row>")
                        End If
                End Select
            Else ' joint is external.
                If Version_Show_Equations = True Then
                    KD = 0.0#
                    MyXML.MyRow.Add("<row><c><x v='" & lstr(6401) & " => K'/><s v='Rd'/><x v=' = 0'/></c></row>")
                End If
            End If
            Return KD
        End Function
        ''' <summary>
        ''' Returns 6.25 for DCM and 0.666667 for DCH, and 0 for any other class. The joint argument
        ''' is not read, and the logged label reuses the K_Rd text used by Return_Factor_KD.
        ''' </summary>
        Public Function Return_Factor_K1(ByRef TempDuctilityClass As Integer, ByRef Selected_joint As Joint, ByRef MyXML As MOD_XmlResults.MyXML_Result) As Double
            Dim K1 As Double
            If Version_Show_Equations = True Then
                MyXML.MyRow.Add("<row><c><x v='" & lstr(6404) & "'/></c></row>")
            End If
            Select Case TempDuctilityClass
                Case ConcreteStructureDuctilityClass.DCM
                    K1 = 6.25
                    If Version_Show_Equations = True Then
                        MyXML.MyRow.Add("<row><c><x v='" & lstr(6406) & " => K'/><s v='Rd'/><x v=' = " & K1 & "'/></c></row>")
                    End If
                Case ConcreteStructureDuctilityClass.DCH
                    K1 = 0.666667
                    If Version_Show_Equations = True Then
                        MyXML.MyRow.Add("<row><c><x v='" & lstr(6407) & " => K'/><s v='Rd'/><x v=' = " & K1 & "'/></c></row>")
                    End If
            End Select
            Return K1
        End Function
        ''' <summary>
        ''' Computes 1 + 0.75·KD·0.5. KD = 1 gives 1.375, KD = 0.666667 gives 1.25, and KD = 0 gives
        ''' 1.0. The displayed formula shows a p/p_max ratio where the code uses the fixed 0.5.
        ''' </summary>
        Public Function Return_Factor_K2(ByRef KD As Double, ByRef MyXML As MOD_XmlResults.MyXML_Result) As Double
            Dim Temp As Double = 1.0 + 0.75 * KD * 0.5
            If Version_Show_Equations = True Then
                MyXML.MyRow.Add("<row><c><x v='" & lstr(6408) & "'/></c></row>")
                MyXML.MyRow.Add("<row><c><x v='K'/><s v='2'/><x v=' = 1 + 0.75 · K'/><s v='D'/><x v=' · '/></c><f v='0'><n><x v='" & "p" & "'/></n><d><x v='" & "p" & "'/><s v='" & "max" & "'/></d></f><c><x v=' = " & Temp & "'/></c></row>")
            End If
            Return Temp
        End Function
        ''' <summary>
        ''' Computes the maximum bar diameter allowed for a beam at each end that meets a column,
        ''' stores it on the joint, and logs it. It returns nothing; the smaller of the two ends is
        ''' only written to MyXML.
        ''' </summary>
        Public Sub Calc_maximun_bar_diameter_for_Beam(ByRef MyBeam As ConcreteElement,
                                                      ByRef MyCols() As ConcreteElement,
                                                      ByRef joints() As Joint,
                                                      ByRef MyCode As ConcreteCode,
                                                      ByRef TempS As String,
                                                      ByRef MyXML As MOD_XmlResults.MyXML_Result,
                                                      ByRef MyI As MODprojectInfo.ProjectInformation)

            ' These upper bounds make the loop inclusive. An empty MyCols array has upper bound
            ' -1, but MyCols(0) is still read before the loop, so at least one column is required.
            Dim N_joints_0StartingPoint_beams As Integer = joints.GetUpperBound(0)
            Dim N_cols As Integer = MyCols.GetUpperBound(0)
            Dim i As Integer
            Dim TempStatus_v_col_L, TempStatus_v_col_R As Double
            Dim b_column, h_column As Double
            Dim Kt As Double = Return_kt(MyI, MyCode)
            ' i is still 0 here, so fcd and the column dimensions below come from the first
            ' column's first section and are reused for every joint in the loop.
            Dim fcd As Double = Return_Fcd(MyCols(i).Sections(0), MyCode.gConc, MyCode.acc, Kt)
            Dim Fctm_beam As Double = Return_Fctm(MyBeam.Sections(0), MyI)
            Dim Fyd As Double = Return_Fyd(MyCode, MyBeam.Sections(0), MyCode.gConc, MyI)
            Dim Kd_L, K2_L, Kd_R, K2_R As Double

            ' find Max_bar_diameter each beam-joint connection
            ' at connections with columns from Left and Right
            If MyCols(i).Sections(0).Type = SectionType.rectangular Then
                b_column = MyCols(i).Sections(0).H / 2.0#
                h_column = MyCols(i).Sections(0).H / 2.0#
            Else
                b_column = MyCols(i).Sections(0).Tw
                h_column = MyCols(i).Sections(0).H
            End If

            Dim Max_bar_diameter_for_Beams_joint_L, Max_bar_diameter_for_Beams_joint_R, As_req_pros, Min_bar_diameter_for_Beams_joint_L_R As Double
            ' A column belongs to the left end when its Node_index1 equals the beam's Node_index1,
            ' and to the right end when it equals the beam's Node_index2. Each column is tested
            ' against both ends.
            For i = 0 To N_cols
                ' column is at the LEFT side of the beam
                If MyCols(i).Node_index1 = MyBeam.Node_index1 Then
                    If Version_Show_Equations = True Then
                        MyXML.MyRow.Add("<row><c><x v='" & lstr(6403) & MyCols(i).Node_index1 & " (" & lstr(6409) & ")'/></c></row>")
                    End If
                    ' As_req_pros has never been assigned, so it is passed to Return_v_col with
                    ' its default value 0.
                    TempStatus_v_col_L = Return_v_col(MyCols(i).Sections(0), As_req_pros, b_column, h_column, fcd, TempS, False, MyXML, MyI)
                    Kd_L = Return_Factor_KD(Ductility, joints(MyCols(i).Node_index1), MyXML)
                    K2_L = Return_Factor_K2(Kd_L, MyXML)

                    ' Example: gConc = 1.5, H = 0.5, v = 0.2, Fctm = 2.9, Fyd = 435 and K2 = 1.375
                    ' give 5·0.5·1.16·2.9/598.125, which is about 0.0141 in the beam's length
                    ' unit.
                    Max_bar_diameter_for_Beams_joint_L = 7.5 / MyCode.gConc * MyBeam.Sections(0).H * (1.0# + 0.8 * TempStatus_v_col_L) * Fctm_beam / (Fyd * K2_L)
                    ' The joints array is indexed by node number, so every node index used here
                    ' must lie within its bounds. A later column on the same node overwrites this
                    ' value.
                    joints(MyCols(i).Node_index1).Max_bar_diameter = Max_bar_diameter_for_Beams_joint_L
                    If Version_Show_Equations = True Then
                        MyXML.MyRow.Add("<row><c><x v='d'/><s v='DL,left'/><x v=' = '/></c><f v='0'><n><x v='7.5'/></n><d><x v='" & "γ'/><s v='RD'/></d></f><c><x v=' · '/></c><f v='0'><n><x v='h'/><s v='c'/></n><d><x v='K'/><s v='2'/></d></f><c><x v=' · (1 + 0.8 · v'/><s v='d'/><x v=') · '/></c><f v='0'><n><x v='f'/><s v='ctm'/></n><d><x v='f'/><s v='yd'/></d></f><c><x v=' = " & Max_bar_diameter_for_Beams_joint_L & "'/></c></row>")
                    End If
                End If
                ' column is at the RIGHT side of the beam
                If MyCols(i).Node_index1 = MyBeam.Node_index2 Then
                    If Version_Show_Equations = True Then
                        MyXML.MyRow.Add("<row><c><x v='" & lstr(6403) & MyCols(i).Node_index1 & " (" & lstr(6410) & ")'/></c></row>")
                    End If
                    TempStatus_v_col_R = Return_v_col(MyCols(i).Sections(0), As_req_pros, b_column, h_column, fcd, TempS, False, MyXML, MyI)
                    Kd_R = Return_Factor_KD(Ductility, joints(MyCols(i).Node_index1), MyXML)
                    K2_R = Return_Factor_K2(Kd_R, MyXML)
                    Max_bar_diameter_for_Beams_joint_R = 7.5 / MyCode.gConc * MyBeam.Sections(0).H * (1.0# + 0.8 * TempStatus_v_col_R) * Fctm_beam / (Fyd * K2_R)
                    joints(MyCols(i).Node_index1).Max_bar_diameter = Max_bar_diameter_for_Beams_joint_R
                    If Version_Show_Equations = True Then
                        MyXML.MyRow.Add("<row><c><x v='d'/><s v='DL,right'/><x v=' = '/></c><f v='0'><n><x v='7.5'/></n><d><x v='" & "γ'/><s v='RD'/></d></f><c><x v=' · '/></c><f v='0'><n><x v='h'/><s v='c'/></n><d><x v='K'/><s v='2'/></d></f><c><x v=' · (1 + 0.8 · v'/><s v='d'/><x v=') · '/></c><f v='0'><n><x v='f'/><s v='ctm'/></n><d><x v='f'/><s v='yd'/></d></f><c><x v=' = " & Max_bar_diameter_for_Beams_joint_R & "'/></c></row>")
                    End If
                End If
            Next
            ' If no column matched one of the ends, that end's diameter stays 0 and the logged
            ' minimum is 0.
            Min_bar_diameter_for_Beams_joint_L_R = Min(Max_bar_diameter_for_Beams_joint_L, Max_bar_diameter_for_Beams_joint_R)
            If Version_Show_Equations = True Then
                MyXML.MyRow.Add("<row><c><x v='d'/><s v='DL,max'/><x v=' = " & Min_bar_diameter_for_Beams_joint_L_R & "'/></c></row>")
            End If
        End Sub

        ''' <summary>
        ''' Performs the same joint calculations, stores the same values on the joints, and returns
        ''' the smaller of the left and right limits. Here the minimum is taken and logged inside
        ''' the loop, so one d_DL,max row is written per column.
        ''' </summary>
        Public Function Return_maximun_bar_diameter_for_Beam(ByRef MyBeam As ConcreteElement,
                                                      ByRef MyCols() As ConcreteElement,
                                                      ByRef joints() As Joint,
                                                      ByRef MyCode As ConcreteCode,
                                                      ByRef TempS As String,
                                                      ByRef MyXML As MOD_XmlResults.MyXML_Result,
                                                      ByRef MyI As MODprojectInfo.ProjectInformation) As Double

            Dim N_joints_0StartingPoint_beams As Integer = joints.GetUpperBound(0)
            Dim N_cols As Integer = MyCols.GetUpperBound(0)
            Dim i As Integer
            Dim TempStatus_v_col_L, TempStatus_v_col_R As Double
            Dim b_column, h_column As Double
            Dim Kt As Double = Return_kt(MyI, MyCode)
            ' As in the Sub above, i is still 0, so the first column supplies fcd and the column
            ' dimensions for every joint.
            Dim fcd As Double = Return_Fcd(MyCols(i).Sections(0), MyCode.gConc, MyCode.acc, Kt)
            Dim Fctm_beam As Double = Return_Fctm(MyBeam.Sections(0), MyI)
            Dim Fyd As Double = Return_Fyd(MyCode, MyBeam.Sections(0), MyCode.gConc, MyI)
            Dim Kd_L, K2_L, Kd_R, K2_R As Double

            ' find Max_bar_diameter each beam-joint connection
            ' at connections with columns from Left and Right
            If MyCols(i).Sections(0).Type = SectionType.rectangular Then
                b_column = MyCols(i).Sections(0).H / 2.0#
                h_column = MyCols(i).Sections(0).H / 2.0#
            Else
                b_column = MyCols(i).Sections(0).Tw
                h_column = MyCols(i).Sections(0).H
            End If

            Dim Max_bar_diameter_for_Beams_joint_L, Max_bar_diameter_for_Beams_joint_R, As_req_pros, Min_bar_diameter_for_Beams_joint_L_R As Double
            For i = 0 To N_cols
                ' column is at the LEFT side of the beam
                If MyCols(i).Node_index1 = MyBeam.Node_index1 Then
                    If Version_Show_Equations = True Then
                        MyXML.MyRow.Add("<row><c><x v='" & lstr(6403) & MyCols(i).Node_index1 & " (" & lstr(6409) & ")'/></c></row>")
                    End If
                    TempStatus_v_col_L = Return_v_col(MyCols(i).Sections(0), As_req_pros, b_column, h_column, fcd, TempS, False, MyXML, MyI)
                    Kd_L = Return_Factor_KD(Ductility, joints(MyCols(i).Node_index1), MyXML)
                    K2_L = Return_Factor_K2(Kd_L, MyXML)

                    Max_bar_diameter_for_Beams_joint_L = 7.5 / MyCode.gConc * MyBeam.Sections(0).H * (1.0# + 0.8 * TempStatus_v_col_L) * Fctm_beam / (Fyd * K2_L)
                    joints(MyCols(i).Node_index1).Max_bar_diameter = Max_bar_diameter_for_Beams_joint_L
                    If Version_Show_Equations = True Then
                        MyXML.MyRow.Add("<row><c><x v='d'/><s v='DL,left'/><x v=' = '/></c><f v='0'><n><x v='7.5'/></n><d><x v='" & "γ'/><s v='RD'/></d></f><c><x v=' · '/></c><f v='0'><n><x v='h'/><s v='c'/></n><d><x v='K'/><s v='2'/></d></f><c><x v=' · (1 + 0.8 · v'/><s v='d'/><x v=') · '/></c><f v='0'><n><x v='f'/><s v='ctm'/></n><d><x v='f'/><s v='yd'/></d></f><c><x v=' = " & Max_bar_diameter_for_Beams_joint_L & "'/></c></row>")
                    End If
                End If
                ' column is at the RIGHT side of the beam
                If MyCols(i).Node_index1 = MyBeam.Node_index2 Then
                    If Version_Show_Equations = True Then
                        MyXML.MyRow.Add("<row><c><x v='" & lstr(6403) & MyCols(i).Node_index1 & " (" & lstr(6410) & ")'/></c></row>")
                    End If
                    TempStatus_v_col_R = Return_v_col(MyCols(i).Sections(0), As_req_pros, b_column, h_column, fcd, TempS, False, MyXML, MyI)
                    Kd_R = Return_Factor_KD(Ductility, joints(MyCols(i).Node_index1), MyXML)
                    K2_R = Return_Factor_K2(Kd_R, MyXML)
                    Max_bar_diameter_for_Beams_joint_R = 7.5 / MyCode.gConc * MyBeam.Sections(0).H * (1.0# + 0.8 * TempStatus_v_col_R) * Fctm_beam / (Fyd * K2_R)
                    joints(MyCols(i).Node_index1).Max_bar_diameter = Max_bar_diameter_for_Beams_joint_R
                    If Version_Show_Equations = True Then
                        MyXML.MyRow.Add("<row><c><x v='d'/><s v='DL,right'/><x v=' = '/></c><f v='0'><n><x v='7.5'/></n><d><x v='" & "γ'/><s v='RD'/></d></f><c><x v=' · '/></c><f v='0'><n><x v='h'/><s v='c'/></n><d><x v='K'/><s v='2'/></d></f><c><x v=' · (1 + 0.8 · v'/><s v='d'/><x v=') · '/></c><f v='0'><n><x v='f'/><s v='ctm'/></n><d><x v='f'/><s v='yd'/></d></f><c><x v=' = " & Max_bar_diameter_for_Beams_joint_R & "'/></c></row>")
                    End If
                End If
                ' The left and right values carry over between iterations, so after the last
                ' column this holds the minimum of the most recently found left and right limits.
                ' An end with no matching column counts as 0.
                Min_bar_diameter_for_Beams_joint_L_R = Min(Max_bar_diameter_for_Beams_joint_L, Max_bar_diameter_for_Beams_joint_R)
                If Version_Show_Equations = True Then
                    MyXML.MyRow.Add("<row><c><x v='d'/><s v='DL,max'/><x v=' = " & Min_bar_diameter_for_Beams_joint_L_R & "'/></c></row>")
                End If
            Next
            ' If MyCols has no entries after index 0 that match either end, the returned value
            ' comes only from whatever the first column matched, and it can be 0.
            Return Min_bar_diameter_for_Beams_joint_L_R
        End Function
        ''' <summary>
        ''' Finds the largest first top bar and first bottom bar over sections 0 to 2, raises that
        ''' diameter to Dmax_Joints if the joint value is larger, and stores the bars for Dmax and
        ''' for Dmax - 0.2 on the element. The element must have at least three sections, each with
        ''' RStop(0) and RSbot(0).
        ''' </summary>
        Public Sub Find_maximum_minimum_Rebar_diameter_EC8(ByRef MyCE As ConcreteElement, ByRef Dmax_Joints As Double)
            Dim Dmin As Double
            Dim i As Integer
            Dim Dmax As Double
            'find maximum rebar diameter
            MyCE.RmaxTOP.D = 0.0#
            MyCE.RmaxBOT.D = 0.0#

            For i = 0 To 2
                ' Only index 0 of each reinforcement layer is checked, and a strict greater-than
                ' keeps the earliest section when two diameters tie.
                If MyCE.Sections(i).RStop(0).R.D > MyCE.RmaxTOP.D Then
                    MyCE.RmaxTOP = MyCE.Sections(i).RStop(0).R
                End If
                If MyCE.Sections(i).RSbot(0).R.D > MyCE.RmaxBOT.D Then
                    MyCE.RmaxBOT = MyCE.Sections(i).RSbot(0).R
                End If
            Next
            Dmax = Math.Max(MyCE.RmaxBOT.D, MyCE.RmaxTOP.D)
            Dmax = Math.Max(Dmax, Dmax_Joints)
            ' Example: Dmax = 1.6 gives Dmin = 1.4. Both diameters are then passed to
            ' RebarFromDiameter together with the shared Rebars table.
            Dmin = Dmax - 0.2

            MyCE.Rmax = RebarFromDiameter(Rebars, Dmax)
            MyCE.Rmin = RebarFromDiameter(Rebars, Dmin)
        End Sub
        ''' <summary>
        ''' MRD is never assigned, so this function returns 0 for any element.
        ''' </summary>
        Public Function Return_BeamSection_MRD(ByRef MyCE As ConcreteElement) As Double
            Dim MRD As Double

            Return MRD
        End Function
        ''' <summary>
        ''' kC_Max is never assigned, so this function returns 0 for any element.
        ''' </summary>
        Public Function Return_K_Capacity_design_EC8(ByRef MyCE As ConcreteElement) As Double
            Dim kC_Max As Double

            Return kC_Max
        End Function
        ''' <summary>
        ''' a is never assigned, so this function returns 0 for any element.
        ''' </summary>
        Public Function Return_a_for_long_cols_EC8(ByRef MyCE As ConcreteElement) As Double
            Dim a As Double

            Return a
        End Function
    End Class

End Module
End Namespace
