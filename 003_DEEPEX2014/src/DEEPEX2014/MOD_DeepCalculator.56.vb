' Turns stored wall results for one calculation stage into two kinds of output: an elevation drop
' from the excavation node to where the toe moment check fails, and per-node distributed side
' loads at the i and j ends of each wall element. Place_SidePres and Place_SidePresRES only route,
' by UseTotal, to an Effective or a Total routine, and each of those fills wi and wj in one pass
' over nodes 0 to Nd. Each node's spring reaction, surcharge, seismic and water terms are scaled
' by factors picked from the node elevation against ELpass and from the side flags. The Total
' routines also drop the water term where an active spring has soil type 1.
Imports MathNet.Numerics.LinearAlgebra.Double
Imports DEEPEX2014.MOD_WallSoil
Imports DEEPEX2014.MOD_WallParts
Imports DEEPEX2014.MOD_WallResults
Imports DEEPEX2014.MOD_WallCalcPar
Imports dxfhun = netDxf.units
Imports netDxf
Imports GeometryLibNet
Imports System.Math

Namespace DEEPEX2014


Partial Module MOD_DeepCalculator


    ''' <summary>
    ''' Searches nodes from the base index back toward the excavation index and returns EL(iExc)
    ''' minus the elevation of the node just past the first node whose toe moment ratio falls under
    ''' 1. It returns -1 when the two indices coincide after clamping, when iBase is smaller than
    ''' iExc (the Step -1 loop then has no passes), or when no node fails. myw, MyN and Mresextra
    ''' are ByRef but are only read.
    ''' </summary>
    Function RequiredWallToeRotationFromWallResults(ByRef myw As WallResults, ByRef MyN As Integer _
                                                    , ByRef Mresextra As Double) As Double
        ''''Compute the Required wall rotation toe from wall results object
        ''''<param name="myN">is the index of Calculation</param>


        Dim iMinus1 As Integer = myw.RES.iExc(MyN)  'do not go above Min of iAexc 
        Dim iBase As Integer = myw.RES.iBASE(MyN)

        ' Negative indices from the results are clamped to 0 so the array reads below stay in
        ' range; after clamping, equal indices mean there is no span to search.
        iMinus1 = Math.Max(iMinus1, 0)
        iBase = Math.Max(iBase, 0)
        If iMinus1 = iBase Then Return -1
        Dim MRatio As Double = 0.0  'ratio between extra stiffness to required stiffness
        Dim isUpward As Boolean = True
        ' isUpward is set to True just above, so the search runs from iBase down to iMinus1,
        ' testing the deepest node first.
        If isUpward = True Then
            For i = iBase To iMinus1 Step -1
                ' An exception at a node, such as an index outside the result arrays, is swallowed
                ' and the search moves on to the next node.
                Try
                    ' Mresextra is added to the stored resisting moment at every node, so a larger
                    ' extra moment lets more nodes pass; e.g. MresTOE = 80 and MdrTOE = 100 give
                    ' 0.9 (fail) with Mresextra = 10, but 1.1 (pass) with Mresextra = 30.
                    If myw.RES.MdrTOE(i, MyN) <> 0.0 Then
                        MRatio = (Mresextra + myw.RES.MresTOE(i, MyN)) / myw.RES.MdrTOE(i, MyN)
                    ElseIf myw.RES.MdrTOE(i, MyN) = 0.0 And myw.RES.MresTOE(i, MyN) <> 0.0 Then
                        ' Zero driving moment with non-zero resistance gets the large value 1000,
                        ' so the node always counts as passing.
                        MRatio = 1000
                    Else
                        MRatio = 1000 'the soil is not activated tu cpo press development
                    End If
                    ' Only a ratio strictly under 1 stops the search; a ratio of exactly 1.0
                    ' passes.
                    If MRatio < 1.0 Then
                        ' The lower end is the node after i, capped at iBase; e.g. iExc = 3, iBase
                        ' = 6, nodes 6 and 5 pass and node 4 fails gives EL(3) - EL(5), while a
                        ' failure at node 6 itself gives EL(3) - EL(6).
                        Return (myw.RES.EL(iMinus1) - myw.RES.EL(Math.Min(i + 1, iBase)))   '<--the cpo pressure can't develop above the wall toe 
                    End If
                Catch ex As Exception

                End Try
            Next
        Else
            For i = iMinus1 To iBase
                Try
                    If myw.RES.MdrTOE(i, MyN) <> 0.0 Then
                        MRatio = (Mresextra + myw.RES.MresTOE(i, MyN)) / myw.RES.MdrTOE(i, MyN)
                    ElseIf myw.RES.MdrTOE(i, MyN) = 0.0 And myw.RES.MresTOE(i, MyN) <> 0.0 Then
                        MRatio = 1000
                    Else
                        MRatio = 1000 'the soil is not activated tu cpo press development
                    End If
                    If MRatio > 1.0 Then
                        Return (myw.RES.EL(iMinus1) - myw.RES.EL(i))   '<--the cpo pressure can't develop above the wall toe 
                    End If
                Catch ex As Exception

                End Try
            Next
        End If


        ' Reached when the span was empty or every node from iBase to iMinus1 had a ratio of 1 or
        ' more.
        Return -1

    End Function
    ''' <summary>
    ''' Routes to the total-stress or effective-stress loader according to UseTotal and passes every
    ''' other argument through unchanged; UseTotal is ByRef but is not modified here.
    ''' </summary>
    Sub Place_SidePres(ByVal MyN As Integer, ByRef MyW As WallResults, ByRef wi() As Double, ByRef wj() As Double _
                , ByVal ELpass As Double _
                , ByVal My_Side As Integer _
                , ByVal DR_Side As Integer _
                , ByVal WaterFDR As Double _
                , ByVal WaterFRES As Double _
                , ByVal UseNetWaterPressureMethodB As Boolean _
                 , ByRef UseTotal As Boolean)

        If UseTotal = True Then
            Place_SidePres_Total(MyN, MyW, wi, wj, ELpass, My_Side, DR_Side, WaterFDR, WaterFRES, UseNetWaterPressureMethodB)
        Else
            Place_SidePres_Effective(MyN, MyW, wi, wj, ELpass, My_Side, DR_Side, WaterFDR, WaterFRES, UseNetWaterPressureMethodB)
        End If

    End Sub

    ''' <summary>
    ''' Overwrites wi(i) and wj(i) for every node 0 to Nd, so both arrays need at least Nd + 1
    ''' entries and their earlier contents are discarded. A zero or negative My_Side reads the left
    ''' springs, surcharges and water (SpLI, SpLJ, QpresI/J, WpresL); any positive value reads the
    ''' right ones.
    ''' </summary>
    Sub Place_SidePres_Effective(ByVal MyN As Integer, ByRef MyW As WallResults, ByRef wi() As Double, ByRef wj() As Double _
                , ByVal ELpass As Double _
                , ByVal My_Side As Integer _
                , ByVal DR_Side As Integer _
                , ByVal WaterFDR As Double _
                , ByVal WaterFRES As Double _
                , ByVal UseNetWaterPressureMethodB As Boolean)
        ' place vertical pressure components at the wall first rigid point and distribute among the other structural points
        Dim SpI As Double
        Dim SqI As Double
        Dim SpJ As Double
        Dim SqJ As Double
        Dim SpIW As Double
        Dim SpJW As Double
        Dim SqIW As Double
        Dim SqJW As Double
        Dim i As Integer
        i = i
        'assign water
        Dim my_side_waterDR As Double
        Dim my_side_waterREs As Double
        ' my_side_waterDR gets WaterFDR when DR_Side is zero or negative and WaterFRES otherwise;
        ' my_side_waterREs always gets the other factor.
        If DR_Side <= 0 Then
            my_side_waterDR = WaterFDR
            my_side_waterREs = WaterFRES
        Else
            my_side_waterDR = WaterFRES
            my_side_waterREs = WaterFDR
        End If
        Dim dW As Double
        For i = 0 To MyW.Nd
            ' Factor naming: SpI/SpJ scale the i/j spring reactions on this side, SpJW/SqJW the
            ' i/j surcharge and seismic terms, and SpIW/SqIW the i/j water terms.
            If My_Side <= 0 Then
                If MyW.RES.EL(i) > ELpass Then
                    ' Above ELpass every factor is MyW.S, so the node is loaded with the plain S
                    ' multiplier throughout.
                    SpI = MyW.S : SpJ = MyW.S : SqI = MyW.S : SqJ = MyW.S 'might be aproblem with getting outside of the soil stratification for multisoil layer input.
                    SpIW = MyW.S : SqIW = MyW.S : SpJW = MyW.S : SqJW = MyW.S 'might be aproblem with getting outside of the soil stratification for multisoil layer input.

                ElseIf MyW.RES.EL(i) = ELpass Then
                    ' Exactly at ELpass (an exact floating-point match) the i end keeps the S
                    ' factors of the level above while the j end takes the below-ELpass factors:
                    ' Sact for spring and surcharge, Swater for water.
                    SpI = MyW.S : SpJ = MyW.Sact : SqI = MyW.S : SqJ = MyW.Spass
                    SpIW = MyW.S : SqIW = MyW.Swater : SpJW = MyW.S : SqJW = MyW.Sact


                ElseIf MyW.RES.EL(i) < ELpass Then
                    ' Below ELpass the spring and surcharge terms use Sact and the water terms use
                    ' Swater at both ends.
                    SpI = MyW.Sact : SpJ = MyW.Sact : SqI = MyW.Spass : SqJ = MyW.Spass
                    SpIW = MyW.Swater : SqIW = MyW.Swater : SpJW = MyW.Sact : SqJW = MyW.Sact
                End If

                ' Only positive surcharge and seismic values load this side; e.g. QpresI = -5 and
                ' EQI = 3 add SpJW * 3, while the spring reaction R enters with its sign.
                wi(i) = SpI * MyW.SpLI(i).R(MyN) + SpJW * (Math.Max(MyW.QpresI(i, MyN), 0.0) + Math.Max(MyW.EQI(i, MyN), 0.0)) 'distribute among all Y point the spring contribution to distributed load

                wj(i) = SpJ * MyW.SpLJ(i).R(MyN) + SqJW * (Math.Max(MyW.QpresJ(i, MyN), 0.0) + Math.Max(MyW.EQJ(i, MyN), 0.0)) 'distribute among all Y point the spring contribution to distributed load
                ' Method A adds the full left water pressure scaled by my_side_waterDR at both
                ' ends.
                If UseNetWaterPressureMethodB = False Then
                    wi(i) += SpIW * (my_side_waterDR * MyW.WpresL(i, MyN))
                    wj(i) += SqIW * (my_side_waterDR * MyW.WpresL(i, MyN))
                Else
                    ' Method B uses the net head L - R: a negative net is dropped, a positive net
                    ' is scaled by WaterFDR when DR_Side <= 0 and by WaterFRES otherwise; e.g.
                    ' WpresL = 50, WpresR = 30, DR_Side = 0, WaterFDR = 1.2 gives dW = 24, while
                    ' WpresL = 20, WpresR = 30 gives 0.
                    dW = MyW.WpresL(i, MyN) - MyW.WpresR(i, MyN)
                    If DR_Side <= 0.0 Then
                        If dW > 0.0 Then
                            dW *= WaterFDR
                        ElseIf dW < 0.0 Then
                            dW = 0.0
                        End If
                    Else
                        If dW < 0.0 Then
                            dW = 0.0
                        ElseIf dW > 0.0 Then
                            dW *= WaterFRES
                        End If
                    End If
                    'this is the Situation for Net Water Head at Arrow end 
                    wi(i) += SpIW * (dW)
                    wj(i) += SqIW * (dW) 'this is the Situation for Net Water Head at Arrow end
                End If
            Else
                ' Right side: the same three elevation cases, but the spring terms below read SqI
                ' and SqJ, so the spring factors are still S above ELpass and Sact below, and at
                ' ELpass the i end keeps S while the j end takes Sact.
                If MyW.RES.EL(i) > ELpass Then
                    SpI = MyW.S : SpJ = MyW.S : SqI = MyW.S : SqJ = MyW.S
                    SpIW = MyW.S : SqIW = MyW.S : SpJW = MyW.S : SqJW = MyW.S
                ElseIf MyW.RES.EL(i) = ELpass Then
                    SpI = MyW.S : SpJ = MyW.Spass : SqI = MyW.S : SqJ = MyW.Sact
                    SpIW = MyW.S : SqIW = MyW.Swater : SpJW = MyW.S : SqJW = MyW.Sact


                ElseIf MyW.RES.EL(i) < ELpass Then 'use the strength of the passive wedge
                    SpI = MyW.Spass : SpJ = MyW.Spass : SqI = MyW.Sact : SqJ = MyW.Sact
                    SpIW = MyW.Swater : SqIW = MyW.Swater : SpJW = MyW.Sact : SqJW = MyW.Sact
                End If

                ' The right side is taken by magnitude: only negative surcharge counts, as |min(Q,
                ' 0)|, seismic counts when negative, as max(-EQ, 0), and the spring reaction
                ' enters as |R|; e.g. QpresI = -4, EQI = -2, R = -10 with SpJW = SqI = 1 gives 4 +
                ' 2 + 10 = 16.
                wi(i) = SpJW * (Math.Abs(Math.Min(MyW.QpresI(i, MyN), 0.0)) + Math.Max(-MyW.EQI(i, MyN), 0.0)) + Math.Abs(MyW.SpRI(i).R(MyN)) * SqI

                wj(i) = SqJW * (Math.Abs(Math.Min(MyW.QpresJ(i, MyN), 0.0)) + Math.Max(-MyW.EQJ(i, MyN), 0.0)) + Math.Abs(MyW.SpRJ(i).R(MyN)) * SqJ


                ' Method A on the right uses WpresR, still scaled by my_side_waterDR.
                If UseNetWaterPressureMethodB = False Then
                    wi(i) += SpIW * (my_side_waterDR * MyW.WpresR(i, MyN))
                    wj(i) += SqIW * (my_side_waterDR * MyW.WpresR(i, MyN))
                Else
                    ' The net head is now R - L, and WaterFDR applies when DR_Side > 0, the
                    ' reverse of the left test, so WaterFDR is used whenever DR_Side agrees with
                    ' this side.
                    dW = MyW.WpresR(i, MyN) - MyW.WpresL(i, MyN)
                    If DR_Side > 0 Then
                        If dW > 0.0 Then
                            dW *= WaterFDR
                        ElseIf dW < 0.0 Then
                            dW = 0.0
                        End If
                    Else
                        If dW < 0.0 Then
                            dW = 0.0
                        ElseIf dW > 0.0 Then
                            dW *= WaterFRES
                        End If
                    End If
                    'this is the Situation for Net Water Head at Arrow end 
                    wi(i) += SpIW * (dW)
                    wj(i) += SqIW * (dW) 'this is the Situation for Net Water Head at Arrow end
                End If
            End If

        Next i

    End Sub
    ''' <summary>
    ''' Same routing as Place_SidePres, but to the resisting-side loaders; UseTotal is ByRef but is
    ''' not modified here.
    ''' </summary>
    Sub Place_SidePresRES(ByVal MyN As Integer, ByRef MyW As WallResults, ByRef wi() As Double, ByRef wj() As Double _
                , ByVal ELpass As Double _
                , ByVal My_Side As Integer _
                , ByVal DR_Side As Integer _
                , ByVal WaterFDR As Double _
                , ByVal WaterFRES As Double _
                , ByVal UseNetWaterPressureMethodB As Boolean _
                     , ByRef UseTotal As Boolean)

        If UseTotal = True Then
            Place_SidePresRES_TOTAL(MyN, MyW, wi, wj, ELpass, My_Side, DR_Side, WaterFDR, WaterFRES, UseNetWaterPressureMethodB)
        Else
            Place_SidePresRES_Effective(MyN, MyW, wi, wj, ELpass, My_Side, DR_Side, WaterFDR, WaterFRES, UseNetWaterPressureMethodB)
        End If

    End Sub
    ''' <summary>
    ''' Same single pass as Place_SidePres_Effective, with three differences: only My_Side = -1
    ''' exactly selects the left branch, so 0 goes right; there are no seismic terms; and active and
    ''' passive are swapped, so the resisting springs below ELpass are scaled by Spass while the
    ''' surcharges keep Sact.
    ''' </summary>
    Sub Place_SidePresRES_Effective(ByVal MyN As Integer, ByRef MyW As WallResults, ByRef wi() As Double, ByRef wj() As Double _
               , ByVal ELpass As Double _
               , ByVal My_Side As Integer _
               , ByVal DR_Side As Integer _
               , ByVal WaterFDR As Double _
               , ByVal WaterFRES As Double _
               , ByVal UseNetWaterPressureMethodB As Boolean)
        'Place vertical pressure components at the wall first rigid point and distribute among the other structural points
        Dim SpI As Double
        Dim SqI As Double
        Dim SpJ As Double
        Dim SqJ As Double
        Dim SpIW As Double
        Dim SpJW As Double
        Dim SqIW As Double
        Dim SqJW As Double
        Dim i As Integer
        'assign water
        Dim my_side_waterDR As Double
        Dim my_side_waterREs As Double
        If DR_Side <= 0 Then
            my_side_waterDR = WaterFDR
            my_side_waterREs = WaterFRES
        Else
            my_side_waterDR = WaterFRES
            my_side_waterREs = WaterFDR
        End If
        Dim dW As Double
        For i = 0 To MyW.Nd
            If i = MyW.Nd Then i = i
            If My_Side = -1 Then
                If MyW.RES.EL(i) > ELpass Then
                    SpI = MyW.S : SpJ = MyW.S : SqI = MyW.S : SqJ = MyW.S
                    SpIW = MyW.S : SqIW = MyW.S : SpJW = MyW.S : SqJW = MyW.S

                ElseIf MyW.RES.EL(i) = ELpass Then
                    ' At ELpass the i end keeps S while the j end takes Spass for its spring and
                    ' Swater for its water.
                    SpI = MyW.S : SpJ = MyW.Spass : SqI = MyW.S : SqJ = MyW.Sact
                    SpIW = MyW.S : SqIW = MyW.Swater : SpJW = MyW.S : SqJW = MyW.Sact


                ElseIf MyW.RES.EL(i) < ELpass Then
                    SpI = MyW.Spass : SpJ = MyW.Spass : SqI = MyW.Sact : SqJ = MyW.Sact
                    SpIW = MyW.Swater : SqIW = MyW.Swater : SpJW = MyW.Sact : SqJW = MyW.Sact
                End If

                ' Only positive surcharge is added here; the EQI and EQJ terms used in the driving
                ' routine are absent.
                wi(i) = SpI * MyW.SpLI(i).R(MyN) + SpJW * (Math.Max(MyW.QpresI(i, MyN), 0.0)) 'distribute among all Y point the spring contribution to distributed load

                wj(i) = SpJ * MyW.SpLJ(i).R(MyN) + SqJW * (Math.Max(MyW.QpresJ(i, MyN), 0.0)) 'distribute among all Y point the spring contribution to distributed load

                ' Method A on the left uses my_side_waterDR and WpresL, as in the driving routine.
                If UseNetWaterPressureMethodB = False Then
                    wi(i) += SpIW * (my_side_waterDR * MyW.WpresL(i, MyN))
                    wj(i) += SqIW * (my_side_waterDR * MyW.WpresL(i, MyN))

                Else
                    '**assign water press method by difference
                    dW = MyW.WpresL(i, MyN) - MyW.WpresR(i, MyN)
                    If DR_Side <= 0.0 Then
                        If dW > 0.0 Then
                            dW *= WaterFDR
                        ElseIf dW < 0.0 Then
                            dW = 0.0
                        End If
                    Else
                        If dW < 0.0 Then
                            dW = 0.0
                        ElseIf dW > 0.0 Then
                            dW *= WaterFRES
                        End If
                    End If

                    wi(i) += SpIW * (dW)
                    wj(i) += SqIW * (dW)
                End If
            Else
                ' Right-side factors mirror the left: the spring terms read SqI and SqJ, which are
                ' Spass below ELpass and, at ELpass, S at the i end and Spass at the j end.
                If MyW.RES.EL(i) > ELpass Then
                    SpI = MyW.S : SpJ = MyW.S : SqI = MyW.S : SqJ = MyW.S
                    SpIW = MyW.S : SqIW = MyW.S : SpJW = MyW.S : SqJW = MyW.S

                ElseIf MyW.RES.EL(i) = ELpass Then
                    SpI = MyW.S : SpJ = MyW.Sact : SqI = MyW.S : SqJ = MyW.Spass
                    SpIW = MyW.S : SqIW = MyW.Swater : SpJW = MyW.S : SqJW = MyW.Sact


                ElseIf MyW.RES.EL(i) < ELpass Then 'use the strength of the passive wedge
                    SpI = MyW.Sact : SpJ = MyW.Sact : SqI = MyW.Spass : SqJ = MyW.Spass
                    SpIW = MyW.Swater : SqIW = MyW.Swater : SpJW = MyW.Sact : SqJW = MyW.Sact
                End If

                ' The absolute value is taken of the whole spring product, so neither the sign of
                ' R nor the sign of the factor can make this term negative; negative surcharge
                ' enters by magnitude.
                wi(i) = SpJW * (Math.Abs(Math.Min(MyW.QpresI(i, MyN), 0.0))) + Math.Abs(MyW.SpRI(i).R(MyN) * SqI)

                wj(i) = SqJW * (Math.Abs(Math.Min(MyW.QpresJ(i, MyN), 0.0))) + Math.Abs(MyW.SpRJ(i).R(MyN) * SqJ)

                ' Unlike the driving routine, Method A on the right scales WpresR by
                ' my_side_waterREs, the factor not chosen for the driving side.
                If UseNetWaterPressureMethodB = False Then
                    wi(i) += SpIW * (my_side_waterREs * MyW.WpresR(i, MyN))
                    wj(i) += SqIW * (my_side_waterREs * MyW.WpresR(i, MyN))
                Else
                    ' Net head R - L; WaterFDR applies when DR_Side > 0 and WaterFRES otherwise,
                    ' and a negative net contributes nothing.
                    dW = MyW.WpresR(i, MyN) - MyW.WpresL(i, MyN)
                    If DR_Side > 0 Then
                        If dW > 0.0 Then
                            dW *= WaterFDR
                        ElseIf dW < 0.0 Then
                            dW = 0.0
                        End If
                    Else
                        If dW < 0.0 Then
                            dW = 0.0
                        ElseIf dW > 0.0 Then
                            dW *= WaterFRES
                        End If
                    End If
                    wi(i) += SpIW * (dW)
                    wj(i) += SqIW * (dW)
                End If
            End If

        Next


    End Sub
    ''' <summary>
    ''' Uses the same factor selection, surcharge, seismic and water terms as
    ''' Place_SidePres_Effective. It differs only where the spring at an end is active for stage MyN
    ''' with SoilType 1: that end's water factor is set to zero, so it gets no separate water term.
    ''' </summary>
    Sub Place_SidePres_Total(ByVal MyN As Integer, ByRef MyW As WallResults, ByRef wi() As Double, ByRef wj() As Double _
                , ByVal ELpass As Double _
                , ByVal My_Side As Integer _
                , ByVal DR_Side As Integer _
                , ByVal WaterFDR As Double _
                , ByVal WaterFRES As Double _
                , ByVal UseNetWaterPressureMethodB As Boolean)
        ' place vertical pressure components at the wall first rigid point and distribute among the other structural points
        Dim SpI As Double
        Dim SqI As Double
        Dim SpJ As Double
        Dim SqJ As Double
        Dim SpIW As Double
        Dim SpJW As Double
        Dim SqIW As Double
        Dim SqJW As Double
        Dim i As Integer
        i = i
        'assign water
        Dim my_side_waterDR As Double
        Dim my_side_waterREs As Double
        If DR_Side <= 0 Then
            my_side_waterDR = WaterFDR
            my_side_waterREs = WaterFRES
        Else
            my_side_waterDR = WaterFRES
            my_side_waterREs = WaterFDR
        End If
        Dim dW As Double
        For i = 0 To MyW.Nd
            If My_Side <= 0 Then
                If MyW.RES.EL(i) > ELpass Then
                    SpI = MyW.S : SpJ = MyW.S : SqI = MyW.S : SqJ = MyW.S 'might be aproblem with getting outside of the soil stratification for multisoil layer input.
                    SpIW = MyW.S : SqIW = MyW.S : SpJW = MyW.S : SqJW = MyW.S 'might be aproblem with getting outside of the soil stratification for multisoil layer input.

                ElseIf MyW.RES.EL(i) = ELpass Then
                    SpI = MyW.S : SpJ = MyW.Sact : SqI = MyW.S : SqJ = MyW.Spass
                    SpIW = MyW.S : SqIW = MyW.Swater : SpJW = MyW.S : SqJW = MyW.Sact

                ElseIf MyW.RES.EL(i) < ELpass Then
                    SpI = MyW.Sact : SpJ = MyW.Sact : SqI = MyW.Spass : SqJ = MyW.Spass
                    SpIW = MyW.Swater : SqIW = MyW.Swater : SpJW = MyW.Sact : SqJW = MyW.Sact
                End If

                ' SpLI governs the water factor of wi and SpLJ that of wj; the nested If reads
                ' SoilType only for springs active in this stage.
                If MyW.SpLI(i).IsActive(MyN) Then
                    If MyW.SpLI(i).SoilType(MyN) = 1 Then SpIW = 0.0
                End If
                If MyW.SpLJ(i).IsActive(MyN) Then
                    If MyW.SpLJ(i).SoilType(MyN) = 1 Then SqIW = 0.0
                End If
                '                                   USe THE TOTAL STRESS  MyW.S             Here assign the effective stress
                wi(i) = SpI * MyW.SpLI(i).R(MyN) + SpJW * (Math.Max(MyW.QpresI(i, MyN), 0.0) + Math.Max(MyW.EQI(i, MyN), 0.0)) 'distribute among all Y point the spring contribution to distributed load

                wj(i) = SpJ * MyW.SpLJ(i).R(MyN) + SqJW * (Math.Max(MyW.QpresJ(i, MyN), 0.0) + Math.Max(MyW.EQJ(i, MyN), 0.0)) 'distribute among all Y point the spring contribution to distributed load
                ' Water factors zeroed above remove the water term entirely, under Method A and
                ' Method B alike.
                If UseNetWaterPressureMethodB = False Then
                    wi(i) += SpIW * (my_side_waterDR * MyW.WpresL(i, MyN))
                    wj(i) += SqIW * (my_side_waterDR * MyW.WpresL(i, MyN))
                Else
                    dW = MyW.WpresL(i, MyN) - MyW.WpresR(i, MyN)
                    If DR_Side <= 0.0 Then
                        If dW > 0.0 Then
                            dW *= WaterFDR
                        ElseIf dW < 0.0 Then
                            dW = 0.0
                        End If
                    Else
                        If dW < 0.0 Then
                            dW = 0.0
                        ElseIf dW > 0.0 Then
                            dW *= WaterFRES
                        End If
                    End If
                    'this is the Situation for Net Water Head at Arrow end 
                    wi(i) += SpIW * (dW)
                    wj(i) += SqIW * (dW) 'this is the Situation for Net Water Head at Arrow end
                End If
            Else
                If MyW.RES.EL(i) > ELpass Then
                    SpI = MyW.S : SpJ = MyW.S : SqI = MyW.S : SqJ = MyW.S
                    SpIW = MyW.S : SqIW = MyW.S : SpJW = MyW.S : SqJW = MyW.S
                ElseIf MyW.RES.EL(i) = ELpass Then
                    SpI = MyW.S : SpJ = MyW.Spass : SqI = MyW.S : SqJ = MyW.Sact
                    SpIW = MyW.S : SqIW = MyW.Swater : SpJW = MyW.S : SqJW = MyW.Sact


                ElseIf MyW.RES.EL(i) < ELpass Then 'use the strength of the passive wedge
                    SpI = MyW.Spass : SpJ = MyW.Spass : SqI = MyW.Sact : SqJ = MyW.Sact
                    SpIW = MyW.Swater : SqIW = MyW.Swater : SpJW = MyW.Sact : SqJW = MyW.Sact
                End If

                ' The spring and surcharge terms are computed before the soil-type check below;
                ' this order is harmless because the check changes only SpIW and SqIW, which are
                ' used only for water.
                wi(i) = SpJW * (Math.Abs(Math.Min(MyW.QpresI(i, MyN), 0.0)) + Math.Max(-MyW.EQI(i, MyN), 0.0)) + Math.Abs(MyW.SpRI(i).R(MyN)) * SqI

                wj(i) = SqJW * (Math.Abs(Math.Min(MyW.QpresJ(i, MyN), 0.0)) + Math.Max(-MyW.EQJ(i, MyN), 0.0)) + Math.Abs(MyW.SpRJ(i).R(MyN)) * SqJ


                ' On the right side the right springs SpRI and SpRJ decide whether the i or j
                ' water term is dropped.
                If MyW.SpRI(i).IsActive(MyN) Then
                    If MyW.SpRI(i).SoilType(MyN) = 1 Then SpIW = 0.0
                End If
                If MyW.SpRJ(i).IsActive(MyN) Then
                    If MyW.SpRJ(i).SoilType(MyN) = 1 Then SqIW = 0.0
                End If

                If UseNetWaterPressureMethodB = False Then
                    ' Method A on the right uses WpresR scaled by my_side_waterDR, as in
                    ' Place_SidePres_Effective.
                    wi(i) += SpIW * (my_side_waterDR * MyW.WpresR(i, MyN))
                    wj(i) += SqIW * (my_side_waterDR * MyW.WpresR(i, MyN))
                Else
                    dW = MyW.WpresR(i, MyN) - MyW.WpresL(i, MyN)
                    If DR_Side > 0 Then
                        If dW > 0.0 Then
                            dW *= WaterFDR
                        ElseIf dW < 0.0 Then
                            dW = 0.0
                        End If
                    Else
                        If dW < 0.0 Then
                            dW = 0.0
                        ElseIf dW > 0.0 Then
                            dW *= WaterFRES
                        End If
                    End If
                    'this is the Situation for Net Water Head at Arrow end 
                    wi(i) += SpIW * (dW)
                    wj(i) += SqIW * (dW) 'this is the Situation for Net Water Head at Arrow end
                End If
            End If

        Next i

    End Sub

    ''' <summary>
    ''' Same as Place_SidePresRES_Effective: My_Side = -1 alone is left, no seismic terms, Spass on
    ''' the resisting springs, and my_side_waterREs for right-side water under Method A. In
    ''' addition, an active spring with SoilType 1 zeroes the water factor at its end.
    ''' </summary>
    Sub Place_SidePresRES_TOTAL(ByVal MyN As Integer, ByRef MyW As WallResults, ByRef wi() As Double, ByRef wj() As Double _
                , ByVal ELpass As Double _
                , ByVal My_Side As Integer _
                , ByVal DR_Side As Integer _
                , ByVal WaterFDR As Double _
                , ByVal WaterFRES As Double _
                , ByVal UseNetWaterPressureMethodB As Boolean)
        'Place vertical pressure components at the wall first rigid point and distribute among the other structural points
        Dim SpI As Double
        Dim SqI As Double
        Dim SpJ As Double
        Dim SqJ As Double
        Dim SpIW As Double
        Dim SpJW As Double
        Dim SqIW As Double
        Dim SqJW As Double
        Dim i As Integer
        'assign water
        Dim my_side_waterDR As Double
        Dim my_side_waterREs As Double
        If DR_Side <= 0 Then
            my_side_waterDR = WaterFDR
            my_side_waterREs = WaterFRES
        Else
            my_side_waterDR = WaterFRES
            my_side_waterREs = WaterFDR
        End If
        Dim dW As Double
        For i = 0 To MyW.Nd
            If i = MyW.Nd Then i = i
            If My_Side = -1 Then
                If MyW.RES.EL(i) > ELpass Then
                    SpI = MyW.S : SpJ = MyW.S : SqI = MyW.S : SqJ = MyW.S
                    SpIW = MyW.S : SqIW = MyW.S : SpJW = MyW.S : SqJW = MyW.S

                ElseIf MyW.RES.EL(i) = ELpass Then
                    SpI = MyW.S : SpJ = MyW.Spass : SqI = MyW.S : SqJ = MyW.Sact
                    SpIW = MyW.S : SqIW = MyW.Swater : SpJW = MyW.S : SqJW = MyW.Sact


                ElseIf MyW.RES.EL(i) < ELpass Then
                    SpI = MyW.Spass : SpJ = MyW.Spass : SqI = MyW.Sact : SqJ = MyW.Sact
                    SpIW = MyW.Swater : SqIW = MyW.Swater : SpJW = MyW.Sact : SqJW = MyW.Sact
                End If

                wi(i) = SpI * MyW.SpLI(i).R(MyN) + SpJW * (Math.Max(MyW.QpresI(i, MyN), 0.0)) 'distribute among all Y point the spring contribution to distributed load

                wj(i) = SpJ * MyW.SpLJ(i).R(MyN) + SqJW * (Math.Max(MyW.QpresJ(i, MyN), 0.0)) 'distribute among all Y point the spring contribution to distributed load

                ' The checks come after wi and wj are first set; only the water additions below
                ' see the zeroed factors.
                If MyW.SpLI(i).IsActive(MyN) Then
                    If MyW.SpLI(i).SoilType(MyN) = 1 Then SpIW = 0.0
                End If
                If MyW.SpLJ(i).IsActive(MyN) Then
                    If MyW.SpLJ(i).SoilType(MyN) = 1 Then SqIW = 0.0
                End If
                If UseNetWaterPressureMethodB = False Then
                    wi(i) += SpIW * (my_side_waterDR * MyW.WpresL(i, MyN))
                    wj(i) += SqIW * (my_side_waterDR * MyW.WpresL(i, MyN))

                Else
                    '**assign water press method by difference
                    dW = MyW.WpresL(i, MyN) - MyW.WpresR(i, MyN)
                    If DR_Side <= 0.0 Then
                        If dW > 0.0 Then
                            dW *= WaterFDR
                        ElseIf dW < 0.0 Then
                            dW = 0.0
                        End If
                    Else
                        If dW < 0.0 Then
                            dW = 0.0
                        ElseIf dW > 0.0 Then
                            dW *= WaterFRES
                        End If
                    End If

                    wi(i) += SpIW * (dW)
                    wj(i) += SqIW * (dW)
                End If
            Else
                If MyW.RES.EL(i) > ELpass Then
                    SpI = MyW.S : SpJ = MyW.S : SqI = MyW.S : SqJ = MyW.S
                    SpIW = MyW.S : SqIW = MyW.S : SpJW = MyW.S : SqJW = MyW.S

                ElseIf MyW.RES.EL(i) = ELpass Then
                    SpI = MyW.S : SpJ = MyW.Sact : SqI = MyW.S : SqJ = MyW.Spass
                    SpIW = MyW.S : SqIW = MyW.Swater : SpJW = MyW.S : SqJW = MyW.Sact


                ElseIf MyW.RES.EL(i) < ELpass Then 'use the strength of the passive wedge
                    SpI = MyW.Sact : SpJ = MyW.Sact : SqI = MyW.Spass : SqJ = MyW.Spass
                    SpIW = MyW.Swater : SqIW = MyW.Swater : SpJW = MyW.Sact : SqJW = MyW.Sact
                End If

                wi(i) = SpJW * (Math.Abs(Math.Min(MyW.QpresI(i, MyN), 0.0))) + Math.Abs(MyW.SpRI(i).R(MyN) * SqI)

                wj(i) = SqJW * (Math.Abs(Math.Min(MyW.QpresJ(i, MyN), 0.0))) + Math.Abs(MyW.SpRJ(i).R(MyN) * SqJ)

                ' Right springs decide the zeroing here; an inactive spring leaves the Swater or S
                ' factor in place.
                If MyW.SpRI(i).IsActive(MyN) Then
                    If MyW.SpRI(i).SoilType(MyN) = 1 Then SpIW = 0.0
                End If
                If MyW.SpRJ(i).IsActive(MyN) Then
                    If MyW.SpRJ(i).SoilType(MyN) = 1 Then SqIW = 0.0
                End If

                If UseNetWaterPressureMethodB = False Then
                    ' my_side_waterREs is WaterFDR when DR_Side > 0 and WaterFRES otherwise, the
                    ' opposite of my_side_waterDR.
                    wi(i) += SpIW * (my_side_waterREs * MyW.WpresR(i, MyN))
                    wj(i) += SqIW * (my_side_waterREs * MyW.WpresR(i, MyN))
                Else
                    dW = MyW.WpresR(i, MyN) - MyW.WpresL(i, MyN)
                    ' Net-head scaling follows the same DR_Side > 0 test as the effective routine,
                    ' so a zeroed factor above is the only difference under Method B.
                    If DR_Side > 0 Then
                        If dW > 0.0 Then
                            dW *= WaterFDR
                        ElseIf dW < 0.0 Then
                            dW = 0.0
                        End If
                    Else
                        If dW < 0.0 Then
                            dW = 0.0
                        ElseIf dW > 0.0 Then
                            dW *= WaterFRES
                        End If
                    End If
                    wi(i) += SpIW * (dW)
                    wj(i) += SqIW * (dW)
                End If
            End If

        Next


    End Sub

End Module

End Namespace
