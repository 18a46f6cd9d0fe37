' Designs the shear reinforcement of a beam. It checks the left, middle and right sections against
' the active concrete code, then lays out stirrup positions along the span. The beam routine reads
' the design actions for section indices 0, 1 and 2 and hands each section to a dispatcher, which
' picks the ACI, EC2 or AS3600 routine and returns one adequacy flag per section. The code
' routines write their spacing into the section's Sv/Sv_crit (Sh/Sh_crit for columns) and add
' their working to a progress string and the XML report, so the beam routine may read those fields
' only after the section calls. When all three flags pass, the middle spacing and the critical
' lengths are fixed and handed to the position-table builder; otherwise the stirrup positions are
' cleared.
Namespace DEEPEX2014
Partial Module MOD_RCsolver_Calculations

    Partial Public Class RCsolver

        ''' <summary>
        ''' Runs the whole beam shear design. The edges are designed first because for non-ACI codes
        ''' the middle spacing is simply the smaller edge spacing. The ACI branch also falls back to
        ''' that minimum when no uncritical middle length remains.
        ''' </summary>
        Public Sub Calculate_Shear_Reinforcement_for_Beam(ByRef MyCE As ConcreteElement, ByRef MyXML As MyXML_Result, ByRef MyCode As ConcreteCode, ByRef MyI As ProjectInformation)

            Dim TempX As Double = 0.0
            Dim TempHelp, Vuk, Myzx As Double
            Dim Lcr As Double
            Dim GoodSectionB() As Boolean
            Dim IsOK As Boolean

            Dim AllGoodB As Boolean
            Dim SpacingNotCriticalB As Boolean

            ' Assigning rather than appending resets the left-edge progress text on each run; the
            ' right-edge text is reset the same way before its section call.
            Calc_progress_S_Beam_Shear_Left = "***************************************" & vbCrLf
            Calc_progress_S_Beam_Shear_Left = Calc_progress_S_Beam_Shear_Left & "Shear Reinforcement Calculations" & vbCrLf
            Calc_progress_S_Beam_Shear_Left = Calc_progress_S_Beam_Shear_Left & "***********************************" & vbCrLf
            Calc_progress_S_Beam_Shear_Left = Calc_progress_S_Beam_Shear_Left & " " & vbCrLf

            Calc_progress_S_Beam_Shear_Left = Calc_progress_S_Beam_Shear_Left & "Left Beam Edge Calculations" & vbCrLf
            Calc_progress_S_Beam_Shear_Left = Calc_progress_S_Beam_Shear_Left & "---------------------------" & vbCrLf
            Calc_progress_S_Beam_Shear_Left = Calc_progress_S_Beam_Shear_Left & " " & vbCrLf

            MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")
            MyXML.MyRow.Add("<row><c><x v='" & lstr(6146) & "'/></c></row>")
            MyXML.MyRow.Add("<row><c><x v='*********************************************'/></c></row>")
            MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")
            MyXML.MyRow.Add("<row><c><x v='" & lstr(6147) & "'/></c></row>") ' Left beam edge calculations
            MyXML.MyRow.Add("<row><c><x v='-------------------------------'/></c></row>")


            ' Holds one flag per section: 0 left, 1 middle, 2 right. ReDim leaves them False, so a
            ' section whose code the dispatcher does not handle counts as inadequate.
            ReDim GoodSectionB(2)

            ' LEFT BEAM EDGE SHEAR FORCE DESIGN
            Dim Ned_T, Ved_T, VEd1_T As Double
            Dim Med_T As Double
            Dim Ned_R, Ved_R, VEd1_R, Med_R As Double

            ' Left Edge
            Ned_T = Return_Ned(MyCE, 0)
            ' Left-edge actions come from index 0 of the element's load data; the right edge uses
            ' index 2 and the middle index 1.
            Ved_T = Return_VED(MyCE, 0)
            VEd1_T = Return_VE1(MyCE, 0)
            Med_T = Return_MedZ(MyCE, 0)

            ' IsTopReinforcement is True for both edges. EC2 passes it to Return_pl, and AS3600
            ' receives its negation as the bottom-reinforcement option.
            Call Calculate_Shear_Reinforcement_for_Beam_Section(MyCE.Sections(0), Calc_progress_S_Beam_Shear_Left, MyI, MyCode, MyXML, GoodSectionB(0), True, Ned_T, Ved_T, VEd1_T, MyCE.Type, Med_T)
            Calc_progress_S_Beam_Shear_Right = "Right Beam Edge Calculations" & vbCrLf
            MyXML.MyRow.Add("<row><c><x v=' '/></c></row>")
            MyXML.MyRow.Add("<row><c><x v='" & lstr(6148) & "'/></c></row>") 'right beam edge calculations
            MyXML.MyRow.Add("<row><c><x v='---------------------------------'/></c></row>")

            ' Right Edge
            Ned_R = Return_Ned(MyCE, 2)
            Ved_R = Return_VED(MyCE, 2)
            VEd1_R = Return_VE1(MyCE, 2)
            Med_R = Return_MedZ(MyCE, 2)

            Call Calculate_Shear_Reinforcement_for_Beam_Section(MyCE.Sections(2), Calc_progress_S_Beam_Shear_Right, MyI, MyCode, MyXML, GoodSectionB(2), True, Ned_R, Ved_R, VEd1_R, MyCE.Type, Med_R)


            ' Int rounds down, so a computed spacing of 187.9 is stored as 187, never wider than
            ' calculated.
            MyCE.Sections(0).Shear_Spacing = Int(MyCE.Sections(0).Sv)
            MyCE.Sections(0).Shear_Spacing_Critical = Int(MyCE.Sections(0).Sv_crit)
            MyCE.Sections(2).Shear_Spacing = Int(MyCE.Sections(2).Sv)
            MyCE.Sections(2).Shear_Spacing_Critical = Int(MyCE.Sections(2).Sv_crit)

            'MIDDLE SHEAR FORCE DESIGN
            ' middle
            MyCE.Load_Min(1).Vyy = 0.0

            ' Only ACI designs the middle section on its own. The value from
            ' Beam_ShearForce_AtCenter goes into Load_Min(1).Vyy, which was zeroed just above, so
            ' other codes leave it at 0.
            If MyCode.IsACI() = True Then
                Dim Ved_mid, Ned_mid, Med_mid As Double
                Med_mid = Beam_ShearForce_AtCenter(MyCE)
                Ned_mid = Return_Ned(MyCE, 1)
                Ved_mid = Return_VED(MyCE, 1)


                MyCE.Load_Min(1).Vyy = Med_mid

                ' The middle call passes IsTopReinforcement False and a VE1 of 0.0. The ACI
                ' routine uses Ved_mid both as the design shear and as Vu, and Return_MedZ(MyCE,
                ' 1) as Mu.
                Call Calculate_Shear_Reinforcement_for_Beam_Section(MyCE.Sections(1), Calc_progress_S_Beam_Shear_Middle, MyI, MyCode, MyXML, GoodSectionB(1), False, Ned_mid, Ved_mid, 0.0, MyCE.Type, Return_MedZ(MyCE, 1))



                MyCE.Sections(1).Shear_Spacing = Int(MyCE.Sections(1).Sv)
            Else
                ' Without a middle design, the middle spacing is the tighter of the two edge
                ' spacings (150 and 200 give 150). The middle is marked adequate, so only the
                ' edges decide AllGoodB.
                MyCE.Sections(1).Shear_Spacing = Math.Min(MyCE.Sections(0).Shear_Spacing, MyCE.Sections(2).Shear_Spacing)
                GoodSectionB(1) = True
            End If

            ' Lcr is the full span. The critical lengths start at zero and stay zero unless the
            ' ACI branch below finds an uncritical middle zone.
            Lcr = MyCE.L
            MyCE.Lcrit_Start = 0.0
            MyCE.Lcrit_End = 0.0


            ' checking SECTIONS FOR SHEAR
            MyCE.L_first_bar_Start = 0.05
            MyCE.L_first_bar_End = 0.05
            MyCE.L_offser_Start = 0.0
            MyCE.L_offset_End = 0.0

            AllGoodB = True
            ' A single False among the three flags blocks all stirrup placement.
            For i = 0 To GoodSectionB.GetUpperBound(0)
                If GoodSectionB(i) = False Then AllGoodB = False
            Next

            If AllGoodB = False Then
                MyXML.Add_SimpleText("Section is not adequate for shear, area of concrete must be increased.")
                MyXML.Add_SimpleText("Shear reinforcement not placed.")
                ' Clearing ShearReinfPosition leaves the element with no stirrup layout instead of
                ' one built from inadequate spacings.
                MyCE.ShearReinfPosition = Nothing

            Else
                Dim LengthIncrement As Double
                ' Critical lengths are rounded in steps of 0.1 in the units of L.
                LengthIncrement = 0.1
                Dim IstartS, IendS As Double
                Dim DC, LengthOfBeamWithoutIncrement As Double

                If MyCode.IsACI() = True Then

                    DC = Return_D(MyCE, 0) * MyI.ConvDX
                    MyXML.Add_SimpleText("Determine where minimum shear reinforcement can be placed (at beam center)")


                    'Middle
                    ACI_ShearBeam_ReturnCriticalCenterLengths(MyCE, IstartS, IendS, MyXML, MyI)

                    ' IendS - IstartS is the stretch needing only minimum reinforcement. A
                    ' negative value, where the critical zones overlap, is clamped to 0 and
                    ' treated as no such stretch.
                    TempHelp = IendS - IstartS ' length between the critical zones
                    TempHelp = Math.Max(TempHelp, 0.0)
                    If TempHelp > 0 Then
                        MyCE.Lcrit_Start = IstartS
                        MyCE.Lcrit_End = MyCE.L - IendS
                        ' round the critical lengths up to the next length increment
                        MyCE.Lcrit_Start = Math.Max(MyCE.Lcrit_Start, 0.0)
                        MyCE.Lcrit_End = Math.Max(MyCE.Lcrit_End, 0.0)

                        ' Rounds up by one step past the truncated value: 1.23 gives Int(12.3) + 1
                        ' = 13, so 1.3. A length of 0 still becomes 0.1, since one step is always
                        ' added.
                        MyCE.Lcrit_Start = LengthIncrement * (Int(MyCE.Lcrit_Start / LengthIncrement) + 1.0)
                        MyCE.Lcrit_End = LengthIncrement * (Int(MyCE.Lcrit_End / LengthIncrement) + 1.0)

                        ' After these lengths are reported, TempHelp is recomputed from the
                        ' rounded zones. For example, L 6.0 with zones 1.3 and 1.4 leaves an
                        ' uncritical length of 3.3.
                        MyXML.Add_SimpleEqual("Critical shear length on left rounded to L", "cr.L", Math.Round(MyCE.Lcrit_Start, 3), MyI.UnitL)
                        MyXML.Add_SimpleEqual("Critical shear length on right rounded to L", "cr.R", Math.Round(MyCE.Lcrit_End, 3), MyI.UnitL)

                        ' recalculate, after length adjustments
                        TempHelp = MyCE.L - MyCE.Lcrit_Start - MyCE.Lcrit_End
                    Else
                        ' With no uncritical middle, both Lcrit values stay 0, TempHelp is 0, and
                        ' the middle spacing falls back to the edge minimum, replacing the value
                        ' the middle-section design produced.
                        MyCE.Sections(1).Shear_Spacing = Math.Min(MyCE.Sections(0).Shear_Spacing, MyCE.Sections(2).Shear_Spacing)
                    End If

                Else
                    ' non ACI codes
                    MyCE.Sections(1).Shear_Spacing = Math.Min(MyCE.Sections(0).Shear_Spacing, MyCE.Sections(2).Shear_Spacing)
                    ' TempX stays 0 throughout this routine, so TempHelp equals the full span
                    ' here.
                    TempHelp = Lcr - 2 * TempX

                End If

                ' The middle has no critical spacing. Its Shear_Spacing, rounded down by Int,
                ' becomes the element's non-critical spacing.
                MyCE.Sections(1).Shear_Spacing_Critical = 0.0


                MyCE.ShearReinfSpacing_NotCritical = Int(MyCE.Sections(1).Shear_Spacing)

                If MyCode.IsACI() = False Then
                    ' The non-ACI overload gets TempX (0) as one critical length for both ends.
                    ' The ACI overload gets the separately rounded start and end lengths. Both
                    ' receive the span and the uncritical length TempHelp.
                    Call Calculate_Shear_reinf_possitions_Table_Beams(MyCE, Lcr, TempX, TempHelp, MyI)
                Else
                    Call Calculate_Shear_reinf_possitions_Table_Beams(MyCE, Lcr, MyCE.Lcrit_Start, MyCE.Lcrit_End, TempHelp, MyI)
                End If

            End If

        End Sub

        ''' <summary>
        ''' Routes one section to the routine of the active code, tested in the order ACI, EC2,
        ''' AS3600. If none matches, nothing is computed and the adequacy flag keeps its incoming
        ''' value. Argument order differs per routine: ACI gets IsColumnB False and VED twice (as
        ''' VE2 and as Vu), and AS3600 gets Not IsTopReinforcement and TreatAsSlab False.
        ''' </summary>
        Sub Calculate_Shear_Reinforcement_for_Beam_Section(ByRef MyCE As ConcreteSection, ByRef TempS As String, ByRef MyI As ProjectInformation, ByRef MyCode As ConcreteCode, ByRef MyXML As MyXML_Result, ByRef SectionIsAdequateForShearB As Boolean, ByRef IsTopReinforcement As Boolean, ByRef Naxial As Double, ByRef VED As Double, ByRef VE1 As Double, ByRef ElementType As Integer, ByRef Mu As Double)

            If MyCode.IsACI() = True Then
                Call Calculate_Shear_Reinforcement_for_Beam_Section_ACI(MyCE, TempS, MyI, MyCode, SectionIsAdequateForShearB, MyXML, False, VED, VE1, Naxial, Mu, VED)
            ElseIf MyCode.IsEC2() = True Then
                Call Calculate_Shear_Reinforcement_for_Beam_Section_EC2(MyCE, TempS, MyI, MyCode, MyXML, IsTopReinforcement, Naxial, VED, VE1, ElementType, SectionIsAdequateForShearB)
            ElseIf MyCode.IsAS3600() = True Then
                Call Calculate_Shear_Reinforcement_for_Beam_Section_AS3600(MyCE, TempS, MyI, MyCode, SectionIsAdequateForShearB, MyXML, False, Naxial, Mu, VED, VE1, Not IsTopReinforcement, False)
            End If

        End Sub

        ''' <summary>
        ''' Checks one section to EC2. If the design shear VE2 needs no reinforcement, minimum
        ''' stirrups are set and the section stays adequate. Otherwise adequacy depends on VE1
        ''' against the strut-crushing limit VRdmax, and the spacing is derived from VE1.
        ''' </summary>
        Sub Calculate_Shear_Reinforcement_for_Beam_Section_EC2(ByRef MyCE As ConcreteSection, ByRef TempS As String, ByRef MyI As ProjectInformation, ByRef MyCode As ConcreteCode, ByRef MyXML As MyXML_Result, ByRef IsTopReinforcement As Boolean, ByRef Naxial As Double, ByRef VE2 As Double, ByRef VE1 As Double, ByRef ElementType As Integer, ByRef SectionIsAdequateForShearB As Boolean)

            Dim TempV01, TempBWW, TempVRdMax, TempVRCM, Asw, Sv_MaxLeftC, TempCRDC, VEDRed As Double
            Dim TempK01, TempCP, Pl As Double
            Dim Length_Dia_Factor_smaller, Length_Dia_Factor_larger As Double

            Dim IsSectionAdequateForShearB, IsReinfAdequateForShearB As Boolean
            ' Defaulting to True means the early minimum-reinforcement exit reports an adequate
            ' section.
            SectionIsAdequateForShearB = True

            TempCRDC = Return_CRDC(MyCode.gConc, TempS, MyI, MyXML)
            TempK01 = Return_k_shear_beams(MyCE, TempS, MyI, MyXML)
            Pl = Return_pl(MyCE, TempS, MyI, MyXML, IsTopReinforcement) ' tension or compression rebars used for flexure - used for shear
            TempCP = return_SCP(MyCE, TempS, MyI, MyXML, Naxial)
            Dim DEC As Double
            ' Z takes Return_D and H takes Return_Z. H is the value passed to the strut-limit,
            ' spacing, ratio and placed-reinforcement helpers.
            Dim Z As Double = Return_D(MyCE)
            Dim H As Double = Return_Z(MyCE, TempS, MyI, MyXML)
            TempBWW = MyCE.Tw
            Dim FCD As Double = MyCE.Fcd

            VEDRed = Return_V1(MyCE, TempS, MyI, MyXML, MyCode)

            ' see if shear reinf is needed
            Dim VEAbs As Double = VE2
            ' VE2 is copied into VEAbs before the check, so any change the check makes to its
            ' first argument stays local.
            Call Is_Shear_reinf_needed(VEAbs, TempV01, TempS, IsReinfAdequateForShearB, True, MyXML)

            If IsReinfAdequateForShearB = False Then
                ' if no reinf is needed the minimum shear reinforcement is placed
                Call Return_minimum_shear_reinf_String_Beams(MyCE, MyCE.Sv, MyCE.Sv_crit, H, TempS, MyI, MyXML)
                ' Returning here leaves SectionIsAdequateForShearB True, because the
                ' strut-crushing check is only reached when reinforcement is required.
                Exit Sub
            Else
                ' Maximum shear force that can be taken by reinforcement.
                DEC = 1.0

                ' shear force is limited by crushing of compression struts
                TempVRdMax = Return_VRDmax(MyCE, TempBWW, H, FCD, VEDRed, DEC, TempS, MyI, MyXML)

                ' VE1, not VE2, is tested against VRdmax, and the result overwrites the default
                ' True.
                Call Is_Shear_reinf_needed(VE1, TempVRdMax, TempS, IsSectionAdequateForShearB, False, MyXML)
                SectionIsAdequateForShearB = IsSectionAdequateForShearB

                ' Determine Asw
                '===================
                Asw = Return_Asw(MyCE, TempS, MyI, MyXML)

                ' The spacing is computed from VE1 and written into MyCE.Sv, which the following
                ' steps read back.
                Return_Calculated_Spacing_String(MyCE, H, MyCE.Sv, TempS, MyI, MyXML, VE1, MyCode)

                Dim TempS2 As String
                Dim Ro2, pw_min As Double


                ' now use the spacing calculated
                Dim Sv_MaxNormal As Double = MyCE.Sv

                pw_min = Return_pw_min(MyCE, TempS, MyI, MyXML) 'minimum shear reinf

                ' Ro2 is the ratio given by the actual Asw at the computed spacing. The
                ' placed-reinforcement string receives the minimum ratio pw_min together with that
                ' spacing.
                Ro2 = Return_pw(MyCE, Asw, Sv_MaxNormal, TempBWW, H, TempS, MyI, MyXML) ' return actual pw


                TempS2 = Return_Placed_Shear_Reinf_String(MyCE, Asw, TempBWW, pw_min, MyCE.Sv, H, TempS, MyI, MyXML, ElementType)

            End If

        End Sub

        ''' <summary>
        ''' Checks one section to an ACI-family code and stores the spacing and capacity on the
        ''' section. It compares |VE2| with half of phi·Vc to choose between minimum and designed
        ''' stirrups, and checks the required steel strength against the code maximum. It finally
        ''' sets VcapX from the steel strength at the chosen spacing plus phi·Vc.
        ''' </summary>
        Public Sub Calculate_Shear_Reinforcement_for_Beam_Section_ACI(ByRef MyCE As ConcreteSection, ByRef TempS As String, ByRef MyI As ProjectInformation, ByRef MyCode As ConcreteCode, ByRef SectionForShearIsGoodB As Boolean, ByRef MyXML As MyXML_Result, ByRef IsColumnB As Boolean, ByRef VE2 As Double, ByRef VE1 As Double, ByRef Nu As Double, ByRef Mu As Double, ByRef Vu As Double)

            Dim VuMaXX, Asw, TempV01, TempCriticalBarSpacing, Sv, _Vc, Avmin, bv, d, dp As Double
            Dim Nm, Vm, h, fc, Fyt, Ag, pw As Double
            Dim PHI_Vc As Double

            d = Return_D(MyCE)
            bv = MyCE.Tw

            fc = MyCE.Fc
            Fyt = MyCE.Fy
            Ag = MyCE.A
            ' pw is the section's ACI reinforcement ratio at depth d, passed on to the Vc routine.
            pw = MyCE.Return_ACI_pw(d)

            Asw = Return_Asw(MyCE, TempS, MyI, MyXML)

            Dim TempAav As Double
            Dim Lw, Ds, h2, PC_ As Double

            Dim IsPrestressed As Boolean

            Dim AcV As Double = ACI_ReturnConcreteShearArea(MyCE, False, MyXML, MyI)

            ' MyCode.Index picks the minimum-area routine: 27 and 30 go to the AREMA variants, 29
            ' to CSA 23, and any other index to the ACI one. Avmin then feeds the Vc calculation.
            Select Case MyCode.Index
                Case 27
                    Avmin = AREMA_AvMin(fc, MyXML, AcV, MyCode, MyCE.Sv, Fyt, d, bv, MyI, 0.0)
                Case 30
                    Avmin = AREMA_AvMin_2021(fc, MyXML, AcV, MyCode, MyCE.Sv, Fyt, d, bv, MyI, 0.0)
                Case 29
                    ' canadian code
                    Avmin = CSA_23_2019_AvMin(fc, MyXML, AcV, MyCode, MyCE.Sv, Fyt, d, bv, MyI)
                Case Else
                    Avmin = ACI_AvMin(fc, MyXML, AcV, MyCode, MyCE.Sv, Fyt, d, bv, MyI)
            End Select

            ' use h/2 for prestressed members and d/2 for non-prestressed members
            PC_ = d / 2.0
            ' Any prestress type other than NON_PRESTRESSED switches the distance to H/2 and marks
            ' the member as prestressed for the Vc routine. For example, d 450 gives 225, but H
            ' 500 gives 250.
            If MyCE.PrestressType() <> PrestressingType.NON_PRESTRESSED Then
                PC_ = MyCE.H / 2.0
                IsPrestressed = True
            End If

            _Vc = ACI_318_Shear_stress_vc(fc, MyXML, Asw, Avmin, Nu, MyCE.A, pw, d, MyCode, MyI, IsPrestressed, PC_, Mu, Vu, False) ' PHI is not applied here !

            ' PHI_Vc is the factored concrete strength used in all comparisons below, while _Vc
            ' stays nominal.
            PHI_Vc = ACI_Return_PHI_Vc(AcV, MyCode.Fv, _Vc, MyXML, MyI)


            ' determining shear reinforcement
            Dim Vd As Double

            Vd = VE2
            ' Taking the absolute value means negative shear is checked like positive, so -120 is
            ' designed as 120.
            Vd = Math.Abs(Vd)
            ' design shear force
            MyXML.Add_SimpleEqual("Design shear force V", "des", Math.Round(Vd, MyI.RoundF), MyI.UnitF)
            MyXML.Add_SimpleEqual("Shear reinforcement required if shear force exceeds 0.5 " & GREEK_PHI & "V", "c", Math.Round(0.5 * PHI_Vc, MyI.RoundF), MyI.UnitF)

            Dim IsReinfAdequateForShearB As Boolean
            ' A False flag selects the minimum-reinforcement branch below; True leads to the
            ' designed spacing.
            Call Is_Shear_reinf_needed(Vd, 0.5 * PHI_Vc, TempS, IsReinfAdequateForShearB, True, MyXML)


            Dim VsD, VsMaxD As Double
            ' VsD and VsMaxD are computed on both branches, but only the designed branch compares
            ' them.
            VsD = ACI_Shear_Required_SteelResistance_PHI_Vs(MyCode.Fv, PHI_Vc, Vd, MyXML, MyI)
            ' max allowable Vs
            VsMaxD = ACI_MaxShearReinforcementStrength(PHI_Vc, MyCode.Fv, MyXML, MyI)

            Dim SmallestS1, Av, Jd As Double

            ' On the minimum branch the spacing depends only on d. Beams write Sv; columns write
            ' Sh after capping at the tie maximum (225 against a maximum of 200 gives 200). Normal
            ' and critical spacing get the same value.
            If IsReinfAdequateForShearB = False Then
                SmallestS1 = ACI_ShearReinforcementSpacingMinReinf(d, MyXML, MyI)
                If IsColumnB = False Then
                    MyCE.Sv = SmallestS1
                    MyCE.Sv_crit = SmallestS1
                Else
                    Dim MaxS As Double = ACI_Column_ShearTies_MaxSpacing(MyCE, MyCE.Rv, MyXML, MyI)
                    If MaxS < SmallestS1 Then
                        MyXML.Add_SimpleEqual("Set shear reinforcement spacing to S", "max", Math.Round(MaxS, MyI.RoundDX), MyI.UnitD)
                        SmallestS1 = MaxS
                    End If

                    MyCE.Sh = SmallestS1
                    MyCE.Sh_crit = SmallestS1
                End If
                Av = Return_Asw(MyCE, TempS, MyI, MyXML)
                SectionForShearIsGoodB = True
            Else
                ' Reinf is required 

                If VsD <= VsMaxD Then
                    SectionForShearIsGoodB = True
                Else
                    ' An over-limit section is flagged inadequate, but its spacing is still
                    ' computed and stored below.
                    MyXML.Add_SimpleText("WARNING: Required steel strength exceeds maximum permitted by ACI, section must be resized!")
                    SectionForShearIsGoodB = False
                End If

                ' maximum spacing of transverse reinf
                Av = Return_Asw(MyCE, TempS, MyI, MyXML)
                ' The spacing follows from the required strength VsD, the stirrup area Av, Fyt and
                ' d. For columns, the tie maximum may lower it.
                SmallestS1 = ACI_ShearReinforcementSpacing(VsD, d, Av, Fyt, MyXML, MyI)
                If IsColumnB = True Then
                    Dim MaxS As Double = ACI_Column_ShearTies_MaxSpacing(MyCE, MyCE.Rv, MyXML, MyI)
                    If MaxS < SmallestS1 Then
                        MyXML.Add_SimpleEqual("Set shear reinforcement spacing to S", "max", Math.Round(MaxS, MyI.RoundDX), MyI.UnitD)
                        SmallestS1 = MaxS
                    End If
                End If

                ' Math.Round without a mode rounds halves to even, so 187.5 becomes 188 and 186.5
                ' becomes 186. The minimum branch skips this rounding.
                SmallestS1 = Math.Round(SmallestS1, 0)
                MyXML.Add_SimpleEqual("Rounded shear bar spacing S", "v", Math.Round(SmallestS1, MyI.RoundDX), MyI.UnitD)

                If IsColumnB = False Then
                    MyCE.Sv = SmallestS1
                    MyCE.Sv_crit = SmallestS1
                Else
                    MyCE.Sh = SmallestS1
                    MyCE.Sh_crit = SmallestS1
                End If


            End If


            Dim Vs As Double
            ' Vs is the steel strength

            Vs = ACI_Shear_ResistanceSteel(MyCode.Fv, Av, Fyt, SmallestS1, d, MyXML, MyI) 'NOMINAL shear strength provided by the shear reinf
            ' Capping at VsMaxD keeps VcapX from counting steel strength beyond the code maximum
            ' when the rounded spacing would give more.
            Vs = Math.Min(Vs, VsMaxD) ' Take the max allowable

            ' For example, Vs 180 and PHI_Vc 95 give 275. Because Vs is capped first, the sum
            ' never exceeds VsMaxD + PHI_Vc.
            MyCE.VcapX = Vs + PHI_Vc

            MyXML.Add_TwoParameterAdd(GREEK_PHI & "V", "n.x", GREEK_PHI & " V", "r.st", GREEK_PHI & " V", "c", Math.Round(MyCE.VcapX, MyI.RoundF), MyI.UnitF)

        End Sub


        ''' <summary>
        ''' Checks one section to AS3600 with the same branches, spacing rules and capacity sum as
        ''' the ACI routine. The difference is that Vc comes from AS3600 routines and the need for
        ''' reinforcement is returned directly by AS_ShearReinforcement_needed.
        ''' </summary>
        Public Sub Calculate_Shear_Reinforcement_for_Beam_Section_AS3600(ByRef MyCE As ConcreteSection, ByRef TempS As String, ByRef MyI As ProjectInformation, ByRef MyCode As ConcreteCode, ByRef SectionForShearIsGoodB As Boolean, ByRef MyXML As MyXML_Result, ByRef IsColumnB As Boolean, ByRef Naxial As Double, ByRef M As Double, ByRef VE2 As Double, ByRef VE1 As Double,
                                ByRef OptIsBotReinforcement As Boolean, ByVal TreatAsSlab As Boolean)

            Dim VuMaXX, Asw, TempV01, TempCriticalBarSpacing, Sv, VcX, Avmin, bv, d, dp, Vuk_Full As Double
            Dim Vyn As Double
            Dim Nm As Double
            Dim h As Double
            Dim fc As Double
            Dim IsReinfAdequateForShearB As Boolean
            Dim Fyt As Double
            Dim Ag As Double
            Dim pw As Double
            Dim V2x As Double
            Dim PHI_Vc As Double
            Dim fcPrime As Double
            ' Es is taken from the project's first rebar steel, not from the section, and is only
            ' passed to the 2018 Vc routine.
            Dim Es As Double = Project3D.RebarSteel(0).E

            d = Return_D(MyCE)
            bv = MyCE.Tw
            fc = MyCE.Fc
            Fyt = MyCE.Fy

            V2x = VE2
            V2x = Math.Abs(V2x)

            ' This concrete shear area depends on OptIsBotReinforcement and is used as the area in
            ' the minimum-reinforcement calculation.
            Ag = AS_ReturnConcreteShearArea(MyCE, OptIsBotReinforcement, MyXML, MyI)
            ' GeneralType 2 selects the older beam Vc routine, which computes no minimum area. Any
            ' other value uses the 2018 routine, which also receives |VE2|, Es and Avmin. With
            ' TreatAsSlab True, Avmin is never assigned and stays 0.
            Select Case MyCode.GeneralType
                Case 2
                    VcX = AS_BeamConcreteShearStrength(MyCE, Naxial, M, MyXML, True, MyI, OptIsBotReinforcement)
                Case Else
                    If TreatAsSlab = False Then
                        Avmin = AS3600_AvMin(MyCE.Fc, MyXML, Ag, MyCode, MyCE.Sv, MyCE.Fy, d, MyCE.Tw, MyI)
                    End If
                    VcX = AS3600_2018_BeamConcreteShearStrength(MyCE, Naxial, M, MyXML, True, MyI, OptIsBotReinforcement, V2x, Es, 1.0, Avmin, fcPrime)
            End Select

            PHI_Vc = AS_Return_PHI_Vc(MyCode.Fv, VcX, MyXML, MyI)

            ' determining shear reinforcement
            ' design shear force
            MyXML.Add_SimpleEqual("Design shear force V", "des", Math.Round(V2x, MyI.RoundF), MyI.UnitF)
            MyXML.Add_SimpleEqual("Shear reinforcement required if shear force exceeds 0.5 " & GREEK_PHI & "V", "c", Math.Round(0.5 * PHI_Vc, MyI.RoundF), MyI.UnitF)
            ' The report line above states the 0.5·phi·Vc rule, but the decision comes from
            ' AS_ShearReinforcement_needed. That routine is given the overall depth H, |VE2|, the
            ' unfactored VcX and the capacity factor.
            IsReinfAdequateForShearB = AS_ShearReinforcement_needed(MyCE.H, V2x, VcX, MyCode.Fv, MyI)
            Dim VsD, VsMaxD As Double
            ' The maximum steel strength reuses the ACI routine, so the warning text below
            ' mentions ACI even for AS3600.
            VsD = AS_Shear_Required_SteelResistance_PHI_Vs(MyCode.Fv, PHI_Vc, V2x, MyXML, MyI)
            ' max allowable Vs
            VsMaxD = ACI_MaxShearReinforcementStrength(PHI_Vc, MyCode.Fv, MyXML, MyI)


            Dim SmallestS1, Av As Double


            ' minimum shear reinf
            If IsReinfAdequateForShearB = False Then
                ' Same minimum spacing from d as the ACI routine, with the same column tie cap.
                SmallestS1 = ACI_ShearReinforcementSpacingMinReinf(d, MyXML, MyI)
                If IsColumnB = False Then
                    MyCE.Sv = SmallestS1
                    MyCE.Sv_crit = SmallestS1
                Else
                    Dim MaxS As Double = ACI_Column_ShearTies_MaxSpacing(MyCE, MyCE.Rv, MyXML, MyI)
                    If MaxS < SmallestS1 Then
                        MyXML.Add_SimpleEqual("Set shear reinforcement spacing to S", "max", Math.Round(MaxS, MyI.RoundDX), MyI.UnitD)
                        SmallestS1 = MaxS
                    End If

                    MyCE.Sh = SmallestS1
                    MyCE.Sh_crit = SmallestS1
                End If
                Av = Return_Asw(MyCE, TempS, MyI, MyXML)
                SectionForShearIsGoodB = True
            Else

                ' Reinf is required 

                If VsD <= VsMaxD Then
                    SectionForShearIsGoodB = True
                Else
                    MyXML.Add_SimpleText("WARNING: Required steel strength exceeds maximum permitted by ACI, section must be resized!")
                    SectionForShearIsGoodB = False
                End If

                ' maximum spacing of transverse reinf
                Av = Return_Asw(MyCE, TempS, MyI, MyXML)
                ' Spacing is derived from VsD, Av, Fyt and d using the ACI spacing routine.
                SmallestS1 = ACI_ShearReinforcementSpacing(VsD, d, Av, Fyt, MyXML, MyI)

                If IsColumnB = True Then
                    Dim MaxS As Double = ACI_Column_ShearTies_MaxSpacing(MyCE, MyCE.Rv, MyXML, MyI)
                    If MaxS < SmallestS1 Then
                        MyXML.Add_SimpleEqual("Set shear reinforcement spacing to S", "max", Math.Round(MaxS, MyI.RoundDX), MyI.UnitD)
                        SmallestS1 = MaxS
                    End If
                End If

                ' Rounds to a whole number, with halves going to even.
                SmallestS1 = Math.Round(SmallestS1, 0)
                MyXML.Add_SimpleEqual("Rounded shear bar spacing S", "v", Math.Round(SmallestS1, MyI.RoundDX), MyI.UnitD)
                If IsColumnB = False Then
                    MyCE.Sv = SmallestS1
                    MyCE.Sv_crit = SmallestS1
                Else
                    MyCE.Sh = SmallestS1
                    MyCE.Sh_crit = SmallestS1
                End If


            End If


            Dim Vs As Double

            ' Vs is the steel strength

            Vs = ACI_Shear_ResistanceSteel(MyCode.Fv, Av, Fyt, SmallestS1, d, MyXML, MyI) 'NOMINAL shear strength provided by the shear reinf
            Vs = Math.Min(Vs, VsMaxD) ' Take the max allowable

            ' As in the ACI routine, the capacity is the capped steel strength plus PHI_Vc.
            MyCE.VcapX = Vs + PHI_Vc

            MyXML.Add_TwoParameterAdd(GREEK_PHI & "V", "n.x", GREEK_PHI & " V", "r.st", GREEK_PHI & " V", "c", Math.Round(MyCE.VcapX, MyI.RoundF), MyI.UnitF)

        End Sub


    End Class
End Module
End Namespace
