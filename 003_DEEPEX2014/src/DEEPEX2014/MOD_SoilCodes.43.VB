Imports DEEPEX2014.MOD_StageClass

Namespace DEEPEX2014
Partial Module MOD_SoilCodes
    Partial Public Class SoilCodeCase

        Public Sub MultiplyAS1170_TimesFactor(ByRef m As Double)
            FS_AS1170_FLOORS_DISTRIBUTED.ValMax *= m
            FS_AS1170_FLOORS_DISTRIBUTED_STORAGE_OTHER.ValMax *= m
            FS_AS1170_ROOFS_DISTRIBUTED_USED_FLOOR_ACT.ValMax *= m
            FS_AS1170_ROOFS_DISTRIBUTED_OTHER.ValMax *= m

            FS_AS1170_FLOORS_CONCENTRATED.ValMax *= m
            FS_AS1170_FLOORS_CONCENTRATED_DOMESTIC.ValMax *= m
            FS_AS1170_ROOFS_CONCENTRATED_USED_FLOOR_ACT.ValMax *= m
            FS_AS1170_ROOFS_CONCENTRATED_OTHER.ValMax *= m
            FS_AS1170_ROOFS_CONCENTRATED_BALLUSTRADES.ValMax *= m

            FS_AS1170_LONG_TERM_MACHINE_TARE_WEIGHT.ValMax *= m
        End Sub
        Public Sub multiplyMaxLoads(ByRef m As Double)
            F_LV *= m
            F_LP *= m
            MultiplyAASHTOlValMax(m)
        End Sub

        Public Sub MultiplyAASHTOlValMax(m As Double)
            Dim t As Type = Me.GetType()
            Dim fields() As Reflection.FieldInfo = t.GetFields(Reflection.BindingFlags.Instance Or Reflection.BindingFlags.Public)

            For Each field As Reflection.FieldInfo In fields
                If (field.FieldType Is GetType(AASHTO_LoadFactor)) Then
                    Dim f As AASHTO_LoadFactor = DirectCast(field.GetValue(Me), AASHTO_LoadFactor)


                    If f IsNot Nothing Then
                        f.ValMax *= m
                    End If

                End If
            Next
        End Sub
    End Class

    Public Class AASHTO_LoadFactor
        Public ValMax As Double
        Public ValMin As Double


        Public Function Clone() As AASHTO_LoadFactor
            Dim N As New AASHTO_LoadFactor
            N.ValMax = Me.ValMax
            N.ValMin = Me.ValMin

            Return N
        End Function
        Public Sub SetValues(ByRef MyvalMaX As Double, ByRef MyValMin As Double)
            ValMax = MyvalMaX
            ValMin = MyValMin
        End Sub

        Public Shared Function ReturnAASHTOfactorString(ByRef F As AASHTO_LoadFactor) As String
            Return Math.Round(F.ValMax, 3) & vbTab & Math.Round(F.ValMin, 3)
        End Function

        Public Function ReturnAASHTOfactorStringBase() As String
            Return Math.Round(ValMax, 3) & vbTab & Math.Round(ValMin, 3)
        End Function

    End Class

    Public Class FS_Requirements
        Public FS_toe As New FS_option
        Public FS_toe_Length As New FS_option
        Public FS_toe_Rotation As New FS_option
        Public FS_toe_Passive As New FS_option
        Public FS_toe_Cantilever As New FS_option
        Public FS_toe_Cantilever_L As New FS_option
        Public FS_toe_Circular As New FS_option
        Public FS_Basal As New FS_option
        Public FS_Basal_Prandtl As New FS_option
        Public FS_Basal_PrandtlCN As New FS_option
        Public FS_Basal_Circular As New FS_option
        Public FS_HYD As New FS_option
        Public Function Clone() As FS_Requirements
            Dim n As New FS_Requirements
            With n
                .FS_toe = FS_toe.Clone
                .FS_toe_Length = FS_toe_Length.Clone
                .FS_toe_Rotation = FS_toe_Rotation.Clone
                .FS_toe_Passive = FS_toe_Passive.Clone
                .FS_toe_Cantilever = FS_toe_Cantilever.Clone
                .FS_toe_Cantilever_L = FS_toe_Cantilever_L.Clone
                .FS_toe_Circular = FS_toe_Circular.Clone
                .FS_Basal = FS_Basal.Clone
                .FS_Basal_Prandtl = FS_Basal_Prandtl.Clone
                .FS_Basal_PrandtlCN = FS_Basal_PrandtlCN.Clone
                .FS_Basal_Circular = FS_Basal_Circular.Clone
                .FS_HYD = FS_HYD.Clone
            End With

            Return n
        End Function
    End Class
    Public Class FS_RequirementsToe
        Public FS_toe As New FS_option
        Public FS_toe_Length As New FS_option
        Public FS_toe_Rotation As New FS_option
        Public FS_toe_Passive As New FS_option

        Public FS_toe_Circular As New FS_option
        Public FS_Basal As New FS_option
        Public FS_Basal_Prandtl As New FS_option
        Public FS_Basal_PrandtlCN As New FS_option
        Public FS_Basal_Circular As New FS_option

        Public FS_HYD As New FS_option
        Public Function Clone() As FS_RequirementsToe
            Dim n As New FS_RequirementsToe
            With n
                .FS_toe = FS_toe.Clone
                .FS_toe_Length = FS_toe_Length.Clone
                .FS_toe_Rotation = FS_toe_Rotation.Clone
                .FS_toe_Passive = FS_toe_Passive.Clone
                .FS_toe_Circular = FS_toe_Circular.Clone

                .FS_Basal = FS_Basal.Clone
                .FS_Basal_Prandtl = FS_Basal_Prandtl.Clone
                .FS_Basal_PrandtlCN = FS_Basal_PrandtlCN.Clone
                .FS_Basal_Circular = FS_Basal_Circular.Clone

                .FS_HYD = FS_HYD.Clone
            End With

            Return n
        End Function
    End Class

    Public Class FS_option
        Public IsAvailable As Boolean
        Public FSval As Double
        Public Function Clone() As FS_option
            Dim n As New FS_option
            With n
                .IsAvailable = IsAvailable
                .FSval = FSval
            End With
            Return n
        End Function
    End Class

    Partial Public Class GeneralCodeMode
        Public name As String
        Public CodeIndex_Soil As Integer
        Public UsesSoilCode As Boolean


        Public CodeIndex_Timber As Integer

        Public CodeIndex_Wall_STEEL As Integer
        Public CodeIndex_Wall_CONC As Integer

        Public CodeIndex_SupportALL_STEEL As Integer
        Public CodeIndex_SupportULT_STEEL As Integer

        Public CodeIndex_SupportALL_CONC As Integer
        Public CodeIndex_SupportULT_CONC As Integer

        Public Members_DES As Integer
        Public FS_ULT As Double = 1.0
        Public FS_ULTservice As Double = 1.7
        Public FS_GEO As Double = 2.0
        Public AllowUserToDeleteAddDS As Boolean
        Public ApplyConcreteServiceCodeB As Boolean
        Public HasFS_GeoCustomRecommendations As Boolean
        Public FS_GeoRecommend() As Double
        Public FS_GeoDescribe() As String
        Public FS_MinClassicToe As Double
        Public FS_MinClassicToeCantilever As Double
        Public Use_CustomFSallSTRtiebacks As Boolean
        Public FS_TiebackSTR As Double
        Public FS_TiebackSTRhighstrength As Double
        Public HasPreferredNetWaterMethod As Boolean
        Public UseNetWaterMethod As Boolean

        Public HasPreferredSlopeMethod As Boolean
        Public PreferredSlopeMethod As Integer
        Public PreferredSlope_IncudeTiebackShear As Boolean
        Public PreferredSlope_AdjustTiebackShear As Boolean
        Public PreferredSlope_TiebackAdjustFactor As Double = 0.5
        Public PreferredSlope_IgnoreTBatWall As Boolean
        Public PreferredSlope_IncludeTiebackForceInWallSlice As Boolean

        Public PreferredBasalStabMethods As New List(Of BasalFSmethod)
        Public PrefferdBasalCircularMethod As Integer

        Public HasPreferredSurchargeMethod As Boolean
        Public PreferredSurchargeMethod As Integer
        Public PreferredSurchargeDist As Double = 45

        Public HasPreferredMethodWedge As Boolean
        Public PreferredWedgeMethod As Integer
        Public PreferredWedgeUseDistributionAngle As Boolean
        Public PreferredWedgeDistributionAngle As Double = 45
        Public HasPreferredUndrainedState As Boolean
        Public PreferredUndrainedState As Integer = 4
        Public HasPreferredCNMethodTBstiffness As Boolean
        Public PreferredBearingCapEquation As Integer = -1
        Public RiskAnalysisMethod As Integer = 0
        Public Const MODE_EUROCODE_GENERAL As Integer = 0
        Public Const MODE_USA_ASD As Integer = 1
        Public Const MODE_USA_LRFD_SERVICE As Integer = 2
        Public Const MODE_ITALIAN_ULS As Integer = 3
        Public Const MODE_USA_AASHTO_LRFD As Integer = 4
        Public Const MODE_UK As Integer = 5
        Public Const MODE_GERMAN_DIN As Integer = 6
        Public Const MODE_UK_ULT As Integer = 7
        Public Const MODE_GREECE_EUROCODE As Integer = 8
        Public Const MODE_FRANCE_EC7 As Integer = 9
        Public Const MODE_USA_AISC_360_10_ALL As Integer = 10
        Public Const MODE_CHINA As Integer = 11
        Public Const MODE_BS5950 As Integer = 12
        Public Const MODE_AU As Integer = 13
        Public Const MODE_CHINA_LEV2 As Integer = 14
        Public Const MODE_CHINA_LEV3 As Integer = 15
        Public Const MODE_AU_AS2159 As Integer = 16
        Public Const MODE_USA_AASHTO_LRFD_9TH As Integer = 17
        Public Const MODE_IS800_2007_INDIA As Integer = 18
        Public Const MODE_CSA_S6_19 As Integer = 19
        Public Const MODE_AREMA_2022_ASD As Integer = 20
        Public Const MODE_AREMA_2022_LRFD As Integer = 21
        Public Const MODE_SINGAPORE As Integer = 22

        Public Sub New()
            name = "GENERAL CODE MODE"
            UsesSoilCode = False
            CodeIndex_Soil = 0
            CodeIndex_Wall_STEEL = 0
            CodeIndex_Wall_CONC = 0
            CodeIndex_SupportALL_STEEL = 0
            CodeIndex_SupportULT_STEEL = 0
            CodeIndex_SupportALL_CONC = 0
            CodeIndex_SupportULT_CONC = 0
            CodeIndex_Timber = 0
            Members_DES = 0
            AllowUserToDeleteAddDS = False
            HasFS_GeoCustomRecommendations = False
            ReDim FS_GeoRecommend(0)
            ReDim FS_GeoDescribe(0)
            FS_GeoRecommend(0) = 1
            FS_GeoDescribe(0) = "N/A"
            FS_MinClassicToe = 1.5
            FS_MinClassicToeCantilever = 1.5
            Use_CustomFSallSTRtiebacks = False
            FS_TiebackSTR = 0.65
            FS_TiebackSTRhighstrength = 0.6
        End Sub
    End Class


End Module
End Namespace
