' Computes the factored shear strength of a circular concrete column under AREMA 2021 rules and
' runs the whole design pass over the project's beams, columns, slabs or frames. The shear
' function works on a copy of the section converted to kip and inch units. It builds a concrete
' term and a steel term, then checks the steel against an upper limit, the spacing limits, the
' spiral ratio and the minimum area, and writes each step to the XML report. It converts the
' result back to the caller's units. The driver first pushes material data into all section
' collections, then picks one branch by Problem_Type to run calculation and section detailing for
' each element.
Imports System.Math
Imports Clipper2Lib
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.MOD_ConcreteCrvSection
Imports DEEPEX2014.MOD_ACIConcreteCode
Imports DEEPEX2014.MOD_ConcreteCode
Imports DEEPEX2014.MOD_LRFDConcreteCode
Imports DEEPEX2014.MOD_UnitConversions
Imports DEEPEX2014.ModMain
Namespace DEEPEX2014
Partial Module MOD_RCsolver_Calculations
    Partial Public Class RCsolver


        ''' <summary>
        ''' Returns phi*Vn in the caller's force units, or 0 when any limit check fails; it also
        ''' sets V_RebarIsGood, MeetsSmax, Smax1 and OUTtext through ByRef arguments. Av_a holds the
        ''' stirrup or spiral spacing (SL.Sv), not an area, and AVtot is two legs of the Rv bar.
        ''' </summary>
        Function AREMA_2021_Vu_CIRCOL(ByRef SL As ConcreteSection, ByVal Mu As Double, ByVal Vu As Double, ByRef IsSpiral As Boolean, ByRef V_RebarIsGood As Boolean, ByRef OUTtext As String, ByVal MyU As Integer, ByRef Smax1 As Double, ByRef MeetsSmax As Boolean, ByRef CC As ConcreteCode, ByVal Nu As Double, ByRef OptionIncludeAxial As Boolean, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation) As Double
            Dim Av_a As Double = SL.Sv
            Dim Vs_req As Double
            Dim Vc As Double, Vs As Double, Vs_max As Double, Av_add As Double
            Dim Vn As Double
            Dim Smax As Double
            Dim P_concrete As Double
            Dim phi As Double
            Dim Ag As Double
            Dim C As UnitConversion
            ' Converting units on a copy keeps the caller's SL in its own units; only SLred is
            ' changed by ModifyUnits.
            Dim SLred As New ConcreteSection(0)
            SL.Copy(SLred)
            Dim AVtot As Double = (SL.Rv.Ast * 2)
            Dim Fc As Double 'f'c value
            Dim Phi_c As Double 'phi for compression
            Dim Phi_v As Double 'phi for shear
            Dim Fyt As Double
            Dim Fv As Double
            Dim X As Double
            Dim D As Double
            Dim Vci As Double
            Dim A As Double
            Ag = SLred.A
            ' Unit indexes 0 and 1 skip conversion, so the inputs are then taken as already in kip
            ' and inch; for 2 or higher, factors map from UnitConvert(MyU - 1) to UnitConvert(0).
            If Not MyU < 2 Then
                C = MOD_UnitConversions.DetermineUnitConvertor(UnitConvert(MyU - 1), UnitConvert(0))
                SLred.ModifyUnits(C, False)
                Vu *= C.F 'kip-inch
                Nu *= C.F 'kip
                Mu *= C.M
                Av_a *= C.Dx
                AVtot *= C.A
                Ag *= C.A
            End If
            ' Ag is capped at the gross circle area pi*H^2/4, so a larger section area never
            ' enters the concrete term.
            Ag = Min(Ag, PI * SLred.H ^ 2 / 4)
            ' Both phi factors come from CC.Fv, so compression and shear use the same reduction
            ' here.
            Phi_c = CC.Fv
            Phi_v = CC.Fv
            Fyt = SLred.Fy
            MyXML.Add_TwoParameterMultiply("Shear steel provided A", "vs", "2", "", SL.Rv.Name, "", Round(AVtot, 4), "in2")
            MyXML.Add_SimpleEqual(GREEK_PHI, "v", Round(Phi_c, 3), "")
            ' Depth is the diameter minus twice the cover of the first top layer. For example, H =
            ' 24 and C = 2 give 20, and the 0.8H = 19.2 floor below leaves D = 20.
            D = SLred.H - 2 * SLred.RStop(0).C

            MyXML.Add_TwoParameterSubtract("Shear depth d", "v", "D", "", "2C", "", Round(D, 3), " in")
            D = Max(D, 0.8 * SLred.H)
            MyXML.Add_TwoParameterMaxComma("Shear depth d", "v", "d", "", "0.8 D", "", Round(D, 3), "in")
            ' The steel ratio is taken at the final depth, after the 0.8H floor has been applied.
            Dim Pw As Double = SLred.Return_ACI_pw(D) 'Fraction of steel 
            ' A is the area of a circle of diameter d, not of the gross section. For d = 20, A =
            ' 314.16 in2.
            A = 3.1415926535897931 * (D ^ 2) / 4
            MyXML.Add_SimpleEqual("Circular shear area A", "vc", Round(A, 2), "in2")
            '''''Concrete portion of shear''''
            Dim MyI7 As New ProjectInformation
            ' A separate ProjectInformation reset with mode 1 is passed to the helper calls, so
            ' they do not read the caller's MyI.
            ResetProjectInfo(MyI7, 1)
            Vc = AREMA_2021_Shear_stress_vc(SLred.Fc, MyXML, AVtot, 0, Nu, Ag, Pw, D, MyI7, Mu, Vu, False)
            ' Vc is multiplied by Ag to give a force, so the helper's result is used as a stress
            ' over the gross area.
            P_concrete = Phi_c * Vc * Ag
            MyXML.Add_TwoParameterMultiply(GREEK_PHI & "V", "c", Round(Phi_c, 3), "", Round(Vc, 3), "", Round(P_concrete, 3), " k")
            Vs = Phi_v * ACI_Vs_COL(Av_a, AVtot, Fyt, D, IsSpiral, MyXML)
            MyXML.Add_TwoParameterMultiply(GREEK_PHI & "V", "s", Round(Phi_v, 3), "", "V", "s", Round(Vs, 3), "k")
            ' Fc is in ksi, so *1000 gives psi for the square root, and /1000 turns psi*in2 back
            ' into kips. For Fc = 4 and A = 314.16, this gives 4*63.25*314.16/1000 = 79.5 k.
            Vs_max = 4 * Sqrt(SLred.Fc * 1000) * A / 1000
            Dim phiVs_max As Double = ACI_318_Shear_stress_MaxSteelForce(SLred.Fc, A, MyXML, MyI7)
            ''''''
            If Vs > 2 * Vs_max Then
                V_RebarIsGood = False
                MyXML.Add_SimpleEqual("Provided strength steel " & GREEK_PHI & "V", "s", Round(Vs, 3), "k exceeds maximum permitted.")
                MyXML.Add_SimpleText("Shear capacity strength set to zero.")
                OUTtext &= "Shear reinf greater than upper limit" & vbCrLf
            Else
                ' This value is overwritten on every path below, where only half the concrete term
                ' is credited.
                Vn = Vs + P_concrete
                ' Shear reinforcement is checked only when demand exceeds half of phi*Vc;
                ' otherwise the section passes with no spacing or area checks.
                If Abs(Vu) > P_concrete / 2 Then
                    MyXML.Add_SimpleText("Applied shear force Vu=" & Round(Vu, 3) & "k exceeds half of concrete strength 0.5Vc")
                    Vs_req = Abs(Vu) - P_concrete / 2
                    MyXML.Add_TwoParameterSubtract("Required reinforcement strength V", "s.req1", "V", "u", "0.5 " & GREEK_PHI & "V", "c", Round(Vs_req, 3), "k")
                    ' 0.05*A is 50 psi over the shear area expressed in kips (for A = 314.16, 15.7
                    ' k), which puts a floor under the required steel strength.
                    Vs_req = Max(Vs_req, 0.05 * A)
                    MyXML.Add_TwoParameterMaxComma("V", "s.req", "V", "s.req1", "0.05 A", "c", Round(Vs_req, 3), "k")
                    ' The required strength compared with Vs_max picks the spacing limit: the
                    ' looser d/2 or 24 in below Vs_max, the tighter d/4 or 12 in otherwise. For d
                    ' = 20 these give 10 in and 5 in.
                    If Vs_req < Vs_max Then
                        Smax = Min(D / 2, 24)
                        MyXML.Add_TwoParameterMinComma("Max shear bar spacing S", "max", "0.5 d", "", "24 inch", "", Round(Smax, 3), "inch")
                        If IsSpiral Then
                            ' D is reset to H - 2C, which drops the 0.8H floor, and this reset
                            ' value is the depth later passed to AREMA_AvMin.
                            D = SLred.H - 2 * SLred.RStop(0).C
                            ' The core diameter subtracts one bar diameter, found from the
                            ' single-bar area AVtot/2 as sqrt(4*Ab/pi). For a 0.2 in2 bar that is
                            ' about 0.505 in, so Dc = 19.495 for D = 20.
                            Dim Dc As Double = D - Sqrt(4 * (AVtot / 2) / PI)
                            Dim Ac As Double = AVtot * 0.5
                            Dim pspiral As Double = SpiralVolumetricRatio(Dc, D, Ac, Av_a)
                            ' The 3 inch spacing cap and the minimum volumetric ratio apply only
                            ' when the code index equals Code_AREMA_2015; for any other index the
                            ' spiral ratio is computed but not checked.
                            If CC.Index = Code_AREMA_2015 Then
                                Smax = Min(Smax, 3)
                                MyXML.Add_TwoParameterMinComma("Max shear bar spacing S", "max", "S", "max", "3 inch", "", Round(Smax, 3), "inch")
                                Dim Ps = AREMA_MinSpiralVolumeRatioUSunits(Ag, A, SLred.Fc, SLred.Fy)
                                MyXML.Add_SimpleEqual("p", "s.min", Round(Ps, 5), " min spiral volumetric ratio EQ 2-7")
                                ' Failing the spiral ratio jumps to the exit with Vn = 0, which
                                ' skips the spacing and minimum area checks.
                                If pspiral < Ps Then
                                    V_RebarIsGood = False
                                    MyXML.Add_SimpleText("Volumetric spiral ratio does not meet min requirements. Capacity set to zero.")
                                    Vn = 0
                                    GoTo 2
                                End If
                            End If
                        End If
                        ' Av_a is a spacing in inches after conversion, so this compares the
                        ' provided spacing with Smax; exceeding it zeroes the capacity and skips
                        ' the area check.
                        If Av_a > Smax Then
                            V_RebarIsGood = False
                            MeetsSmax = False
                            Vn = 0
                            OUTtext &= "Shear reinf. spacing greater than d/2." & vbCrLf

                            MyXML.Add_SimpleText("Shear spacing is greater than 0.5d or 24inches, does not meet ACI requirements.")
                            MyXML.Add_SimpleText("Shear capacity strength set to zero.")
                            GoTo 2
                        End If

                    Else
                        ' Same spacing, spiral and area sequence as the branch above, with the
                        ' tighter limit used when required steel strength reaches Vs_max.
                        Smax = Min(D / 4, 12)
                        MyXML.Add_TwoParameterMinComma("Max shear bar spacing S", "max", "0.25 d", "", "12 inch", "", Round(Smax, 3), "inch")
                        If IsSpiral Then
                            D = SLred.H - 2 * SLred.RStop(0).C
                            Dim Dc As Double = D - Sqrt(4 * (AVtot / 2) / PI)
                            Dim Ac As Double = AVtot * 0.5
                            Dim pspiral As Double = SpiralVolumetricRatio(Dc, D, Ac, Av_a)
                            If CC.Index = Code_AREMA_2015 Then
                                Smax = Min(Smax, 3)
                                MyXML.Add_TwoParameterMinComma("Max shear bar spacing S", "max", "S", "max", "3 inch", "", Round(Smax, 3), "inch")
                                Dim Ps = AREMA_MinSpiralVolumeRatioUSunits(Ag, A, SLred.Fc, SLred.Fy)
                                MyXML.Add_SimpleEqual("p", "s.min", Round(Ps, 5), " min spiral volumetric ratio EQ 2-7")
                                If pspiral < Ps Then
                                    V_RebarIsGood = False
                                    MyXML.Add_SimpleText("Volumetric spiral ratio does not meet min requirements. Capacity set to zero.")
                                    Vn = 0
                                    GoTo 2
                                End If
                            End If
                        End If
                        If Av_a > Smax Then
                            V_RebarIsGood = False
                            MeetsSmax = False
                            Vn = 0
                            OUTtext &= "Shear reinf. spacing greater than d/4." & vbCrLf
                            MyXML.Add_SimpleText("Shear spacing is greater than 0.25d or 12inches, does not meet ACI requirements.")
                            MyXML.Add_SimpleText("Shear capacity strength set to zero.")
                            GoTo 2
                        End If
                    End If

                    ' The minimum area is checked only after the spacing checks pass, and it is
                    ' compared against both legs (AVtot).
                    Dim AvMin = AREMA_AvMin(SLred.Fc, MyXML, A, CC, Av_a, SLred.Fy, D, D, MyI7, IsSpiral)
                    If AVtot < AvMin Then
                        V_RebarIsGood = False
                        MyXML.Add_SimpleText("Shear reinforcement does not meet minimum area requirements. Capacity set to zero.")
                        OUTtext &= "Shear reinf. does not meet min. area requirements" & vbCrLf
                        Vn = 0
                        V_RebarIsGood = False
                    Else
                        V_RebarIsGood = True
                        ' The capacity credits full phi*Vs plus half of phi*Vc, matching the
                        ' half-Vc threshold used in the demand check.
                        Vn = Vs + P_concrete / 2
                        MyXML.Add_TwoParameterAdd(GREEK_PHI & "V", "n", GREEK_PHI & "V", "s", "0.5 " & GREEK_PHI & "V", "c", Round(Vn, 3), "k")
                    End If

                Else
                    MyXML.Add_SimpleText("Applied shear force Vu=" & Round(Vu, 3) & "k does not exceed half of concrete strength 0.5Vc")
                    ' Even when no reinforcement is required, the reported strength still adds the
                    ' provided steel to half the concrete term.
                    Vn = Vs + P_concrete / 2
                    V_RebarIsGood = True
                    MyXML.Add_TwoParameterAdd(GREEK_PHI & "V", "n", "V", "s", "0.5 V", "c", Round(Vn, 3), "k")
                End If
            End If
2:
            ' Every exit path, including the GoTo jumps, reaches here; Smax is 0 when the steel
            ' upper limit was exceeded.
            Smax1 = Smax
            ''''''''''''''''''''''''''''''''''
            If Not MyU < 2 Then
                Vn = Vn * (1 / C.F) 'Convert to kips
                Smax1 = Smax1 * (1 / C.Dx)
                MyXML.Add_SimpleEqual("Max. shear reinforcement spacing S", "max", Round(Smax1, MyI.RoundDX), MyI.UnitD)
                MyXML.Add_SimpleEqual(GREEK_PHI & "V", "n", Round(Vn, 3), MyI.UnitF)
            End If
            AREMA_2021_Vu_CIRCOL = Vn
        End Function
        ''' <summary>
        ''' Runs analysis and section detailing for every element of the current Problem_Type, using
        ''' module-level collections (Elements_*, Sections_*, Joints). Calculation happens only when
        ''' OptCalculate is set.
        ''' </summary>
        Public Sub AnalyzeConcreteElementsForAllItems(ByRef OptResclice As Boolean, ByRef OptCalculate As Boolean, ByRef MyXML As MyXML_Result, ByRef MyCode As ConcreteCode, ByRef MCONC() As StructuralMaterial, ByRef MREB() As StructuralMaterial, ByRef MyGeneralInfo As ProjectInformation)
            Dim i As Integer
            ' With On Error Resume Next, a failing call moves on to the next statement, so later
            ' elements are still processed after an error.
            On Error Resume Next
            Dim ns As Integer
            Dim k As Integer
            Dim temp As Boolean = False
            ' Materials must be pushed into the section collections before any element is
            ' calculated or detailed, because both steps read section properties.
            PassAllConcreteMaterialParameters(MCONC, MyGeneralInfo, MyCode)
            PassMaterialPropertiesToItems(Sections_Beams, Sections_Columns, Sections_Slabs, MCONC, MREB)
            ' Report rows are cleared only on a calculating run, so a detailing-only run keeps the
            ' previous report.
            If OptCalculate Then MyXML.MyRow.Clear()
            Select Case Problem_Type
                Case 0 'Beams
                    ns = Elements_Beams.GetUpperBound(0)
                    For i = 0 To ns
                        Pass_Sections_used_to_Elements(Elements_Beams(i), MyGeneralInfo)
                        If OptCalculate Then
                            Calculate_Beam_longitudinal_As_req(Elements_Beams(i), temp, MyXML, MyCode, MyGeneralInfo)
                            ' A failed longitudinal design marks this element as not calculated
                            ' and leaves the whole routine, so the remaining elements are neither
                            ' calculated nor detailed.
                            If temp = False Then
                                Elements_Beams(i).IsCalculated = False
                                Exit Sub
                            End If
                            Calculate_Shear_Reinforcement_for_Beam(Elements_Beams(i), MyXML, MyCode, MyGeneralInfo)
                            Elements_Beams(i).IsCalculated = True
                        End If

                        ' Detailed sections are generated whether or not a calculation ran, so a
                        ' detailing-only run still rebuilds geometry from the current sections.
                        Elements_Beams(i).Generate_DetailedSections(Sections_Beams, Problem_Type, False, OptResclice, True, Me, GeneralMode, CurrentConcreteCode, MCONC, MREB, MyGeneralInfo)
                    Next i
                Case 2 'Columns
                    ns = Elements_Columns.GetUpperBound(0)
                    For i = 0 To ns
                        Pass_Sections_used_to_Elements(Elements_Columns(i), MyGeneralInfo)
                        If OptCalculate Then
                            Calculate_Column_longitudinal_As_req(Elements_Columns(i), temp, MyXML, MyCode, MyGeneralInfo)
                            If temp = False Then
                                Elements_Columns(i).IsCalculated = False
                                Exit Sub
                            End If
                            Calculate_Shear_Reinforcement_for_Column(Elements_Columns(i), MyXML, MyCode, MyGeneralInfo)
                            Elements_Columns(i).IsCalculated = True
                        End If
                        ' Columns follow the beam sequence but pass True where beams pass False
                        ' for the third argument, and the reverse for the fifth.
                        Elements_Columns(i).Generate_DetailedSections(Sections_Columns, Problem_Type, True, OptResclice, False, Me, GeneralMode, CurrentConcreteCode, MCONC, MREB, MyGeneralInfo)
                    Next i
                Case 1 'Slabs
                    ns = Elements_Slabs.GetUpperBound(0)
                    For i = 0 To ns
                        ' Slabs take sections through a separate routine and have no failure flag,
                        ' so every slab is marked calculated once its longitudinal design returns.
                        Pass_Sections_used_to_Slabs(Elements_Slabs(i), MyXML)
                        If OptCalculate Then
                            Calculate_Slab_longitudinal_As_req(Elements_Slabs(i), MyXML, MyCode, MREB, MyGeneralInfo)
                            Elements_Slabs(i).IsCalculated = True
                        End If
                        Elements_Slabs(i).Generate_DetailedSections_Slabs(Sections_Slabs, Problem_Type, False, Me, CurrentConcreteCode, MCONC, MREB, MyGeneralInfo)
                    Next i
                ' Frames pass sections to all columns first. Beams are then either fully processed
                ' or, when Frame_Analysis_Type = 1, only beam 0 is fully processed. Detailing runs
                ' once before the EC8 frame calculation and again after it.
                Case 7 'Frames
                    Dim NBeams As Integer = Elements_Beams.GetUpperBound(0)
                    Dim NColumns As Integer = Elements_Columns.GetUpperBound(0)
                    For i = 0 To NColumns
                        Pass_Sections_used_to_Elements(Elements_Columns(i), MyGeneralInfo)
                    Next
                    If Frame_Analysis_Type <> 1 Then
                        For i = 0 To NBeams
                            Pass_Sections_used_to_Elements(Elements_Beams(i), MyGeneralInfo)
                        Next

                        For i = 0 To NBeams
                            Elements_Beams(i).Generate_DetailedSections(Sections_Beams, Problem_Type, Nothing, OptResclice, False, Me, GeneralMode, CurrentConcreteCode, MCONC, MREB, MyGeneralInfo)
                        Next
                    Else 'in herz mode only columns are sections
                        ' Only beam 0 receives full sections; beams 1 onward are forced to beam
                        ' flags and built by the simple generator from their own Sec_Index entry.
                        i = 0
                        Pass_Sections_used_to_Elements(Elements_Beams(i), MyGeneralInfo)
                        Elements_Beams(i).Generate_DetailedSections(Sections_Beams, Problem_Type, False, OptResclice, Nothing, Me, GeneralMode, CurrentConcreteCode, MCONC, MREB, MyGeneralInfo)
                        If NBeams > 0 Then
                            For i = 1 To NBeams
                                For j = 0 To Elements_Beams(i).Sections.GetUpperBound(0)
                                    Elements_Beams(i).Sections(j).IsBeam = True
                                    Elements_Beams(i).Sections(j).IsColumn = False
                                Next
                                ' Dimensions must be copied from Sections_Beams before the simple
                                ' generator runs, because it takes its type from Sections(0).
                                Elements_Beams(i).PassConcreteSectionDimensions(Sections_Beams(Elements_Beams(i).Sec_Index))
                                Elements_Beams(i).Generate_DetailedSectionsSimple(Elements_Beams(i).Sections(0).Type, Nothing, OptResclice, False, Me, GeneralMode, CurrentConcreteCode, MCONC, MREB, MyGeneralInfo)
                            Next
                        End If
                    End If
                    ' Column detailing passes the literal problem type 2 (columns), not
                    ' Problem_Type, so frame columns are detailed as standalone columns.
                    For i = 0 To NColumns
                        Elements_Columns(i).Generate_DetailedSections(Sections_Columns, 2, True, OptResclice, Nothing, Me, GeneralMode, CurrentConcreteCode, MCONC, MREB, MyGeneralInfo)
                    Next
                    If OptCalculate Then
                        ' After the frame calculation returns, all beams and columns are flagged
                        ' calculated; the temp result is not read here.
                        Calculate_Frame_EC8(temp, OptResclice, MyXML, MCONC, MREB, MyGeneralInfo)
                        For i = 0 To NBeams
                            Elements_Beams(i).IsCalculated = True
                        Next
                        For i = 0 To NColumns
                            Elements_Columns(i).IsCalculated = True
                        Next
                        ' Detailing is repeated with the fifth argument True, following the same
                        ' beam-0 and simple-generator split as before the calculation.
                        If Frame_Analysis_Type <> 1 Then
                            For i = 0 To NBeams
                                Elements_Beams(i).Generate_DetailedSections(Sections_Beams, Problem_Type, Nothing, OptResclice, True, Me, GeneralMode, CurrentConcreteCode, MCONC, MREB, MyGeneralInfo)
                            Next
                        Else 'in herz mode only columns are sections
                            i = 0
                            Elements_Beams(i).Generate_DetailedSections(Sections_Beams, Problem_Type, Nothing, OptResclice, True, Me, GeneralMode, CurrentConcreteCode, MCONC, MREB, MyGeneralInfo)
                            If NBeams > 0 Then
                                For i = 1 To NBeams

                                    For j = 0 To Elements_Beams(i).Sections.GetUpperBound(0)
                                        Elements_Beams(i).Sections(j).IsBeam = True
                                        Elements_Beams(i).Sections(j).IsColumn = False
                                    Next
                                    Elements_Beams(i).Generate_DetailedSectionsSimple(Elements_Beams(i).Sections(0).Type, Nothing, OptResclice, True, Me, GeneralMode, CurrentConcreteCode, MCONC, MREB, MyGeneralInfo)
                                Next
                            End If
                        End If
                        ' Columns are regenerated last, again with type 2.
                        For i = 0 To NColumns
                            Elements_Columns(i).Generate_DetailedSections(Sections_Columns, 2, True, OptResclice, True, Me, GeneralMode, CurrentConcreteCode, MCONC, MREB, MyGeneralInfo)
                        Next
                    End If
                    ' Node elevations are passed to the whole beam array through its first
                    ' element, so this step uses Elements_Beams(0) even in the mode where only
                    ' columns are sections.
                    Elements_Beams(0).PassNodeElevationsToBeams(Elements_Beams, Joints)
            End Select
        End Sub

    End Class
End Module
End Namespace
