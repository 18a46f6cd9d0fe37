Imports System.Net.Http
Imports System.Text.Json
Imports DEEPEX2014.MOD_CommonDEFINITIONS
Imports DEEPEX2014.MOD_DesignSectionClass
Imports DEEPEX2014.MOD_FiniteElementMesh
Imports DEEPEX2014.MOD_SoilSoftClass
Imports DEEPEX2014.MOD_StageClass
Imports DEEPEX2014.MOD_Walls
Imports DEEPEX2014.MOD_WallResults
Imports TopoMark2009.MOD_TopoMark

Namespace DEEPEX2014
Partial Module MOD_DeepCalculator

    ''' <summary>
    ''' Overwrites wi(i) and wj(i) for every i from 0 to MyW.Nd, so both arrays need at least Nd + 1
    ''' slots; slots past Nd keep their old values. Left-side terms enter with a plus sign and
    ''' right-side terms with a minus, so a positive result is a net push from the left. Dr_Side
    ''' &lt;= 0 treats the left as driving and any positive value the right. The wave and flow
    ''' factor arguments are passed ByRef but only read.
    ''' </summary>
    Public Sub Place_TotalPres_Base(ByVal MyN As Integer, ByRef MyW As WallResults, ByRef wi() As Double, ByRef wj() As Double,
                                ByVal ELpass As Double, ByVal Dr_Side As Integer, ByVal WaterFDR As Double, ByVal WaterFRES As Double,
                                ByVal UseNetWaterPressureMethodB As Boolean, ByRef WaveFDR As Double, ByRef WaveFRES As Double,
                                ByRef WflowDR As Double, ByRef WflowRES As Double)

        Dim s1, s2, s3, s4, s5, s6, s7, s8 As Double
        Dim i As Integer
        Dim FDR, FRES, WaveFDR_, WaveFRES_, WflowDR_, WflowRES_ As Double
        Dim TotalWpresI, TotalWpresJ, TotalWpresR, WaterFDR2, WaterFRES2, TotalWflowRightSide, TotalFlowFullR As Double
        Dim TotalWaveI, TotalWaveJ, TotalWaveRightSide As Double
        Dim stress1, stress5, waterstress1, waterstress5 As Object

        ' Method A factors each side separately, so the factors must follow the driving side. When
        ' the right drives, the left terms take the resisting factors.
        If (Dr_Side <= 0) Then
            ' FDR, FRES and the underscored wave and flow copies are read only by method A; method
            ' B reads the raw arguments and picks the factor from the sign of the net instead.
            FDR = WaterFDR
            FRES = WaterFRES
            WaveFDR_ = WaveFDR
            WaveFRES_ = WaveFRES
            WflowDR_ = WflowDR
            WflowRES_ = WflowRES
        Else
            FDR = WaterFRES
            FRES = WaterFDR
            WaveFDR_ = WaveFRES
            WaveFRES_ = WaveFDR
            WflowDR_ = WflowRES
            WflowRES_ = WflowDR

        End If

        Dim LoadSide As Double
        ' LS3 and LS4 are Object, so products with them are resolved at run time.
        Dim LS3, LS4 As Object

        For i = 0 To MyW.Nd
            If Dr_Side <= 0 Then
                ' The middle case is an exact Double comparison, so only a node whose elevation
                ' equals ELpass exactly gets the mixed factors; a node a rounding error above or
                ' below falls into an outer case.
                Select Case MyW.RES.EL(i)
                    ' Above ELpass every term, water included, takes S, so here Dr_Side changes
                    ' only which water factor goes with which side.
                    Case Is > ELpass
                        s1 = MyW.S
                        s2 = MyW.S
                        s3 = MyW.S
                        s4 = MyW.S

                        s5 = MyW.S
                        s6 = MyW.S
                        LS3 = MyW.S
                        LS4 = MyW.S

                    Case ELpass
                        s1 = MyW.S
                        s2 = MyW.Sact
                        s3 = MyW.S
                        s4 = MyW.Spass

                        s5 = MyW.S
                        s6 = MyW.Swater
                        LS3 = MyW.S
                        LS4 = MyW.Sact

                    ' With the left driving, a node below ELpass takes Sact for the left
                    ' reactions, Spass for the right ones, Swater for method-A water and Sact for
                    ' surcharge and seismic.
                    Case Is < ELpass
                        s1 = MyW.Sact
                        s2 = MyW.Sact
                        s3 = MyW.Spass
                        s4 = MyW.Spass

                        s5 = MyW.Swater
                        s6 = MyW.Swater
                        LS3 = MyW.Sact
                        LS4 = MyW.Sact

                End Select
            Else
                ' This mirrors the branch above. With the right side driving, the left reaction
                ' below ELpass takes Spass and the right one Sact.
                Select Case MyW.RES.EL(i)
                    Case Is > ELpass
                        s1 = MyW.S
                        s2 = MyW.S
                        s3 = MyW.S
                        s4 = MyW.S

                        s5 = MyW.S
                        s6 = MyW.S
                        LS3 = MyW.S
                        LS4 = MyW.S

                    ' At ELpass the J reaction factors swap relative to the left-driving case
                    ' (Spass on the left, Sact on the right), while water keeps Swater and
                    ' surcharge keeps Sact.
                    Case ELpass
                        s1 = MyW.S
                        s2 = MyW.Spass
                        s3 = MyW.S
                        s4 = MyW.Sact

                        s5 = MyW.S
                        s6 = MyW.Swater
                        LS3 = MyW.S
                        LS4 = MyW.Sact

                    Case Is < ELpass
                        s1 = MyW.Spass
                        s2 = MyW.Spass
                        s3 = MyW.Sact
                        s4 = MyW.Sact

                        s5 = MyW.Swater
                        s6 = MyW.Swater
                        LS3 = MyW.Sact
                        LS4 = MyW.Sact

                End Select
            End If

            ' Surcharge and seismic terms are scaled by LS3/LS4 only; only the spring reactions
            ' get different factors on each side.
            wi(i) = (s1 * MyW.SpLI(i).R(MyN) + LS3 * MyW.QpresI(i, MyN) -
                    MyW.SpRI(i).R(MyN) * s3 +
                    LS3 * MyW.EQI(i, MyN))  '[kN/m]
            wj(i) = (s2 * MyW.SpLJ(i).R(MyN) + LS4 * MyW.QpresJ(i, MyN) -
                    MyW.SpRJ(i).R(MyN) * s4 +
                    LS4 * MyW.EQJ(i, MyN))   '[kN/m]
            ' A NaN in wi starts the repair below, which runs only at interior nodes (0 < i < Nd);
            ' at node 0 or Nd the NaN stays in wi and wj. The test looks at wi alone, so a NaN
            ' only in wj is not repaired.
            Dim x1 As Boolean = Double.IsNaN(wi(i))
            If x1 Then
                i = i
                If i > 0 And i < MyW.Nd Then
                    ' Only the left reactions are repaired, each by the mean of its two
                    ' neighbours, and the value is stored back into MyW, so the next node's repair
                    ' and later readers of MyW see it. With neighbours 4 and 6 the repaired
                    ' reaction is 5. If a neighbour is itself NaN, or the NaN came from a right
                    ' reaction, surcharge or seismic term, the recomputed wi is still NaN.
                    If Double.IsNaN(MyW.SpLI(i).R(MyN)) Then
                        MyW.SpLI(i).R(MyN) = 0.5 * (MyW.SpLI(i - 1).R(MyN) + MyW.SpLI(i + 1).R(MyN))
                    End If
                    If Double.IsNaN(MyW.SpLJ(i).R(MyN)) Then
                        MyW.SpLJ(i).R(MyN) = 0.5 * (MyW.SpLJ(i - 1).R(MyN) + MyW.SpLJ(i + 1).R(MyN))
                    End If
                    ' Both ends are recomputed with the factors already chosen for this node, so a
                    ' repaired J reaction also reaches wj even though only wi was tested.
                    wi(i) = (s1 * MyW.SpLI(i).R(MyN) + LS3 * MyW.QpresI(i, MyN) -
                        MyW.SpRI(i).R(MyN) * s3 +
                    LS3 * MyW.EQI(i, MyN)) '[kN/m]
                    wj(i) = (s2 * MyW.SpLJ(i).R(MyN) + LS4 * MyW.QpresJ(i, MyN) -
                        MyW.SpRJ(i).R(MyN) * s4 +
                    LS4 * MyW.EQJ(i, MyN))                   '[kN/m]
                End If
            End If
            ' Method A factors each side on its own. The same 30 and 10 give 1.35 * 30 - 1.0 * 10
            ' = 30.5, times s5.
            If UseNetWaterPressureMethodB = False Then
                ' With the right driving, FDR holds WaterFRES and FRES holds WaterFDR. So WpresL
                ' 10 and WpresR 30, with WaterFDR 1.35 and WaterFRES 1.0, give 1.0 * 10 - 1.35 *
                ' 30 = -30.5, times s5. wi and wj add the same bracket, scaled by s5 and s6.
                wi(i) += s5 * (FDR * MyW.WpresL(i, MyN) - FRES * MyW.WpresR(i, MyN))
                wj(i) += s6 * (FDR * MyW.WpresL(i, MyN) - FRES * MyW.WpresR(i, MyN))

                ' Wave and flow follow the same left-minus-right pattern with their own swapped
                ' factors, and they take the water scales s5 and s6 rather than LS3 and LS4.
                wi(i) += s5 * (WaveFDR_ * MyW.uWaveL(i, MyN) - WaveFRES_ * MyW.uWaveR(i, MyN))
                wj(i) += s6 * (WaveFDR_ * MyW.uWaveL(i, MyN) - WaveFRES_ * MyW.uWaveR(i, MyN))

                wi(i) += s5 * (WflowDR_ * MyW.uFlowL(i, MyN) - WflowRES_ * MyW.uFlowR(i, MyN))
                wj(i) += s6 * (WflowDR_ * MyW.uFlowL(i, MyN) - WflowRES_ * MyW.uFlowR(i, MyN))

            Else      '2/11/2018 new method
                ' Method B factors the net left-minus-right pressure once. It uses the driving
                ' factor when the net pushes from the driving side and the resisting factor
                ' otherwise. With WpresL 30, WpresR 10, WaterFDR 1.35 and WaterFRES 1.0 this gives
                ' 20 * 1.35 = 27. A net of zero stays zero.
                TotalWpresR = (MyW.WpresL(i, MyN) - MyW.WpresR(i, MyN))
                ' The wave and flow nets go through the same sign rule as the water net below, but
                ' with their own driving and resisting factors.
                TotalWaveRightSide = (MyW.uWaveL(i, MyN) - MyW.uWaveR(i, MyN))
                TotalWflowRightSide = (MyW.uFlowL(i, MyN) - MyW.uFlowR(i, MyN))

                ' The raw arguments are used here, not the swapped FDR/FRES, because the sign test
                ' already decides which side is driving.
                If Dr_Side <= 0 Then
                    If TotalWpresR > 0 Then
                        TotalWpresR *= WaterFDR
                    ElseIf TotalWpresR < 0 Then
                        TotalWpresR *= WaterFRES
                    End If
                    If TotalWflowRightSide > 0 Then
                        TotalWflowRightSide *= WflowDR
                    ElseIf TotalWflowRightSide < 0 Then
                        TotalWflowRightSide *= WflowRES
                    End If
                    If TotalWaveRightSide > 0 Then
                        TotalWaveRightSide *= WaveFDR
                    ElseIf TotalWaveRightSide < 0 Then
                        TotalWaveRightSide *= WaveFRES
                    End If
                Else

                    ' With the right side driving, a negative net pushes from the right, so it
                    ' takes the driving factor.
                    If TotalWpresR < 0 Then
                        ' With WpresL 10, WpresR 30 and WaterFDR 1.35, the net -20 becomes -27.
                        TotalWpresR *= WaterFDR
                    ElseIf TotalWpresR > 0 Then
                        TotalWpresR *= WaterFRES
                    End If

                    If TotalWaveRightSide < 0 Then
                        TotalWaveRightSide *= WaveFDR
                    ElseIf TotalWaveRightSide > 0 Then
                        TotalWaveRightSide *= WaveFRES
                    End If
                    If TotalWflowRightSide < 0 Then
                        TotalWflowRightSide *= WflowDR
                    ElseIf TotalWflowRightSide > 0 Then
                        TotalWflowRightSide *= WflowRES
                    End If

                End If

                ' Method B scales by LS3/LS4, so below ELpass the water takes Sact rather than
                ' Swater as in method A.
                wi(i) += LS3 * (TotalWpresR)
                wj(i) += LS4 * (TotalWpresR)
                ' wi and wj receive the same three factored nets and differ only through LS3
                ' versus LS4.
                wi(i) += LS3 * (TotalWaveRightSide)
                wj(i) += LS4 * (TotalWaveRightSide)
                wi(i) += LS3 * (TotalWflowRightSide)
                wj(i) += LS4 * (TotalWflowRightSide)

            End If


        Next

    End Sub


    ''' <summary>
    ''' Same as Place_TotalPres_Base, with two differences. Water pressure on a face whose spring is
    ''' active with SoilType 1 is left out, and NaN reactions are not repaired. Wave and flow
    ''' pressures are never masked.
    ''' </summary>
    Public Sub Place_TotalPres_TotalStress(ByVal MyN As Integer, ByRef MyW As WallResults, ByRef wi() As Double, ByRef wj() As Double,
                                ByVal ELpass As Double, ByVal Dr_Side As Integer, ByVal WaterFDR As Double, ByVal WaterFRES As Double,
                                ByVal UseNetWaterPressureMethodB As Boolean, ByRef WaveFDR As Double, ByRef WaveFRES As Double,
                                ByRef WflowDR As Double, ByRef WflowRES As Double)

        Dim s1, s2, s3, s4, s5, s6, s7, s8 As Double
        Dim i As Integer
        Dim FDR, FRES, WaveFDR_, WaveFRES_, WflowDR_, WflowRES_ As Double

        Dim TotalWpresI, TotalWpresJ, TotalWpresR, WaterFDR2, WaterFRES2, TotalWflowRightSide, TotalFlowFullR As Double
        Dim TotalWaveI, TotalWaveJ, TotalWaveRightSide As Double
        Dim stress1, stress5, waterstress1, waterstress5 As Object
        Dim LoadSide, LoadSide2, LoadSide3, LoadSide4 As Double

        ' The factor swap here and the per-node factor selection below match Place_TotalPres_Base,
        ' with LS1 and LS2 taking the place of LS3 and LS4.
        If Dr_Side <= 0 Then
            FDR = WaterFDR
            FRES = WaterFRES

            WaveFDR_ = WaveFDR
            WaveFRES_ = WaveFRES
            WflowDR_ = WflowDR
            WflowRES_ = WflowRES
        Else
            FDR = WaterFRES
            FRES = WaterFDR

            WaveFDR_ = WaveFRES
            WaveFRES_ = WaveFDR
            WflowDR_ = WflowRES
            WflowRES_ = WflowDR
        End If
        Dim LS1, LS2, LS3, LS4, WaterLS2, WaterLS1 As Object
        For i = 0 To MyW.Nd
            ' The flags reset at every node. A 0 drops the water on one face: LoadSide for left I,
            ' LoadSide2 for left J, LoadSide3 for right I, LoadSide4 for right J.
            LoadSide = 1
            LoadSide2 = 1
            LoadSide3 = 1
            LoadSide4 = 1
            If Dr_Side <= 0 Then
                Select Case MyW.RES.EL(i)
                    Case Is > ELpass
                        s1 = MyW.S
                        s2 = MyW.S
                        s3 = MyW.S
                        s4 = MyW.S

                        s5 = MyW.S
                        s6 = MyW.S

                        LS1 = MyW.S
                        LS2 = MyW.S
                    Case ELpass
                        s1 = MyW.S
                        s2 = MyW.Sact
                        s3 = MyW.S
                        s4 = MyW.Spass

                        s5 = MyW.S
                        s6 = MyW.Swater

                        LS1 = MyW.S
                        LS2 = MyW.Sact
                    Case Is < ELpass
                        s1 = MyW.Sact
                        s2 = MyW.Sact
                        s3 = MyW.Spass
                        s4 = MyW.Spass

                        s5 = MyW.Swater
                        s6 = MyW.Swater

                        LS1 = MyW.Sact
                        LS2 = MyW.Sact
                End Select

            Else
                Select Case MyW.RES.EL(i)
                    Case Is > ELpass
                        s1 = MyW.S
                        s2 = MyW.S
                        s3 = MyW.S
                        s4 = MyW.S

                        s5 = MyW.S
                        s6 = MyW.S

                        LS1 = MyW.S
                        LS2 = MyW.S
                    Case ELpass
                        s1 = MyW.S
                        s2 = MyW.Spass
                        s3 = MyW.S
                        s4 = MyW.Sact

                        s5 = MyW.S
                        s6 = MyW.Swater

                        LS1 = MyW.S
                        LS2 = MyW.Sact
                    Case Is < ELpass
                        s1 = MyW.Spass
                        s2 = MyW.Spass
                        s3 = MyW.Sact
                        s4 = MyW.Sact

                        s5 = MyW.Swater
                        s6 = MyW.Swater

                        LS1 = MyW.Sact
                        LS2 = MyW.Sact
                End Select
            End If

            '-------------------- in excavation

            'grains
            If MyW.SpLI(i).SoilType(MyN) = 1 And MyW.SpLI(i).IsActive(MyN) = True Then
                LoadSide = 0
            End If
            If MyW.SpLJ(i).SoilType(MyN) = 1 And MyW.SpLJ(i).IsActive(MyN) = True Then
                LoadSide2 = 0
            End If
            If MyW.SpRI(i).SoilType(MyN) = 1 And MyW.SpRI(i).IsActive(MyN) = True Then
                LoadSide3 = 0
            End If

            If MyW.SpRJ(i).SoilType(MyN) = 1 And MyW.SpRJ(i).IsActive(MyN) = True Then
                LoadSide4 = 0
            End If


            'Load side at end of stage
            'grains
            wi(i) = (s1 * MyW.SpLI(i).R(MyN) + LS1 * MyW.QpresI(i, MyN) -
                    MyW.SpRI(i).R(MyN) * s3 +
                    LS1 * MyW.EQI(i, MyN))
            wj(i) = (s2 * MyW.SpLJ(i).R(MyN) + LS2 * MyW.QpresJ(i, MyN) -
                    MyW.SpRJ(i).R(MyN) * s4 +
                    LS2 * MyW.EQJ(i, MyN))

            If UseNetWaterPressureMethodB = False Then
                ' Masking happens before factoring, so a dropped face adds nothing whatever factor
                ' it would have had.
                wi(i) += s5 * (FDR * LoadSide * MyW.WpresL(i, MyN) - FRES * LoadSide3 * MyW.WpresR(i, MyN)) 'Water modulation on the unloading side
                wj(i) += s6 * (FDR * LoadSide2 * MyW.WpresL(i, MyN) - FRES * LoadSide4 * MyW.WpresR(i, MyN)) 'Water modulation on the unloading side  

                wi(i) += s5 * (WaveFDR_ * MyW.uWaveL(i, MyN) - WaveFRES_ * MyW.uWaveR(i, MyN))
                wj(i) += s6 * (WaveFDR_ * MyW.uWaveL(i, MyN) - WaveFRES_ * MyW.uWaveR(i, MyN))

                wi(i) += s5 * (WflowDR_ * MyW.uFlowL(i, MyN) - WflowRES_ * MyW.uFlowR(i, MyN))
                wj(i) += s6 * (WflowDR_ * MyW.uFlowL(i, MyN) - WflowRES_ * MyW.uFlowR(i, MyN))
            Else

                TotalWpresR = LoadSide * MyW.WpresL(i, MyN) - LoadSide3 * MyW.WpresR(i, MyN)
                TotalFlowFullR = MyW.uFlowL(i, MyN) - MyW.uFlowR(i, MyN)
                TotalWaveRightSide = MyW.uWaveL(i, MyN) - MyW.uWaveR(i, MyN)
                If Dr_Side <= 0 Then
                    If TotalWpresR > 0 Then
                        TotalWpresR *= WaterFDR
                    ElseIf TotalWpresR < 0 Then
                        TotalWpresR *= WaterFRES
                    End If
                    If TotalFlowFullR > 0 Then
                        TotalFlowFullR *= WflowDR
                    ElseIf TotalFlowFullR < 0 Then
                        TotalFlowFullR *= WflowRES
                    End If
                    If TotalWaveRightSide > 0 Then
                        TotalWaveRightSide *= WaveFDR
                    ElseIf TotalWaveRightSide < 0 Then
                        TotalWaveRightSide *= WaveFRES
                    End If
                Else

                    If TotalWpresR < 0 Then
                        TotalWpresR *= WaterFDR
                    ElseIf TotalWpresR > 0 Then
                        TotalWpresR *= WaterFRES
                    End If

                    If TotalWaveRightSide < 0 Then
                        TotalWaveRightSide *= WaveFDR
                    ElseIf TotalWaveRightSide > 0 Then
                        TotalWaveRightSide *= WaveFRES
                    End If
                    If TotalFlowFullR < 0 Then
                        TotalFlowFullR *= WflowDR
                    ElseIf TotalFlowFullR > 0 Then
                        TotalFlowFullR *= WflowRES
                    End If


                End If

                ' The three factored nets are summed and scaled once by LS1, which gives the same
                ' value as adding them one by one as the Base routine does.
                wi(i) += LS1 * (TotalWpresR + TotalFlowFullR + TotalWaveRightSide)


                ' The water net is rebuilt for the J end with LoadSide2 and LoadSide4 and factored
                ' again by its own sign, while the flow and wave values already factored above are
                ' reused unchanged.
                TotalWpresR = LoadSide2 * MyW.WpresL(i, MyN) - LoadSide4 * MyW.WpresR(i, MyN)
                If Dr_Side <= 0 Then
                    If TotalWpresR > 0 Then
                        TotalWpresR *= WaterFDR
                    ElseIf TotalWpresR < 0 Then
                        TotalWpresR *= WaterFRES
                    End If
                Else

                    If TotalWpresR < 0 Then
                        TotalWpresR *= WaterFDR
                    ElseIf TotalWpresR > 0 Then
                        TotalWpresR *= WaterFRES
                    End If
                End If

                wj(i) += LS2 * (TotalWpresR + TotalFlowFullR + TotalWaveRightSide)

            End If

        Next

    End Sub

    ''' <summary>
    ''' Same as Place_TotalPres_Base, except that the driving-side water pressure at nodes 0 to
    ''' iIGNOREwater counts as zero. iIGNOREwater must not exceed MyW.Nd; a negative value ignores
    ''' no node.
    ''' </summary>
    Public Sub Place_TotalPres_BaseIgnoreWaterAboveI(ByVal MyN As Integer, ByRef MyW As WallResults, ByRef wi() As Double, ByRef wj() As Double,
                                ByVal ELpass As Double, ByVal Dr_Side As Integer, ByVal WaterFDR As Double, ByVal WaterFRES As Double,
                                ByVal UseNetWaterPressureMethodB As Boolean, ByRef WaveFDR As Double, ByRef WaveFRES As Double,
                                ByRef WflowDR As Double, ByRef WflowRES As Double, ByRef iIGNOREwater As Integer)

        Dim s1, s2, s3, s4, s5, s6, s7, s8 As Double
        Dim i As Integer
        Dim FDR, FRES, WaveFDR_, WaveFRES_, WflowDR_, WflowRES_ As Double
        Dim TotalWpresI, TotalWpresJ, TotalWpresR, TotalWflowRightSide, TotalFlowFullR As Double
        Dim TotalWaveI, TotalWaveJ, TotalWaveRightSide As Double

        Dim stress1, stress5, waterstress1, waterstress5 As Object

        ' Local copies of Nd + 1 slots each, so the zeroing below leaves the pressures stored in
        ' MyW unchanged.
        Dim WpresL(MyW.Nd), WpresR(MyW.Nd) As Double
        ' Copies the water of stage MyN at every node from 0 to Nd before any clearing, so nodes
        ' past iIGNOREwater carry the stored values unchanged.
        For i = 0 To MyW.Nd
            WpresL(i) = MyW.WpresL(i, MyN)
            WpresR(i) = MyW.WpresR(i, MyN)
        Next
        If Dr_Side <= 0 Then
            FDR = WaterFDR
            FRES = WaterFRES
            WaveFDR_ = WaveFDR
            WaveFRES_ = WaveFRES
            WflowDR_ = WflowDR
            WflowRES_ = WflowRES
            ' The left side is driving here, so the left pressure is the one cleared.
            For i = 0 To iIGNOREwater
                WpresL(i) = 0.0#
            Next
        Else
            FDR = WaterFRES
            FRES = WaterFDR
            WaveFDR_ = WaveFRES
            WaveFRES_ = WaveFDR
            WflowDR_ = WflowRES
            WflowRES_ = WflowDR
            ' With the right driving, the right pressure is cleared instead. iIGNOREwater is
            ' passed ByRef but only read.
            For i = 0 To iIGNOREwater
                WpresR(i) = 0.0#
            Next
        End If
        Dim LoadSide As Double
        Dim LS3, LS4 As Object
        ' The factor selection, reaction terms and NaN repair in this loop are the same as in
        ' Place_TotalPres_Base; the repair still writes into MyW even though the water here works
        ' on copies.
        For i = 0 To MyW.Nd
            If Dr_Side <= 0 Then
                Select Case MyW.RES.EL(i)
                    Case Is > ELpass
                        s1 = MyW.S
                        s2 = MyW.S
                        s3 = MyW.S
                        s4 = MyW.S

                        s5 = MyW.S
                        s6 = MyW.S
                        LS3 = MyW.S
                        LS4 = MyW.S

                    Case ELpass
                        s1 = MyW.S
                        s2 = MyW.Sact
                        s3 = MyW.S
                        s4 = MyW.Spass

                        s5 = MyW.S
                        s6 = MyW.Swater
                        LS3 = MyW.S
                        LS4 = MyW.Sact

                    Case Is < ELpass
                        s1 = MyW.Sact
                        s2 = MyW.Sact
                        s3 = MyW.Spass
                        s4 = MyW.Spass

                        s5 = MyW.Swater
                        s6 = MyW.Swater
                        LS3 = MyW.Sact
                        LS4 = MyW.Sact

                End Select
            Else
                Select Case MyW.RES.EL(i)
                    Case Is > ELpass
                        s1 = MyW.S
                        s2 = MyW.S
                        s3 = MyW.S
                        s4 = MyW.S

                        s5 = MyW.S
                        s6 = MyW.S
                        LS3 = MyW.S
                        LS4 = MyW.S

                    Case ELpass
                        s1 = MyW.S
                        s2 = MyW.Spass
                        s3 = MyW.S
                        s4 = MyW.Sact

                        s5 = MyW.S
                        s6 = MyW.Swater
                        LS3 = MyW.S
                        LS4 = MyW.Sact

                    Case Is < ELpass
                        s1 = MyW.Spass
                        s2 = MyW.Spass
                        s3 = MyW.Sact
                        s4 = MyW.Sact

                        s5 = MyW.Swater
                        s6 = MyW.Swater
                        LS3 = MyW.Sact
                        LS4 = MyW.Sact

                End Select
            End If

            wi(i) = (s1 * MyW.SpLI(i).R(MyN) + LS3 * MyW.QpresI(i, MyN) -
                    MyW.SpRI(i).R(MyN) * s3 +
                    LS3 * MyW.EQI(i, MyN))  '[kN/m]
            wj(i) = (s2 * MyW.SpLJ(i).R(MyN) + LS4 * MyW.QpresJ(i, MyN) -
                    MyW.SpRJ(i).R(MyN) * s4 +
                    LS4 * MyW.EQJ(i, MyN))   '[kN/m]

            Dim x1 As Boolean = Double.IsNaN(wi(i))
            If x1 Then
                i = i
                If i > 0 And i < MyW.Nd Then
                    If Double.IsNaN(MyW.SpLI(i).R(MyN)) Then
                        MyW.SpLI(i).R(MyN) = 0.5 * (MyW.SpLI(i - 1).R(MyN) + MyW.SpLI(i + 1).R(MyN))
                    End If
                    If Double.IsNaN(MyW.SpLJ(i).R(MyN)) Then
                        MyW.SpLJ(i).R(MyN) = 0.5 * (MyW.SpLJ(i - 1).R(MyN) + MyW.SpLJ(i + 1).R(MyN))
                    End If
                    wi(i) = (s1 * MyW.SpLI(i).R(MyN) + LS3 * MyW.QpresI(i, MyN) -
                        MyW.SpRI(i).R(MyN) * s3 +
                    LS3 * MyW.EQI(i, MyN)) '[kN/m]
                    wj(i) = (s2 * MyW.SpLJ(i).R(MyN) + LS4 * MyW.QpresJ(i, MyN) -
                        MyW.SpRJ(i).R(MyN) * s4 +
                    LS4 * MyW.EQJ(i, MyN))                   '[kN/m]
                End If
            End If

            If UseNetWaterPressureMethodB = False Then
                ' At an ignored node with the left driving, only the resisting water remains.
                ' WpresR 10 and FRES 1.0 give -10, times s5, where the Base routine would also
                ' have added FDR times WpresL.
                wi(i) += s5 * (FDR * WpresL(i) - FRES * WpresR(i))
                wj(i) += s6 * (FDR * WpresL(i) - FRES * WpresR(i))

                ' Wave and flow are read straight from MyW, so they are not cleared at ignored
                ' nodes.
                wi(i) += s5 * (WaveFDR_ * MyW.uWaveL(i, MyN) - WaveFRES_ * MyW.uWaveR(i, MyN))
                wj(i) += s6 * (WaveFDR_ * MyW.uWaveL(i, MyN) - WaveFRES_ * MyW.uWaveR(i, MyN))

                wi(i) += s5 * (WflowDR_ * MyW.uFlowL(i, MyN) - WflowRES_ * MyW.uFlowR(i, MyN))
                wj(i) += s6 * (WflowDR_ * MyW.uFlowL(i, MyN) - WflowRES_ * MyW.uFlowR(i, MyN))

            Else      '2/11/2018 new method
                ' This is built from the local copies, so an ignored node counts only the
                ' resisting-side pressure in the net.
                TotalWpresR = WpresL(i) - WpresR(i)
                TotalWaveRightSide = MyW.uWaveL(i, MyN) - MyW.uWaveR(i, MyN)
                TotalWflowRightSide = MyW.uFlowL(i, MyN) - MyW.uFlowR(i, MyN)
                ' At an ignored node with the left driving, the net is -WpresR. That is negative
                ' whenever WpresR is positive, so it takes WaterFRES: WpresR 10 with WaterFRES 1.0
                ' gives -10.
                If Dr_Side <= 0 Then
                    If TotalWpresR > 0 Then
                        TotalWpresR *= WaterFDR
                    ElseIf TotalWpresR < 0 Then
                        TotalWpresR *= WaterFRES
                    End If
                    If TotalWflowRightSide > 0 Then
                        TotalWflowRightSide *= WflowDR
                    ElseIf TotalWflowRightSide < 0 Then
                        TotalWflowRightSide *= WflowRES
                    End If
                    If TotalWaveRightSide > 0 Then
                        TotalWaveRightSide *= WaveFDR
                    ElseIf TotalWaveRightSide < 0 Then
                        TotalWaveRightSide *= WaveFRES
                    End If
                Else

                    If TotalWpresR < 0 Then
                        TotalWpresR *= WaterFDR
                    ElseIf TotalWpresR > 0 Then
                        TotalWpresR *= WaterFRES
                    End If

                    If TotalWaveRightSide < 0 Then
                        TotalWaveRightSide *= WaveFDR
                    ElseIf TotalWaveRightSide > 0 Then
                        TotalWaveRightSide *= WaveFRES
                    End If
                    If TotalWflowRightSide < 0 Then
                        TotalWflowRightSide *= WflowDR
                    ElseIf TotalWflowRightSide > 0 Then
                        TotalWflowRightSide *= WflowRES
                    End If

                End If

                ' The nets are scaled by LS3 and LS4 as in the Base routine, so at an ignored node
                ' below ELpass the remaining resisting water takes Sact.
                wi(i) += LS3 * (TotalWpresR)
                wj(i) += LS4 * (TotalWpresR)
                wi(i) += LS3 * (TotalWaveRightSide)
                wj(i) += LS4 * (TotalWaveRightSide)
                wi(i) += LS3 * (TotalWflowRightSide)
                wj(i) += LS4 * (TotalWflowRightSide)

            End If


        Next

    End Sub

    ''' <summary>
    ''' Removes the excavation-level spring on the resisting side for every stage of every wall. Any
    ''' exception ends the loop silently, and walls already handled keep their changes.
    ''' </summary>
    Public Sub SetExcavationSpringsToZero(ByRef DS As DesignSection)
        Try
            For ST As Integer = 0 To DS.GetNumberOfWalls()
                ' Each index picks one entry of DS.Staging, and that entry's stage list S and
                ' results Wres are passed together, so the springs change in that entry's own
                ' WallResults.
                SetExcavationSpringsToZero(DS.Staging(ST).S, DS.Staging(ST).Wres)
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs the single-stage routine for each stage of one wall and changes MyW in place; an empty
    ''' list changes nothing.
    ''' </summary>
    Public Sub SetExcavationSpringsToZero(ByRef ST As List(Of Stage), ByRef MyW As WallResults)
        ' The position in the stage list is used as the stage index MyN, so the list order must
        ' match the stage columns in MyW.
        For Ex As Integer = 0 To ST.Count - 1
            SetExcavationSpringToZero(ST(Ex), MyW, Ex)
        Next
    End Sub
    ''' <summary>
    ''' Find_iExc gives the node to change; a negative result leaves the stage as it is.
    ''' </summary>
    Public Sub SetExcavationSpringToZero(ByRef ST As Stage, ByRef MyW As WallResults, ByRef MyN As Integer)
        ' Find_iExc receives the whole WallResults and the stage, and only the index it returns is
        ' used here.
        Dim i As Integer = Find_iExc(MyW, ST)
        If i >= 0 Then

            If ST.DR_Side <= 0 Then
                MyW.SpRI(i).IsActive(MyN) = False
                ' The reaction is zeroed as well as deactivated, because the Place_TotalPres
                ' routines multiply R directly. Once inactive, the spring also no longer masks
                ' water in Place_TotalPres_TotalStress.
                MyW.SpRI(i).R(MyN) = 0.0#
            Else
                ' This mirrors the branch above for the right-driving case, with the same zeroing
                ' of R.
                MyW.SpLI(i).IsActive(MyN) = False
                MyW.SpLI(i).R(MyN) = 0.0#
            End If
        End If
    End Sub

End Module
End Namespace
