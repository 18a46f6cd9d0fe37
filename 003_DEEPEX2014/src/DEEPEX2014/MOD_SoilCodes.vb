' Defines integer identifiers for design-code load combinations (AASHTO, AREMA, ASCE 7, Caltrans
' and USACE). It also holds module-wide public collections of soil codes and code modes, and
' formats a load factor's maximum and minimum for reports. The constants carry no explicit type,
' so each takes Integer from its literal, and the collections are shared state that any code in
' the namespace can read or replace.
Namespace DEEPEX2014
Partial Public Module MOD_SoilCodes
    ''' <summary>
    ''' The numbering is not contiguous: values jump from 9 to 13 and from 13 to 25, among other
    ''' gaps, so these codes do not form a dense range.
    ''' </summary>
    Public Const AASHTO_GENERAL_SERVICE = 0
    Public Const AASHTO_2010_StrengthI = 1
    Public Const AASHTO_2010_StrengthII = 2
    Public Const AASHTO_2010_StrengthIII = 3
    Public Const AASHTO_2010_StrengthIV = 4
    Public Const AASHTO_2010_StrengthV = 5
    Public Const AASHTO_2010_ExtremeEventI = 6
    Public Const AASHTO_2010_ExtremeEventII = 7
    Public Const AASHTO_2010_ServiceI = 8
    Public Const AASHTO_2010_ServiceII = 9
    Public Const AASHTO_2010_FatigueII = 13
    Public Const AREMA_GROUP_I = 25
    Public Const AREMA_GROUP_II = 27
    Public Const AREMA_GROUP_III = 28
    Public Const AREMA_GROUP_IV = 29
    Public Const AREMA_GROUP_V = 30
    Public Const AREMA_GROUP_VI = 31
    Public Const AREMA_GROUP_VII = 32
    Public Const AREMA_GROUP_VIII = 33
    Public Const AREMA_GROUP_IX = 34
    Public Const ASCE7_22_2A = 35
    Public Const ASCE7_22_3A = 36
    Public Const ASCE7_22_4A = 37
    Public Const ASCE7_22_5A = 38
    Public Const ASCE7_22_4A_FLOOD = 39
    Public Const ASCE7_22_5A_FLOOD = 40
    Public Const ASCE7_22_6_EQ = 41
    Public Const ASCE7_22_Extraordinary = 43
    Public Const ASCE7_22_1B_SLS = 45
    Public Const ASCE7_22_2A_SLS = 46
    Public Const ASCE7_22_2B_SLS = 47
    Public Const ASCE7_22_3A_SLS = 48
    Public Const ASCE7_22_3B_SLS = 49
    Public Const ASCE7_22_4A_SLS = 50
    Public Const ASCE7_22_5B_SLS = 52
    Public Const ASCE7_22_6A_SLS = 53
    Public Const ASCE7_22_7A_SLS = 55
    Public Const ASCE7_22_7B_SLS = 56
    Public Const ASCE7_22_7C_SLS = 57
    Public Const ASCE7_22_9_EQ_SLS = 59
    Public Const ASCE7_22_10_EQ_SLS = 60
    Public Const ASCE7_22_11_EXTRAORDINARY_SLS = 61
    Public Const AREMA_GROUP_I_ASD = 62
    Public Const AREMA_GROUP_II_ASD = 63
    Public Const AREMA_GROUP_III_ASD = 64
    Public Const AREMA_GROUP_IV_ASD = 65
    Public Const AREMA_GROUP_V_ASD = 66
    Public Const AREMA_GROUP_VI_ASD = 67
    Public Const AREMA_GROUP_VII_ASD = 68
    Public Const AREMA_GROUP_VIII_ASD = 69
    Public Const AREMA_GROUP_IX_ASD = 70
    Public Const CALTRANS_2019_CONSTRUCTION_I = 71
    Public Const USACE_EM_1110_2_2014_R3B = 72
    Public Const USACE_EM_1110_2_2014_R4 = 73
    Public Const USACE_EM_1110_2_2014_C1B = 75
    Public Const USACE_EM_1110_2_2014_C5 = 76

    ''' <summary>
    ''' These two arrays are declared without bounds, so SoilCodes and GeneralCodeModes are Nothing
    ''' until something assigns them, while UserSoilCodes starts as an empty list.
    ''' </summary>
    Public SoilCodes() As General_SoilCode
    Public GeneralCodeModes() As GeneralCodeMode
    Public UserSoilCodes As New List(Of General_SoilCode)

    Public Const USACE_EM_1110_2_2014_R1 = 75

    ''' <summary>
    ''' Each bound is rounded to three decimals, and the result joins the maximum and then the
    ''' minimum with a slash, so ValMax 1.23456 and ValMin 0.9 give "1.235/0.9". The &amp;
    ''' concatenation converts the numbers using the current culture, so the decimal separator can
    ''' differ between machines. F is only read.
    ''' </summary>
    Public Function ReportAashtoLFstring(ByRef F As AASHTO_LoadFactor) As String
        Return Math.Round(F.ValMax, 3) & "/" & Math.Round(F.ValMin, 3)
    End Function
End Module
End Namespace
