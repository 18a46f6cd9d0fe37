' Works out the shaft and cylinder shear resistance at each stress point of a helical pile, writes
' the matching equations into an XML results report, and locates where the fixed length starts.
' SetStressPointDesignShear fills STRP.tf_cylinder, tf_shaft and tf_shaftForTorque from effective
' stresses, friction angle and cohesion. It then replaces shaft values with bond or grout-pressure
' values where the pile is grouted, and zeroes every point inside the free length.
' SetZeroShearStressHelicalsAboveGroutPlate can later zero shaft values inside a grouted region,
' and Return_iLfix finds the first fixed-length point. All three measure position as straight-line
' distance from the pile head point (HP.X, HP.Z).
Imports DEEPEX2014.MOD_XmlResults


Namespace DEEPEX2014
Partial Module MOD_PileSettlementAnalysis
    Partial Public Class PileAnalysisCalculator
        ''' <summary>
        ''' Report lines are added in a fixed order, so the description precedes the per-point
        ''' results. The results in STRP are overwritten in three passes: friction/cohesion, then
        ''' grout limits, then free-length zeroing. tempECHO is extended only when the friction
        ''' factor is below 1.
        ''' </summary>
        Public Sub SetStressPointDesignShear(ByRef MyN As Integer, ByRef STRP As StressPoint, ByRef UseSoilBonds As Boolean, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef HA As Helical_Analysis_Settings, ByRef tempECHO As String, ByRef HS As Helical_Anchor, ByRef MyXL As MyXML_Result, ByRef HP As Helical_Pile)
            Dim nPt As Integer
            Dim i As Integer
            Dim Ucon As Double = 1
            Dim DxConv As Double = 1
            Dim lx As Double
            Dim HFRmult As Double
            Dim Css As Double
            Dim fCenter As Double

            Dim GroutPile As Boolean
            Dim COmissionCyl As Boolean

            ''''STEP 0: INITIALIZE UNITS
            If DS.ProjectInfo.UnitSystem = 1 Then 'english system (english - use psf for stress results)
                ' Ucon converts a bond or grout pressure into the stress unit used for tf_shaft.
                ' In English units it is the fixed 0.144 factor; otherwise it is the project
                ' ConvC, times 10000 for unit system 5.
                DxConv = 1 / DS.ProjectInfo.ConvC
                Ucon = 0.144
            Else
                DxConv = 1 / DS.ProjectInfo.ConvC
                Ucon = DS.ProjectInfo.ConvC
                If DS.ProjectInfo.UnitSystem = 5 Then Ucon = Ucon * 10000
            End If

            ''''STEP 1: DETERMINE UNIFORM MULTIPLIER DUE TO HELICAL FR 
            HFRmult = HA.Return_Friction_Factor()
            ' The helical friction factor is capped at 1, so it can only reduce resistance. A
            ' value of 1.2 becomes 1 and adds nothing to tempECHO.
            HFRmult = Math.Min(HFRmult, 1)
            If HFRmult <> 1 Then tempECHO = tempECHO & " x FRmult(" & Math.Round(HFRmult, 3) & ")"
            '''END OF FR Determination

            nPt = STRP.Z.GetUpperBound(0)

            ' Sized nPt + 1 so it has one normal-stress entry per stress point, indexed like
            ' STRP.Z.
            Dim SHeff_Fs_Cyl(nPt) As Double
            Dim newlx As Double

            Dim PileAngleRad As Double
            ' HP.Angle is in degrees; the cosine and sine in the loop need radians.
            PileAngleRad = HP.Angle * Math.PI / 180

            Dim MULT_Df_Pile As Double
            ' The multipliers default to 1, so switching off the matching option leaves the shear
            ' terms unchanged.
            Dim MULT_DisturbedShaft As Double = 1, MULT_Shaft_Friction As Double = 1, MULT_Shaft_Cohesion As Double = 1

            With MyXL
                .Add_SimpleText("Basic description of shaft and cylinder body strenght calculations, stage: " & MyN)
            End With

            ''''''STEP 6A: CHECK FOR GROUTED AND LOADING LIMIT VALUES ON PILE SHAFT
            If HP.ShaftIsGrouted Then
                With MyXL
                    .Add_SimpleEqual("Pile is grouted, grout diameter specified as D", "grout", Math.Round(HP.ShaftGroutDiameter, DS.ProjectInfo.RoundDX), DS.ProjectInfo.UnitD)
                    ' Grout counts as external only when its diameter exceeds the pile size Dp.
                    ' Only then does GroutPile turn on the concrete-interface report lines.
                    If HP.ShaftGroutDiameter > HS.Dp Then
                        .Add_SimpleEqual("Pile is grouted externally since grout diameter is greater than pile size D", "pile", Math.Round(HS.Dp, DS.ProjectInfo.RoundDX), DS.ProjectInfo.UnitD)
                        If HP.ShaftGroutLimitLength Then
                            .Add_SimpleEqual("Grout column extends from tip of pile to L", "limit.grout", Math.Round(HP.ShaftGrout_Offset, 3), DS.ProjectInfo.UnitL & ", from bottom.")
                        End If
                        GroutPile = True
                    End If
                End With
            End If
            ''''''ADDITIONAL CONDITIONS THAT ARE NOT GENERALLY IMPACTED BY CEMENT GROUTING TO CONSIDER
            If HA.Use_AdditionalMultipliersOnShaft Then
                MULT_Shaft_Cohesion = HA.MULT_Shaft_Cohesion
                MULT_Shaft_Friction = HA.MULT_Shaft_Friction
                With MyXL
                    .Add_SimpleText("Additional multipliers are assumed on cohesive and frictional resistance:")
                    .Add_SimpleEqual("M", "mult.C", Math.Round(MULT_Shaft_Cohesion, 3), " multiplier of cohesion or undrained shear strength")
                    .Add_SimpleEqual("M", "mult." & GREEK_PHI, Math.Round(MULT_Shaft_Friction, 3), " multiplier of frictional resistance")
                End With
                ' COmissionCyl only picks which form of the shaft equations is written to the
                ' report. The numbers use MULT_Shaft_Friction and MULT_Shaft_Cohesion either way.
                COmissionCyl = True
            End If
            If HA.UseShaftDisturbanceFactor Then
                ' Negative disturbance factors are clamped to 0. Later this factor scales only the
                ' cohesive part of tf_shaft, not the frictional part.
                MULT_DisturbedShaft = Math.Max(HA.ShaftDistrurbanceFactor, 0)
                With MyXL
                    .Add_SimpleText("Additional disturbance factor is assumed on shaft resistance:")
                    .Add_SimpleEqual(GREEK_ALPHA, "D.Shaft", Math.Round(MULT_DisturbedShaft, 3), " additional factor on shaft resistance.")
                End With
            End If

            If GroutPile Then
                With MyXL
                    .Add_SimpleEqual(GREEK_DELTA, "grout", Math.Round(HA.DFRC, 2), "% interface friction between soil and concrete.")
                End With
            End If
            With MyXL
                .Add_SimpleEqual(GREEK_DELTA, "steel", Math.Round(HA.DFRP, 2), "% interface friction between soil and steel.")
            End With
            ' This report line follows HA.UseSoilBonds, while the bond override in step 7 is
            ' driven by the UseSoilBonds argument.
            If HA.UseSoilBonds And GroutPile Then
                With MyXL
                    .Add_SimpleText("Analysis is utilizing bond values (in soil types) for resistance between concrete and soil.")
                End With
            End If


            '''''' INITIALIZE K0 and Mitch-Clemence approach
            Select Case HA.Shaft_Friction_Method
                Case 0
                    With MyXL
                        .Add_SimpleText("Lateral earth stresses determined with Ko approach:")
                        .Add_TwoParameterSubtract("k", "h", "1", "", "sin(" & GREEK_PHI & ")", "", " at-rest earth pressure", "")
                    End With
                Case 1
                    With MyXL
                        .Add_SimpleText("Lateral earth stresses determined with Mitch-Clemence approach:")
                        .Add_TwoParameterLastParenthesesPower("k", "h", "0.09", "", "e", "", "0.08 " & GREEK_PHI, " normal stress", " ")
                    End With
            End Select
            With MyXL
                .Add_SimpleText("Adhesion values determine from cohesion or undrained shear strength with the following method:")
            End With
            ' Only the report text depends on Adhesion_Mode here. The adhesion factor itself comes
            ' from TB_AdhesionTB inside the loop.
            Select Case HA.MyTB.Adhesion_Mode
                Case 0
                    With MyXL
                        .Add_SimpleText("By using a tri-linear approach similar to API, where:")
                        .Add_SimpleEqual(GREEK_ALPHA, "c.factor.1", Math.Round(HA.MyTB.aC1, 3), " when c is smaller than c= " & Math.Round(HA.MyTB.Clim1, DS.ProjectInfo.RoundF) & DS.ProjectInfo.UnitS)
                        .Add_SimpleEqual(GREEK_ALPHA, "c.factor.2", Math.Round(HA.MyTB.aC2, 3), " when c is greater than c= " & Math.Round(HA.MyTB.Clim2, DS.ProjectInfo.RoundF) & DS.ProjectInfo.UnitS)
                        .Add_SimpleText("A linear interpolation is assumed for intermediate values")
                    End With
                Case 1
                    With MyXL
                        .Add_SimpleEqual(GREEK_ALPHA, "c.single", Math.Round(HA.MyTB.Cmult, 3), " single factor for all soil types that have a cohesive component.")

                    End With
                Case 2
                    Dim FHWA_Limit As Double = 1.12
                    If DS.ProjectInfo.UnitSystem = 2 Then FHWA_Limit = 56.2
                    ' For unit systems above 2, the limit shown is the system-2 value rescaled by
                    ' the ratio of UnitConvert stress factors, rounded one digit past RoundF.
                    If DS.ProjectInfo.UnitSystem > 2 Then FHWA_Limit = Math.Round(56.2 * UnitConvert(1).S / UnitConvert(DS.ProjectInfo.UnitSystem - 1).S, DS.ProjectInfo.RoundF + 1)
                    With MyXL
                        .Add_SimpleText("Alternative FHWA GEC 4 approach assumed, with hyperbolic method where:")
                        .Add_TwoParameterFraction(GREEK_ALPHA, "c.Hyperbolic", FHWA_Limit & DS.ProjectInfo.UnitS, "", "c or S", "u", " adhesion factor, per FHWA GEC 4", " ")
                        .Add_SimpleText("But maximum factor is limited to 3.5")

                    End With

            End Select
            With MyXL
                .Add_SimpleEqual(GREEK_BETA, "", Math.Round(PileAngleRad * 180 / Math.PI, 2), "degrees, pile angle")
                .Add_TwoParameterMultiply(GREEK_Sigma, "he", "K", "h", GREEK_Sigma, "ve", " lateral confining soil stress", " ")
                .Add_SimpleEqual(GREEK_Sigma, "ve", "Vertical effective soil stress", ": calculated along pile.")
                .Add_ThreeParameterAdd(GREEK_Sigma, "normal", "0.5 cos(" & GREEK_BETA & ") " & GREEK_Sigma, "ve", "", "+", "0.5 sin(" & GREEK_BETA & ") " & GREEK_Sigma, "he", "", "+", "0.5 " & GREEK_Sigma, "he", "", " average normal stress.", " ")
                .Add_SimpleText("For shaft-to-soil resistance the following general equations are used:")
            End With

            ' Both branches describe the same numbers; only the displayed equation form differs.
            If COmissionCyl Then
                With MyXL
                    .Add_ThreeParameterMultiply(GREEK_TAU, "side." & GREEK_PHI, "M", "mult." & GREEK_PHI, GREEK_Sigma, "normal", "tan(" & GREEK_DELTA & " x " & GREEK_PHI & ")", "", " frictional resistance", " ")
                    .Add_ThreeParameterMultiply(GREEK_TAU, "side.c or Su", "M", "mult.C", GREEK_ALPHA, "all effects", " (c or Su)", "", " cohesional resistance", " ")
                End With
            Else
                With MyXL
                    .Add_TwoParameterMultiply(GREEK_TAU, "side." & GREEK_PHI, GREEK_Sigma, "normal", "tan(" & GREEK_DELTA & " x " & GREEK_PHI & ")", "", " frictional resistance", " ")
                    .Add_TwoParameterMultiply(GREEK_TAU, "side.c or Su", GREEK_ALPHA, "all effects", " (c or Su)", "", " cohesional resistance", " ")
                End With
            End If
            With MyXL
                .Add_TwoParameterAdd(GREEK_TAU, "total", GREEK_TAU, "side." & GREEK_PHI, GREEK_TAU, "side.c or Su", " total side resistance equation", " ")

                .Add_SimpleText("Cylinder body strength determine from following approach:")
                .Add_TwoParameterMultiply(GREEK_TAU, "CYL." & GREEK_PHI, GREEK_Sigma, "normal", "tan(" & GREEK_PHI & ")", "", " frictional resistance", " ")
                .Add_TwoParameterMultiply(GREEK_TAU, "CYL.c or Su", GREEK_ALPHA, "all effects", " (c or Su)", "", " cohesional resistance", " ")
                .Add_TwoParameterAdd(GREEK_TAU, "total", GREEK_TAU, "CYL." & GREEK_PHI, GREEK_TAU, "CYL.c or Su", " total side resistance equation along cylinder body", " ")
            End With


            ' First pass: each point gets cylinder strength from the full friction angle and shaft
            ' strength from a reduced interface angle.
            For i = 0 To nPt

                ' Average normal stress is half the inclined combination of vertical and
                ' horizontal stress plus half the horizontal stress. For a vertical pile (angle 0)
                ' with SVeff = 100 and SHeff = 50, this gives 100/2 + 50/2 = 75.
                SHeff_Fs_Cyl(i) = (Math.Abs(STRP.SVeff(i) * Math.Cos(PileAngleRad)) + Math.Abs(STRP.SHeff(i) * Math.Sin(PileAngleRad))) / 2.0 + Math.Abs(STRP.SHeff(i)) / 2.0
                Css = 1
                ' The adhesion factor is looked up only for cohesive points; with c = 0 the
                ' cohesive term is zero anyway.
                If STRP.c(i) > 0 Then Css = TB_AdhesionTB(HA.MyTB, STRP.c(i), DS.ProjectInfo)
                ' Cylinder body strength uses the soil's own friction angle with no interface
                ' reduction and no multipliers.
                STRP.tf_cylinder(i) = SHeff_Fs_Cyl(i) * Math.Tan(STRP.fr(i) * Math.PI / 180) + STRP.c(i) * Css
                If HP.ShaftIsGrouted = False Then
                    ''''TANGENTIAL FRiction on STUDS (areas directly normal to shaft that are not grouted) are listed here
                    MULT_Df_Pile = HA.DFRP / 100
                Else
                    ' Concrete interface friction (DFRC) applies only when the grout is wider than
                    ' the pile; otherwise steel friction (DFRP) is kept.
                    If HP.ShaftGroutDiameter > HS.Dp Then MULT_Df_Pile = HA.DFRC / 100 Else MULT_Df_Pile = HA.DFRP / 100
                    If HP.ShaftGroutLimitLength Then
                        lx = Math.Sqrt((HP.X - STRP.X(i)) ^ 2 + (HP.Z - STRP.Z(i)) ^ 2)
                        ' When grouting is limited in length, points farther from the head than
                        ' Lfix + Lfree − ShaftGrout_Offset fall back to steel interface friction.
                        If lx > HP.Lfix + HP.Lfree - HP.ShaftGrout_Offset Then MULT_Df_Pile = HA.DFRP / 100
                    End If
                    'check for external discontinuity of grouting
                    If HS.HasExternalPipe Then
                        lx = Math.Sqrt((HP.X - STRP.X(i)) ^ 2 + (HP.Z - STRP.Z(i)) ^ 2)
                        ' Beyond Lexternal the interface factor chosen above is kept. Inside that
                        ' distance and the grout cutoff, the external pipe diameter decides
                        ' between steel and concrete friction.
                        If lx > HP.Lexternal Then
                            'assume same friction
                        ElseIf lx < HP.Lfix + HP.Lfree - HP.ShaftGrout_Offset Then
                            If HP.ShaftGroutDiameter < HS.ExternalPipe.Dp Then MULT_Df_Pile = HA.DFRP / 100 Else MULT_Df_Pile = HA.DFRC / 100
                        End If

                    End If
                End If

                ' The interface factor scales the friction angle before the tangent is taken. For
                ' fr = 30 and DFRP = 67, the angle is 20.1°, so tan ≈ 0.366 multiplies the normal
                ' stress. The disturbance factor reduces only the cohesive term.
                STRP.tf_shaft(i) = MULT_Shaft_Friction * SHeff_Fs_Cyl(i) * Math.Tan(STRP.fr(i) * Math.PI / 180 * MULT_Df_Pile) + STRP.c(i) * Css * MULT_DisturbedShaft * MULT_Shaft_Cohesion
                ' The torque copy is taken before step 7, so later bond or pressure overrides
                ' change tf_shaft but not tf_shaftForTorque.
                STRP.tf_shaftForTorque(i) = STRP.tf_shaft(i)
            Next i

            ''''''STEP 7: IMPLEMENT LOADING LIMITATIONS ON PILES WHEN THEY ARE GROUTED 
            If HP.ShaftIsGrouted Then
                If HS.HasExternalPipe = False Then
                    If HP.ShaftGroutLimitLength = False Then
                        ' Overrides need Dp <= grout diameter. When the two are equal, step 6 kept
                        ' steel friction, but the bond and pressure overrides still apply here.
                        If HS.Dp <= HP.ShaftGroutDiameter Then
                            If UseSoilBonds Then
                                For i = 0 To nPt
                                    ' The bond strength q replaces the friction/cohesion value
                                    ' outright; it is not added to it.
                                    STRP.tf_shaft(i) = STRP.q(i) * Ucon 'use its bond strength but do not take it beyond
                                Next i
                            End If
                            ' The pressure pass runs after the bond pass. Where both are enabled,
                            ' the grout pressure overwrites the bond value and is also stored into
                            ' q.
                            If HA.MyTB.IsPressured Then
                                For i = 0 To nPt
                                    STRP.q(i) = HA.MyTB.Pressure
                                    STRP.tf_shaft(i) = HA.MyTB.Pressure * Ucon
                                Next
                            Else

                            End If
                        End If
                    Else 'if limited to a specific length there is a departure b/w two soils
                        If HS.Dp <= HP.ShaftGroutDiameter Then
                            If UseSoilBonds Then

                                For i = 0 To nPt
                                    lx = Math.Sqrt((HP.X - STRP.X(i)) ^ 2 + (HP.Z - STRP.Z(i)) ^ 2)
                                    ' Only points within Lfix + Lfree − ShaftGrout_Offset of the
                                    ' head get the bond value; farther points keep the step-6
                                    ' value.
                                    If lx <= HP.Lfix + HP.Lfree - HP.ShaftGrout_Offset Then STRP.tf_shaft(i) = STRP.q(i) * Ucon 'use its bond strength but do not take it beyond
                                Next i

                            End If
                            If HA.MyTB.IsPressured Then

                                For i = 0 To nPt
                                    lx = Math.Sqrt((HP.X - STRP.X(i)) ^ 2 + (HP.Z - STRP.Z(i)) ^ 2)
                                    If lx <= HP.Lfix + HP.Lfree - HP.ShaftGrout_Offset Then
                                        STRP.q(i) = HA.MyTB.Pressure
                                        STRP.tf_shaft(i) = HA.MyTB.Pressure * Ucon
                                    End If
                                Next

                            Else

                            End If
                        End If
                    End If
                Else 'consider discontinuity in strength properties
                    If HS.Dp <= HP.ShaftGroutDiameter Then
                        ' newlx is the grouted reach from the head: the full pile length,
                        ' shortened by the offset when grouting is length-limited.
                        newlx = HP.Lfix + HP.Lfree
                        If HP.ShaftGroutLimitLength Then newlx = newlx - HP.ShaftGrout_Offset
                        If UseSoilBonds Then

                            For i = 0 To nPt
                                lx = Math.Sqrt((HP.X - STRP.X(i)) ^ 2 + (HP.Z - STRP.Z(i)) ^ 2)
                                If lx <= newlx Then
                                    ' Past the external pipe the grout bears on soil directly.
                                    ' Within the pipe length, the override applies only if the
                                    ' grout is wider than the pipe.
                                    If lx > HP.Lexternal Then

                                        STRP.tf_shaft(i) = STRP.q(i) * Ucon 'use its bond strength but do not take it beyond
                                    Else
                                        If HP.ShaftGroutDiameter > HS.ExternalPipe.Dp Then

                                            STRP.tf_shaft(i) = STRP.q(i) * Ucon 'use its bond strength but do not take it beyond
                                        End If
                                    End If
                                End If
                            Next i

                        End If
                        If HA.MyTB.IsPressured Then

                            For i = 0 To nPt
                                lx = Math.Sqrt((HP.X - STRP.X(i)) ^ 2 + (HP.Z - STRP.Z(i)) ^ 2)
                                If lx <= newlx Then
                                    If lx > HP.Lexternal Then
                                        STRP.q(i) = HA.MyTB.Pressure
                                        STRP.tf_shaft(i) = HA.MyTB.Pressure * Ucon
                                    Else
                                        If HP.ShaftGroutDiameter > HS.ExternalPipe.Dp Then
                                            'account for pressure
                                            STRP.q(i) = HA.MyTB.Pressure
                                            STRP.tf_shaft(i) = HA.MyTB.Pressure * Ucon
                                        End If
                                    End If

                                End If
                            Next


                        Else

                        End If
                    End If
                End If
            End If
            ''''''STEP 6B: no resistance along the free length of the pile
            For i = 0 To nPt
                ' Second full pass after grouting. Anything closer to the head than Lfree is
                ' zeroed, so the free length carries no resistance even if bond or pressure was
                ' set above.
                fCenter = Math.Sqrt((HP.X - STRP.X(i)) ^ 2 + (HP.Z - STRP.Z(i)) ^ 2)
                If fCenter < HP.Lfree Then
                    STRP.q(i) = 0
                    STRP.tf_shaft(i) = 0
                    STRP.tf_shaftForTorque(i) = 0
                    STRP.tf_cylinder(i) = 0
                    STRP.q(i) = 0

                End If
            Next i
        End Sub
        ''' <summary>
        ''' Does nothing for ungrouted piles. Otherwise it clears shaft and torque shear (but not
        ''' tf_cylinder) for points within the top grout region, measured from the head.
        ''' </summary>
        Public Sub SetZeroShearStressHelicalsAboveGroutPlate(ByRef MyN As Integer, ByRef STRP As StressPoint, ByRef HP As Helical_Pile)


            If HP.ShaftIsGrouted = False Then Exit Sub
            Dim nPt As Integer = STRP.X.GetUpperBound(0)
            ' Without a length limit the region spans Lfree + Lfix, so every point up to the pile
            ' length from the head is cleared.
            Dim fTopGroutRegion As Double = HP.Lfree + HP.Lfix

            Dim nS As Integer, fDistance As Double

            If HP.ShaftGroutLimitLength Then
                nS = HP.MyPlates.GetUpperBound(0)
                ' With a length limit, the region ends ShaftGrout_Offset short of the plate at the
                ' highest index of MyPlates. For example, a plate 10 from the head with an offset
                ' of 3 clears points up to 7.
                fDistance = Math.Sqrt((HP.X - HP.MyPlates(nS).X) ^ 2 + (HP.Z - HP.MyPlates(nS).Z) ^ 2)
                fTopGroutRegion = fDistance - HP.ShaftGrout_Offset
            End If

            For nS = 0 To nPt
                fDistance = Math.Sqrt((HP.X - STRP.X(nS)) ^ 2 + (HP.Z - STRP.Z(nS)) ^ 2)
                ' The comparison includes the boundary, so a point exactly at fTopGroutRegion is
                ' also cleared.
                If fDistance <= fTopGroutRegion Then
                    STRP.tf_shaft(nS) = 0 'emtpy the shaft bond strength
                    STRP.tf_shaftForTorque(nS) = 0

                End If
            Next nS


        End Sub

        ''' <summary>
        ''' Returns the index of the first stress point, in array order, whose distance from the
        ''' head reaches Lfree. If no point qualifies, the default 0 is returned.
        ''' </summary>
        Public Function Return_iLfix(ByRef SP As StressPoint, ByRef HP As Helical_Pile) As Integer
            Dim i As Integer
            Dim lx As Double
            For i = 0 To SP.X.GetUpperBound(0)
                lx = Math.Sqrt((HP.X - SP.X(i)) ^ 2 + (HP.Z - SP.Z(i)) ^ 2)
                ' Both sides are rounded to 4 decimals, so a point at 1.99999 still matches Lfree
                ' = 2.
                If Math.Round(lx, 4) >= Math.Round(HP.Lfree, 4) Then
                    Return_iLfix = i
                    Exit For
                End If
            Next i
        End Function

    End Class

End Module
End Namespace
