' Computes the IS 456:2000 shear capacity of a rectangular reinforced concrete section and logs
' each step to an XML result. The function works on a copy of the section. It converts that copy
' and the loads to imperial pound-inch units when the caller uses another unit system. It then
' builds the concrete shear Vc from the Table 19 stress and the stirrup shear Vs, and tests their
' sum against the Table 20 upper limit, the required steel, spacing, bar size and minimum area.
' The result Vn and the spacing limit Smax1 go back in the caller's units, and pass/fail flags and
' messages go back through the ByRef arguments.
Imports System.Math
Imports DEEPEX2014.MOD_ConcreteCode
Imports DEEPEX2014.MOD_ConcreteSections
Imports DEEPEX2014.MOD_UnitConversions
Imports DEEPEX2014.Mod_Math
Imports DEEPEX2014.ModMain
Imports DEEPEX2014.MOD_XmlResults
Namespace DEEPEX2014
Partial Module MOD_RCsolver_Calculations
    Partial Class RCsolver
        ''' <summary>
        ''' Returns Vn. Every path assigns V_RebarIsGood, and it is True only when all checks pass.
        ''' MeetsSmax is only ever set to False, so the caller must start it at True. OUTtext is
        ''' appended to and never cleared.
        ''' </summary>
        Function IS456_2000_Vcap_Rect(ByRef SL As ConcreteSection, ByVal Mu As Double, ByVal Vu As Double, ByRef V_RebarIsGood As Boolean, ByRef OUTtext As String, ByVal MyU As Integer, ByRef Smax1 As Double, ByRef MeetsSmax As Boolean, ByRef CC As ConcreteCode, ByVal Nu As Double, ByRef OptionIncludeAxial As Boolean, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation, ByRef TreatAsSlab As Boolean, ByRef OptLookAtBot As Boolean) As Double

            Dim Smax As Double
            Dim SmaxBar As Double
            Dim OutNote As String
            Dim UC As DEEPEX2014.UnitConversion
            Dim Vc As Double
            Dim Vs As Double, Vsmin As Double
            Dim S As Double = SL.Sv
            Dim De As Double
            Dim SLgross As New ConcreteSection
            ' ModifyUnits below acts on SLgross, not SL. Later reads from SL (Sv, Rv.Name, layer
            ' flags, Return_ACI_pw) therefore use the caller's units.
            SL.Copy(SLgross)
            Dim Ag As Double = SLgross.A
            If OptLookAtBot = False Then
                ' Index 0 requires at least one top bar layer. SmaxBar is 16 bar diameters.
                De = SLgross.H - SLgross.RStop(0).C
                SmaxBar = 16 * SLgross.RStop(0).R.D
            Else
                ' Index 0 requires at least one bottom bar layer.
                De = SLgross.H - SLgross.RSbot(0).C
                SmaxBar = 16 * SLgross.RSbot(0).R.D
            End If
            ' De is still in the caller's units here, matching SL, so Pw is consistent with it.
            Dim Pw As Double = SL.Return_ACI_pw(De)

            ' Spacing used in all checks is Sh, replacing the Sv value set at declaration.
            S = SLgross.Sh
            Dim Av As Double = Me.Return_Asw(SLgross, OutNote, MyI, MyXML)
            Dim Acv As Double = ACI_ReturnConcreteShearArea(SLgross, True, MyXML, OptLookAtBot, MyI)
            If MyU <> eUnit.ImperialLbsInch Then
                ' UnitConvert is indexed by the unit enum minus one. The target is always
                ' ImperialLbsInch, so every later constant (30/2.54, slab H/8) is in inches.
                UC = DetermineUnitConvertor(UnitConvert(MyU - 1), UnitConvert(eUnit.ImperialLbsInch - 1))
                SLgross.ModifyUnits(UC, False)
                Vu *= UC.F
                Nu *= UC.F
                Mu *= UC.M
                S *= UC.Dx
                Av *= UC.A
                ' Ag is converted alongside Acv because the axial-compression factor uses the
                ' gross area.
                Ag *= UC.A
                SmaxBar *= UC.Dx
                De *= UC.Dx
                Acv *= UC.A
            End If



            ' Fv is only written to the log. Vc is not multiplied by it, while Vs is scaled by Pv
            ' = 0.87.
            Dim Fv As Double = CC.Fv
            Dim Pv As Double = 0.87
            Dim FyStirrup As Double = SLgross.Fy


            MyXML.Add_TwoParameterMultiply("Shear steel provided A", "vs", " from ", "", SL.Rv.Name, "", Round(Av, 4).ToString, "cm2")
            MyXML.Add_SimpleEqual(GREEK_PHI, "v", CStr(Round(Fv, 3)), "")
            Dim MyOUT As New ProjectInformation
            ' MyOUT, reset to English_US, supplies ConvFY, RoundF and UnitF. These turn stress
            ' times area into force and format Vs, Vcap and Vsmin, and MyOUT is also handed to the
            ' IS456 helpers.
            ResetProjectInfo(MyOUT, eUnitGeneral.English_US)

            Dim StL As Double = SLgross.ReturnTotalLongBarArea()
            ' Acv must be nonzero. Worked example: 10 of bar area over 1000 of shear area gives Pt
            ' = 0.01.
            Dim Pt As Double = StL / Acv


            ' The Table 19 lookup takes the steel ratio Pt and concrete strength Fc. The result is
            ' in MPa, per the log text.
            Dim tcBasic As Double = IS456_TcTable19_MPA(Pt, SLgross.Fc)
            MyXML.Add_SimpleEqual(GREEK_TAU, "c", Round(tcBasic, 3).ToString, "MPa from Table 19")

            If TreatAsSlab = True Then
                MyXML.Add_SimpleText("Slab section adjust tc for slab thickness")
                ' Thickness is scaled by 10 before lookup, so H = 20 passes 200.
                Dim k As Double = IS456_SlabShearKc(SLgross.H * 10)
                MyXML.Add_SimpleEqual("K", "c", Round(k, 3).ToString, " factor")
                tcBasic *= k
                MyXML.Add_TwoParameterMultiply(GREEK_TAU, "c", "K", "c", GREEK_TAU, "c", Round(tcBasic, 3).ToString, "MPa")
            End If

            If (OptionIncludeAxial) Then
                ' Only compressive axial load (Nu > 0) raises tc. Zero or tension leaves it
                ' unchanged.
                If (Nu > 0) Then
                    Dim lammda As Double = IS456_ShearIncreaseAxial(Nu, Ag, SLgross.Fc, MyOUT)
                    MyXML.Add_SimpleEqual(GREEK_DELTA, "", Round(lammda, 3).ToString, " adjustment to shear strenth for axial compression 40.2.2")
                    tcBasic *= lammda
                    MyXML.Add_TwoParameterMultiply(GREEK_TAU, "c", GREEK_DELTA, "", GREEK_TAU, "c", Round(tcBasic, 3), "MPa")
                End If
            End If

            ' Stress times area is turned into force by ConvFY of the English_US project info.
            Vc = tcBasic * Acv * MyOUT.ConvFY
            MyXML.Add_TwoParameterMultiply(GREEK_PHI & "V", "c", CStr(Round(Fv, 3)), "", Round(tcBasic, 3).ToString, "", Round(Vc, 3), " kN")
            ' DoCalcV gates only the Vs calculation. All later checks still run with Vs = 0 when
            ' it is False.
            Dim DoCalcV As Boolean = True
            ' With a single layer only, Vs stays at its default 0, so Vn is Vc alone.
            If SL.UseMultipleLayers = False And SL.UseSingleLayer = True Then
                DoCalcV = False
                MyXML.Add_SimpleText("Ignore steel shear reinforcement because of single layer bars and treating section as slab.")
                MyXML.Add_SimpleEqual("V", "r.st", "0", MyI.UnitF)
            End If

            If DoCalcV = True Then
                ' The 0.87 factor is applied to the value returned by IS456_Vs_COL. For example, a
                ' returned 50 becomes Vs = 43.5.
                Vs = Pv * IS456_Vs_COL(S, Av, FyStirrup, De, 0, MyXML, MyOUT)
                MyXML.Add_TwoParameterMultiply(GREEK_PHI & "V", "s", CStr(Round(Pv, 3)), "", "V", "s", Round(Vs, MyOUT.RoundF), MyOUT.UnitF)
            End If
            Dim tcmax As Double = IS456_TcMaxMPa(SLgross.Fc)

            MyXML.Add_SimpleEqual(GREEK_TAU, "c.max", CStr(Round(tcmax, 3)), " MPa max. shear stress from Table 20")
            ' Upper limit from Table 20 shear stress over the same shear area.
            Dim Vcap As Double = tcmax * Acv * MyOUT.ConvFY
            MyXML.Add_TwoParameterMultiply("V", "max", GREEK_TAU, "c.max", "A", "g", Round(Vcap, MyOUT.RoundF), MyOUT.UnitF & " max permitted shear strength")
            ' Vn is the unreduced sum used for the upper-limit test. The later branches either
            ' zero it, keep it, or recompute it as Vs + Vc.
            Dim Vn As Double = Vs + Vc
            MyXML.Add_TwoParameterAdd("V", "u.cap", "V", "s", "V", "c", CStr(Round(Vn, 3)), "kN")

            ' PwL uses the full height H, whereas Pw used the effective depth De. Both are passed
            ' to the fiber routine together with Vn.
            Dim PwL As Double = SL.Return_ACI_pw(SL.H)
            Call Vrf_ACI_OnlyFibersIfApply(SL, Acv, 0, Pw, MyI, PwL, MyXML, Vn)

            ' Exceeding the Table 20 ceiling overrides every other result. Vn becomes 0 and none
            ' of the remaining checks run.
            If Vn > Vcap Then
                V_RebarIsGood = False
                MyXML.Add_SimpleEqual("Provided strength steel " & GREEK_PHI & "V", "s", CStr(Round(Vs, 3)), "kN exceeds maximum permitted.")
                MyXML.Add_SimpleText("Shear capacity strength set to zero.")
                Vn = 0
                OUTtext &= "Shear reinf greater than upper limit" & vbCrLf
            Else
                If Abs(Vu) > Vc Then
                    MyXML.Add_SimpleText("Applied shear force Vu=" & Round(Vu, 3).ToString & "kN exceeds concrete strength Vc")
                End If

                ' Vreq is negative when concrete alone carries the load. For example, Vu = 100 and
                ' Vc = 120 give Vreq = -20 before the minimum is applied.
                Dim Vreq As Double = Abs(Vu) - Vc
                MyXML.Add_TwoParameterSubtract("Required reinforcement strength V", "s.req1", "V", "u", GREEK_PHI & "V", "c", Round(Vreq, 3), "kN")

                If TreatAsSlab = False Then
                    Vsmin = IS456_MinVsReq(Acv, FyStirrup, MyOUT, MyXML, S)
                Else
                    ' For slabs the minimum is taken only when steel is needed, so Vsmin stays 0
                    ' otherwise.
                    If Vreq > 0 Then
                        Vsmin = IS456_MinVsReq(Acv, FyStirrup, MyOUT, MyXML, S)
                    End If
                End If
                ' For beams the minimum always applies. For example, -20 and Vsmin = 15 give Vreq
                ' = 15. For a slab needing no steel, Vsmin is 0 and Vreq stays negative, so Vs = 0
                ' passes the next test.
                Vreq = Max(Vreq, Vsmin)
                MyXML.Add_TwoParameterMaxComma("V", "s.req", "V", "s.req1", "V", "s.min", Round(Vreq, 3), "kN")

                ' A shortfall zeroes Vn and skips the spacing, bar-size and minimum-area checks.
                If Vs < Vreq Then
                    V_RebarIsGood = False
                    MyXML.Add_TwoParameterAdd(GREEK_PHI & "V", "n", "V", "s", "V", "c", CStr(Round(Vn, 3)), "kN")
                    MyXML.Add_SimpleText("Steel shear strength does not meet min. required. Capacity set to zero")
                    Vn = 0
                Else
                    ' Smax is set only when steel is required. Otherwise it stays 0, and that 0 is
                    ' what comes back through Smax1.
                    If Vreq > 0 Then
                        'calculate Smax
                        Smax = Min(0.75 * De, 30 / 2.54)
                        ' De is in inches here, and 30/2.54 is 30 cm, about 11.81 in. With De = 20
                        ' in, 0.75·20 = 15 gives Smax = 11.81. SmaxBar then caps it further, for
                        ' example a 0.5 in bar gives 8.
                        MyXML.Add_TwoParameterMinComma("Max shear bar spacing S", "max", "0.75 d", "", "30 cm", "", Round(Smax, 3), "cm")
                        Smax = Min(Smax, SmaxBar)
                        MyXML.Add_TwoParameterMinComma("Max shear bar spacing S", "max", "S", "max", "16 min bar size", "", Round(Smax, 3), "cm")
                    End If
                    ' Beams check spacing unconditionally. Slabs check spacing and bar size only
                    ' when steel is required (Vreq > 0).
                    If TreatAsSlab = False Then
                        If S > Smax Then
                            V_RebarIsGood = False
                            MeetsSmax = False
                            Vn = 0
                            OUTtext &= "Shear reinf. spacing greater than max. requirements" & vbCrLf
                            MyXML.Add_SimpleText("Shear spacing is greater than 0.75d or 30 cm, does not meet IS456 requirements.")
                            MyXML.Add_SimpleText("Shear capacity strength set to zero.")
                            ' The jump skips the minimum-area check below.
                            GoTo OutStep
                        End If
                    Else
                        If Vreq > 0 Then
                            If S > Smax Then
                                V_RebarIsGood = False
                                MeetsSmax = False
                                Vn = 0
                                OUTtext &= "Shear reinf. spacing greater than max requirements." & vbCrLf
                                MyXML.Add_SimpleText("Shear spacing is greater than 0.75d or 30 cm, does not meet IS456 requirements.")
                                MyXML.Add_SimpleText("Shear capacity strength set to zero.")
                                GoTo OutStep
                            Else
                                ' The bar diameter limit is slab thickness over 8, so an 8 in slab
                                ' allows bars up to 1 in. Unlike the other failures, this branch
                                ' keeps Vn = Vs + Vc instead of zeroing it.
                                If SLgross.Rv.D > SLgross.H / 8 Then
                                    V_RebarIsGood = False
                                    MeetsSmax = False
                                    Vn = Vs + Vc
                                    OUTtext &= "Shear reinf. size exceeds slab thickness/8." & vbCrLf
                                    MyXML.Add_SimpleText("Shear reinf. size exceeds slab thickness/8.m, does not meet IS456 requirements.")
                                    GoTo OutStep
                                End If


                            End If
                        End If
                    End If

                    ' The minimum stirrup area depends on the spacing S, so it is checked only
                    ' after the spacing tests pass.
                    Dim AvMin As Double = IS456_MinAsReq(Acv, S, FyStirrup, MyOUT, MyXML)
                    If Av < AvMin Then
                        V_RebarIsGood = False
                        MyXML.Add_SimpleText("Shear reinforcement does not meet minimum area requirements. Capacity set to zero.")
                        OUTtext &= "Shear reinf. does not meet min. area requirements" & vbCrLf
                        Vn = 0
                        V_RebarIsGood = False
                    Else
                        ' This is the only place the rebar is marked good, and it is the final
                        ' assignment of Vn on the passing path.
                        V_RebarIsGood = True
                        Vn = Vs + Vc
                        MyXML.Add_TwoParameterAdd(GREEK_PHI & "V", "n", "V", "s", "V", "c", CStr(Round(Vn, 3)), "k")
                    End If
                End If
            End If
' Every exit path reaches this label, including the Vcap failure. Smax1 receives 0 whenever Smax
' was never computed.
OutStep:
            Smax1 = Smax
            If MyU <> eUnit.ImperialLbsInch Then
                ' Dividing by the same factors used on the way in restores the caller's units. The
                ' converted values are logged only for non-imperial units.
                Vn *= 1 / UC.F
                Smax1 = Smax1 * (1 / UC.Dx)
                MyXML.Add_SimpleEqual("Max. shear reinforcement spacing S", "max", CStr(Round(Smax1, MyI.RoundDX)), MyI.UnitD)
                MyXML.Add_SimpleEqual(GREEK_PHI & "V", "n", CStr(Round(Vn, 3)), MyI.UnitF)
            End If
            Return Vn
        End Function
    End Class
End Module
End Namespace
