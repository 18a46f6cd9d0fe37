' Gives LCPC unit shaft friction and base resistance by picking one stored curve and evaluating it
' at qC. The constructor fills CapMethodsFS and TipMethodsFS through CPT_PileMethod. Return_fs and
' Return_Qult map the pile type (and, for the shaft, the material) to a group, then map group and
' soil to a list index and call ReturnVal on that entry. The index constants must therefore match
' the order in which the setup routines add curves.
Namespace DEEPEX2014
Module MOD_CPT_LCPC_Method_1983
    Public Class CPT_LCPC_Method_1982
        'tip groups
        Public Const TIP_GROUP_1 = 0
        Public Const TIP_GROUP_2 = 1

        ''' <summary>
        ''' Offsets within each soil's block of four SIDE_ constants.
        ''' </summary>
        Public Const SideGroup_IA = 0
        Public Const SideGroup_IB = 1
        Public Const SideGroup_IIA = 2
        Public Const SideGroup_IIB = 3
        Public CapMethodsFS As New List(Of CPT_PileMethod)
        Public TipMethodsFS As New List(Of CPT_PileMethod)
        Public Const TIP_GR1_CLAY = 0
        Public Const TIP_GR1_SILT = 1
        Public Const TIP_GR1_SAND_GRAVEL = 2
        Public Const TIP_GR1_IGM = 3

        Public Const TIP_GR2_CLAY = 4
        Public Const TIP_GR2_SILT = 5
        Public Const TIP_GR2_SAND_GRAVEL = 6
        Public Const TIP_GR2_IGM = 7

        ''' <summary>
        ''' A side index is soil·4 plus a group offset, the reverse nesting of the tip indices. Each
        ''' soil has four consecutive entries in the order IA, IB, IIA, IIB; for example,
        ''' sand/gravel IIB is 8 + 3 = 11.
        ''' </summary>
        Public Const SIDE_CLAY_IA = 0
        Public Const SIDE_CLAY_IB = 1
        Public Const SIDE_CLAY_IIA = 2
        Public Const SIDE_CLAY_IIB = 3
        Public Const SIDE_SILT_IA = 4
        Public Const SIDE_SILT_IB = 5
        Public Const SIDE_SILT_IIA = 6
        Public Const SIDE_SILT_IIB = 7

        Public Const SIDE_SANDGRAVEL_IA = 8
        Public Const SIDE_SANDGRAVEL_IB = 9
        Public Const SIDE_SANDGRAVEL_IIA = 10
        Public Const SIDE_SANDGRAVEL_IIB = 11

        Public Const SIDE_CHALK_IA = 12
        Public Const SIDE_CHALK_IB = 13
        Public Const SIDE_CHALK_IIA = 14
        Public Const SIDE_CHALK_IIB = 15

        Public Sub New()
            SetUpSideMethods()
            SetUpTipMethods()

        End Sub
        Public Sub SetUpSideMethods()
            'This subroutine loads the Skin Friction Lookup tables.
            Dim CPTpmTMP As New CPT_PileMethod
            CPTpmTMP.SetSideMethods_LCPC_1982(CapMethodsFS)
        End Sub

        Public Sub SetUpTipMethods()
            Dim CPTpmTMP As New CPT_PileMethod
            CPTpmTMP.SetTipMethods_LCPC_1982(TipMethodsFS)
        End Sub

        ''' <summary>
        ''' Pile types 2, 5 and 6 give group 2. Every other code, including unknown ones, falls to
        ''' group 1.
        ''' </summary>
        Public Function ReturnPileGroupTIP(ByRef PILE_TYPE As Integer) As Integer
            Dim PileGroupTMP As Integer = TIP_GROUP_1
            Select Case PILE_TYPE
                Case 2, 5, 6
                    PileGroupTMP = TIP_GROUP_2
                Case Else

            End Select
            Return PileGroupTMP
        End Function

        ''' <summary>
        ''' The result stays IA for unlisted pile types and for type 4 with any material code other
        ''' than 2.
        ''' </summary>
        Public Function ReturnPileGroupSIDE(ByRef PILE_TYPE As Integer, ByRef PILEMAT_EXT As Integer, DIAM As Double, ByRef MyI As ProjectInformation) As Integer
            Dim PileGroupTMP As Integer = SideGroup_IA
            'PILE TYPE 
            'BORED = 3
            'CFA = 4
            'DRIVEN = 2
            'PILEMAT_EXT (MATERIAL) 0=CONCRETE; 1=STEEL; 2=TIMBER; 3=OTHER
            Select Case PILE_TYPE
                Case 3 'bored
                    PileGroupTMP = SideGroup_IB
                Case 4 'CFA
                    If (PILEMAT_EXT = 2) Then
                        'CFA/timber
                        PileGroupTMP = SideGroup_IB
                    End If
                Case 2 'driven
                    PileGroupTMP = SideGroup_IIA
                    ' The only caller passes 2 for a steel casing or steel tube, the steel-driven group.
                    If (PILEMAT_EXT = 2) Then
                        PileGroupTMP = SideGroup_IIB
                    End If
                Case Else

            End Select
            Return PileGroupTMP
        End Function

        ''' <summary>
        ''' A soil code matching none of the CPT_SoilGeneric cases leaves the index at 0, the
        ''' group-1 clay tip curve, whichever group was chosen.
        ''' </summary>
        Function SelectTipCurve(ByRef SOILTYPE As Integer, ByRef PILE_TYPE As Integer) As Integer
            Dim ASIDECuveNum As Integer
            Select Case ReturnPileGroupTIP(PILE_TYPE)
                Case TIP_GROUP_1
                    Select Case SOILTYPE
                        Case CPT_SoilGeneric.SoilClay
                            ASIDECuveNum = TIP_GR1_CLAY
                        Case CPT_SoilGeneric.SoilSilt
                            ASIDECuveNum = TIP_GR1_SILT
                        Case CPT_SoilGeneric.SoilSand, CPT_SoilGeneric.SoilGravel
                            ASIDECuveNum = TIP_GR1_SAND_GRAVEL
                        Case CPT_SoilGeneric.Soilchalk
                            ASIDECuveNum = TIP_GR1_IGM
                    End Select
                Case TIP_GROUP_2
                    Select Case SOILTYPE
                        Case CPT_SoilGeneric.SoilClay
                            ASIDECuveNum = TIP_GR2_CLAY
                        Case CPT_SoilGeneric.SoilSilt
                            ASIDECuveNum = TIP_GR2_SILT
                        Case CPT_SoilGeneric.SoilSand, CPT_SoilGeneric.SoilGravel
                            ASIDECuveNum = TIP_GR2_SAND_GRAVEL
                        Case CPT_SoilGeneric.Soilchalk
                            ASIDECuveNum = TIP_GR2_IGM
                    End Select
            End Select
            Return (ASIDECuveNum)
        End Function

        ''' <summary>
        ''' As with tips, an unmatched soil code leaves 0, the IA clay side curve, whatever the
        ''' group. For example, pile type 2 with material 2 in sand resolves to group IIB and index
        ''' 11.
        ''' </summary>
        Function SelectSideCurve(ByRef SOILTYPE As Integer, ByRef PILE_TYPE As Integer, ByRef PILEMAT_EXT As Integer, ByRef DIAM As Double, ByRef MyI As ProjectInformation) As Integer
            Dim ASIDECuveNum As Integer
            Select Case ReturnPileGroupSIDE(PILE_TYPE, PILEMAT_EXT, DIAM, MyI)
                Case SideGroup_IA
                    Select Case SOILTYPE
                        Case CPT_SoilGeneric.SoilClay
                            ASIDECuveNum = SIDE_CLAY_IA
                        Case CPT_SoilGeneric.SoilSilt
                            ASIDECuveNum = SIDE_SILT_IA
                        Case CPT_SoilGeneric.SoilSand, CPT_SoilGeneric.SoilGravel
                            ASIDECuveNum = SIDE_SANDGRAVEL_IA
                        Case CPT_SoilGeneric.Soilchalk
                            ASIDECuveNum = SIDE_CHALK_IA
                    End Select
                Case SideGroup_IB
                    Select Case SOILTYPE
                        Case CPT_SoilGeneric.SoilClay
                            ASIDECuveNum = SIDE_CLAY_IB
                        Case CPT_SoilGeneric.SoilSilt
                            ASIDECuveNum = SIDE_SILT_IB
                        Case CPT_SoilGeneric.SoilSand, CPT_SoilGeneric.SoilGravel
                            ASIDECuveNum = SIDE_SANDGRAVEL_IB
                        Case CPT_SoilGeneric.Soilchalk
                            ASIDECuveNum = SIDE_CHALK_IB
                    End Select
                Case SideGroup_IIA
                    Select Case SOILTYPE
                        Case CPT_SoilGeneric.SoilClay
                            ASIDECuveNum = SIDE_CLAY_IIA
                        Case CPT_SoilGeneric.SoilSilt
                            ASIDECuveNum = SIDE_SILT_IIA
                        Case CPT_SoilGeneric.SoilSand, CPT_SoilGeneric.SoilGravel
                            ASIDECuveNum = SIDE_SANDGRAVEL_IIA
                        Case CPT_SoilGeneric.Soilchalk
                            ASIDECuveNum = SIDE_CHALK_IIA
                    End Select
                Case SideGroup_IIB
                    Select Case SOILTYPE
                        Case CPT_SoilGeneric.SoilClay
                            ASIDECuveNum = SIDE_CLAY_IIB
                        Case CPT_SoilGeneric.SoilSilt
                            ASIDECuveNum = SIDE_SILT_IIB
                        Case CPT_SoilGeneric.SoilSand, CPT_SoilGeneric.SoilGravel
                            ASIDECuveNum = SIDE_SANDGRAVEL_IIB
                        Case CPT_SoilGeneric.Soilchalk
                            ASIDECuveNum = SIDE_CHALK_IIB
                    End Select
            End Select
            Return (ASIDECuveNum)
        End Function

        Function Return_fs(ByRef PILETYPE As Integer, ByRef PILEMAT_EXT As Integer, ByRef DIAM As Double, ByRef qC As Double, ByRef SOILTYPE As Integer, ByRef MyI As ProjectInformation) As Double
            Dim ASIDEcurvenum As Integer
            Dim Answer As Double
            ASIDEcurvenum = SelectSideCurve(SOILTYPE, PILETYPE, PILEMAT_EXT, DIAM, MyI)
            ' Only CapMethods(0) of the selected entry is evaluated at qC.
            Answer = CapMethodsFS(ASIDEcurvenum).CapMethods(0).ReturnVal(qC, MyI)
            Return (Answer)
        End Function

        Function Return_Qult(ByRef PILETYPE As Integer, ByRef qC As Double, ByRef SOILTYPE As Integer, ByRef MyI As ProjectInformation) As Double
            Dim ATIPcurvenum As Integer
            Dim Answer As Double
            ATIPcurvenum = SelectTipCurve(SOILTYPE, PILETYPE)
            ' For example, pile type 5 in sand selects group 2 and index 6, and that entry's first
            ' curve is evaluated at qC.
            Answer = TipMethodsFS(ATIPcurvenum).CapMethods(0).ReturnVal(qC, MyI)
            Return (Answer)
        End Function


    End Class

End Module
End Namespace
