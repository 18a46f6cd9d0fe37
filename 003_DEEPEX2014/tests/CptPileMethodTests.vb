Imports DEEPEX2014

''' <summary>
''' CPT pile methods (EC7 jetted-pile tip factor, Eslami and Fellenius soil profile in kPa, LCPC
''' side group of a driven pile, GEC8 Bustamante screw-pile tip), run through the methods' own code.
''' </summary>
Public Class CptPileMethodTests

    <Fact>
    Public Sub CptPileFactorsForJettedTipDrivenSteelSideAndKpaProfile()
        ' EC7: a jetted pile (code 6) has alpha_p 0.88, halved for the safety factor of 2
        Dim EC7 As New MOD_CPT_EC7_Methods.CPT_EC7_Method
        Assert.Equal(0.44, EC7.Return_factor_alphaP_Sands_GravellySands_Clays(0, 6), 6)
        ' LCPC: a driven (2) pile with the caller's steel friction case (2) takes side group IIB,
        ' a driven concrete one (0) IIA, neither the bored piles' IB
        Dim LCPC As New MOD_CPT_LCPC_Method_1983.CPT_LCPC_Method_1982
        Dim MyI As New MODprojectInfo.ProjectInformation With {.UnitSystem = 2, .ConvDX = 1}
        Assert.Equal(MOD_CPT_LCPC_Method_1983.CPT_LCPC_Method_1982.SideGroup_IIB, LCPC.ReturnPileGroupSIDE(2, 2, 0.5, MyI))
        Assert.Equal(MOD_CPT_LCPC_Method_1983.CPT_LCPC_Method_1982.SideGroup_IIA, LCPC.ReturnPileGroupSIDE(2, 0, 0.5, MyI))
        ' Eslami-Fellenius in kPa: fs 100 kPa and qe 5000 kPa (5 MPa) is profile IV, not V
        Dim EF As New MOD_CPT_Elsami_Fellenius.CPT_Elsami_Fellenious_Method
        Assert.Equal(MOD_CPT_Elsami_Fellenius.CPT_Elsami_Fellenious_Method.CPTprofiling_Clay_SiltySand_SandySilt, EF.SoilProfile(100, 5000, MyI))
        ' GEC8's Bustamante screw-pile tip is 0.6 qc in any units: qc 100 tsf gives 60 tsf
        Dim GEC8 As New MOD_CPT_FHWA_GEC8_Method.CPT_FHWA_GE8
        MyI.UnitSystem = 1
        Assert.Equal(60.0, GEC8.TipMethodsFS(MOD_CPT_FHWA_GEC8_Method.CPT_FHWA_GE8.TIP_Bustamante).CapMethods(0).ReturnVal(100.0, MyI), 6)
    End Sub

End Class
