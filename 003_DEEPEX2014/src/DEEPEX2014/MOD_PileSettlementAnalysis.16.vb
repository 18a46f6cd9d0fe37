' Computes the geotechnical compression capacity at the tip of a non-helical pile for one stage of
' a 3D project. The tip position comes from the pile geometry, and the bearing area and size come
' from the section of the pile's last segment. A dispatcher then picks bearing-capacity equations,
' SPT or CPT to get the ultimate capacity, and each step is logged into the tip plate's XML result
' for stage MyN. The ultimate value is divided by a bearing safety factor, which comes from AASHTO
' where the soil code defines one. It can then be scaled by installation disturbance factors.
' Everything is stored on HRES.MyTipPlate, and the design value is both returned and written to
' QDES.
Imports System.Math
Imports DEEPEX2014.MOD_Helical

Namespace DEEPEX2014


    Partial Module MOD_PileSettlementAnalysis
        Partial Public Class PileAnalysisCalculator

            ''' <summary>
            ''' Every per-stage array on HRES.MyTipPlate that is used here (CAPGEOULT, CAPGEO,
            ''' CAPGEOULT_TENS, MyXML, MySL) must accept the index MyN.
            ''' </summary>
            Function SetTipPlate_StrengthsNH_FEM3D(MyN As Integer, ByRef ST As MOD_StageClass.Stage, ByRef TB As MOD_Tiebacks.Tieback, ByRef SP As MOD_PILE_DEEPFND.Helical_Pile, ByRef MyB As MOD_BoringClass.Boring, ByRef GWT As MODwater.GroundWater, MyU As Integer, ByRef MySoils As List(Of MODsoils.Soil), ByRef tempUserCode As MOD_SoilCodes.General_SoilCode,
                                                    ByRef DS1 As MOD_DesignSectionClass.DesignSection, ByRef GammaBearing As Double, ByRef GammaShaft As Double, ByRef QDES As Double, ByRef UseCustomLineMode As Boolean, ByRef UseSlopeCodeB As Boolean, ByRef HA As MOD_HelicalPileAnalysisSettings.Helical_Analysis_Settings, ByRef HRES As MOD_HelicalPileResults.HelicalPileResults, ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double

                Dim AlphaRad, Area As Double
                Dim Friction_Factor As Double = 1
                Dim Pe As Double
                Dim phialpha As Double
                Pe = Exp(PI * Tan(phialpha)) * Area
                Dim ConvVA_ As Double = 0#
                SP.IncludeShaftFriction = HA.IncludeShaftFriction

                Dim FirstXP, tanalpha, XTip, ZTip As Double
                Dim GammabearingLoc As Double
                Dim TempQ As Double
                ' A local copy is used, so the caller's GammaBearing is never changed, even when
                ' AASHTO replaces the factor.
                GammabearingLoc = GammaBearing
                QDES = 0
                FirstXP = 0
                ' The stage used for the AASHTO pile-type lookup is capped at the design section's
                ' stage count.
                Dim LastStage As Integer = Min(MyN, DS1.GetNumberOfStages())
                tanalpha = Tan(SP.Angle * PI / 180)
                AlphaRad = SP.Angle * PI / 180
                ' Angle is in degrees, and the tip lies the full length Lfix+Lfree back along the
                ' axis from (X, Z). For example, Angle 90 and length 10 with X=0, Z=0 put the tip
                ' at X≈0, Z=-10.
                XTip = SP.X - (SP.Lfix + SP.Lfree) * Cos(AlphaRad)
                ZTip = SP.Z - (SP.Lfix + SP.Lfree) * Sin(AlphaRad)
                HRES.MyTipPlate.X = XTip
                HRES.MyTipPlate.Z = ZTip

                If SP.UseBelledCaisson Then
                    With HRES.MyTipPlate
                        ' A bell gives the larger of its own area and the section's bearing area.
                        ' For example, BelledDiam 2 gives π·2²/4 ≈ 3.14, against the section area
                        ' converted by ConvDX squared.
                        .Ah = Max(PI * (SP.BelledDiam) ^ 2 / 4, CDbl(P3.NonHelicalSections(SP.Li(SP.Li.Count - 1).NonHelicalIndex).getAbearing(SP.PileTipIsPlugged) * DS1.ProjectInfo.ConvDX ^ 2))
                    End With
                    ' The diameter is the larger of the bell diameter converted by ConvLD and the
                    ' section's side dimension.
                    HRES.MyTipPlate.D = Max(SP.BelledDiam * DS1.ProjectInfo.ConvLD, CDbl(P3.NonHelicalSections(SP.Li(SP.Li.Count - 1).NonHelicalIndex).getDside()))
                Else
                    ' The bearing area comes from the last segment's section, and getAbearing
                    ' receives the plugged flag, so a plugged tip can report a different area.
                    If SP.PileInstallMethod = 2 And SP.PileTipIsPlugged Then
                        With HRES.MyTipPlate
                            .Ah = (P3.NonHelicalSections(SP.Li(SP.Li.Count - 1).NonHelicalIndex).getAbearing(SP.PileTipIsPlugged) * DS1.ProjectInfo.ConvDX ^ 2)
                        End With
                    Else
                        With HRES.MyTipPlate
                            .Ah = (P3.NonHelicalSections(SP.Li(SP.Li.Count - 1).NonHelicalIndex).getAbearing(SP.PileTipIsPlugged) * DS1.ProjectInfo.ConvDX ^ 2)
                        End With
                    End If
                    ' Without a bell, the section side dimension is taken as returned, with no
                    ' unit conversion.
                    HRES.MyTipPlate.D = P3.NonHelicalSections(SP.Li(SP.Li.Count - 1).NonHelicalIndex).getDside()
                End If


                ' A tip plate has no helix, so its pitch is set to zero.
                HRES.MyTipPlate.Pitch = 0
                If HA.IncludeTipResistance Then
                    ' The ultimate capacity comes from the dispatcher below. TempQ receives its QT
                    ' output and is not read afterwards in this function.
                    HRES.MyTipPlate.CAPGEOULT(MyN) = CalculatePlateCapGEO_ULT_FEM3D(HRES.MyTipPlate, MyN, ST, GWT, MyB, MySoils, tempUserCode, DS1, UseCustomLineMode, SP, TempQ, HRES.MyTipPlate.MyXML(MyN), "TIP", HA, SP, P3)
                    If tempUserCode.HasAASHTOdefs Then
                        Dim myIndex As Integer = DS1.Return_SoilCodePileType(LastStage, DS1, SP.PileInstallMethod)
                        ' AASHTO gives a resistance factor for the tip soil, and its reciprocal
                        ' becomes the safety factor. For example, a factor of 0.5 gives a gamma of
                        ' 2.
                        GammabearingLoc = 1 / tempUserCode.PileR_AASHTO(myIndex).Return_TipResist(HRES.MyTipPlate.MySL(MyN).SoilType, myIndex)
                        HRES.MyTipPlate.MyXML(MyN).Add_SimpleEqual("AASHTO Safety factor on bearing " & GREEK_GAMMA, "bearing", Math.Round(GammabearingLoc, 3), " soil " & HRES.MyTipPlate.MySL(MyN).Name)
                    End If
                    ' The design value is the ultimate value divided by gamma. For example, 200 /
                    ' 2 = 100.
                    HRES.MyTipPlate.CAPGEO(MyN) = HRES.MyTipPlate.CAPGEOULT(MyN) / GammabearingLoc
                    HRES.MyTipPlate.MyXML(MyN).Add_TwoParameterFractionExtended("Qtip", "Comp.DES", "Q", "Comp.ULT", , GREEK_GAMMA, "Bearing", , Math.Round(HRES.MyTipPlate.CAPGEO(MyN), DS1.ProjectInfo.RoundF), DS1.ProjectInfo.UnitF,
                                    Math.Round(HRES.MyTipPlate.CAPGEOULT(MyN), DS1.ProjectInfo.RoundF), 0, 0, Math.Round(GammabearingLoc, 3))
                Else
                    ' With tip resistance excluded, both capacities are zero, so the function
                    ' returns 0.
                    HRES.MyTipPlate.CAPGEO(MyN) = 0
                    HRES.MyTipPlate.CAPGEOULT(MyN) = 0
                End If

                If HA.ConsiderDisturbanceEffects Then
                    If PlateInstallationDisturb IsNot Nothing Then
                        Dim MInstallPL As Double = 1, MInstallPlTension As Double = 1
                        ' The disturbance factors are read for index 0.
                        MInstallPL = PlateInstallationDisturb.Return_Installation_Distrurbance(0)
                        MInstallPlTension = PlateInstallationDisturb.Return_Installation_Distrurbance_Tension(0)
                        ' Only a compression factor other than 1 starts the adjustment. The
                        ' tension factor is applied inside this branch only, so a tension factor
                        ' on its own changes nothing.
                        If MInstallPL <> 1 Then
                            HRES.MyTipPlate.MyXML(MyN).Add_SimpleText("Installation effects considered:")
                            HRES.MyTipPlate.MyXML(MyN).Add_SimpleEqual("M", "D.Comp", Math.Round(MInstallPL, 3), " disturbance factor for compression")
                            HRES.MyTipPlate.MyXML(MyN).Add_SimpleEqual("M", "D.Tension", Math.Round(MInstallPlTension, 3), " disturbance factor for tension")
                            Dim tempOrinalCompValue As Double = HRES.MyTipPlate.CAPGEOULT(MyN)
                            Dim tempOrinalTenValue As Double = HRES.MyTipPlate.CAPGEOULT_TENS(MyN)
                            ' Ultimate and design values are scaled by the same factor, so their
                            ' ratio stays gamma. For example, with M = 0.8, 200 becomes 160 and
                            ' 100 becomes 80.
                            HRES.MyTipPlate.CAPGEOULT(MyN) *= MInstallPL
                            HRES.MyTipPlate.CAPGEO(MyN) *= MInstallPL
                            HRES.MyTipPlate.CAPGEOULT_TENS(MyN) *= MInstallPlTension
                            HRES.MyTipPlate.MyXML(MyN).Add_TwoParameterMultiply("Qtip", "Comp.ULT", Math.Round(tempOrinalCompValue, DS1.ProjectInfo.RoundF), , "M", "D.Comp", Math.Round(HRES.MyTipPlate.CAPGEOULT(MyN), DS1.ProjectInfo.RoundF), DS1.ProjectInfo.UnitF)
                        End If
                    End If
                End If


                ' QDES is passed by reference, so the caller also receives the final design value.
                QDES = HRES.MyTipPlate.CAPGEO(MyN)

                SetTipPlate_StrengthsNH_FEM3D = QDES
            End Function
            Public Function CalculatePlateCapGEO_ULT_FEM3D(ByRef P As MOD_Helical.HelicPlateResults, ByRef MyN As Integer, ByRef ST As MOD_StageClass.Stage,
                                                         ByRef GWT As MODwater.GroundWater, ByRef MyB As MOD_BoringClass.Boring,
                                                         ByRef MySoils As List(Of MODsoils.Soil), ByRef tempUserCode As MOD_SoilCodes.General_SoilCode,
                                                         ByRef DS1 As MOD_DesignSectionClass.DesignSection, ByRef UseCustomLineMode As Boolean, ByRef SP As MOD_PILE_DEEPFND.Helical_Pile,
                                                         ByRef QT As Double, ByRef MyXL As MOD_XmlResults.MyXML_Result, ByRef MyDES As String,
                                                         ByRef HA As MOD_HelicalPileAnalysisSettings.Helical_Analysis_Settings,
                                                         ByRef HP As MOD_PILE_DEEPFND.Helical_Pile, ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double

                ' The log header records the plate elevation, the x position and the stage name
                ' before any method-specific output.
                MyXL.Add_SimpleText("Plate bearing capacity calculations plate at El. " & Math.Round(P.Z, 3) & DS1.ProjectInfo.UnitL & " , and x= " & Math.Round(P.X, 3) & DS1.ProjectInfo.UnitL & ", stage: " & ST.Name)
                ' Any BearingCapEquation value other than 2, including 3, runs the
                ' bearing-equation method here.
                If HA.BearingCapEquation <> 2 Then
                    MyXL.Add_SimpleText("Calculate plate bearing capacity with bearing capacity equations")

                    CalculatePlateCapGEO_ULT_FEM3D = CalculatePlateCapGEO_ULT_BearingEquations_FEM3D(P, MyN, ST, GWT, MyB, MySoils, tempUserCode, DS1, UseCustomLineMode, SP, QT, MyXL, HA, P3)

                ElseIf HA.BearingCapEquation = 2 Then
                    ' The SPT method uses the SPT record selected by the design section's
                    ' SPTindex.
                    MyXL.Add_SimpleText("Calculate plate bearing capacity with simplified SPT method")
                    CalculatePlateCapGEO_ULT_FEM3D = CalculatePlateCapGEO_ULT_SPT_FEM3D(P, MyN, ST, GWT, MyB, MySoils, tempUserCode, DS1, UseCustomLineMode, SP, P3.SPT_Records(DS1.SPTindex), MOD_SPT.SPT_Analysis_Settings, QT, MyXL, MyDES, HA,
                                                              P3)
                End If

                ' For value 3, the CPT routine runs after the bearing equations and receives their
                ' result as an argument. The CPT result then becomes the returned value.
                If HA.BearingCapEquation = 3 Then
                    CalculatePlateCapGEO_ULT_FEM3D = CalculatePlateCapGEO_ULT_CPT_FEM3D(P, MyN, ST, GWT, MyB, MySoils, tempUserCode, DS1, UseCustomLineMode, SP, P3.CPTlogs(DS1.CPTindex), QT, MyXL, MyDES, CalculatePlateCapGEO_ULT_FEM3D,
                                                                                  QT, P.Esoil(MyN), HP, HA, P3)
                End If
            End Function


        End Class
    End Module
End Namespace
