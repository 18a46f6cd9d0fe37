' Computes pile-design coefficients by clamping each input into the range its stored curves cover
' and passing the coefficient arrays to PolyVal. Where a result depends on two inputs, a Splines
' is built over the per-curve values and read at the second input. The pile-type constants choose
' the branch in the delta methods. The adhesion method converts Cu to a base unit, evaluates the
' material curves, and converts the result back. No state changes between calls; the arrays are
' fixed fields read on every call.
Namespace DEEPEX2014
Module MOD_Norlund_Method
    Public Class NorlundMethod
        Public Const Norlund_PileType_CaseA_ClosedEndPipe As Integer = 0
        Public Const Norlund_PileType_CaseB_TimberPiles As Integer = 1
        Public Const Norlund_PileType_CaseC_PrecastConcretePiles As Integer = 2
        Public Const Norlund_PileType_CaseD_ReymondSteptaperPiles As Integer = 3
        Public Const Norlund_PileType_CaseE_ReymindUniformTaperPiles As Integer = 4
        Public Const Norlund_PileType_CaseF_Hpiles As Integer = 5
        Public Const Norlund_PileType_CaseG_MonotubeTaparedOption As Integer = 6


        ''' <summary>
        ''' Used by getKdvalues: the P25, P30, P35 and P40 groups become the values at
        ''' friction-angle knots 25, 30, 35 and 40, and within each group V1, V2 and V3 sit at V
        ''' knots 0.1, 1 and 10, each evaluated at the clamped omega.
        ''' </summary>
        Dim P25V1 = {0.4611, -2.2983, 3.0973, -0.0566, 0.4421, 0.707}
        Dim P25V2 = {0.3674, -2.0304, 3.1985, -0.7868, 0.7837, 0.8397}
        Dim P25V3 = {0.3402, -2.0543, 3.689, -1.6365, 1.0743, 0.9799}
        Dim P30V1 = {-2.1464, 12.7327, -26.1084, 18.8957, -0.0615, 1.1935, 0.8519}
        Dim P30V2 = {-1.3019, 7.8336, -16.0679, 10.8913, 1.118, 1.7325, 1.1688}
        Dim P30V3 = {-0.8696, 5.5898, -12.3621, 9.5279, -0.3096, 2.3107, 1.4841}
        Dim P35V1 = {-21.1066, 77.2891, -107.9295, 53.2438, 6.5337, 1.2245, 1.1584}
        Dim P35V2 = {33.4546, -120.6079, 161.2608, -112.556, 49.6858, -2.6125, 1.779}
        Dim P35V3 = {-0.3707, -15.2796, 36.4542, -37.8657, 23.6294, 1.54, 2.3454}
        Dim P40V1 = {-2787.86206634279, 4818.66726510368, -2827.23244739412, 496.31732044104, 37.7769591907092, 27.4646099203753, 1.75478537209307}
        Dim P40V2 = {2818.73141397326, -3481.0685023098, 1271.13118041381, -144.872986955589, 1.31884751334184, 34.4759722780597, 2.99682392193126}
        Dim P40V3 = {-8126.87420620759, 15457.4180481086, -11014.2092704684, 3484.53585592316, -449.742159833072, 44.3648994729617, 4.29832343171595}
        ''' <summary>
        ''' Pcd1 to Pcd7 give getCdValues its values at DtoF knots 0.2, 0.4 and so on up to 1.4,
        ''' each evaluated at the clamped friction angle.
        ''' </summary>
        Dim Pcd1 = {-0.00000345761572971419, 0.0000808516182072184, -0.0139906392317419, 1.01019788458947}
        Dim Pcd2 = {-0.0000066095111805753, 0.000437664306601637, -0.0225427654030943, 1.14980290886668}
        Dim Pcd3 = {-0.000000522953833693794, -0.000109722034815092, -0.00258836575614003, 1.00553618368739}
        Dim Pcd4 = {-0.00000385695709340166, 0.000219743558764291, -0.00680947773202556, 1.04805087775615}
        Dim Pcd5 = {0.0, 0.0, 0.0, 1.0}
        Dim Pcd6 = {0.00000397958034082669, -0.000221925920179824, 0.00535274610358887, 0.961538023498594}
        Dim Pcd7 = {0.00000214622695554096, -0.0000405422262021493, 0.000934875688627812, 1.00589420891974}

        ''' <summary>
        ''' Pnq feeds getNc; Pa45, Pa30 and Pa20 feed getAcoefficient at knots 45, 30 and 20.
        ''' </summary>
        Dim Pnq = {0.000144286760245537, -0.0184089896424825, 0.928011963789602, -22.8747843501699, 275.128820276032, -1285.09644886272}
        Dim Pa45 = {0.00000104605758278662, -0.000178008713476805, 0.0100294606763572, -0.200059969538896, 1.42514705400808}
        Dim Pa30 = {0.00000110831253104465, -0.000170860688460235, 0.00895701955474838, -0.167229837909439, 1.20954666431532}
        Dim Pa20 = {0.00000131777155188183, -0.000186216601379929, 0.00926550727303545, -0.173710726730181, 1.41919753360049}

        ''' <summary>
        ''' The result is untyped, read from a Splines at A2 whose knots 20, 30 and 45 hold the
        ''' three Pa curves evaluated at the angle. The last entry of pile.Li must exist, and its
        ''' NonHelicalIndex must point into NonHelicalSections.
        ''' </summary>
        Public Function getAcoefficient(frictionAngle As Double, ByRef pile As MOD_PILE_DEEPFND.Helical_Pile, ByRef NonHelicalSections As List(Of Object))
            Dim frictionL1, frictionL2, frictionL3, A_for_lowerFriction As Object
            ' Held as Single; for example, a total length of 12 over a scaled diameter of 0.4
            ' gives 30.
            Dim A2 As Single = (pile.Lfree + pile.Lfix) / (NonHelicalSections.Item(pile.Li.Item(pile.Li.Count - 1).NonHelicalIndex).getD * MOD_3D_Project.Project3D.GeneralInfo.ConvDX)

            ' Both inputs are clamped to [20, 45], so an angle of 50 is read as 45 and a ratio of
            ' 12 as 20, keeping the spline inside its knots.
            frictionAngle = Math.Max(Math.Min(frictionAngle, 45), 20)
            A2 = Math.Max(Math.Min(A2, 45), 20)

            frictionL1 = PolyVal(Pa45, frictionAngle)
            frictionL2 = PolyVal(Pa30, frictionAngle)
            frictionL3 = PolyVal(Pa20, frictionAngle)

            Dim SPFrictionAngle As Splines
            SPFrictionAngle = New Splines({20, 30, 45}, {frictionL3, frictionL2, frictionL1})
            Dim RES As Single
            RES = SPFrictionAngle.SplineValue(A2)
            A_for_lowerFriction = SPFrictionAngle.SplineValue(A2)

            getAcoefficient = A_for_lowerFriction


        End Function
        ''' <summary>
        ''' Clamps the angle to [15, 45] and returns the Pnq curve there; the untyped parameter is
        ''' ByVal, so the caller's value is not changed.
        ''' </summary>
        Public Function getNc(frictionAngle)
            Dim Nq

            frictionAngle = Math.Max(Math.Min(frictionAngle, 45), 15)

            Nq = PolyVal(Pnq, frictionAngle)

            getNc = Nq

        End Function
        ''' <summary>
        ''' This is a two-stage lookup: the seven Pcd curves are evaluated at the angle clamped to
        ''' [25, 40], then a spline over the DtoF knots is read at DtoF.
        ''' </summary>
        Public Function getCdValues(frictionAngle As Double, ByRef DtoF As Double, ByRef MyI As MODprojectInfo.ProjectInformation)
            Dim Cd25, Cd30, Cd35, Cd40, Cd45, Cd50, Cd55, Cd_temp As Object
            'Coefficient Circular
            frictionAngle = Math.Max(Math.Min(frictionAngle, 40), 25)

            Cd25 = PolyVal(Pcd1, frictionAngle)
            Cd30 = PolyVal(Pcd2, frictionAngle)
            Cd35 = PolyVal(Pcd3, frictionAngle)
            Cd40 = PolyVal(Pcd4, frictionAngle)
            Cd45 = PolyVal(Pcd5, frictionAngle)
            Cd50 = PolyVal(Pcd6, frictionAngle)
            Cd55 = PolyVal(Pcd7, frictionAngle)
            ' DtoF is ByRef, so this clamp writes back: a caller passing 1.8 finds its variable
            ' set to 1.4.
            DtoF = Math.Max(Math.Min(DtoF, 1.4), 0.2)
            Dim SPFrictionAngle As Splines
            SPFrictionAngle = New Splines({0.2, 0.4, 0.6, 0.8, 1, 1.2, 1.4}, {Cd25, Cd30, Cd35, Cd40, Cd45, Cd50, Cd55})
            Cd_temp = SPFrictionAngle.SplineValue(DtoF)

            getCdValues = Cd_temp

        End Function

        ''' <summary>
        ''' This works in three layers: curves at omega, a spline over V per angle group, then a
        ''' spline over angles 25 to 40 that gives Kd. V and omega are ByVal, so scaling and
        ''' clamping stay local.
        ''' </summary>
        Public Function getKdvalues(ByRef pile As MOD_PILE_DEEPFND.Helical_Pile,
                                    frictionAngle As Double, NorlundPileType As Integer, V As Double,
                                    omega As Double, ByRef MyI As MODprojectInfo.ProjectInformation)
            Dim KdvCU25, KdvCU30, KdvCU35, KdvCU40 As Double
            Dim Kdv_25, Kdv_30, Kdv_35, Kdv_40 As Object
            Dim Kd As Double
            ' When UnitSystem is above 1, V is scaled before clamping, so the [0.1, 10] range
            ' applies to the scaled value.
            Dim isUK As Boolean = (MyI.UnitSystem > 1)
            If (isUK) Then V = V * 10.763910416709722

            V = Math.Max(Math.Min(V, 10), 0.1)

            omega = Math.Max(Math.Min(omega, 2), 0)

            ' The KdvCU variables are reused by every group; they hold the curves at V knots 0.1,
            ' 1 and 10, not at friction angles.
            KdvCU25 = PolyVal(P25V1, omega)
            KdvCU30 = PolyVal(P25V2, omega)
            KdvCU35 = PolyVal(P25V3, omega)

            Dim KDV_25SPL As Splines
            KDV_25SPL = New Splines({0.1, 1, 10}, {KdvCU25, KdvCU30, KdvCU35})

            Kdv_25 = KDV_25SPL.SplineValue(V)

            KdvCU25 = PolyVal(P30V1, omega)
            KdvCU30 = PolyVal(P30V2, omega)
            KdvCU35 = PolyVal(P30V3, omega)

            Dim KDV_30SPL As Splines
            KDV_30SPL = New Splines({0.1, 1, 10}, {KdvCU25, KdvCU30, KdvCU35})

            Kdv_30 = KDV_30SPL.SplineValue(V)

            KdvCU25 = PolyVal(P35V1, omega)
            KdvCU30 = PolyVal(P35V2, omega)
            KdvCU35 = PolyVal(P35V3, omega)

            Dim KDV_35SPL As Splines
            KDV_35SPL = New Splines({0.1, 1, 10}, {KdvCU25, KdvCU30, KdvCU35})

            Kdv_35 = KDV_35SPL.SplineValue(V)

            ' Above omega 1.1, the 35 group's value is replaced by a fixed number whatever V is;
            ' the 40 group does the same above 0.55.
            If omega > 1.1 Then
                Kdv_35 = 10.35
            End If


            KdvCU25 = PolyVal(P40V1, omega)
            KdvCU30 = PolyVal(P40V2, omega)
            KdvCU35 = PolyVal(P40V3, omega)


            Dim KDV_40SPL As Splines
            KDV_40SPL = New Splines({0.1, 1, 10}, {KdvCU25, KdvCU30, KdvCU35})

            Kdv_40 = KDV_40SPL.SplineValue(V)

            If omega > 0.55 Then
                Kdv_40 = 17.55
            End If

            ' An angle of 22 is read as 25, so the final spline stays inside its knots.
            frictionAngle = Math.Max(Math.Min(frictionAngle, 40), 25)
            Dim KDV_gen As Splines

            KDV_gen = New Splines({25, 30, 35, 40}, {Kdv_25, Kdv_30, Kdv_35, Kdv_40})
            Kd = KDV_gen.SplineValue(frictionAngle)


            getKdvalues = Kd

        End Function

        ''' <summary>
        ''' V is scaled into a copy when UnitSystem is above 1, leaving the caller's ByRef V
        ''' untouched.
        ''' </summary>
        Function Norlund_DeltaByFriction_for_PileType(ByRef V As Double, ByRef PileType As Integer, ByRef MyI As MODprojectInfo.ProjectInformation) As Double
            Dim V_temp As Double
            Dim Delta As Double
            V_temp = V
            If (MyI.UnitSystem > 1) Then
                V_temp = V_temp * 10.763910416709722
            End If
            Delta = Norlund_DeltaByFriction_for_PileTypeENG(V_temp, PileType)

            Norlund_DeltaByFriction_for_PileType = Delta

        End Function
        ''' <summary>
        ''' Each type has a flat value below a lower V limit, a flat value above an upper limit, and
        ''' a quartic in between. H piles use the limits 0.09 and 0.51; the other types use 0.3 and
        ''' 1.9. For ClosedEndPipe, V = 0.2 gives 0.35 and V = 2.0 gives 0.8. A PileType outside 0
        ''' to 6 returns 0.
        ''' </summary>
        Public Function Norlund_DeltaByFriction_for_PileTypeENG(ByRef V As Double, ByRef PileType As Integer) As Double
            Dim delta As Double

            Select Case PileType
                Case Norlund_PileType_CaseA_ClosedEndPipe
                    If V < 0.3 Then
                        delta = 0.35
                    ElseIf V > 1.9 Then
                        delta = 0.8
                    Else
                        delta = 0.0159 * V ^ 4 + 0.0221 * V ^ 3 - 0.3658 * V ^ 2 + 0.8658 * V + 0.1177
                    End If
                Case Norlund_PileType_CaseB_TimberPiles
                    If V < 0.3 Then
                        delta = 0.4
                    ElseIf V > 1.9 Then
                        delta = 0.82
                    Else
                        delta = -0.0127 * V ^ 4 + 0.1201 * V ^ 3 - 0.4592 * V ^ 2 + 0.8641 * V + 0.1776
                    End If
                Case Norlund_PileType_CaseC_PrecastConcretePiles
                    If V < 0.3 Then
                        delta = 0.47
                    ElseIf V > 1.9 Then
                        delta = 0.92
                    Else
                        delta = 0.0095 * V ^ 4 + 0.0482 * V ^ 3 - 0.3913 * V ^ 2 + 0.8629 * V + 0.2394
                    End If
                Case Norlund_PileType_CaseD_ReymondSteptaperPiles
                    If V < 0.3 Then
                        delta = 0.57
                    ElseIf V > 1.9 Then
                        delta = 1.02
                    Else
                        delta = -0.0531 * V ^ 4 + 0.3179 * V ^ 3 - 0.7877 * V ^ 2 + 1.0895 * V + 0.3055
                    End If
                Case Norlund_PileType_CaseE_ReymindUniformTaperPiles
                    If V < 0.3 Then
                        delta = 0.8
                    ElseIf V > 1.9 Then
                        delta = 1.27
                    Else
                        delta = -0.0583 * V ^ 4 + 0.2812 * V ^ 3 - 0.5419 * V ^ 2 + 0.7582 * V + 0.6154
                    End If
                Case Norlund_PileType_CaseF_Hpiles
                    If V < 0.09 Then
                        delta = 0.73
                    ElseIf V > 0.51 Then
                        delta = 0.97
                    Else
                        delta = 7.3134 * V ^ 4 - 8.7306 * V ^ 3 + 2.6392 * V ^ 2 + 0.5409 * V + 0.6709
                    End If
                Case Norlund_PileType_CaseG_MonotubeTaparedOption
                    If V < 0.3 Then
                        delta = 0.65
                    ElseIf V > 1.9 Then
                        delta = 1.06
                    Else
                        delta = -0.0203 * V ^ 4 + 0.1523 * V ^ 3 - 0.471 * V ^ 2 + 0.8082 * V + 0.4451
                    End If
            End Select
            Norlund_DeltaByFriction_for_PileTypeENG = delta

        End Function

        ''' <summary>
        ''' Cu is converted to the base system by the ratio of the UnitConvert S factors. The
        ''' material's curves at L/D 10 and 40 are then chosen or blended by LbyD, and Alpha is
        ''' converted back with the inverse ratio.
        ''' </summary>
        Public Function Pile_Adhesion(ByRef Cu As Double, ByRef MyI As MODprojectInfo.ProjectInformation, ByRef PILE_MAT As Integer, ByRef LbyD As Double) As Double
            Dim Alpha10, Alpha40, Alpha As Double
            Dim CuENG As Double
            CuENG = Cu
            If (MyI.UnitSystem > 1) Then
                CuENG = CuENG * MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1).S / MOD_UnitConversions.UnitConvert(0).S
            End If
            Select Case PILE_MAT

                ' Material 1, material 3 and any unlisted code leave both coefficients at their
                ' default of 0, so the function returns 0.
                Case 0, 4, 5, 9  'Pre Cast Concrete
                    Alpha10 = Pile_Adhension_Concrete_D10(CuENG)
                    Alpha40 = Pile_Adhension_Concrete_D40(CuENG)
                Case 2  'Smooth steel
                    Alpha10 = Pile_Adhension_SmoothSteel_D10(CuENG)
                    Alpha40 = Pile_Adhension_SmoothSteel_D40(CuENG)
                Case 1  'Wood
                Case 3  'H pile
            End Select
            ' Between 10 and 40, for example at LbyD = 25, Find_VALinBetweenX receives the points
            ' (10, Alpha10) and (40, Alpha40).
            If LbyD <= 10 Then
                Alpha = Alpha10
            ElseIf LbyD >= 40 Then
                Alpha = Alpha40
            Else
                Alpha = Mod_Math.Find_VALinBetweenX(LbyD, 10, Alpha10, 40, Alpha40)
            End If
            If (MyI.UnitSystem > 1) Then
                Alpha = Alpha * MOD_UnitConversions.UnitConvert(0).S / MOD_UnitConversions.UnitConvert(MyI.UnitSystem - 1).S
            End If
            Pile_Adhesion = Alpha
        End Function
        ''' <summary>
        ''' Cu is capped at 3.45 with no lower bound, so larger values give the curve at 3.45; if
        ''' the arithmetic throws, 0 is returned.
        ''' </summary>
        Public Function Pile_Adhension_Concrete_D40(ByRef Cu As Double) As Double
            Dim Cu_n, alpha_40 As Double
            Cu_n = Math.Min(Cu, 3.45)
            alpha_40 = 0
            Try
                alpha_40 = 0.0614 * Cu_n ^ 5 - 0.5003 * Cu_n ^ 4 + 1.3738 * Cu_n ^ 3 - 1.7405 * Cu_n ^ 2 + 1.8938 * Cu_n + 0.0005
            Catch ex As Exception

            End Try


            Pile_Adhension_Concrete_D40 = alpha_40
        End Function
        ''' <summary>
        ''' This follows the same pattern as the concrete D40 curve, but capped at 3.1.
        ''' </summary>
        Public Function Pile_Adhension_SmoothSteel_D40(ByRef Cu As Double) As Double
            Dim Cu_n, alpha_40 As Double
            Cu_n = Math.Min(Cu, 3.1)
            alpha_40 = 0
            Try
                alpha_40 = 0.0187 * Cu_n ^ 5 - 0.1449 * Cu_n ^ 4 + 0.3303 * Cu_n ^ 3 - 0.4429 * Cu_n ^ 2 + 1.1857 * Cu_n - 0.0036
            Catch ex As Exception

            End Try


            Pile_Adhension_SmoothSteel_D40 = alpha_40
        End Function
        Public Function Pile_Adhension_Concrete_D10(ByRef Cu As Double) As Double
            Dim Cu_n, alpha_10 As Double
            alpha_10 = 0
            Cu_n = Math.Min(Cu, 3.45)
            Try
                alpha_10 = -0.0236 * Cu_n ^ 6 + 0.268 * Cu_n ^ 5 - 1.0821 * Cu_n ^ 4 + 1.864 * Cu_n ^ 3 - 1.562 * Cu_n ^ 2 + 1.4696 * Cu_n + 0.0014
            Catch ex As Exception

            End Try

            Pile_Adhension_Concrete_D10 = alpha_10
        End Function
        ''' <summary>
        ''' Capped at 3.1; Cu = 0 returns the constant -0.002.
        ''' </summary>
        Public Function Pile_Adhension_SmoothSteel_D10(ByRef Cu As Double) As Double
            Dim Cu_n, alpha_10 As Double
            Cu_n = Math.Min(Cu, 3.1)
            alpha_10 = 0
            Try
                alpha_10 = 0.0207 * Cu_n ^ 6 - 0.1638 * Cu_n ^ 5 + 0.5113 * Cu_n ^ 4 - 0.8825 * Cu_n ^ 3 + 0.6685 * Cu_n ^ 2 + 0.6378 * Cu_n - 0.002
            Catch ex As Exception

            End Try

            Pile_Adhension_SmoothSteel_D10 = alpha_10
        End Function
    End Class

End Module
End Namespace
