' Selects and runs the shear-capacity check for an ACI or AREMA concrete member, then carries out
' the ACI check for a circular column. ACI_BeamShearCapacity picks a routine from the section
' shape and the design code in CC.Index and returns that routine's capacity. Outputs shared with
' the caller travel through ByRef arguments: the rebar flag V_RebarIsGood, the spacing limit Smax
' and the MyXML report. ACI_Vu_CIRCOL converts the inputs to the base unit system, combines the
' concrete and tie contributions, and checks the tie spacing. It converts the result back to the
' project units before returning.
Imports DEEPEX2014.MOD_Concrete
Imports DEEPEX2014.MOD_ConcreteCode
Imports DEEPEX2014.MOD_ConcreteSections
Imports DEEPEX2014.MOD_Loads
Imports DEEPEX2014.MOD_RebarTables
Imports DEEPEX2014.MOD_Rebar_Location
Imports DEEPEX2014.MOD_Units
Imports DEEPEX2014.MOD_UnitConversions
Imports DEEPEX2014.MOD_XmlResults
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MODprojectInfo
Imports System.Math

Namespace DEEPEX2014
Partial Module MOD_RCsolver_Calculations
    Partial Public Class RCsolver
        ''' <summary>
        ''' Returns the design shear capacity for the section type in C. HasDiagnol is filled by the
        ''' rectangular routines but is not used here. TXT collects the circular routines' messages
        ''' and is then dropped. MeetsSmax arrives by value, so changes the circular routines make
        ''' to it stay local, while V_RebarIsGood and Smax are ByRef and reach the caller.
        ''' </summary>
        Function ACI_BeamShearCapacity(ByRef C As ConcreteSection, ByRef CC As ConcreteCode, ByRef MyXML As MyXML_Result, ByRef MyL As BeamLoad, ByRef OptIncludeAxial As Boolean,
                                      ByRef V_RebarIsGood As Boolean, ByRef Smax As Double, ByVal MeetsSmax As Boolean, ByRef MyI As ProjectInformation,
                                      ByRef OptTreatAsSlab As Boolean) As Double
            Dim Vc As Double
            Dim TXT As String
            Dim HasDiagnol As Boolean
            ' A section type matched by no Case leaves Vc at its default of 0, so the member
            ' reports no shear capacity.
            Select Case C.Type
                Case ConcreteSectionType.Rectangle
                    ' When the section is treated as a slab, the ACI 318-19 and AREMA 2021 codes
                    ' still use the 2019 rectangular routine and pass the slab flag on. Every
                    ' other code uses the dedicated slab routine, which takes no load.
                    If OptTreatAsSlab Then
                        Select Case CC.Index
                            Case ConcreteCode.ConcreteCodeType.ACI_318_19
                                Vc = ACI_Vcap_Rect_19(C, CC, MyXML, HasDiagnol, MyI, MyL, OptTreatAsSlab)
                            Case ConcreteCode.ConcreteCodeType.AREMA_2021
                                Vc = ACI_Vcap_Rect_19(C, CC, MyXML, HasDiagnol, MyI, MyL, OptTreatAsSlab)
                            Case Else
                                Vc = ACI_Vcap_Rect_Slab(C, CC, MyXML, HasDiagnol, MyI)
                        End Select

                    Else
                        Select Case CC.Index
                            Case ConcreteCode.ConcreteCodeType.ACI_318_19
                                Vc = ACI_Vcap_Rect_19(C, CC, MyXML, HasDiagnol, MyI, MyL, OptTreatAsSlab)
                            Case ConcreteCode.ConcreteCodeType.AREMA_2021
                                Vc = ACI_Vcap_Rect_19(C, CC, MyXML, HasDiagnol, MyI, MyL, OptTreatAsSlab)
                            Case Else
                                Vc = ACI_Vcap_Rect(C, CC, MyXML, HasDiagnol, MyI, MyL, OptTreatAsSlab)
                        End Select
                    End If


                ' Hollow rectangles and I-sections always use the rectangular routines with the
                ' slab option forced off.
                Case ConcreteSectionType.Rectangle_HOLLOW, ConcreteSectionType.I_Section
                    Select Case CC.Index
                        Case ConcreteCode.ConcreteCodeType.ACI_318_19, ConcreteCode.ConcreteCodeType.AREMA_2021
                            Vc = ACI_Vcap_Rect_19(C, CC, MyXML, HasDiagnol, MyI, MyL, False)
                        Case Else
                            Vc = ACI_Vcap_Rect(C, CC, MyXML, HasDiagnol, MyI, MyL, False)
                    End Select

                ' Circular sections use a routine specific to each code, and all of them share the
                ' same long argument list. Any code not listed falls back to the older ACI routine
                ' below.
                Case ConcreteSectionType.Circular
                    Select Case CC.Index
                        Case ConcreteCode.ConcreteCodeType.ACI_318_19
                            Vc = ACI_Vu_CIRCOL_19(C, MyL.Mx, MyL.Vx, C.IsSpiral, V_RebarIsGood, TXT, MyI.UnitSystem, Smax, MeetsSmax, CC, MyL.P, OptIncludeAxial, MyXML, MyI)
                        Case ConcreteCode.ConcreteCodeType.AREMA_2015
                            Vc = AREMA_2015_Vu_CIRCOL(C, MyL.Mx, MyL.Vx, C.IsSpiral, V_RebarIsGood, TXT, MyI.UnitSystem, Smax, MeetsSmax, CC, MyL.P, OptIncludeAxial, MyXML, MyI)
                        Case ConcreteCode.ConcreteCodeType.AREMA_2021
                            Vc = AREMA_2021_Vu_CIRCOL(C, MyL.Mx, MyL.Vx, C.IsSpiral, V_RebarIsGood, TXT, MyI.UnitSystem, Smax, MeetsSmax, CC, MyL.P, OptIncludeAxial, MyXML, MyI)
                        Case Else
                            Vc = ACI_Vu_CIRCOL(C, MyL.Mx, MyL.Vx, C.IsSpiral, V_RebarIsGood, TXT, MyI.UnitSystem, Smax, MeetsSmax, CC, MyL.P, OptIncludeAxial, MyXML, MyI)

                    End Select

            End Select
            Return Vc
        End Function
        ''' <summary>
        ''' Returns the design shear strength phiVn of a circular column with hoops or a spiral.
        ''' Results are in base units and converted back when MyU &gt;= 2. On spacing failure it
        ''' sets V_RebarIsGood and MeetsSmax to False and returns 0. MeetsSmax is never set to True
        ''' here.
        ''' </summary>
        Function ACI_Vu_CIRCOL(ByRef SL As ConcreteSection,
                               ByVal Mu As Double,
                               ByVal Vu As Double,
                               ByRef IsSpiral As Boolean,
                               ByRef V_RebarIsGood As Boolean,
                               ByRef OUTtext As String,
                               ByVal MyU As Integer,
                               ByRef Smax1 As Double,
                               ByRef MeetsSmax As Boolean,
                               ByRef CC As ConcreteCode,
                               ByVal Nu As Double,
                               ByRef OptionIncludeAxial As Boolean,
                               ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation) As Double

            Dim Smax As Double
            Dim Phi As Double
            Dim Av As Double
            Dim Fy As Double
            Dim Vs As Double
            Dim SEC As ConcreteSection
            Dim iUnitConv As UnitConversion
            Dim Smax0 As Double
            Dim Dx As Double : Dim phiVc As Double
            Dim Vnmax As Double
            Dim Vmin As Double
            Dim phiVn As Double
            ' Smax0 is the provided tie spacing, and Smax holds the code limit computed later.
            Smax0 = SL.Sv
            Dim Ac As Double
            Dim Vc As Double
            ' All later geometry is read from the working object SEC, so the unit conversion below
            ' is applied to SEC rather than SL.
            SEC = New ConcreteSection(0)
            SL.Copy(SEC)
            ' Av counts two legs of the tie bar Rv, matching the "2 ×" step written to the report.
            Av = SL.Rv.Ast * 2
            '---------------------------------------------------------------------------------------------------------------------------
            If MyU >= 2 Then
                iUnitConv = DetermineUnitConvertor(UnitConvert(MyU - 1), UnitConvert(0))
                SEC.ModifyUnits(iUnitConv, False)
                Vu = Vu * iUnitConv.F
                Nu = Nu * iUnitConv.F
                Mu = Mu * iUnitConv.M
                Smax0 = Smax0 * iUnitConv.Dx
                Av = Av * iUnitConv.A
            End If
            'BELOW TAKEN FROM 5.3.3
            Phi = CC.Fv
            Dim Phi0 As Double
            Phi0 = CC.Fv
            ' The tie yield strength is capped at 60 ksi. For example, Grade 75 bars are used as
            ' 60.
            Fy = System.Math.Min(SEC.Fy, 60)
            MyXML.Add_TwoParameterMultiply("Shear steel provided A", "vs", 2, "", SL.Rv.Name, "", Math.Round(Av, 4), "in2")
            MyXML.Add_SimpleEqual(GREEK_PHI, "v", Math.Round(Phi, 3), "")
            MyXML.Add_SimpleEqual("F", "y.v", Math.Round(Fy, 3), "ksi limited to 60 ksi by code")
            'Concreteshear capacity
            phiVc = Vconc_Cap_Rect(SEC, Av, Smax0, Mu, Vu, Nu, OptionIncludeAxial, True)
            Vc = Phi * phiVc
            MyXML.Add_TwoParameterMultiply("" + GREEK_PHI + "V", "c", Math.Round(Phi, 3), "", Math.Round(phiVc, 3), "", Math.Round(Vc, 3), " k")
            ' The shear depth is the diameter less twice the cover of the first top bar, but at
            ' least 0.8 D. For D = 36 and C = 3 this gives max(30, 28.8) = 30 in.
            Dx = SEC.H - 2 * SEC.RStop(0).C
            MyXML.Add_TwoParameterSubtract("Shear depth d", "v", "D", "", "2C", "", Math.Round(Dx, 3), " in")
            Dx = Math.Max(Dx, 0.8 * SEC.H)
            MyXML.Add_TwoParameterMaxComma("Shear depth d", "v", "d", "", "0.8 D", "", Math.Round(Dx, 3), "in")

            ' The shear area uses the depth d, not the full diameter. For d = 30 in, Ac = 706.9
            ' in².
            Ac = PI * (Dx ^ 2) / 4
            MyXML.Add_SimpleEqual("Circular shear area A", "vc", Math.Round(Ac, 2), "in2")
            Vs = Phi0 * ACI_Vs_COL(Smax0, Av, Fy, Dx, IsSpiral, MyXML)
            MyXML.Add_TwoParameterMultiply("" + GREEK_PHI + "V", "s", Math.Round(Phi0, 3), "", "V", "s", Math.Round(Vs, 3), "k")
            ' Fc in ksi is turned into psi for the square root, and the result is divided by 1000
            ' to give kips. For Fc = 4 and Ac = 706.9 this gives 4 × 63.25 × 706.9 / 1000 = 178.8
            ' k.
            Vnmax = 4 * Sqrt(SEC.Fc * 1000) * Ac / 1000
            Vmin = ACI_318_Shear_stress_MaxSteelForce(SEC.Fc, Ac, MyXML, MyI)

            '------------------------------------------------------------------------ CHECK SHEAR MAXIMUM GOVERNS Shear
            If Vs > 2 * Vnmax Then
                V_RebarIsGood = False
                MyXML.Add_SimpleEqual("Provided strength steel " + GREEK_PHI + "V", "s", Math.Round(Vs, 3), "k exceeds maximum permitted.")
                MyXML.Add_SimpleText("Shear capacity strength set to zero.")
                OUTtext &= ("Shear reinf greater than upper limit" & vbCrLf)
            Else
                phiVn = Vs + Vc
                ' Only loads above half the concrete strength trigger the spacing check. Lighter
                ' loads skip it, and Smax1 again returns 0.
                If Abs(Vu) > Vc / 2 Then
                    MyXML.Add_SimpleText("Applied shear force Vu=" & Math.Round(Vu, 3) & "k exceeds half of concrete strength 0.5Vc")
                    ' The required steel strength is the load minus half of Vc, but at least 0.05
                    ' × Ac in kips. For Vu = 120 and Vc = 100 this is max(70, 35.3) = 70 k.
                    Vmin = Abs(Vu) - Vc / 2
                    MyXML.Add_TwoParameterSubtract("Required reinforcement strength V", "s.req1", "V", "u", "0.5 " + GREEK_PHI + "V", "c", Math.Round(Vmin, 3), "k")
                    Vmin = Math.Max(Vmin, 0.05 * Ac)
                    MyXML.Add_TwoParameterMaxComma("V", "s.req", "V", "s.req1", "0.05 A", "c", Math.Round(Vmin, 3), "k")
                    ' Below Vnmax the limit is min(d/2, 24 in), and at or above it the limit is
                    ' min(d/4, 12 in). For d = 30 these give 15 in and 7.5 in.
                    If Vmin < Vnmax Then
                        Smax = System.Math.Min(Dx / 2, 24)
                        MyXML.Add_TwoParameterMinComma("Max shear bar spacing S", "max", "0.5 d", "", "24 inch", "", Math.Round(Smax, 3), "inch")
                        ' A provided spacing above the limit zeroes the capacity and jumps past
                        ' the remaining strength steps to the unit conversion.
                        If Smax0 > Smax Then
                            V_RebarIsGood = False
                            MeetsSmax = False
                            phiVn = 0
                            OUTtext &= ("Shear reinf. spacing greater than d/2." & vbCrLf)
                            MyXML.Add_SimpleText("Shear spacing is greater than 0.5d or 24inches, does not meet ACI requirements.")
                            MyXML.Add_SimpleText("Shear capacity strength set to zero.")
                            GoTo ExitCheck
                        End If
                    Else
                        Smax = System.Math.Min(Dx / 4, 12)
                        MyXML.Add_TwoParameterMinComma("Max shear bar spacing S", "max", "0.25 d", "", "12 inch", "", Math.Round(Smax, 3), "inch")
                        If Smax0 > Smax Then
                            V_RebarIsGood = False
                            MeetsSmax = False
                            phiVn = 0
                            OUTtext &= ("Shear reinf. spacing greater than d/4." & vbCrLf)
                            MyXML.Add_SimpleText("Shear spacing is greater than 0.25d or 12inches, does not meet ACI requirements.")
                            MyXML.Add_SimpleText("Shear capacity strength set to zero.")
                            GoTo ExitCheck
                        End If
                    End If
                    V_RebarIsGood = True
                    ' When the spacing passes, only half of the concrete term is added to the tie
                    ' strength.
                    phiVn = Vs + Vc / 2
                    MyXML.Add_TwoParameterAdd(GREEK_PHI + "V", "n", GREEK_PHI + "V", "s", "0.5 " + GREEK_PHI + "V", "c", Math.Round(phiVn, 3), "k")
                Else
                    MyXML.Add_SimpleText("Applied shear force Vu=" & Math.Round(Vu, 3) & "k does not exceed half of concrete strength 0.5Vc")
                    phiVn = Vs + Vc / 2
                    V_RebarIsGood = True
                    MyXML.Add_TwoParameterAdd(GREEK_PHI + "V", "n", "V", "s", "0.5 V", "c", Math.Round(phiVn, 3), "k")
                End If
            End If
' Every path joins here, and Smax is copied out even on paths that never assign it.
ExitCheck:
            Smax1 = Smax
            ' The conversion back uses the same converter as the input step and divides by the
            ' force and length factors, so the returned values are in the project's units.
            If MyU >= 2 Then
                phiVn = phiVn * (1 / iUnitConv.F)
                Smax1 = Smax1 * (1 / iUnitConv.Dx)
                MyXML.Add_SimpleEqual("Max. shear reinforcement spacing S", "max", Math.Round(Smax1, MyI.RoundDX), MyI.UnitD)
                MyXML.Add_SimpleEqual(GREEK_PHI + "V", "n", Math.Round(phiVn, 3), MyI.UnitF)
            End If

            Return phiVn
        End Function
    End Class
End Module
End Namespace
