' Computes the design compressive tip resistance of a pile whose tip is modelled as a single
' plate, for the stage index MyN. The tip is located by projecting the fixed plus free length back
' from the pile head along the pile angle. Its bearing area and diameter come from the section of
' the last entry in SP.Li, or from the bell diameter when larger. CalculatePlateCapGEO_ULT then
' gives the ultimate capacity, which is divided by a bearing factor and optionally scaled by
' installation disturbance factors. Every result lands in HRES.MyTipPlate arrays indexed by MyN,
' with report lines appended to MyXML(MyN).
Imports Elegant.Ui

Namespace DEEPEX2014
Partial Module MOD_PileSettlementAnalysis


    Partial Public Class PileAnalysisCalculator


        ''' <summary>
        ''' The returned value is also written to the ByRef QDES, while GammaBearing and GammaShaft
        ''' are only read here.
        ''' </summary>
        Public Function SetTipPlate_StrengthsNH(ByVal MyN As Integer,
                                                ByRef ST As Stage,
                                                ByRef TB As Tieback,
                                                ByRef SP As Helical_Pile,
                                                ByRef MyB As Boring,
                                                ByRef GWT As GroundWater,
                                                ByVal MyU As Integer,
                                                ByRef MySoils As List(Of Soil),
                                                ByRef tempUserCode As General_SoilCode,
                                                ByRef DS1 As DesignSection,
                                                ByRef GammaBearing As Double,
                                                ByRef GammaShaft As Double,
                                                ByRef QDES As Double,
                                                ByRef UseCustomLineMode As Boolean,
                                                ByRef UseSlopeCodeB As Boolean,
                                                ByRef HA As Helical_Analysis_Settings,
                                                ByRef HRES As HelicalPileResults,
                                                ByRef P3 As Project3D_Deep) As Double
            Dim TEMP1 As Double
            ' The analysis setting is copied onto the pile before SP is handed to
            ' CalculatePlateCapGEO_ULT below.
            SP.IncludeShaftFriction = HA.IncludeShaftFriction

            ' A local copy is taken because the AASHTO branch may replace the factor, and
            ' GammaBearing is ByRef, so assigning it would change the caller's value.
            Dim gammaB As Double = GammaBearing
            QDES = 0

            'TIP ORIENTATION SLOPE ADJUSTMENTS
            Dim TipPlate_adjustX As Double
            Dim TipPlate_adjustZ As Double

            'TIP PLATE CALCULATIONS
            Dim newxtip As Double
            Dim newztip As Double

            Dim helical_pile_angle_rad As Double = 0

            ' Degrees to radians, e.g. 90 gives pi/2.
            helical_pile_angle_rad = SP.Angle * Math.PI / 180.0

            'tip position along the pile axis
            TipPlate_adjustX = SP.X - (SP.Lfix + SP.Lfree) * System.Math.Cos(helical_pile_angle_rad)
            ' With SP.X = 0, SP.Z = 0, Lfix + Lfree = 10 and Angle = 90, the X line gives about 0
            ' and this line gives -10, so a 90 degree pile ends ten units below its head in Z.
            TipPlate_adjustZ = SP.Z - (SP.Lfix + SP.Lfree) * System.Math.Sin(helical_pile_angle_rad)
            newxtip = TipPlate_adjustX
            newztip = TipPlate_adjustZ

            ' The tip coordinates are stored on the result plate for later use and reporting.
            HRES.MyTipPlate.X = newxtip
            HRES.MyTipPlate.Z = newztip
            '-------------------------------------------------------------------------
            'BELLED PILES ASSIGNMENTS
            If SP.UseBelledCaisson = True Then
                'USE BELLED AREA SECTION
                HRES.MyTipPlate.Ah = System.Math.Max((SP.BelledDiam ^ 2 * 3.141592653589793 / 4), P3.NonHelicalSections(SP.Li(SP.Li.Count - 1).NonHelicalIndex).getAbearing(SP.PileTipIsPlugged) * (DS1.ProjectInfo.ConvDX ^ 2))
                ' The tip takes the larger of the bell and the last segment's section, e.g.
                ' BelledDiam = 2 gives a bell area of 3.1416 above. Only the bell diameter is
                ' scaled by ConvLD here, and SP.Li must hold at least one entry for the index to
                ' be valid.
                HRES.MyTipPlate.D = System.Math.Max(SP.BelledDiam * DS1.ProjectInfo.ConvLD, P3.NonHelicalSections(SP.Li(SP.Li.Count - 1).NonHelicalIndex).getDside)
            Else
                'NORMAL PILES ASSIGNMENTS
                If SP.PileInstallMethod = 2 And SP.PileTipIsPlugged = True Then
                    'BARRET CASE FOR CLOSED EMBEDMENT
                    HRES.MyTipPlate.Ah = P3.NonHelicalSections(SP.Li(SP.Li.Count - 1).NonHelicalIndex).getAbearing(SP.PileTipIsPlugged) * (DS1.ProjectInfo.ConvDX ^ 2)
                Else
                    ' Bearing area of the last segment's section for the given plug state, scaled
                    ' by the square of ConvDX because it is an area.
                    HRES.MyTipPlate.Ah = P3.NonHelicalSections(SP.Li(SP.Li.Count - 1).NonHelicalIndex).getAbearing(SP.PileTipIsPlugged) * (DS1.ProjectInfo.ConvDX ^ 2)
                End If
                'USE DSIDE
                HRES.MyTipPlate.D = P3.NonHelicalSections(SP.Li(SP.Li.Count - 1).NonHelicalIndex).getDside()
            End If
            ' A single tip plate has no helix, so its pitch is zero.
            HRES.MyTipPlate.Pitch = 0.0
            '******************************************************************************************************************************************************
            'CAP CALCULATIONS
            If HA.IncludeTipResistance = True Then
                'CALCULATE CAP ULTIMATE STRENGTH
                HRES.MyTipPlate.CAPGEOULT(MyN) = CalculatePlateCapGEO_ULT(HRES.MyTipPlate, MyN, ST, GWT, MyB, MySoils, tempUserCode, DS1, UseCustomLineMode, SP,
                                                                          TEMP1, HRES.MyTipPlate.MyXML(MyN), "TIP", HA, SP, P3)
                'CAP calculation performing AASHTO's factors to shear strengths 
                If tempUserCode.HasAASHTOdefs = True Then
                    ' The AASHTO pile type is resolved from the stage and install method, then
                    ' used to look up the tip resistance factor.
                    Dim tempAashto1 = DS1.Return_SoilCodePileType(MyN, DS1, SP.PileInstallMethod)
                    ' The factor is inverted so the same division below applies, e.g. a returned
                    ' value of 0.5 gives gammaB = 2 and halves the ultimate capacity.
                    gammaB = 1 / tempUserCode.PileR_AASHTO(tempAashto1).Return_TipResist(HRES.MyTipPlate.MySL(MyN).SoilType, tempAashto1)
                    HRES.MyTipPlate.MyXML(MyN).Add_SimpleEqual("AASHTO Safety factor on bearing " & GREEK_GAMMA,
                                                  "bearing", Math.Round(gammaB, 3),
                                                  " soil " & HRES.MyTipPlate.MySL(MyN).Name)
                End If
                '------------------------------------------	
                HRES.MyTipPlate.CAPGEO(MyN) = HRES.MyTipPlate.CAPGEOULT(MyN) / gammaB
                ' Reports Qtip design = Qtip ultimate / gamma with the values just computed.
                HRES.MyTipPlate.MyXML(MyN).Add_TwoParameterFractionExtended("Qtip", "Comp.DES", "Q", "Comp.ULT", "", GREEK_GAMMA,
                                                        "Bearing", "", Math.Round(HRES.MyTipPlate.CAPGEO(MyN), DS1.ProjectInfo.RoundF), DS1.ProjectInfo.UnitF,
                                                        Math.Round(HRES.MyTipPlate.CAPGEOULT(MyN), DS1.ProjectInfo.RoundF), 0, 0, Math.Round(gammaB, 3))
            Else
                ' With tip resistance excluded both values are zero, so the disturbance scaling
                ' below keeps them zero and the function returns 0.
                HRES.MyTipPlate.CAPGEO(MyN) = 0.0
                HRES.MyTipPlate.CAPGEOULT(MyN) = 0.0
            End If
            '********************************************************************************************************************************
            'CONSIDER INSTALLATION EFFECTS FOR GEOPLATE FOR HELICAL PILES
            '********************************************************************************************************************************
            If HA.ConsiderDisturbanceEffects = True Then
                ' Without a disturbance object no factors are applied and the values above stand.
                If Not (MOD_Helical.PlateInstallationDisturb Is Nothing) Then
                    Dim MyM As Double = 1.0
                    Dim MyMtensile As Double = 1.0
                    ' Both factors are read for index 0.
                    MyM = MOD_Helical.PlateInstallationDisturb.Return_Installation_Distrurbance(0)
                    MyMtensile = MOD_Helical.PlateInstallationDisturb.Return_Installation_Distrurbance_Tension(0)
                    ' Factors are applied only when the compression factor differs from 1; a
                    ' tension factor other than 1 paired with a compression factor of exactly 1 is
                    ' left unapplied.
                    If MyM <> 1.0 Then
                        HRES.MyTipPlate.MyXML(MyN).Add_SimpleText("Installation effects considered:")
                        HRES.MyTipPlate.MyXML(MyN).Add_SimpleEqual("M", "D.Comp", Math.Round(MyM, 3), " disturbance factor for compression")
                        HRES.MyTipPlate.MyXML(MyN).Add_SimpleEqual("M", "D.Tension", Math.Round(MyMtensile, 3), " disturbance factor for tension")
                        ' The unscaled ultimate value is kept so the report can show before and
                        ' after, e.g. 100 with M = 0.8 becomes 80.
                        Dim CompULT As Double = HRES.MyTipPlate.CAPGEOULT(MyN)
                        Dim TensULT As Double = HRES.MyTipPlate.CAPGEOULT_TENS(MyN)
                        ' CAPGEO was already derived above, so the compression factor is also
                        ' applied to it to keep the returned design value consistent.
                        HRES.MyTipPlate.CAPGEOULT(MyN) *= MyM
                        HRES.MyTipPlate.CAPGEO(MyN) *= MyM
                        HRES.MyTipPlate.CAPGEOULT_TENS(MyN) *= MyMtensile
                        HRES.MyTipPlate.MyXML(MyN).Add_TwoParameterMultiply("Qtip", "Comp.ULT", Math.Round(CompULT, DS1.ProjectInfo.RoundF), "", "M", "D.Comp", Math.Round(HRES.MyTipPlate.CAPGEOULT(MyN), DS1.ProjectInfo.RoundF), DS1.ProjectInfo.UnitF)

                    End If
                End If
            End If

            ' The returned design value includes both the division by gammaB and any disturbance
            ' scaling.
            QDES = HRES.MyTipPlate.CAPGEO(MyN)

            Return QDES
        End Function

    End Class
End Module
End Namespace
