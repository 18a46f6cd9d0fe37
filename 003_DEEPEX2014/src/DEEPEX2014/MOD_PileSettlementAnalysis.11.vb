' Computes the design compression capacity of one pile for stage index MyN and records per-plate
' results in HRES. Helical piles under the torque-rating option skip soil analysis entirely. Every
' other pile goes through the bearing-plate route: the tip point is found from the pile geometry,
' the tip is checked as a bearing element, and then, for helical piles, each helix is placed along
' the shaft axis and given geotechnical, disturbance, structural and corrosion limits. Every
' stage-dependent array is indexed by MyN, so the caller must pass the same index used to size
' those arrays.
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_HelicalPileAnalysisSettings
Imports DEEPEX2014.MOD_HelicalPileResults
Imports DEEPEX2014.MOD_PILE_DEEPFND
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_XmlResults

Namespace DEEPEX2014
Partial Module MOD_PileSettlementAnalysis

    Partial Public Class PileAnalysisCalculator
        ''' <summary>
        ''' Returns QDES and also writes it through the ByRef argument, together with tip and plate
        ''' results in HRES and SP. Only the design compression of the helical plates is added to
        ''' QDES; the tip plate's capacity is stored in HRES.MyTipPlate but not summed. A
        ''' non-helical pile therefore returns 0.
        ''' </summary>
        Public Function SetPlate_Strengths(ByVal MyN As Integer, ByRef ST As MOD_StageClass.Stage, ByRef H As MOD_Helical.Helical_Anchor,
                                           ByRef TB As MOD_Tiebacks.Tieback, ByRef SP As Helical_Pile,
                                           ByRef MyB As MOD_BoringClass.Boring, ByRef GWT As MODwater.GroundWater, ByVal MyU As Integer, ByRef MySoils As List(Of MODsoils.Soil),
                                           ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef DS1 As DesignSection, ByRef GammaBearing As Double,
                                           ByRef GammaShaft As Double, ByRef QDES As Double, ByRef UseCustomLineMode As Boolean, ByRef UseSlopeCodeB As Boolean, ByRef HP As Helical_Pile, ByRef HA As Helical_Analysis_Settings,
                                           ByRef HRES As HelicalPileResults, ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double

            Dim AheliX As Double ' Helix angle in radians
            Dim tempPHI As Double
            Dim Cpreload As Double
            Dim MyM As Double = 1 ' Uncertainty factors
            Dim zeta As Double = Math.Exp(Math.PI * Math.Tan(tempPHI)) * Cpreload ' Preload
            Dim QultCap As Double ' Ultimate Qult
            Dim MyH As Double = 0
            Dim i As Integer
            Dim AREAI As Double
            Dim THISSOIL As MODsoils.Soil
            Dim M As Double ' Tan(Angle)
            Dim X1 As Double
            Dim Z1 As Double
            ' H.MyPlates(0) is read before the branch, so H must hold at least one plate even for
            ' non-helical piles. In the uniform-plate layout, S is the spacing used for every
            ' helix.
            Dim S As Double = H.MyPlates(0).S ' How far apart are the 2 plates
            Dim di As Double = H.MyPlates(0).Dh * DS1.ProjectInfo.ConvDX ' Diameter

            ' Copies the settings flag onto the pile before any capacity is computed, so later
            ' shaft calculations on SP see the current choice.
            SP.IncludeShaftFriction = HA.IncludeShaftFriction

            Dim PreviousPlate As Integer
            Dim qAllowTip As Double
            Dim sumAh As Double
            Dim RL_Element As String
            Dim GammaBearing_This As Double = GammaBearing

            ' QDES is ByRef and is built up with += in the plate loop, so it is reset first to
            ' avoid carrying a value from an earlier call.
            QDES = 0
            QultCap = 0

            Dim Qbearing_TENS As Double
            Dim Mybpx1 As Double
            Dim Mybpz1 As Double
            Dim QbearingEffective As Double
            Dim Qbearing_TENSION As Double

            If HA.UseTorqueRatingMethod = True And SP.isHelical = True Then ' if UseTorqueRatingMethod
                ' This method limits the capacity to the product of the torque factor and the torque rating,
                ' and to the sum of the structural plate capacities.

                RL_Element = " Torque rating method"

                ' Torque capacity is kT times the installation torque rating. For example, kT 10
                ' with a rating of 5 gives 50.
                QultCap = H.kT * H.TorqueRating

                ' With identical plates, the structural total is one plate's Qs times Nhelix.
                ' Otherwise each listed plate's Qs is summed. sumAh starts at 0 as a freshly
                ' declared Double.
                If H.UseDifferentPlates = False Then
                    sumAh = H.MyPlates(0).Qs * H.Nhelix
                Else
                    For i = 0 To H.MyPlates.Count - 1
                        sumAh = sumAh + H.MyPlates(i).Qs
                    Next i
                End If

                ' Capacity is the smaller of the torque value and the structural total. For
                ' example, torque 50 and plates 3 × 12 = 36 gives 36, and QDES = 36 /
                ' GammaBearing.
                QultCap = Math.Min(QultCap, sumAh)
                QDES = QultCap / GammaBearing

            Else  ' Now apply BearingPlates method

                M = Math.Tan(SP.Angle * Math.PI / 180)

                AheliX = SP.Angle * Math.PI / 180

                ' The tip lies a distance Lfix + Lfree back along the pile axis from (SP.X, SP.Z).
                ' For example, at 30° and a length of 20, X1 = X − 17.32 and Z1 = Z − 10.
                X1 = SP.X - (SP.Lfix + SP.Lfree) * Math.Cos(AheliX)
                Z1 = SP.Z - (SP.Lfix + SP.Lfree) * Math.Sin(AheliX)

                HRES.MyTipPlate.X = X1
                HRES.MyTipPlate.Z = Z1

                Dim qAllowShaft As Double

                If SP.isHelical = True Then
                    ' The helical tip area uses the pile diameter converted with ConvDX. For
                    ' example, Dp 12 with ConvDX 1/12 gives π/4 × 1² ≈ 0.785.
                    HRES.MyTipPlate.Ah = (Math.PI / 4) * ((H.Dp * DS1.ProjectInfo.ConvDX) ^ 2) ' x (ft2)
                    HRES.MyTipPlate.D = H.Dp
                Else
                    If HP.UseBelledCaisson = True Then
                        ' For a belled caisson, the larger of the bell area and the section
                        ' bearing area is used. The section is taken from the last Li segment's
                        ' NonHelicalIndex, so Li must not be empty.
                        HRES.MyTipPlate.Ah = Math.Max((Math.PI * HP.BelledDiam ^ 2) / 4, CDbl(P3.NonHelicalSections(SP.Li(SP.Li.Count - 1).NonHelicalIndex).getAbearing(SP.PileTipIsPlugged) * DS1.ProjectInfo.ConvDX ^ 2))
                        HRES.MyTipPlate.D = Math.Max(HP.BelledDiam, CDbl(P3.NonHelicalSections(SP.Li(SP.Li.Count - 1).NonHelicalIndex).getDside))
                    Else
                        HRES.MyTipPlate.Ah = P3.NonHelicalSections(SP.Li(SP.Li.Count - 1).NonHelicalIndex).getAbearing(HP.PileTipIsPlugged) * DS1.ProjectInfo.ConvDX ^ 2
                        HRES.MyTipPlate.D = P3.NonHelicalSections(SP.Li(SP.Li.Count - 1).NonHelicalIndex).getDside
                    End If  ' end UseBelledCaisson
                End If

                ' The tip is treated as a flat bearing element, so its pitch is zero.
                HRES.MyTipPlate.Pitch = 0.0# ' pitch

                If HA.IncludeTipResistance = True Then
                    ' Tip ultimate capacity comes from the shared plate routine, which writes its
                    ' working into the tip plate's XML log for stage MyN.
                    HRES.MyTipPlate.CAPGEOULT(MyN) = CalculatePlateCapGEO_ULT(HRES.MyTipPlate, MyN, ST, GWT, MyB, MySoils, tempUserCode, DS1, UseCustomLineMode, SP, Qbearing_TENS, HRES.MyTipPlate.MyXML(MyN), "TIP", HA, HP, P3)

                    If tempUserCode.HasAASHTOdefs = True Then
                        THISSOIL = HRES.MyTipPlate.MySL(MyN)
                        ' When AASHTO definitions exist, the bearing factor becomes the reciprocal
                        ' of the soil's tip resistance factor. For example, a factor of 0.5 gives
                        ' γ = 2. The soil used is the one the plate routine stored in MySL(MyN).
                        GammaBearing_This = 1 / tempUserCode.PileR_AASHTO(1).Return_TipResist(THISSOIL.SoilType, 1)
                        HRES.MyTipPlate.MyXML(MyN).Add_SimpleEqual("AASHTO Safety factor on bearing " & GREEK_GAMMA,
                                                                   "bearing", CStr(Math.Round(GammaBearing_This, 3)), " soil " & THISSOIL.Name)
                    End If

                    ' Design tip capacity is ultimate divided by the bearing factor in force at
                    ' this point.
                    HRES.MyTipPlate.CAPGEO(MyN) = HRES.MyTipPlate.CAPGEOULT(MyN) / GammaBearing_This

                    HRES.MyTipPlate.MyXML(MyN).Add_TwoParameterFractionExtended("Qtip", "Comp.DES", "Q", "Comp.ULT", "", GREEK_GAMMA, "Bearing", "", CStr(Math.Round(HRES.MyTipPlate.CAPGEO(MyN), DS1.ProjectInfo.RoundF)), DS1.ProjectInfo.UnitF,
                                                    Math.Round(HRES.MyTipPlate.CAPGEOULT(MyN), DS1.ProjectInfo.RoundF), 0, 0, Math.Round(GammaBearing_This, 3))
                Else
                    ' With tip resistance switched off, both tip capacities are zeroed so values
                    ' from earlier calls are not left behind.
                    HRES.MyTipPlate.CAPGEO(MyN) = 0
                    HRES.MyTipPlate.CAPGEOULT(MyN) = 0
                End If

                If SP.isHelical = True Then
                    ' Density and conversion factors to be used in equations
                    Dim gammaX As Double = 1000.0#  ' 1000 pct
                    Dim theta As Double = 12  ' 12 for inches
                    ' For unit systems MyU of 2 or higher, project conversion factors replace the
                    ' default density and length divisor.
                    If MyU >= 2 Then
                        gammaX = DS1.ProjectInfo.ConvC
                        theta = DS1.ProjectInfo.ConvLD
                    End If
                    RL_Element = "Bearing plate method"
                    If HA.UseLimitingEffectiveStress Then RL_Element = RL_Element & ", with limiting stress"

                    ' The first helix sits InitialOffset along the axis above the tip point.
                    Mybpx1 = X1 + H.InitialOffset * Math.Cos(AheliX)
                    Mybpz1 = Z1 + H.InitialOffset * Math.Sin(AheliX)

                    PreviousPlate = 0
                    For i = 1 To H.Nhelix
                        Dim j As Integer = i - 1

                        Dim LaITocap As Double = 0
                        If i > 1 Then
                            If H.UseDifferentPlates = True Then
                                ' With different plates, PreviousPlate equals j, the current
                                ' plate. Each plate's own S is the step from the helix below, and
                                ' positions accumulate.
                                PreviousPlate = i - 1

                                S = H.MyPlates(PreviousPlate).S
                                Mybpx1 = Mybpx1 + S * Math.Cos(AheliX)
                                Mybpz1 = Mybpz1 + S * Math.Sin(AheliX)

                            Else

                                ' With uniform plates, position is computed directly from the tip.
                                ' For example, S 3, offset 1 and i = 3 give a distance of 7 along
                                ' the axis. PreviousPlate stays 0, so all properties come from the
                                ' first plate.
                                Mybpx1 = X1 + (S * (i - 1) + H.InitialOffset) * Math.Cos(AheliX)
                                Mybpz1 = Z1 + (S * (i - 1) + H.InitialOffset) * Math.Sin(AheliX)
                            End If
                        End If

                        SP.MyPlates(j).X = Mybpx1
                        SP.MyPlates(j).Z = Mybpz1

                        AREAI = H.MyPlates(PreviousPlate).AhelixEffective
                        ' Area occupied by the shaft grout column is removed from the plate area
                        ' and logged.
                        LaITocap = SP.AreaLossDueToShaftGrout(H, SP.MyPlates(j), DS1.ProjectInfo)

                        SP.MyPlates(j).MyXML(MyN).Add_SimpleEqual("A", "PL1." & j + 1, Math.Round(AREAI, 3), DS1.ProjectInfo.UnitL & "2, defined plate area.")

                        If LaITocap > 0 Then
                            SP.MyPlates(j).MyXML(MyN).Add_SimpleEqual("A", "L.Grout", Math.Round(LaITocap, 3), DS1.ProjectInfo.UnitL & "2, area lost due to grout column.")
                            AREAI = AREAI - LaITocap
                            SP.MyPlates(j).MyXML(MyN).Add_TwoParameterSubtract(
                                                                            "A", "PL1." & j + 1, "A", "PL1." & j + 1,
                                                                            "A", "L.Grout", Math.Round(AREAI, 3), DS1.ProjectInfo.UnitL & "2, effective plate area.")
                        End If

                        ' Clamping keeps a grout loss larger than the plate from producing a
                        ' negative bearing area. For example, 0.785 − 0.1 gives 0.685.
                        AREAI = Math.Max(AREAI, 0)

                        SP.MyPlates(j).T = H.MyPlates(PreviousPlate).Th
                        SP.MyPlates(j).D = H.MyPlates(PreviousPlate).Dh
                        SP.MyPlates(j).Pitch = H.MyPlates(PreviousPlate).Pitch
                        SP.MyPlates(j).Ah = AREAI

                        ' Returns the compression ultimate for this plate. The tension value used
                        ' below comes through Qbearing_TENSION, which is passed into the same
                        ' call.
                        QbearingEffective = CalculatePlateCapGEO_ULT(SP.MyPlates(j), MyN, ST, GWT, MyB, MySoils, tempUserCode, DS1, UseCustomLineMode, SP, Qbearing_TENSION, SP.MyPlates(j).MyXML(MyN), "PL" & j + 1, HA, HP, P3)

                        ' Disturbance factors apply only when enabled and a disturbance model
                        ' exists. Both the stored ultimates on the plate and the local values are
                        ' scaled. For example, a factor of 0.8 turns 100 into 80.
                        If HA.ConsiderDisturbanceEffects = True Then
                            If PlateInstallationDisturb IsNot Nothing Then

                                Dim Disturb As Double = 1.0#
                                Dim Disturb_Tension As Double = 1.0#

                                Disturb = CDbl(PlateInstallationDisturb.Return_Installation_Distrurbance(j))
                                Disturb_Tension = CDbl(PlateInstallationDisturb.Return_Installation_Distrurbance_Tension(j))

                                SP.MyPlates(j).MyXML(MyN).Add_SimpleText("Installation disturbance effects considered:")
                                SP.MyPlates(j).MyXML(MyN).Add_SimpleEqual("M", "D.Comp", Math.Round(Disturb, 3), " disturbance factor for compression")
                                SP.MyPlates(j).MyXML(MyN).Add_SimpleEqual("M", "D.Tension", Math.Round(Disturb_Tension, 3), " disturbance factor for tension")

                                Dim QbearingULTComp As Double = SP.MyPlates(j).CAPGEOULT(MyN)
                                Dim QbearingULT_Tension As Double = SP.MyPlates(j).CAPGEOULT_TENS(MyN)

                                SP.MyPlates(j).CAPGEOULT(MyN) = SP.MyPlates(j).CAPGEOULT(MyN) * Disturb
                                SP.MyPlates(j).CAPGEOULT_TENS(MyN) = SP.MyPlates(j).CAPGEOULT_TENS(MyN) * Disturb_Tension

                                SP.MyPlates(j).MyXML(MyN).Add_TwoParameterMultiply("Q", "PL." & j + 1 & ".ULT.Comp", Math.Round(QbearingULTComp, DS1.ProjectInfo.RoundF), "", "M", "D.Comp", Math.Round(SP.MyPlates(j).CAPGEOULT(MyN), DS1.ProjectInfo.RoundF), DS1.ProjectInfo.UnitF)
                                SP.MyPlates(j).MyXML(MyN).Add_TwoParameterMultiply("Q", "PL." & j + 1 & "ULT.Tension", Math.Round(QbearingULT_Tension, DS1.ProjectInfo.RoundF), "", "M", "D.Tension", Math.Round(SP.MyPlates(j).CAPGEOULT_TENS(MyN), DS1.ProjectInfo.RoundF), DS1.ProjectInfo.UnitF)

                                QbearingEffective = QbearingEffective * Disturb
                                Qbearing_TENSION = Qbearing_TENSION * Disturb_Tension

                            End If
                        End If

                        ' Structural capacity is the plate's Qs. When the corrosion factor
                        ' returned is not 1, that capacity is scaled by it before the limits
                        ' below.
                        SP.MyPlates(j).CAPSTR(MyN) = H.MyPlates(PreviousPlate).Qs
                        SP.MyPlates(j).MyXML(MyN).Add_SimpleEqual("Qstr", "ULT.PL" & j + 1, Math.Round(SP.MyPlates(j).CAPSTR(MyN), DS1.ProjectInfo.RoundF), DS1.ProjectInfo.UnitF & " structural plate capacity")

                        'CONSIDER CORROSION EFFECTS
                        Dim CorrFactor As Double = AdjustPlateSTR_ForCorrosionLoss(MyN, HRES, H.MyPlates(PreviousPlate))

                        If CorrFactor <> 1 Then
                            SP.MyPlates(j).MyXML(MyN).Add_SimpleEqual(GREEK_PHI, "Corrosion", Math.Round(CorrFactor, 3), " adjustment factor due to corrosion loss")
                            SP.MyPlates(j).CAPSTR(MyN) *= CorrFactor
                            SP.MyPlates(j).MyXML(MyN).Add_TwoParameterMultiply("Qstr", "ULT.PL" & j + 1, GREEK_PHI, "Corrosion", "Qstr", "ULT.PL" & j + 1, Math.Round(SP.MyPlates(j).CAPSTR(MyN), DS1.ProjectInfo.RoundF), DS1.ProjectInfo.UnitF & " structural plate capacity")

                        End If
                        'END CORROSION

                        QbearingEffective = Math.Min(QbearingEffective, SP.MyPlates(j).CAPSTR(MyN))
                        ' The plate ultimate is the lesser of geotechnical and structural
                        ' capacity. For example, geotechnical 80 and structural 60 give 60.
                        ' Tension is limited the same way.
                        SP.MyPlates(j).MyXML(MyN).Add_TwoParameterMinComma("Ultimate Plate Capacity Qcomp", "ULT.Crit", "Qstr", "ULT.PL" & j + 1, "Q", "ULT.PL." & j + 1 & ".Comp", Math.Round(QbearingEffective, DS1.ProjectInfo.RoundF), DS1.ProjectInfo.UnitF)

                        Qbearing_TENSION = Math.Min(Qbearing_TENSION, SP.MyPlates(j).CAPSTR(MyN))
                        SP.MyPlates(j).MyXML(MyN).Add_TwoParameterMinComma("Ultimate Plate Capacity Qtension", "ULT.Crit", "Qstr", "ULT.PL" & j + 1, "Q", "ULT.PL." & j + 1 & ".Tension", Math.Round(Qbearing_TENSION, DS1.ProjectInfo.RoundF), DS1.ProjectInfo.UnitF)

                        ' Without AASHTO definitions, GammaBearing_This keeps its earlier value,
                        ' which is GammaBearing or the tip's AASHTO factor. With them, it is
                        ' recomputed from each plate's soil.
                        If tempUserCode.HasAASHTOdefs = True Then
                            THISSOIL = SP.MyPlates(j).MySL(MyN)
                            GammaBearing_This = 1 / tempUserCode.PileR_AASHTO(1).Return_TipResist(THISSOIL.SoilType, 1)
                        End If

                        ' Design compression and design tension are both ultimate divided by the
                        ' same bearing factor. qAllowShaft holds the tension value.
                        qAllowTip = QbearingEffective / GammaBearing_This

                        qAllowShaft = Qbearing_TENSION / GammaBearing_This

                        SP.MyPlates(j).MyXML(MyN).Add_TwoParameterFractionExtended("Design plate capacity Q", "PL." & j + 1 & ".DES.COMP", "Qcomp", "ULT.Crit", "", GREEK_GAMMA, "Bearing.DES", "", Math.Round(qAllowTip, DS1.ProjectInfo.RoundF), DS1.ProjectInfo.UnitF, Math.Round(QbearingEffective, DS1.ProjectInfo.RoundF), 1, 1, Math.Round(GammaBearing_This, 3))
                        SP.MyPlates(j).MyXML(MyN).Add_TwoParameterFractionExtended("Design plate capacity Q", "PL." & j + 1 & ".DES.TENSION", "Qtension", "ULT.Crit", "", GREEK_GAMMA, "Bearing.DES", "", Math.Round(qAllowShaft, DS1.ProjectInfo.RoundF), DS1.ProjectInfo.UnitF, Math.Round(Qbearing_TENSION, DS1.ProjectInfo.RoundF), 1, 1, Math.Round(GammaBearing_This, 3))

                        ' CAPGEO and CAPGEO_TENS receive design forces, not stresses.
                        SP.MyPlates(j).CAPGEO(MyN) = qAllowTip ' force in this case
                        SP.MyPlates(j).CAPGEO_TENS(MyN) = qAllowShaft 'force in this case

                        ' Design compression from every helix is summed into the pile total that
                        ' is returned.
                        QDES += qAllowTip

                        ' The finished plate state is copied into the results object at the same
                        ' index j, so HRES.MyPlates must have at least Nhelix entries.
                        SP.MyPlates(j).Copy(HRES.MyPlates(j))

                    Next ' i = 1 To H.Nhelix ' Each size helical plate individually
                End If ' If IsHelical = True Then
            End If

            Return QDES

        End Function

    End Class 'end class PileAnalysisCalculator


End Module
End Namespace
