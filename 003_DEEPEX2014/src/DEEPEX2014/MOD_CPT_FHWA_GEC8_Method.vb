' Gives FHWA GEC8 shaft friction and base resistance by blending two lookup curves. The
' constructor fills CapMethodsFS and TipMethodsFS through CPT_PileMethod. Both Return functions
' then index those lists by the constants declared here, so each list must hold entries at those
' positions or the indexing throws. Each result moves in a straight line from a lower curve toward
' an upper curve as PercentP goes from 0 to 100.
Namespace DEEPEX2014
Module MOD_CPT_FHWA_GEC8_Method
    Public Class CPT_FHWA_GE8
        Public CapMethodsFS As New List(Of CPT_PileMethod)
        Public TipMethodsFS As New List(Of CPT_PileMethod)
        Public PercentToUpperLimit As Double

        Public Const FHWA_GEC8_BaseLine = 0
        Public Const FHWA_GEC8_UpperLimit = 1
        Public Const FHWA_GEC8_Bustamante = 2
        Public Const FHWA_GEC8_NEN_6743 = 3

        Public Const TIP_CFA_BaseLine = 0
        Public Const TIP_CFA_UpperLimit = 1
        Public Const TIP_Bustamante = 2
        Public Const TIP_DDpilesLow = 3
        Public Const TIP_DDpilesAve = 4
        Public Const TIP_DDpilesUpper = 5

        Public Sub New()
            SetSideMethods()
            SetUpTipMethods()
        End Sub
        Public Sub SetSideMethods()
            Dim CPTpmTMP As New CPT_PileMethod
            CPTpmTMP.SetSideMethods_FHWA_GEC8(CapMethodsFS)
        End Sub
        Public Sub SetUpTipMethods()
            Dim CPTpmTMP As New CPT_PileMethod
            CPTpmTMP.SetTipMethods_FHWA_GEC8((TipMethodsFS))
        End Sub

        Function Return_fsBase_FHWA(ByRef qC As Double, ByRef SOIL_TYPE As Integer, ByRef MyI As ProjectInformation, ByRef PercentP As Double) As Double
            Dim LowvalueTSF As Double = CapMethodsFS(FHWA_GEC8_BaseLine).CapMethods(0).ReturnVal(qC, MyI)
            Dim AveValueTSF As Double = CapMethodsFS(FHWA_GEC8_UpperLimit).CapMethods(0).ReturnVal(qC, MyI)
            ' PercentP 0 returns the baseline curve and 100 the upper-limit curve. For example,
            ' 0.5 and 1.0 at 40 give 0.7.
            Dim SideFSTSF As Double = LowvalueTSF + (PercentP / 100) * (AveValueTSF - LowvalueTSF)
            Return (SideFSTSF)

        End Function


        Function Return_qUlt(ByRef PILEINSTALL As Integer, ByRef qC As Double, ByRef MyI As ProjectInformation, ByRef PERCENTp As Double) As Double
            Dim qUltLOWValuetsf As Double
            Dim qultAveValuetsf As Double


            Dim LowMethodTip As Integer = TIP_CFA_BaseLine
            Dim AveMethodTip As Integer = TIP_CFA_UpperLimit

            ' Install type 6 uses the DD low and upper curves (indices 3 and 5). Every other type
            ' uses the CFA baseline and upper limit (indices 0 and 1).
            If (PILEINSTALL = 6) Then
                LowMethodTip = TIP_DDpilesLow
                AveMethodTip = TIP_DDpilesUpper
            End If
            qUltLOWValuetsf = TipMethodsFS(LowMethodTip).CapMethods(0).ReturnVal(qC, MyI)
            qultAveValuetsf = TipMethodsFS(AveMethodTip).CapMethods(0).ReturnVal(qC, MyI)
            Return (qUltLOWValuetsf + (qultAveValuetsf - qUltLOWValuetsf) * PERCENTp / 100)


        End Function


    End Class


End Module
End Namespace
