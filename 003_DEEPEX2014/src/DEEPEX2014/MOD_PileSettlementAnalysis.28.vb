' Computes the shear capacity of a pile's concrete section by handing its section, loads and
' design-code settings to an RC solver. The design code sets the solver's code number, the section
' is flagged for GFRP use and pretension before its reinforcement areas are set, and the solver's
' capacity is returned.
Imports System.Math
Imports DEEPEX2014.MOD_ConcreteSections.ConcreteSection
Imports DEEPEX2014.MOD_Math
Imports DEEPEX2014.MODprojectInfo
Imports DEEPEX2014.MOD_BuoyantWeight_Waisman
Imports DEEPEX2014.MOD_FilesAndFolders
Imports DEEPEX2014.MODsgInfo

Namespace DEEPEX2014
Partial Module MOD_PileSettlementAnalysis

Partial Public Class PileAnalysisCalculator

    Function CalcShearCap(ByRef NH As Object, ByRef CC As ConcreteCode, ByRef MyL As BeamLoad, ByRef MyXML As MyXML_Result,
                          ByRef OptIncludeAxial As Boolean,
                          ByRef MyI As ProjectInformation,
                          ByRef OptRecalcMPLmpls As Boolean,
                          ByRef MPLwithoutConcrete As Double,
                          ByRef MPLwithConcrete As Double,
                          ByRef IsSLS As Boolean, ByRef UsedGFRP As Boolean)

        Dim RC As New MOD_RCsolver_Calculations.RCsolver

        Dim cc_index = CC.index
        Dim calctype As Integer

        ' ACI maps to 2 and EC2 to 0; if neither flag is set, calctype keeps its default of 0.
        If CC.isACI Then
            calctype = 2
        ElseIf CC.isEC2 Then
            calctype = 0
        End If

        RC.Code_Selected = calctype
        RC.CurrentConcreteCode = cc_index

        dim MyShearCap, MyShearResult As Double
        Dim OptIncludeAxial_NA As Boolean
        Dim FlgShearFailure_Yes As Boolean
        dim my_phi_SLS as double 

        Dim MyCsection As New MOD_ConcreteSections.ConcreteSection
        MyCsection = NH.getConcreteSection       

        ' UsedGFRP is ByRef, so the caller sees it become true only for GFRP sections without
        ' steel beams; it is never reset to false here.
        if MyCsection.HasSteelBeams = false and MyCsection.UseGFRP = true then UsedGFRP= true

        MyCsection.SetReinforcementLayerAreas()
        my_phi_SLS= MOD_GRPD_Design_Codes.GFRP_DesignCode.Return_PHI_MAT(IsSLS,true)

        ' Uncased pre-tensioned piles are marked as drilled piles before the solver runs.
        if MyCsection.HasExternalCasing <> true then
            'inlcude axial effect of pile pre-stress
            If  MyCsection.PrestressType = 0 Then   'pre tensioned pile
                MyCsection.IsDrilledPile =true
            End If
        End If 

        ' Layer areas are set again, after the drilled-pile flag may have changed, before the
        ' solver reads the section.
        MyCsection.SetReinforcementLayerAreas()

        ' The shear result and failure flag go to locals that this method does not return.
        MyShearCap = RC.ConcreteSection_ShearCapacity(MyCsection, CC, MyXML,MyL,  OptIncludeAxial,OptIncludeAxial_NA, MyShearResult, FlgShearFailure_Yes , MyI,False, my_phi_SLS, MPLwithConcrete,MPLwithoutConcrete) 

        Return MyShearCap

    End Function

End Class
End Module
End Namespace
