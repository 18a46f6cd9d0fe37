' Computes the ultimate compression and tension capacity of one plate at stage MyN from SPT blow
' counts. The soil at the plate elevation is resolved for the stage, and the vertical stress there
' is found. SPTrec.GetLowBearingPressure is then called twice, over a zone below the plate for
' compression and above it for tension. Both pressures are multiplied by P.Ah, logged to MyXL and
' stored in P's per-stage arrays. The tension result leaves through ByRef Q1T and the compression
' result is returned.
Imports DEEPEX2014.MOD_Deep_Disp
Imports DEEPEX2014.ModMain
Imports System.CodeDom
Imports Members = DEEPEX2014.MODstrings.Members
Imports DEEPEX2014.MOD_DeepCalculator
Imports DEEPEX2014.MOD_HelicalPileAnalysisSettings
Imports DEEPEX2014


Namespace DEEPEX2014
Partial Module MOD_PileSettlementAnalysis


    Partial Public Class PileAnalysisCalculator


        Public Function CalculatePlateCapGEO_ULT_SPT_FEM3D(ByRef P As MOD_Helical.HelicPlateResults, ByRef MyN As Integer, ByRef ST As MOD_StageClass.Stage, ByRef GWT As MODwater.GroundWater,
                                                              ByRef MyB As MOD_BoringClass.Boring, ByRef MySoils As List(Of MODsoils.Soil),
                                                              ByRef tempUserCode As MOD_SoilCodes.General_SoilCode, ByRef DS1 As MOD_DesignSectionClass.DesignSection, ByRef UseCustomLineMode As Boolean, ByRef SP As MOD_PILE_DEEPFND.Helical_Pile, ByRef SPTrec As MOD_SPT.SPT_Record, ByRef SPTbearingAssume As MOD_SPT.SPT_Bearing_Analysis, ByRef Q1T As Double, ByRef MyXL As MOD_XmlResults.MyXML_Result, ByRef MyDES As String, ByRef HA As MOD_HelicalPileAnalysisSettings.Helical_Analysis_Settings, ByRef P3 As MOD_3D_Project.Project3D_Deep) As Double
            Q1T = 0.0#
            Dim Q1 As Double
            Dim S1 As MODsoils.Soil
            Dim Co, PhiRAD, unless_SVE, unless_SVE_T, FZ As Double
            Dim conv As Double = 1000.0#
            Dim conv2 As Double = 12
            ' Unit systems below 2 keep the defaults of 1000 and 12; otherwise the project's own
            ' conversion factors are used.
            If DS1.ProjectInfo.UnitSystem >= 2 Then
                conv = DS1.ProjectInfo.ConvC
                conv2 = DS1.ProjectInfo.ConvLD
            End If
            Dim gw, PSTG, PSTG_T, GSTG, GSTG_T, QN, xyz As Double

            ' Caps the stage index so an MyN past the last stage reads the final stage.
            Dim StagIndex As Integer = Math.Min(MyN, DS1.GetNumberOfStages())
            Dim TL As Integer = LayerIndexAtEL(MyB, P.Z)

            S1 = SoilAt_AdjustForStagingAndCodes(StagIndex, P.Z, DS1, MyB, MySoils(TL), tempUserCode, False, False, False, P3)
            ' OCR is copied from the boring layer only when the layer index is above zero.
            If TL > 0 Then S1.OCR = MyB.MyLayers(TL).OCR
            gw = WaterGW(DS1)
            'NOTE: USE RECOMMENDED STRENGTH (METHOD = ZERO)
            Co = S1.c / conv
            PhiRAD = S1.FR * Math.PI / 180.0#
            ' An assignment failure, such as MySL having too few entries, is swallowed so the
            ' calculation continues.
            Try
                P.MySL(MyN) = S1
            Catch
            End Try
            'get <u>
            FZ = Water_UatXYZ(MyN, DS1, P.X, P.Z, 0.0#, DS1.ProjectInfo)

            xyz = Water_EL(MyN, P.X, DS1, , DS1.Staging(0).S(MyN))

            'get qo

            Dim Gam As Double = 2.0#
            ' Sets the depth of the examined zone. Example: with P.D = 1 and ConvDX = 1, a helical
            ' pile gives BB = 1.5, so compression reads from Z down to Z - 1.5.
            If SP.isHelical Then Gam = 1.5

            Dim BB As Double = P.D * DS1.ProjectInfo.ConvDX * Gam
            Dim Sve1 As Double = SVE(P3.Slabs, MyN, P.X, P.Z, xyz, FZ, MyB, True, DS1.ProjectInfo.UnitSystem, MySoils, DS1, True, UseCustomLineMode, MOD_SoilCodes.SoilCodes(0), False, P3)
            MyXL.Add_SimpleText("For compression: Examine SPT blow counts from El. " & Math.Round(P.Z, 3) & DS1.ProjectInfo.UnitL & " to El. " & Math.Round(P.Z - BB, 3) & DS1.ProjectInfo.UnitL)
            Q1 = SPTrec.GetLowBearingPressure(StagIndex, DS1, ST, MyB, MySoils, tempUserCode, SPTbearingAssume, P.Z, P.X, 2.0#, BB, UseCustomLineMode, False, PSTG, GSTG, P.MyNSPT(MyN), MyXL, SP.PileInstallMethod, unless_SVE, HA, P3)
            MyXL.Add_SimpleText("For tension: Examine SPT blow counts from El. " & Math.Round(P.Z, 3) & DS1.ProjectInfo.UnitL & " to El. " & Math.Round(P.Z + BB, 3) & DS1.ProjectInfo.UnitL)
            ' The negated BB makes the tension check read blow counts upward from the plate.
            Q1T = SPTrec.GetLowBearingPressure(StagIndex, DS1, ST, MyB, MySoils, tempUserCode, SPTbearingAssume, P.Z, P.X, 2.0#, -BB, UseCustomLineMode, False, PSTG_T, GSTG_T, P.MyNSPT_TENS(MyN), MyXL, SP.PileInstallMethod, unless_SVE_T, HA, P3)
            ' QN is only reported. For example, Q1 = 10 and Sve1 = 2 give QN = 6. A non-positive
            ' vertical stress zeroes both capacities.
            If Sve1 > 0.0# Then
                QN = Q1 / Sve1 + 1.0#
                MyXL.Add_OneParameterMergeTwoParameterFraction("N", "q", "1", "", "+", "q", "comp", Mod_Math.GREEK_Sigma, "ve", Math.Round(QN, 3), " for reference, not used")
            Else
                Q1 = 0
                Q1T = 0
            End If

            ' Converts both pressures to forces over the plate area, so a zeroed pressure stays
            ' zero.
            Q1 = Q1 * P.Ah
            Q1T = Q1T * P.Ah

            'for XML OUTPUT
            MyXL.Add_TwoParameterMultiply("Q", MyDES & ".ULT.Comp", "q", "comp.ULT", "A", "PL", Math.Round(Q1, 3), DS1.ProjectInfo.UnitS)
            MyXL.Add_TwoParameterMultiply("Q", MyDES & ".ULT.Tension", "q", "tension.ULT", "A", "PL", Math.Round(Q1T, 3), DS1.ProjectInfo.UnitS)

            P.Esoil(MyN) = PSTG
            P.Gsoil(MyN) = GSTG
            ' rEur takes the value returned by the compression call, not the tension call.
            P.MySL(MyN).rEur = unless_SVE
            ' Converting PhiRAD back to degrees stores the soil's FR rounded to three decimals.
            P.PHI(MyN) = Math.Round((PhiRAD * 180 / (Math.PI)), 3)
            P.c(MyN) = Co              'klb/ft2
            P.nQ(MyN) = QN             'Nq
            P.V_SVE(MyN) = Sve1  'ksf
            P.CAPGEOULT(MyN) = Q1 'klb
            P.CAPGEOULT_TENS(MyN) = Q1T
            Return Q1             'klb
        End Function

    End Class
End Module

End Namespace
