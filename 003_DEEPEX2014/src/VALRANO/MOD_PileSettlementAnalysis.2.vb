' Computes a helical pile's factored dead-load weight and records each step in an XML result.
' Return_DesignPileWeight gets a temporary soil code for the section's user code index and passes
' it to Return_DesignPileWeightBase. The base function chooses a compression or tension factor,
' logs the raw and factored weights to MyXL, and returns the factored weight.
Option Compare Binary
Option Explicit On
Option Strict Off
Imports DEEPEX2014.MOD_Main
Imports DEEPEX2014.MOD_ConsoleInterface
Imports DEEPEX2014.MOD_DefaultSoilProperties


Namespace DEEPEX2014

Partial Module MOD_PileSettlementAnalysis

    Partial Public Class PileAnalysisCalculator

#Region "Support Functions - Highest Level"

        Public Function Return_DesignPileWeight(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef LOADTYPE As Integer, ByRef MyXL As MyXML_Result, ByRef FS_SHAFT As Double, ByRef HP As Helical_Pile) As Double

            'Returns the factored pile weight
            Dim tempUserCodeIndex As Integer = 0
            Dim tempUserCode As New General_SoilCode(tempUserCodeIndex)

            Dim t As Integer = DS.Return_UserCodeIndex

            Call DS.Return_TempUserCode(MyN, t, tempUserCode)

            Return_DesignPileWeight = Return_DesignPileWeightBase(MyN, DS, LOADTYPE, MyXL, FS_SHAFT, tempUserCode, HP)

        End Function

        Public Function Return_DesignPileWeightBase(ByRef MyN As Integer, ByRef DS As DesignSection, ByRef LOADTYPE As Integer, ByRef MyXL As MyXML_Result, ByRef FS_SHAFT As Double, ByRef tempUserCode As General_SoilCode, ByRef HP As Helical_Pile) As Double

            'Returns the factored pile weight

            Dim DL As Double = HP.PileWeight
            ' By default FS_SHAFT is the factor for both compression and tension, unless the soil
            ' code settings below replace it.
            Dim myF As Double = FS_SHAFT
            Dim TEMPFS_SHAFT As Double = FS_SHAFT


            ' Soil code factors are used only when soil code mode or multiple code mode is set on
            ' the MyN entry of stage 0.
            If DS.Staging(0).S(MyN).SoilCode_Use = True Or DS.Staging(0).S(MyN).UseMultipleCodes = True Then


                'Use the SoilCode Definitions
                TEMPFS_SHAFT = tempUserCode.S(0).F_LP
                myF = tempUserCode.S(0).F_LPfavor

                ' AASHTO definitions take priority: the maximum dead-load factor goes to
                ' compression and the minimum goes to tension.
                If tempUserCode.HasAASHTOdefs = True Then
                    TEMPFS_SHAFT = tempUserCode.S(0).FS_DeadLoad.ValMax
                    myF = tempUserCode.S(0).FS_DeadLoad.ValMin
                End If


            End If

            'Add Pile Weight Result
            MyXL.Add_SimpleEqual(
                "PILE",
                "WEIGHT",
                Math.Round(HP.PileWeight, DS.ProjectInfo.RoundF),
                DS.ProjectInfo.UnitF)

            ' A LOADTYPE of zero or more means compression. For example, a weight of 2.0 with a
            ' factor of 1.25 gives 2.5.
            If Not (LOADTYPE < 0) Then


                'Factor the Dead Load for Compression
                DL *= TEMPFS_SHAFT

                'Add Dead Load Result for compression
                MyXL.Add_TwoParameterMultiply(
                               "F", "PILE.WEIGHT.DES.COMP",
                               "PILE",
                                       "WEIGHT",
                                       "FS",
                                       "DL.COMP",
       Math.Round(DL, DS.ProjectInfo.RoundF),
       DS.ProjectInfo.UnitF)


            Else
                ' Tension uses the favourable factor. For example, 2.0 × 0.9 gives 1.8.
                DL *= myF

                'Add Dead Load Result for tension
                MyXL.Add_TwoParameterMultiply(
                               "F", "PILE.WEIGHT.DES.TENS",
                               "PILE",
                                       "WEIGHT",
                                       "FS",
                                       "DL.TENSION",
       Math.Round(DL, DS.ProjectInfo.RoundF),
       DS.ProjectInfo.UnitF)


            End If


            ' The return value is not rounded; only the values written to the XML are rounded.
            Return_DesignPileWeightBase = DL

        End Function

#End Region

    End Class
End Module
End Namespace
