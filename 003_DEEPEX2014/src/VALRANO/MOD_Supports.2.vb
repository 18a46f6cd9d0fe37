' Computes the design structural strength of one soil-reinforcement support (steel strip or grid,
' geogrid or geotextile) for one stage, writing each step of the derivation into an XML result
' report as equations. CalculateSTR_OneStage_OneSoilReinf gets the resistance factor and geometric
' width from helper functions. It then picks a material branch from the support's Type and reads
' that material through Index from the project's lists. Finally it optionally applies a
' capacity-loss factor, returns the design value and hands back the unfactored ultimate value
' through a ByRef argument.
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_ConcreteSection
Imports DEEPEX2014.MOD_Geogrids
Imports DEEPEX2014.MOD_SoilCodes
Imports DEEPEX2014.MOD_SoilReinforcement
Imports DEEPEX2014.MOD_XmlResults

Namespace DEEPEX2014
Partial Module MOD_Supports
    Partial Class Support

#Region "Equations"

        ''' <summary>
        ''' Returns P des.STR and sets pultimSTR to that value divided by FS. MyN selects the stage
        ''' whose corrosion settings are read. For a Type other than 8, 9 or 10 no branch assigns P,
        ''' so it stays zero and both results come out zero.
        ''' </summary>
        Function CalculateSTR_OneStage_OneSoilReinf(ByRef MyN As Integer,
                                                    ByRef DS As MOD_DesignSectionClass.DesignSection,
                                                    ByRef TempUserCode As MOD_SoilCodes.General_SoilCode,
                                                    ByRef P3 As MOD_3D_Project.Project3D_Deep,
                                                    ByRef o As MOD_SoilReinforcement.SoilReinforcementStageParameters,
                                                    ByRef pultimSTR As Double,
                                                    ByRef MyXML As MOD_XmlResults.MyXML_Result) As Double

            '2 calculate bgeo and FS
            Dim bgeo As Double = Return_b_Geo(DS, P3)
            ' FS multiplies the material strength in every branch and is divided back out for
            ' pultimSTR. The ultimate value therefore does not depend on FS but does keep any
            ' capacity-loss reduction.
            Dim FS As Double = Return_FS_SoilReinforcement(DS, TempUserCode, MyN, P3)

            MyXML.Add_SimpleEqual(Mod_Math.GREEK_PHI, "des.sup", (Math.Round(FS, 3)), " per code or user preference")
            MyXML.Add_SimpleEqual("b", "geo", (Math.Round(bgeo, 3)), DS.ProjectInfo.UnitL)


            'b) from staging: rf.c rf.i rf.d
            Dim RF_C As Double
            ' Each staging reduction factor defaults to 1 when it is zero or negative, so an unset
            ' value leaves strength unchanged and cannot zero the divisor in the geosynthetic
            ' formulas.
            If o.RF_C <= 0 Then
                RF_C = 1
            Else
                RF_C = o.RF_C
            End If

            Dim RF_D As Double
            If o.RF_D <= 0 Then
                RF_D = 1
            Else
                RF_D = o.RF_D
            End If

            Dim RF_I As Double
            If o.RF_I <= 0 Then
                RF_I = 1
            Else
                RF_I = o.RF_I
            End If

            Dim cap_loss_factor As Double
            ' CapLoss is read as a percentage: 80 gives a factor of 0.8, while zero or negative
            ' gives 1. The factor only takes effect later when UseCapacityLoss is set.
            If o.CapLoss <= 0 Then
                cap_loss_factor = 1
            Else
                cap_loss_factor = o.CapLoss / 100
            End If

            ' Steel strips report no creep, installation or duration factors and have them forced
            ' to 1. Their strength formula does not use them in any case.
            If Type <> 8 Then
                MyXML.Add_SimpleEqual("RF", "c", (Math.Round(RF_C, 3)), " reduction factor for creep")
                MyXML.Add_SimpleEqual("RF", "i", (Math.Round(RF_I, 3)), " reduction factor for installation")
                MyXML.Add_SimpleEqual("RF", "d", (Math.Round(RF_D, 3)), " reduction factor for duration")
            Else
                RF_C = 1
                RF_D = 1
                RF_I = 1
            End If

            Dim P As Double

            Select Case Type
                Case 8 'SteelStrips
                    'now start calculating
                    MyXML.Add_SimpleText("Support uses steel grid-strip section: " & P3.SteelStrips(Index).Name)
                    MyXML.Add_SimpleEqual("F", "y", (Math.Round(P3.SteelStrips(Index).Fy, DS.ProjectInfo.RoundF + 1)), DS.ProjectInfo.UnitFy & " steel strip or grid yield strength")
                    ' When corrosion is examined, the strip area is reduced by a per-side steel
                    ' loss before strength is computed. Otherwise the gross area from GetArea is
                    ' used.
                    If DS.Staging(0).S(MyN).SheetPileCorrosionSettings.ExamineCorrosion = True Then
                        MyXML.Add_SimpleEqual("Zinc", "design.life", (Math.Round(o.ZincDesignLife, 1)), " design life for zinc coating (if provided)")

                        Dim ZincDeignLife As Double = 0
                        ' Without zinc protection the zinc life stays 0, so nothing is subtracted
                        ' for coating life.
                        If o.UseZincProtection = True Then
                            ZincDeignLife = o.ZincDesignLife
                            MyXML.Add_SimpleEqual("Zinc", "design.life", ZincDeignLife, " years defined by user")
                        Else
                            MyXML.Add_SimpleEqual("Zinc", "design.life", ZincDeignLife, " years zinc not provided or defined")
                        End If


                        'find corrosion for t years
                        Dim tTemp As Double = ((DS.Staging(0).S(MyN).SheetPileCorrosionSettings.ExamineCorrosion) * 1) - ZincDeignLife
                        MyXML.Add_TwoParameterSubtract("Corrosion time after zinc depletion Time", "cor", "Design", "life", "Zinc", "design.life", (Math.Round(tTemp, 3)), " years")

                        MyXML.Add_SimpleEqual("Corrosion rate in soil r", "steel.loss.soil",
                                              (Math.Round(DS.Staging(0).S(MyN).SheetPileCorrosionSettings.CorrosionRateSoil, DS.ProjectInfo.RoundDX + 3)),
                                              DS.ProjectInfo.UnitD & " per year")

                        'mm loss per side
                        Dim LossSoil As Double = tTemp * (DS.Staging(0).S(MyN).SheetPileCorrosionSettings.CorrosionRateSoil)
                        ' Per-side loss is corrosion time times the soil rate. For example, 10
                        ' years at 0.012 per year gives 0.12 per side.
                        MyXML.Add_TwoParameterMultiply("t", "loss", "Time", "cor", "r", "steel.loss.soil", (Math.Round(LossSoil, DS.ProjectInfo.RoundDX + 3)), DS.ProjectInfo.UnitD & " steel loss per side")

                        ' GetAreaWithLoss takes the per-side loss and the report, and its returned
                        ' area replaces the gross area in P.
                        Dim SteelStripSectionArea As Double = P3.SteelStrips(Index).GetAreaWithLoss(LossSoil, MyXML, DS.ProjectInfo.RoundDX + 1)
                        MyXML.Add_SimpleEqual("A", "st.final", (Math.Round(SteelStripSectionArea, DS.ProjectInfo.RoundA)), DS.ProjectInfo.UnitA & " final steel strip or grid area")

                        ' Steel design strength is FS times Fy times the corroded area, scaled by
                        ' the project's ConvFY factor.
                        P = FS * P3.SteelStrips(Index).Fy * SteelStripSectionArea * DS.ProjectInfo.ConvFY
                        MyXML.Add_ThreeParameterMultiply("P", "des.STR", Mod_Math.GREEK_PHI, "", "F", "y", "A", "st.final",
                                                         (Math.Round(P, DS.ProjectInfo.RoundF)),
                                                         DS.ProjectInfo.UnitF & " for steel strip")
                    Else
                        P = FS * P3.SteelStrips(Index).Fy * P3.SteelStrips(Index).GetArea * DS.ProjectInfo.ConvFY
                        MyXML.Add_SimpleEqual("A", "st", (Math.Round(P3.SteelStrips(Index).GetArea, DS.ProjectInfo.RoundA)), DS.ProjectInfo.UnitA & " steel strip or grid area")
                        MyXML.Add_ThreeParameterMultiply("P", "des.STR", Mod_Math.GREEK_PHI, "", "F", "y", "A", "st",
                                                         (Math.Round(P, DS.ProjectInfo.RoundF)),
                                                         DS.ProjectInfo.UnitF & " for steel strip")
                    End If

                Case 9 'GeoGRids

                    ' A zero geometric width falls back to the support's S value, so the per-width
                    ' strength is not multiplied by zero.
                    If bgeo = 0 Then bgeo = Me.S
                    MyXML.Add_SimpleText("Support uses geogrid" & P3.GeoGrids(Index).Name)
                    MyXML.Add_SimpleEqual("R", "uls", (Math.Round(P3.GeoGrids(Index).ULS)), DS.ProjectInfo.UnitWL & " ultimate geogrid strength")
                    MyXML.Add_SimpleEqual("b", "width", (Math.Round(bgeo, 3)), DS.ProjectInfo.UnitL & " reinforcement width")

                    ' Worked example: FS 0.9, ULS 50, width 1 and factors 1.2, 1.1 and 1.05
                    ' (product 1.386) give P = 45 / 1.386 ≈ 32.47.
                    P = FS * P3.GeoGrids(Index).ULS * bgeo / (RF_C * RF_D * RF_I)
                    MyXML.Add_FractionTwoByTwo("P", "des.STR", Mod_Math.GREEK_PHI, "des.sup", "", "R.uls b", "width", "", "RF.C RF", "i", "", "RF", "d", "",
                                               (Math.Round(P, DS.ProjectInfo.RoundF)),
                                               DS.ProjectInfo.UnitF)

                Case 10 'geotextiles
                    ' Same width fallback as the geogrid branch.
                    If bgeo = 0 Then bgeo = Me.S
                    MyXML.Add_SimpleText("Support uses geotextile" & P3.Geotextiles(Index).Name)
                    MyXML.Add_SimpleEqual("R", "LTS", (Math.Round(P3.Geotextiles(Index).LTS)), DS.ProjectInfo.UnitWL & " ultimate longterm geotextile strength")
                    MyXML.Add_SimpleEqual("b", "width", (Math.Round(bgeo, 3)), DS.ProjectInfo.UnitL & " reinforcement width")

                    ' Same formula as geogrids, but it uses the geotextile's long-term strength
                    ' LTS in place of ULS.
                    P = FS * P3.Geotextiles(Index).LTS * bgeo / (RF_C * RF_D * RF_I)
                    MyXML.Add_FractionTwoByTwo("P", "des.STR", Mod_Math.GREEK_PHI, "des.sup", "", "R.lts b", "width", "", "RF.C RF", "i", "", "RF", "d", "",
                                               (Math.Round(P, DS.ProjectInfo.RoundF)),
                                               DS.ProjectInfo.UnitF)

            End Select

            'cap loss
            If o.UseCapacityLoss = True Then

                MyXML.Add_SimpleEqual(Mod_Math.GREEK_PHI, "cap.loss",
                                          (Math.Round(cap_loss_factor, 1)),
                                          " factor for capacity loss")

                ' Continuing the geogrid example, a CapLoss of 80 scales P from 32.47 to about
                ' 25.98.
                P = P * cap_loss_factor

                MyXML.Add_TwoParameterMultiply("P", "des.STR", Mod_Math.GREEK_PHI, "cap.loss", "P", "des.STR",
                                                  (Math.Round(P, DS.ProjectInfo.RoundF)),
                                                  DS.ProjectInfo.UnitF & " design strength adjusted for capacity loss")

            End If

            ' If FS is zero, P is also zero in every branch, and 0 divided by 0 gives NaN for this
            ' Double division.
            pultimSTR = P / FS

            MyXML.Add_FractionSimple("P", "ult.STR", "", "P", "des.STR", "", "", Mod_Math.GREEK_PHI, "des.sup", "", "",
                                     (Math.Round(pultimSTR, DS.ProjectInfo.RoundF)),
                                     DS.ProjectInfo.UnitF)

            ' Only the design value is returned; the ultimate value reaches the caller solely
            ' through pultimSTR.
            Return P

        End Function


#End Region

    End Class

End Module
End Namespace
