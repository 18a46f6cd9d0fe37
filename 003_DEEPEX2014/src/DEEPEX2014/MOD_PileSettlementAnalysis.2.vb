' Computes per-stage axial capacities of a single pile, helical or non-helical, and stores them in
' the stage-indexed arrays of the results object RES. CalculateCapacitiesForTorque prepares a
' helical pile (plate positions, plate results, result arrays, unbraced lengths, corrosion
' thickness) and then runs CalculateCapacities_Helical for stage 0 with the torque flag set. Both
' capacity routines follow the same order: derive shaft and bearing safety factors, size the
' stress-point mesh from the pile length, fall back from SPT or CPT methods to Meyerhoff/Hansen
' when the record is missing, compute geotechnical capacity, then structural capacity, then keep
' the lesser of the two. Each step's working is also written to the XML report object.
Option Strict Off
Imports System.Math

Imports VB = Microsoft.VisualBasic
Imports GeometryLibNet
Imports Microsoft.VisualBasic.CompilerServices
Imports Clipper2Lib
Imports DEEPEX2014.MODsoils
Imports DEEPEX2014.MOD_3D_Project
Imports DEEPEX2014.MOD_3D_Deep_FortetClass
Namespace DEEPEX2014
Partial Module MOD_PileSettlementAnalysis

    Partial Public Class PileAnalysisCalculator
        ''' <summary>
        ''' Prepares a helical pile for a torque check and computes its capacities for stage 0 only;
        ''' the MyN argument is not used for that stage choice.
        ''' </summary>
        Public Sub CalculateCapacitiesForTorque(ByRef MyN As Integer, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef HP() As MOD_Helical.Helical_Anchor, ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of Soil), ByRef SP As MOD_PILE_DEEPFND.Helical_Pile, ByRef HA As MOD_HelicalPileAnalysisSettings.Helical_Analysis_Settings, ByRef RES As MOD_HelicalPileResults.HelicalPileResults, ByVal OptionLimitSVEtoTopOfPile As Boolean, ByRef P3 As Project3D_Deep)
            ' Stays -1 for non-helical piles and is passed to the results re-dimensioning as the
            ' upper bound of the plate arrays.
            Dim MX As Integer = -1
            If SP.isHelical Then
                MX = SP.MyPlates.GetUpperBound(0)
                ' Plate positions are generated from the project's helical anchors before plate
                ' results are built from the anchor matching this pile, HP(SP.Index).
                SP.GeneratePlatePositions(P3.HelicalAnchors)
                SP.GeneratePlateResults(HP(SP.Index))
            End If
            ' Read before the results are re-dimensioned with stage argument 0, so JJ holds the
            ' upper bound of IsActive as it stood before that call.
            Dim JJ As Integer = RES.IsActive.GetUpperBound(0)
            RES.Redim_ResultsNstages(0, True, MX)
            CalculateUnbracedLengths(DS, JJ, SP, RES)
            Dim MyXML As MOD_XmlResults.MyXML_Result
            Dim index As Integer
            index = 0
            CalculateCorrosionThickness(index, HP(SP.Index), HA, SP, RES, DS.ProjectInfo)

            MyXML = New MOD_XmlResults.MyXML_Result
            ' The stage index is passed ByRef to the routines, so it is set back to 0 before the
            ' capacity call rather than relying on its value after the corrosion step.
            index = 0
            CalculateCapacities_Helical(P3, DS, SP, HA, index, HP, MyB, MySoils, MyXML, RES, OptionLimitSVEtoTopOfPile, True)
        End Sub
        ''' <summary>
        ''' Computes geotechnical and structural capacities of a helical (or plain shaft) pile for
        ''' stage MyN, storing PallGEO, PallSTR, PultSTR, Pall, Pult and ResultsExist in RES for
        ''' that stage.
        ''' </summary>
        Public Sub CalculateCapacities_Helical(ByRef P3 As Project3D_Deep, ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef SP As MOD_PILE_DEEPFND.Helical_Pile, ByRef HA As MOD_HelicalPileAnalysisSettings.Helical_Analysis_Settings, ByRef MyN As Integer, ByRef HP() As MOD_Helical.Helical_Anchor, ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of Soil), ByRef MyXL As MOD_XmlResults.MyXML_Result, ByRef RES As MOD_HelicalPileResults.HelicalPileResults, ByVal OptionLimitSVEtoTopOfPile As Boolean, Optional IsExaminingTorque As Boolean = False)
            Dim MyTB As New MOD_Tiebacks.Tieback()
            Dim GS As New MOD_SoilCodes.General_SoilCode(0)
            Dim FS_Shaft As Double = 1.0
            Dim FS_Bearing As Double = 1.0
            Dim FSshaft_avg As Double = 1.0
            Dim FSbearing_avg As Double = 1.0
            Dim UserCodeIndex As Integer = DS.Return_UserCodeIndex
            Dim IsFreeC As Boolean = False
            Dim IsTens As Boolean = False
            If RES.Fx(MyN) < 0 Then IsTens = True
            ' Clamps the stage used for settings to the number of stages in the design section, so
            ' a larger MyN reads its codes and safety factors from the last stage.
            Dim IM As Integer = Min(MyN, DS.GetNumberOfStages)

            If (DS.Staging(0).S(IM).UseMultipleCodes Or DS.Staging(0).S(IM).SoilCode_Use) Then
                If FSbearing_avg <= 0 Then FSbearing_avg = 1.0
            End If
            ' Shaft and bearing safety factors come from the design section for the clamped stage;
            ' the shaft factor also depends on whether the shaft is grouted.
            FS_Shaft = DS.Return_FS_ShaftHelical(IM, DS, SP.ShaftIsGrouted, HA, IsFreeC)
            FS_Bearing = DS.Return_FS_BearingHelical(IM, DS, HA, IsFreeC)
            MyXL.Add_SimpleText("Calculate pile capacities for stage : " + DS.Staging(0).S(MyN).Name)
            MyXL.Add_SimpleEqual("FS", "SHAFT.RESISTANCE", System.Math.Round(FS_Shaft, 3), " (geotechnical)")
            MyXL.Add_SimpleEqual("FS", "BEARING.RESISTANCE", System.Math.Round(FS_Bearing, 3), " (geotechnical)")
            Dim StressLabel As String
            Dim mshPile As Integer = 10
            Dim ALFA As Double

            ' One mesh segment per 0.25 length unit; a combined length of 10 gives 40 segments.
            ' For unit systems above 1 the 0.25 spacing is scaled by the ratio of length
            ' conversion factors, the Double result is rounded on assignment, and the count is
            ' then kept between minmeshPile and MaxMeshPile.
            mshPile = (SP.Lfix + SP.Lfree) / 0.25
            If DS.ProjectInfo.UnitSystem > 1 Then mshPile = (SP.Lfix + SP.Lfree) / (0.25 * UnitConvert(0).L / UnitConvert(DS.ProjectInfo.UnitSystem - 1).L)
            mshPile = Min(MaxMeshPile, Max(mshPile, minmeshPile))
            ' Inactive stages skip every calculation and only have ResultsExist cleared.
            If RES.IsActive(MyN) = True Then
                '==================================================================================================================
                If HA.BearingCapEquation = 2 Then
                    ' The SPT method needs an SPT record; without one the method is switched to 1
                    ' on HA, which is passed ByRef, so the switch also holds for later calls with
                    ' the same settings.
                    If DS.SPTindex < 0 Then
                        MsgBox("SPT Record not defined for design section: " + DS.Name + ", analysis method switched to Meyerhoff/Hansen", MsgBoxStyle.OkOnly, ModMain.MyProgName + ":  Warning")
                        MyXL.Add_SimpleText("SPT Record not defined for design section: " + DS.Name + ", analysis method switched to Meyerhoff/Hansen")
                        HA.BearingCapEquation = 1
                    End If
                End If
                If HA.BearingCapEquation = 3 Then
                    ' The CPT method needs an index that lies inside the project's CPT log list; a
                    ' negative or out-of-range index, or an empty list, triggers the same
                    ' fallback.
                    If DS.CPTindex < 0 Or DS.CPTindex > P3.CPTlogs.Count - 1 Or P3.CPTlogs.Count = 0 Then
                        MsgBox("CPT Record not defined for design section: " + DS.Name + ", analysis method switched to Meyerhoff/Hansen", MsgBoxStyle.OkOnly, ModMain.MyProgName + ":  Warning")
                        MyXL.Add_SimpleText("CPT Record not defined for design section: " + DS.Name + ", analysis method switched to Meyerhoff/Hansen")
                        HA.BearingCapEquation = 1
                    End If
                End If
                '===================Define User Codes===================================
                DS.Return_TempUserCode(IM, UserCodeIndex, GS)
                '=======================================================================

                '==================================================================================================================
                '=======CALCULATE SHAFT FRICTION HELICAL PILE ALONG PILE LENGTH=====================================================

                If SP.isHelical = True Then
                    ' The plate strength routine receives RES.PallGEO(MyN) ByRef and so sets the
                    ' stage's geotechnical allowable capacity, after which the stress points along
                    ' the shaft are evaluated; the torque flag is forwarded only on this helical
                    ' branch.
                    ALFA = SetPlate_Strengths(MyN, DS.Staging(0).S(IM), HP(SP.Index), MyTB, SP, MyB, DS.Staging(0).Water, DS.ProjectInfo.UnitSystem, MySoils, GS, DS, FS_Bearing, FS_Shaft, RES.PallGEO(MyN), DS.UseCustomLineMode, False, SP, HA, RES, P3)
                    SetAllStressPoints(P3, MyN, MyB, mshPile, MySoils, GS, DS, HA.UseSoilBonds, DS.UseCustomLineMode, False, StressLabel, RES.StressPoints(MyN), FS_Shaft, FS_Bearing, MyXL, SP, HA, RES, OptionLimitSVEtoTopOfPile, IsExaminingTorque)
                Else
                    ' Piles without plates use the non-helical tip and stress-point routines
                    ' instead.
                    SetTipPlate_StrengthsNH(MyN, DS.Staging(0).S(IM), MyTB, SP, MyB, DS.Staging(0).Water, DS.ProjectInfo.UnitSystem, MySoils, GS, DS, FS_Bearing, FS_Shaft, RES.PallGEO(MyN), DS.UseCustomLineMode, False, HA, RES, P3)
                    SetAllStressPointsNH(MyN, MyB, mshPile, MySoils, GS, DS, HA.UseSoilBonds, DS.UseCustomLineMode, False, StressLabel, RES.StressPoints(MyN), FS_Shaft, FS_Bearing, MyXL, SP, HA, RES, OptionLimitSVEtoTopOfPile, P3)
                End If
                '=====STRUCTURAL CAPACITY CALCULATIONS===============================================================================
                Dim MyPileSTRcode As Integer
                Dim MyAlpha As Double
                MyPileSTRcode = DS.Staging(0).S(MyN).PileSTRcode
                ' A non-negative code index selects the building code's design stress factor from
                ' the anchor's yield strength and diameter; otherwise the allowable structural
                ' factor stored in the analysis settings is used.
                If MyPileSTRcode >= 0 Then
                    MyXL.Add_SimpleText("Allowable stress factor selected according to building code: " + PileSTRCodes(MyPileSTRcode).Decribe)
                    MyAlpha = PileSTRCodes(MyPileSTRcode).ReturnDesignAlpha(1, DS.ProjectInfo, HP(SP.Index).Fy, SP, HP(SP.Index).Dp, 2)
                Else
                    MyAlpha = HA.MyTB.AllSTR
                End If
                MyXL.Add_SimpleEqual(Mod_Math.GREEK_ALPHA, "DES.STR", System.Math.Round(MyAlpha, 3), " design stress factor for structural section.")
                MyXL.Add_SimpleEqual("Q", "y.Shaft", System.Math.Round(HP(SP.Index).Qshaft, DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF + ", shaft yield strength (without buckling)")
                MyXL.Add_SimpleEqual("Q", "ULT.Shaft", System.Math.Round(HP(SP.Index).QuT, DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF + ", shaft ultimate strength (without buckling)")
                ' The structural ultimate is taken as the shaft yield strength.
                RES.PultSTR(MyN) = HP(SP.Index).Qshaft 'no  ultimate load given in excel drop gauge
                ' The allowable structural capacity is the lesser of yield times alpha and
                ' ultimate times alpha times 0.5/0.6; with Qshaft 100, QuT 150 and alpha 0.6 this
                ' gives min(60, 75) = 60.
                RES.PallSTR(MyN) = Min(HP(SP.Index).Qshaft * MyAlpha, HP(SP.Index).QuT * MyAlpha * 0.5 / 0.6) 'Engineers no longer have to adjust the HP strength for dead and live load factors, they are included in the structural design. That's why we take the ultimate value and divide it by 12/10.
                MyXL.Add_TwoParameterMultiply("P", "DES.CAP.STR.1", "Q", "y.Shaft", Mod_Math.GREEK_ALPHA, "DES.STR", System.Math.Round(HP(SP.Index).Qshaft * MyAlpha, DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
                MyXL.Add_TwoParameterMultiply("P", "DES.CAP.STR.2", "Q", "ULT.Shaft", "0.833 " + Mod_Math.GREEK_ALPHA, "DES.STR", System.Math.Round(HP(SP.Index).QuT * MyAlpha, DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF + " (0.833 =5/6 approximate adjustment)")
                MyXL.Add_TwoParameterMinComma("P", "DES.CAP.STR", "P", "DES.CAP.STR.1", "P", "DES.CAP.STR.2", System.Math.Round(RES.PallSTR(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)

                '========ACCOUNT Corrosion rates
                If HA.ExamineDesignLife = True Then CalculateCapacityDueToCorrosion(MyN, HP(SP.Index), MyXL, RES, DS.ProjectInfo)
                ' The corrosion step runs first, so any change it makes to this stage's results is
                ' seen here; the governing allowable and ultimate capacities are the smaller of
                ' the structural and geotechnical values.
                RES.Pall(MyN) = Min(RES.PallSTR(MyN), RES.PallGEO(MyN))
                RES.Pult(MyN) = Min(RES.PultSTR(MyN), RES.PultGEO(MyN))
                RES.ResultsExist(MyN) = True
            Else
                RES.ResultsExist(MyN) = False
            End If

        End Sub

        ''' <summary>
        ''' Computes capacities of a non-helical pile for stage MyN, using the soil at the pile tip
        ''' for the bearing safety factor and the code-based structural routines for the pile
        ''' section.
        ''' </summary>
        Public Sub CalculateCapacities_NH(ByRef DS As MOD_DesignSectionClass.DesignSection, ByRef MyN As Integer, ByRef HP() As MOD_Helical.Helical_Anchor, ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of Soil), ByRef MyXL As MOD_XmlResults.MyXML_Result, ByRef HA As MOD_HelicalPileAnalysisSettings.Helical_Analysis_Settings, ByRef SP As MOD_PILE_DEEPFND.Helical_Pile, ByRef RES As MOD_HelicalPileResults.HelicalPileResults, ByRef OptionLimitSVEtoTopOfPile As Boolean, ByRef P3 As Project3D_Deep)
            Dim MyTB As New MOD_Tiebacks.Tieback()
            Dim GS As New MOD_SoilCodes.General_SoilCode(0)
            ' Any plate array is dropped, so later code sees this pile as having no plates.
            SP.MyPlates = Nothing
            Dim FS_Shaft As Double = 1.0
            Dim FS_Bearing As Double = 1.0
            Dim FSshaft_avg As Double = 1.0
            Dim FSbearing_avg As Double = 1.0
            Dim UserCodeIndex As Integer = DS.Return_UserCodeIndex
            If DS.Staging(0).S(MyN).UseMultipleCodes Or DS.Staging(0).S(MyN).SoilCode_Use Then
                If FSbearing_avg <= 0 Then FSbearing_avg = 1.0
            End If

            ' Tip coordinates are found by stepping back from (X, Z) along the pile axis by its
            ' full length at Angle degrees; for Angle 90 and length 10 the tip is at X and Z minus
            ' 10.
            Dim PX As Double = SP.X - (SP.Lfree + SP.Lfix) * Cos(SP.Angle * PI / 180)
            Dim PZ As Double = SP.Z - (SP.Lfree + SP.Lfix) * Sin(SP.Angle * PI / 180)

            ' The soil found at the tip feeds the bearing safety factor below.
            Dim MySoil As Soil = SoilAt_XYZ(MyN, PX, PZ, DS, MyB, MySoils, GS, False, DS.UseCustomLineMode, False, False, P3.Slabs, P3)

            Dim IsTens As Boolean = False
            If RES.Fx(MyN) < 0 Then IsTens = True
            ' The pile type used for the safety factors comes from the non-helical section of the
            ' pile's first segment, Li(0).
            Dim PileTypeEC As Integer = SP.ReturnEC72023PileType(P3.NonHelicalSections(SP.Li(0).NonHelicalIndex))
            FS_Shaft = DS.Return_FS_Shaft(MyN, DS, False, SP.PileInstallMethod, IsTens, HA, PileTypeEC, IsTens)
            FS_Bearing = DS.Return_FS_Bearing(MyN, DS, SP.PileInstallMethod, MySoil, HA, PileTypeEC)
            MyXL.Add_SimpleText("Calculate pile capacities for stage : " + DS.Staging(0).S(MyN).Name)
            MyXL.Add_SimpleEqual("FS", "SHAFT.RESISTANCE", System.Math.Round(FS_Shaft, 3), " (preliminary geotechnical)")
            MyXL.Add_SimpleEqual("FS", "BEARING.RESISTANCE", System.Math.Round(FS_Bearing, 3), " (geotechnical)")
            Dim StressLabel As String
            Dim mshPile As Integer = 10


            mshPile = (SP.Lfix + SP.Lfree) / 0.25
            If DS.ProjectInfo.UnitSystem > 1 Then mshPile = (SP.Lfix + SP.Lfree) / (0.25 * UnitConvert(0).L / UnitConvert(DS.ProjectInfo.UnitSystem - 1).L)
            ' Keeps at least 4 segments before the general minimum and maximum mesh limits are
            ' applied.
            If mshPile < 4 Then mshPile = 4
            mshPile = Min(MaxMeshPile, Max(mshPile, minmeshPile))
            If RES.IsActive(MyN) = True Then
                '==================================================================================================================
                If HA.BearingCapEquation = 2 Then
                    If DS.SPTindex < 0 Then
                        MsgBox("SPT Record not defined for design section: " + DS.Name + ", analysis method switched to Meyerhoff/Hansen", MsgBoxStyle.OkOnly, ModMain.MyProgName + ":  Warning")
                        MyXL.Add_SimpleText("SPT Record not defined for design section: " + DS.Name + ", analysis method switched to Meyerhoff/Hansen")
                        HA.BearingCapEquation = 1
                    End If
                End If
                If HA.BearingCapEquation = 3 Then
                    If DS.CPTindex < 0 Or DS.CPTindex > P3.CPTlogs.Count - 1 Or P3.CPTlogs.Count = 0 Then
                        MsgBox("CPT Record not defined for design section: " + DS.Name + ", analysis method switched to Meyerhoff/Hansen", MsgBoxStyle.OkOnly, ModMain.MyProgName + ":  Warning")
                        MyXL.Add_SimpleText("CPT Record not defined for design section: " + DS.Name + ", analysis method switched to Meyerhoff/Hansen")
                        HA.BearingCapEquation = 1
                    End If
                End If
                '===================Define User Codes===================================
                DS.Return_TempUserCode(MyN, UserCodeIndex, GS)
                '=======================================================================
                '=======CALCULATE SHAFT FRICTION HELICAL PILE ALONG PILE LENGTH=====================================================
                Dim ALFA As Double
                ' After the tip strengths are set, both tip tension capacities for this stage are
                ' zeroed, so the tip adds nothing to tension resistance.
                ALFA = SetTipPlate_StrengthsNH(MyN, DS.Staging(0).S(MyN), MyTB, SP, MyB, DS.Staging(0).Water, DS.ProjectInfo.UnitSystem, MySoils, GS, DS, FS_Bearing, FS_Shaft, RES.PallGEO(MyN), DS.UseCustomLineMode, False, HA, RES, P3)
                RES.MyTipPlate.CAPGEOULT_TENS(MyN) = 0
                RES.MyTipPlate.CAPGEO_TENS(MyN) = 0
                SetAllStressPointsNH(MyN, MyB, mshPile, MySoils, GS, DS, HA.UseSoilBonds, DS.UseCustomLineMode, False, StressLabel, RES.StressPoints(MyN), FS_Shaft, FS_Bearing, MyXL, SP, HA, RES, OptionLimitSVEtoTopOfPile, P3)
                '=====STRUCTURAL CAPACITY CALCULATIONS===============================================================================
                Dim TensionIsTrue As Integer = 1
                ' Sign flag for the structural routines: 1 for compression, -1 when the stage
                ' axial force Fx is negative (tension).
                If RES.Fx(MyN) < 0 Then TensionIsTrue = -1
                'This function returns the STR capacity without including the STR or ULT can 
                RES.PultSTR(MyN) = AxialCapacityWithPileSTRcode_NH_ULT(SP, TensionIsTrue, ConcreteCodes(DS.ConcCodeIndex), SteelCodes(DS.MySupportSteelCodeULT), DS.ProjectInfo, MOD_TimberDesign.TimberCodes(1), P3)

                ' These notes only mark the figures below as preliminary when mobilized axial
                ' forces are used for the structural check.
                If HA.UseMobAxialForSTRcheckAxial = True Then
                    MyXL.Add_SimpleText("Preliminary structural pile capacities will be calculated next:")
                    MyXL.Add_SimpleText("Final structural capacities and stress checks to be determined from mobilized axial forces along pile at end.")
                End If

                Dim MyPileSTRcode As Integer
                Dim MyAlpha As Double
                MyPileSTRcode = DS.Staging(0).S(MyN).PileSTRcode
                ' With a building code selected, the allowable structural capacity comes from that
                ' code's method for the pile section materials.
                If MyPileSTRcode >= 0 Then
                    MyXL.Add_SimpleText("Allowable stress factor selected according to building code: " + PileSTRCodes(MyPileSTRcode).Decribe)
                    RES.PallSTR(MyN) = AxialCapacityWithPileSTRcode_NH(SP, MyN, TensionIsTrue, PileSTRCodes(MyPileSTRcode), DS.ProjectInfo, MyXL, False, RES, P3.Timber, P3.Concrete, P3.RebarSteel, P3.NonHelicalSections, HA)
                    MyXL.Add_SimpleEqual("P", "DES.CAP.STR.1", System.Math.Round(RES.PallSTR(MyN), DS.ProjectInfo.RoundF), DS.ProjectInfo.UnitF)
                Else
                    Dim ALL_STR_FAC As Double = 1.0
                    ' Otherwise the allowable structural factor is turned into a safety factor; a
                    ' factor of 0.6 gives 1/0.6 ≈ 1.667, which the design routine applies to the
                    ' section.
                    ALL_STR_FAC = 1 / HA.MyTB.AllSTR
                    If DS.Staging(0).S(MyN).UseWallFS = True Then MyXL.Add_SimpleEqual("Safety factor for structural design FS", "STR", System.Math.Round(ALL_STR_FAC, 3), " used with ultimate codes only")
                    RES.PallSTR(MyN) = AxialCapacityWithPileSTRcode_NH_DES(SP, TensionIsTrue, ConcreteCodes(DS.ConcCodeIndex), SteelCodes(DS.SteelCodeIndex), DS.ProjectInfo, MOD_TimberDesign.TimberCodes(DS.TimberCodeIndex), True, ALL_STR_FAC, P3)
                    MyXL.Add_SimpleEqual(Mod_Math.GREEK_ALPHA, "DES.STR", System.Math.Round(HA.MyTB.AllSTR, 3), " design stress factor for structural section.")
                End If
                If HA.UseMobAxialForSTRcheckAxial = True Then MyXL.Add_SimpleText("End of preliminary structural capacity calculations.")

                ' As in the helical routine, the governing capacities are the smaller of
                ' structural and geotechnical, and the stage is marked as having results.
                RES.Pall(MyN) = Min(RES.PallSTR(MyN), RES.PallGEO(MyN))
                RES.Pult(MyN) = Min(RES.PultSTR(MyN), RES.PultGEO(MyN))
                RES.ResultsExist(MyN) = True
            Else
                RES.ResultsExist(MyN) = False
            End If

        End Sub

    End Class

End Module
End Namespace
