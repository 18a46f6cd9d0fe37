' Names of the Stage.Drive_PressureMethod / Resist_PressureMethod codes and of the
' RESIST_KP_EQUATION_DFR codes, which callers name and no file held. The values are the codes
' the stage writes and its labels read (Stage.ReturnKpShortString, the drive/resist labels in
' MOD_StageClass and MOD_DesignSectionClass).
Namespace DEEPEX2014
Public Class MOD_PRESSURE_TRACE
    Public Enum PRES_METHODS
        Ka = 0
        Ko = 1
        FHWA = 2 ' Peck 1969
        TRAP = 3
        USER = 4
        RECT_2_step = 5
        FHWA_2012 = 6
        ADAPTIVE_APPARENT_PRESSURE = 7
        Ka_Ko = 8
        Multiply_Ka_by_loadF = 9
        GERMAN_EAB = 10 ' SurchargeMethod_Wedge_SoilThrustFirst
        WMATA = 11 ' SurchargeMethod_Wedge_Difference
        RECT_2_step_user = 12
        NYC_DEP = 13
        AASHTO_2015 = 14
        CALTRANS_2017 = 15
        SCHNABEL_1982 = 16
        NCMA = 17 ' MSE
        FLUID = 18
    End Enum
    Public Enum RESIST_METHODS
        Ko = 0
        Kp = 1
        Multiply_Ko_by_loadF = 2
        Kp_Against_LF = 3
        USER = 4
        PassiveSlope = 5
    End Enum
End Class

Public Class MOD_kp_Rankine_etc
    Public Enum KP_Coulomb_Theory
        ORIGINAL_COULOMB = 0
        CAQUOT_1936 = 1
        NAVFAC_DM72 = 2
        LANCELLOTTA = 3
        AS_IS_EC7 = 4
        EC7_Orr = 5
        ORIGINAL_COULOMB_DAS = 6
    End Enum
End Class

''' <summary>
''' The drive/resist method list: its method codes. Codes the stage labels name take their value;
''' the list's own quick-calculation methods take codes above the stage's range.
''' </summary>
Partial Public Class uc_DriveResistList
    Public Enum DriveMethods
        DriveMode_KaKo = 8
        DriveMode_CustomLoads = 4
        DriveMode_StepTwo = 12
        DriveMode_PureFluidPressures = 18
        Drive_TerzagiPeck = 2
        Drive_Meyersof = 101
        Drive_Broms = 102
        Drive_Clayhs = 103
        Drive_UserLoads = 104
        Drive_Vammen = 105
        DriveMode_SelberHamp = 9
        DriveMode_ManualEAB = 10
        DriveMode_GW_FromFile = 108
        DriveMode_RifluxSmall = 109
        DriveMode_ManualEABorThreeStep_Trapezoidal = 16
        DriveMode_SpectalFillSlope = 17
    End Enum
    Public Enum ResistMethods
        Resist_UserArray = 4
        Resist_Meyersof = 101
        Resist_Clayhs = 102
        Resist_Brinch_Hansen = 103
        DriveMode_ManualEAB = 5
    End Enum
End Class
End Namespace
