' Scans one StressPoint's results for the minimum and maximum of each quantity, and draws pile and
' pile cap bending moment diagrams from the same results. Most scans walk the element array
' PYpileRES and read top and bottom values. Others read plain arrays: the wave and flow
' components, tf_shaft and c. Each scan returns its range through two ByRef outputs, and the
' moment, shear and displacement scans start both at zero, so their range always includes zero.
' Dispatchers pick a variant from OptAxisType (0, 1 or 2) and the module flag ShowGlobalsAxes. The
' drawing routines load the matching values into top and bottom arrays and pass them to
' Draw_Along_Points; MyN is passed along but not read by any shown method.
Namespace DEEPEX2014
Partial Module MOD_DrawHelicalPileResults
    Partial Public Class DrawHelicalPileResults
        ''''''''''''''''''''''''MAX MIN###############################

        Public Shared Sub ReturnMaxMinMomentXX_global(ByRef MyN As Integer, ByRef MyMmin As Double, ByRef MyMmax As Double, ByRef S As StressPoint, ByVal OptConsiderCAP As Boolean)
            ' Seeding both outputs with zero makes the range always include zero: values 3 and 5
            ' return min 0 and max 5. For an empty PYpileRES, GetUpperBound(0) is -1, so no loop
            ' runs and both outputs stay 0.
            MyMmin = 0
            MyMmax = 0

            ' Each element contributes both its bottom and its top moment, so the range covers the
            ' value at every node and not just one end.
            For AppCount = 0 To S.PYpileRES.GetUpperBound(0)
                MyMmax = Math.Max(MyMmax, S.PYpileRES(AppCount).MBOT_XX_global)
                MyMmax = Math.Max(MyMmax, S.PYpileRES(AppCount).MTOP_XX_global)
                MyMmin = Math.Min(MyMmin, S.PYpileRES(AppCount).MBOT_XX_global)
                MyMmin = Math.Min(MyMmin, S.PYpileRES(AppCount).MTOP_XX_global)
            Next

            ' The cap moment widens the range symmetrically: McapXX = 4 raises max to at least 4
            ' and lowers min to at most -4. This matches Draw_PileCap_Moment, which draws both +M
            ' and -M. This global variant reads the same McapXX field as the local one.
            If OptConsiderCAP Then
                For AppCount = 0 To S.PYpileRES.GetUpperBound(0)

                    MyMmax = Math.Max(MyMmax, S.PYpileRES(AppCount).McapXX)
                    MyMmin = Math.Min(MyMmin, -S.PYpileRES(AppCount).McapXX)


                Next
            End If

        End Sub

    '    '_______________________________________________
        Public Shared Sub ReturnMaxMinMomentXX(ByRef MyN As Integer, ByRef MyMmin As Double, ByRef MyMmax As Double, ByRef S As StressPoint, ByVal OptConsiderCAP As Boolean)
            ' Same scan as the global variant but on the element-axis fields MBOT_XX and MTOP_XX;
            ' zero seeding and the symmetric cap step are identical.
            MyMmin = 0
            MyMmax = 0

            For AppCount = 0 To S.PYpileRES.GetUpperBound(0)
                MyMmax = Math.Max(MyMmax, S.PYpileRES(AppCount).MBOT_XX)
                MyMmax = Math.Max(MyMmax, S.PYpileRES(AppCount).MTOP_XX)
                MyMmin = Math.Min(MyMmin, S.PYpileRES(AppCount).MBOT_XX)
                MyMmin = Math.Min(MyMmin, S.PYpileRES(AppCount).MTOP_XX)
            Next

            If OptConsiderCAP Then
                For AppCount = 0 To S.PYpileRES.GetUpperBound(0)

                    MyMmax = Math.Max(MyMmax, S.PYpileRES(AppCount).McapXX)
                    MyMmin = Math.Min(MyMmin, -S.PYpileRES(AppCount).McapXX)


                Next
            End If

        End Sub

        ''' <summary>
        ''' YY counterpart of the local XX scan: element-axis YY moments, then the cap's McapYY
        ''' added as +M and -M when OptConsiderCAP is set.
        ''' </summary>
        Public Shared Sub ReturnMaxMinMomentYY(ByRef MyN As Integer, ByRef MyMmin As Double, ByRef MyMmax As Double, ByRef S As StressPoint, ByVal OptConsiderCAP As Boolean)
            MyMmin = 0
            MyMmax = 0

            For AppCount = 0 To S.PYpileRES.GetUpperBound(0)
                MyMmax = Math.Max(MyMmax, S.PYpileRES(AppCount).MBOT_YY)
                MyMmax = Math.Max(MyMmax, S.PYpileRES(AppCount).MTOP_YY)
                MyMmin = Math.Min(MyMmin, S.PYpileRES(AppCount).MBOT_YY)
                MyMmin = Math.Min(MyMmin, S.PYpileRES(AppCount).MTOP_YY)
            Next

            If OptConsiderCAP Then
                For AppCount = 0 To S.PYpileRES.GetUpperBound(0)

                    MyMmax = Math.Max(MyMmax, S.PYpileRES(AppCount).McapYY)
                    MyMmin = Math.Min(MyMmin, -S.PYpileRES(AppCount).McapYY)


                Next
            End If

        End Sub
        ''' <summary>
        ''' Global YY scan; like the global XX version, the cap step still uses the single McapYY
        ''' field.
        ''' </summary>
        Public Shared Sub ReturnMaxMinMomentYY_global(ByRef MyN As Integer, ByRef MyMmin As Double, ByRef MyMmax As Double, ByRef S As StressPoint, ByVal OptConsiderCAP As Boolean)
            MyMmin = 0
            MyMmax = 0

            For AppCount = 0 To S.PYpileRES.GetUpperBound(0)
                MyMmax = Math.Max(MyMmax, S.PYpileRES(AppCount).MBOT_YY_global)
                MyMmax = Math.Max(MyMmax, S.PYpileRES(AppCount).MTOP_YY_global)
                MyMmin = Math.Min(MyMmin, S.PYpileRES(AppCount).MBOT_YY_global)
                MyMmin = Math.Min(MyMmin, S.PYpileRES(AppCount).MTOP_YY_global)
            Next

            If OptConsiderCAP Then
                For AppCount = 0 To S.PYpileRES.GetUpperBound(0)

                    MyMmax = Math.Max(MyMmax, S.PYpileRES(AppCount).McapYY)
                    MyMmin = Math.Min(MyMmin, -S.PYpileRES(AppCount).McapYY)


                Next
            End If

        End Sub

        ''' <summary>
        ''' Only the maximum is taken from the combined fields, so MyMmin stays 0 unless the cap
        ''' step lowers it. With the cap, its resultant is used: McapXX = 3 and McapYY = 4 give 5,
        ''' so max becomes at least 5 and min at most -5.
        ''' </summary>
        Public Shared Sub ReturnMaxMinMomentComb(ByRef MyN As Integer, ByRef MyMmin As Double, ByRef MyMmax As Double, ByRef S As StressPoint, ByVal OptConsiderCAP As Boolean)
            MyMmin = 0
            MyMmax = 0

            For AppCount = 0 To S.PYpileRES.GetUpperBound(0)
                MyMmax = Math.Max(MyMmax, S.PYpileRES(AppCount).MBOT_COMB)
                MyMmax = Math.Max(MyMmax, S.PYpileRES(AppCount).MTOP_COMB)
            Next

            If OptConsiderCAP Then
                For AppCount = 0 To S.PYpileRES.GetUpperBound(0)

                    MyMmax = Math.Max(MyMmax, Math.Sqrt(S.PYpileRES(AppCount).McapYY ^ 2 + S.PYpileRES(AppCount).McapXX ^ 2))
                    MyMmin = Math.Min(MyMmin, -Math.Sqrt(S.PYpileRES(AppCount).McapYY ^ 2 + S.PYpileRES(AppCount).McapXX ^ 2))


                Next
            End If

        End Sub

        ''' <summary>
        ''' Routes to a shear scan: 0 gives XX and 1 gives YY, each in global or element axes per
        ''' ShowGlobalsAxes, and 2 gives the combined scan, which has no global form. Any other
        ''' value assigns nothing, so the caller's MyVmin and MyVmax keep whatever they held before
        ''' the call.
        ''' </summary>
        Public Shared Sub ReturnMaxMinShear(ByRef MyN As Integer, ByRef MyVmin As Double, ByRef MyVmax As Double, ByRef S As StressPoint, ByRef OptAxisType As Integer)

            Select Case OptAxisType
                Case 0
                    If ShowGlobalsAxes Then
                        ReturnMaxMinShearXX_global(MyN, MyVmin, MyVmax, S)
                    Else
                        ReturnMaxMinShearXX(MyN, MyVmin, MyVmax, S)
                    End If

                Case 1
                    If ShowGlobalsAxes Then
                        ReturnMaxMinShearYY_global(MyN, MyVmin, MyVmax, S)
                    Else
                        ReturnMaxMinShearYY(MyN, MyVmin, MyVmax, S)
                    End If


                Case 2

                    ReturnMaxMinShearComb(MyN, MyVmin, MyVmax, S)

            End Select

        End Sub

        ''' <summary>
        ''' Only the maximum is updated from the combined top and bottom shears; MyVmin is always
        ''' returned as 0.
        ''' </summary>
        Public Shared Sub ReturnMaxMinShearComb(ByRef MyN As Integer, ByRef MyVmin As Double, ByRef MyVmax As Double, ByRef S As StressPoint)

            MyVmin = 0
            MyVmax = 0

            For AppCount = 0 To S.PYpileRES.GetUpperBound(0)
                MyVmax = Math.Max(MyVmax, S.PYpileRES(AppCount).VBOT_COMB)
                MyVmax = Math.Max(MyVmax, S.PYpileRES(AppCount).VTOP_COMB)


            Next
        End Sub

        ''' <summary>
        ''' Element-axis XX shear range over both ends of every element, seeded at zero so that it
        ''' always includes zero.
        ''' </summary>
        Public Shared Sub ReturnMaxMinShearXX(ByRef MyN As Integer, ByRef MyVmin As Double, ByRef MyVmax As Double, ByRef S As StressPoint)

            MyVmin = 0
            MyVmax = 0

            For AppCount = 0 To S.PYpileRES.GetUpperBound(0)
                MyVmax = Math.Max(MyVmax, S.PYpileRES(AppCount).VBOT_XX)
                MyVmax = Math.Max(MyVmax, S.PYpileRES(AppCount).VTOP_XX)

                MyVmin = Math.Min(MyVmin, S.PYpileRES(AppCount).VBOT_XX)
                MyVmin = Math.Min(MyVmin, S.PYpileRES(AppCount).VTOP_XX)
            Next
        End Sub

        ''' <summary>
        ''' Element-axis YY shear range, built the same way as the XX scan.
        ''' </summary>
        Public Shared Sub ReturnMaxMinShearYY(ByRef MyN As Integer, ByRef MyVmin As Double, ByRef MyVmax As Double, ByRef S As StressPoint)

            MyVmin = 0
            MyVmax = 0

            For AppCount = 0 To S.PYpileRES.GetUpperBound(0)
                MyVmax = Math.Max(MyVmax, S.PYpileRES(AppCount).VBOT_YY)
                MyVmax = Math.Max(MyVmax, S.PYpileRES(AppCount).VTOP_YY)

                MyVmin = Math.Min(MyVmin, S.PYpileRES(AppCount).VBOT_YY)
                MyVmin = Math.Min(MyVmin, S.PYpileRES(AppCount).VTOP_YY)
            Next

        End Sub
        ''' <summary>
        ''' Global-axis XX shear range; it reads the _global fields and is otherwise identical to
        ''' the local scan.
        ''' </summary>
        Public Shared Sub ReturnMaxMinShearXX_global(ByRef MyN As Integer, ByRef MyVmin As Double, ByRef MyVmax As Double, ByRef S As StressPoint)

            MyVmin = 0
            MyVmax = 0

            For AppCount = 0 To S.PYpileRES.GetUpperBound(0)
                MyVmax = Math.Max(MyVmax, S.PYpileRES(AppCount).VBOT_XX_global)
                MyVmax = Math.Max(MyVmax, S.PYpileRES(AppCount).VTOP_XX_global)

                MyVmin = Math.Min(MyVmin, S.PYpileRES(AppCount).VBOT_XX_global)
                MyVmin = Math.Min(MyVmin, S.PYpileRES(AppCount).VTOP_XX_global)
            Next
        End Sub

        ''' <summary>
        ''' Global-axis YY shear range, built like the other three directional shear scans.
        ''' </summary>
        Public Shared Sub ReturnMaxMinShearYY_global(ByRef MyN As Integer, ByRef MyVmin As Double, ByRef MyVmax As Double, ByRef S As StressPoint)

            MyVmin = 0
            MyVmax = 0

            For AppCount = 0 To S.PYpileRES.GetUpperBound(0)
                MyVmax = Math.Max(MyVmax, S.PYpileRES(AppCount).VBOT_YY_global)
                MyVmax = Math.Max(MyVmax, S.PYpileRES(AppCount).VTOP_YY_global)

                MyVmin = Math.Min(MyVmin, S.PYpileRES(AppCount).VBOT_YY_global)
                MyVmin = Math.Min(MyVmin, S.PYpileRES(AppCount).VTOP_YY_global)
            Next
        End Sub

        ''' <summary>
        ''' Displacement range reads one DX value per element rather than a top and bottom pair;
        ''' with zero seeding, all-positive DX values give min 0.
        ''' </summary>
        Public Shared Sub ReturnMaxMinDX(ByRef MyN As Integer, ByRef MyDXmin As Double, ByRef MyDXmax As Double, ByRef S As StressPoint)

            MyDXmin = 0
            MyDXmax = 0

            For AppCount = 0 To S.PYpileRES.GetUpperBound(0)
                MyDXmax = Math.Max(MyDXmax, S.PYpileRES(AppCount).DX)
                MyDXmin = Math.Min(MyDXmin, S.PYpileRES(AppCount).DX)
            Next

        End Sub

        ''' <summary>
        ''' The DZ range is written into the parameters named MyDXmin and MyDXmax; the scan pattern
        ''' is the same as for DX.
        ''' </summary>
        Public Shared Sub ReturnMaxMinDZ(ByRef MyN As Integer, ByRef MyDXmin As Double, ByRef MyDXmax As Double, ByRef S As StressPoint)

            MyDXmin = 0
            MyDXmax = 0

            For AppCount = 0 To S.PYpileRES.GetUpperBound(0)
                MyDXmax = Math.Max(MyDXmax, S.PYpileRES(AppCount).DZ)
                MyDXmin = Math.Min(MyDXmin, S.PYpileRES(AppCount).DZ)
            Next

        End Sub
        ''' <summary>
        ''' Rotation RX range, one value per element and seeded at zero.
        ''' </summary>
        Public Shared Sub ReturnMaxMinRX(ByRef MyN As Integer, ByRef MyDXmin As Double, ByRef MyDXmax As Double, ByRef S As StressPoint)

            MyDXmin = 0
            MyDXmax = 0

            For AppCount = 0 To S.PYpileRES.GetUpperBound(0)
                MyDXmax = Math.Max(MyDXmax, S.PYpileRES(AppCount).RX)
                MyDXmin = Math.Min(MyDXmin, S.PYpileRES(AppCount).RX)
            Next

        End Sub
        ''' <summary>
        ''' Rotation RY range, built the same way as RX.
        ''' </summary>
        Public Shared Sub ReturnMaxMinRY(ByRef MyN As Integer, ByRef MyDXmin As Double, ByRef MyDXmax As Double, ByRef S As StressPoint)

            MyDXmin = 0
            MyDXmax = 0

            For AppCount = 0 To S.PYpileRES.GetUpperBound(0)
                MyDXmax = Math.Max(MyDXmax, S.PYpileRES(AppCount).RY)
                MyDXmin = Math.Min(MyDXmin, S.PYpileRES(AppCount).RY)
            Next

        End Sub

        ''' <summary>
        ''' Uses the resultant rotation of each element: RX = 0.003 and RY = 0.004 give 0.005. A
        ''' square root is never negative, so with zero seeding MyDXmin ends at 0.
        ''' </summary>
        Public Shared Sub ReturnMaxMinCombR(ByRef MyN As Integer, ByRef MyDXmin As Double, ByRef MyDXmax As Double, ByRef S As StressPoint)

            MyDXmin = 0
            MyDXmax = 0

            For AppCount = 0 To S.PYpileRES.GetUpperBound(0)
                MyDXmax = Math.Max(MyDXmax, Math.Sqrt(S.PYpileRES(AppCount).RX ^ 2 + S.PYpileRES(AppCount).RY ^ 2))
                MyDXmin = Math.Min(MyDXmin, Math.Sqrt(S.PYpileRES(AppCount).RX ^ 2 + S.PYpileRES(AppCount).RY ^ 2))
            Next

        End Sub

        ''' <summary>
        ''' Displacement DY range, one value per element and seeded at zero.
        ''' </summary>
        Public Shared Sub ReturnMaxMinDY(ByRef MyN As Integer, ByRef MyDXmin As Double, ByRef MyDXmax As Double, ByRef S As StressPoint)

            MyDXmin = 0
            MyDXmax = 0

            For AppCount = 0 To S.PYpileRES.GetUpperBound(0)
                MyDXmax = Math.Max(MyDXmax, S.PYpileRES(AppCount).DY)
                MyDXmin = Math.Min(MyDXmin, S.PYpileRES(AppCount).DY)
            Next

        End Sub

        ''' <summary>
        ''' Reads the per-element DxMax field as stored; no resultant is computed here, unlike
        ''' ReturnMaxMinCombR.
        ''' </summary>
        Public Shared Sub ReturnMaxMinComb(ByRef MyN As Integer, ByRef MyDXmin As Double, ByRef MyDXmax As Double, ByRef S As StressPoint)

            MyDXmin = 0
            MyDXmax = 0

            For AppCount = 0 To S.PYpileRES.GetUpperBound(0)
                MyDXmax = Math.Max(MyDXmax, S.PYpileRES(AppCount).DxMax)
                MyDXmin = Math.Min(MyDXmin, S.PYpileRES(AppCount).DxMax)
            Next

        End Sub

        ''' <summary>
        ''' The maximum comes from Paxial and the minimum from PaxialBot, so the two ends feed
        ''' different bounds. With the cap, the sign of Paxial picks which bound Pcap widens. Paxial
        ''' = 5 with Pcap = 8 gives max of at least 8. Paxial = -10 with Pcap = 12 gives min of at
        ''' most -12. A Paxial of exactly 0 counts as the non-negative case.
        ''' </summary>
        Public Shared Sub ReturnMaxMinP(ByRef MyN As Integer, ByRef MyPmin As Double, ByRef MyPmax As Double, ByRef S As StressPoint, ByVal OptConsiderCap As Boolean)

            MyPmin = 0
            MyPmax = 0

            If OptConsiderCap Then
                For AppCount = 0 To S.PYpileRES.GetUpperBound(0)
                    MyPmax = Math.Max(MyPmax, S.PYpileRES(AppCount).Paxial)
                    MyPmin = Math.Min(MyPmin, S.PYpileRES(AppCount).PaxialBot)
                    If S.PYpileRES(AppCount).Paxial >= 0 Then
                        MyPmax = Math.Max(MyPmax, S.PYpileRES(AppCount).Pcap)
                    Else

                        MyPmin = Math.Min(MyPmin, -S.PYpileRES(AppCount).Pcap)
                    End If
                Next
            Else
                For AppCount = 0 To S.PYpileRES.GetUpperBound(0)
                    MyPmax = Math.Max(MyPmax, S.PYpileRES(AppCount).Paxial)
                    MyPmin = Math.Min(MyPmin, S.PYpileRES(AppCount).PaxialBot)

                Next

            End If

        End Sub

        ''' <summary>
        ''' Unlike the scans above, this one is not seeded with zero; the range is exactly what
        ''' Array_FindMin and Array_FindMax return for the tf_shaft array.
        ''' </summary>
        Public Shared Sub ReturnMaxMinSideShear(ByRef MyN As Integer, ByRef MyMmin As Double, ByRef MyMmax As Double, ByRef S As StressPoint)

            MyMmin = Array_FindMin(S.tf_shaft)
            MyMmax = Array_FindMax(S.tf_shaft)

        End Sub

        ''' <summary>
        ''' Same as the side shear range but over the array c, again with no zero seeding.
        ''' </summary>
        Public Shared Sub ReturnMaxMinSuOrC(ByRef MyN As Integer, ByRef MyMmin As Double, ByRef MyMmax As Double, ByRef S As StressPoint)

            MyMmin = Array_FindMin(S.c)
            MyMmax = Array_FindMax(S.c)

        End Sub

        ''' <summary>
        ''' Wave dispatcher: 0 gives X, 1 gives Y and 2 gives the resultant. There is no global-axis
        ''' branch, and any other value leaves the outputs untouched.
        ''' </summary>
        Public Shared Sub ReturnMaxMinUwave(ByRef MyN As Integer, ByRef MyRYmin As Double, ByRef MyRYmax As Double, ByRef S As StressPoint, ByRef OptAxisType As Integer)

            Select Case OptAxisType
                Case 0
                    Call ReturnMaxMinUwaveXX(MyN, MyRYmin, MyRYmax, S)
                Case 1
                    Call ReturnMaxMinUwaveYY(MyN, MyRYmin, MyRYmax, S)
                Case 2
                    Call ReturnMaxMinUwaveComb(MyN, MyRYmin, MyRYmax, S)
            End Select

        End Sub


        ''' <summary>
        ''' Range of the X wave component per point, seeded at zero.
        ''' </summary>
        Public Shared Sub ReturnMaxMinUwaveXX(ByRef MyN As Integer, ByRef MyRYmin As Double, ByRef MyRYmax As Double, ByRef S As StressPoint)

            MyRYmin = 0
            MyRYmax = 0

            For AppCount = 0 To S.uWaveX.GetUpperBound(0)
                MyRYmax = Math.Max(MyRYmax, S.uWaveX(AppCount))
                MyRYmin = Math.Min(MyRYmin, S.uWaveX(AppCount))
            Next

        End Sub

        ''' <summary>
        ''' The loop bound comes from uWaveX while the values come from uWaveY, so uWaveY must have
        ''' at least as many entries as uWaveX or indexing fails.
        ''' </summary>
        Public Shared Sub ReturnMaxMinUwaveYY(ByRef MyN As Integer, ByRef MyRYmin As Double, ByRef MyRYmax As Double, ByRef S As StressPoint)

            MyRYmin = 0
            MyRYmax = 0

            For AppCount = 0 To S.uWaveX.GetUpperBound(0)
                MyRYmax = Math.Max(MyRYmax, S.uWaveY(AppCount))
                MyRYmin = Math.Min(MyRYmin, S.uWaveY(AppCount))
            Next

        End Sub


        ''' <summary>
        ''' Maximum of the resultant sqrt(uWaveX² + uWaveY²) per point; MyRYmin is always returned
        ''' as 0, and uWaveY must be at least as long as uWaveX.
        ''' </summary>
        Public Shared Sub ReturnMaxMinUwaveComb(ByRef MyN As Integer, ByRef MyRYmin As Double, ByRef MyRYmax As Double, ByRef S As StressPoint)

            MyRYmin = 0
            MyRYmax = 0

            For AppCount = 0 To S.uWaveX.GetUpperBound(0)
                MyRYmax = Math.Max(MyRYmax, Math.Sqrt(S.uWaveX(AppCount) ^ 2 + S.uWaveY(AppCount) ^ 2))
            Next

        End Sub

        ''' <summary>
        ''' Flow dispatcher with the same mapping as the wave dispatcher: 0 gives X, 1 gives Y and 2
        ''' gives the resultant; other values assign nothing.
        ''' </summary>
        Public Shared Sub ReturnMaxMinUflow(ByRef MyN As Integer, ByRef MyRYmin As Double, ByRef MyRYmax As Double, ByRef S As StressPoint, ByRef OptAxisType As Integer)

            Select Case OptAxisType
                Case 0
                    Call ReturnMaxMinUflowXX(MyN, MyRYmin, MyRYmax, S)
                Case 1
                    Call ReturnMaxMinUflowYY(MyN, MyRYmin, MyRYmax, S)
                Case 2
                    Call ReturnMaxMinUflowComb(MyN, MyRYmin, MyRYmax, S)
            End Select

        End Sub


        ''' <summary>
        ''' Range of the X flow component per point, seeded at zero.
        ''' </summary>
        Public Shared Sub ReturnMaxMinUflowXX(ByRef MyN As Integer, ByRef MyRYmin As Double, ByRef MyRYmax As Double, ByRef S As StressPoint)

            MyRYmin = 0
            MyRYmax = 0

            For AppCount = 0 To S.uFlowX.GetUpperBound(0)
                MyRYmax = Math.Max(MyRYmax, S.uFlowX(AppCount))
                MyRYmin = Math.Min(MyRYmin, S.uFlowX(AppCount))
            Next

        End Sub

        ''' <summary>
        ''' Bounded by uFlowX while reading uFlowY, so the same length precondition holds as for the
        ''' wave Y scan.
        ''' </summary>
        Public Shared Sub ReturnMaxMinUflowYY(ByRef MyN As Integer, ByRef MyRYmin As Double, ByRef MyRYmax As Double, ByRef S As StressPoint)

            MyRYmin = 0
            MyRYmax = 0

            For AppCount = 0 To S.uFlowX.GetUpperBound(0)
                MyRYmax = Math.Max(MyRYmax, S.uFlowY(AppCount))
                MyRYmin = Math.Min(MyRYmin, S.uFlowY(AppCount))
            Next

        End Sub


        ''' <summary>
        ''' Maximum of the flow resultant per point; MyRYmin is always returned as 0.
        ''' </summary>
        Public Shared Sub ReturnMaxMinUflowComb(ByRef MyN As Integer, ByRef MyRYmin As Double, ByRef MyRYmax As Double, ByRef S As StressPoint)

            MyRYmin = 0
            MyRYmax = 0

            For AppCount = 0 To S.uFlowX.GetUpperBound(0)
                MyRYmax = Math.Max(MyRYmax, Math.Sqrt(S.uFlowX(AppCount) ^ 2 + S.uFlowY(AppCount) ^ 2))
            Next

        End Sub
        ''''''''''''''''''''''''DRAW BENDING MOMENTS FOR HELICAL PILES##############################################################
        Public Shared Sub Draw_Pile_Moments(ByRef g As Graphics, ByVal MyN As Integer, ByRef W As StressPoint, ByVal MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyFillBrush As SolidBrush, ByRef Offset As Double, ByRef OptAxisType As Integer)
            ' Any runtime error, for example a Nothing W or an index fault, jumps to L0 and the
            ' sub returns without drawing.
            On Error GoTo L0

            Dim i As Integer

            ' A VB bound declares upper bound n, so each array holds n+1 entries, one per element
            ' of PYpileRES.
            Dim M_TOP(W.PYpileRES.GetUpperBound(0)) As Double
            Dim M_BOT((W.PYpileRES.GetUpperBound(0))) As Double

            ' The axis choice mirrors ReturnMaxMinMoment*, so the drawn values match the range
            ' those scans return. Any OptAxisType other than 0 to 2 leaves both arrays at zero.
            Select Case OptAxisType
                Case 0
                    If ShowGlobalsAxes Then

                        For i = 0 To W.PYpileRES.GetUpperBound(0)
                            M_TOP(i) = W.PYpileRES(i).MTOP_XX_global
                            M_BOT(i) = W.PYpileRES(i).MBOT_XX_global
                        Next
                    Else
                        For i = 0 To W.PYpileRES.GetUpperBound(0)
                            M_TOP(i) = W.PYpileRES(i).MTOP_XX
                            M_BOT(i) = W.PYpileRES(i).MBOT_XX
                        Next
                    End If

                Case 1

                    If ShowGlobalsAxes Then

                        For i = 0 To W.PYpileRES.GetUpperBound(0)
                            M_TOP(i) = W.PYpileRES(i).MTOP_YY_global
                            M_BOT(i) = W.PYpileRES(i).MBOT_YY_global
                        Next
                    Else

                        For i = 0 To W.PYpileRES.GetUpperBound(0)
                            M_TOP(i) = W.PYpileRES(i).MTOP_YY
                            M_BOT(i) = W.PYpileRES(i).MBOT_YY
                        Next
                    End If
                Case 2
                    For i = 0 To W.PYpileRES.GetUpperBound(0)
                        M_TOP(i) = W.PYpileRES(i).MTOP_COMB
                        M_BOT(i) = W.PYpileRES(i).MBOT_COMB
                    Next
            End Select

            ' The top and bottom value per element go to Draw_Along_Points with a black pen.
            ' Rounding and units come from Project3D.GeneralInfo, while Draw_PileCap_Moment takes
            ' them from its MyI argument.
            Call Draw_Along_Points(g, W, MyG, SCLDraw, Xo, Yo, MyFillBrush, Pens.Black, Offset, M_TOP, M_BOT, Project3D.GeneralInfo.RoundM, Project3D.GeneralInfo.UnitM, False, True)

L0:

        End Sub

        ''' <summary>
        ''' Draws the cap moment twice, first positive and then negated, in a 2 px red pen. This
        ''' gives the symmetric band that the cap step of ReturnMaxMinMoment* adds to the range. The
        ''' cap moment always uses McapXX and McapYY, with no global-axis branch.
        ''' </summary>
        Public Shared Sub Draw_PileCap_Moment(ByRef g As Graphics, ByVal MyN As Integer, ByRef W As StressPoint, ByVal MyG As GraphSetting, ByVal SCLDraw As Double, ByVal Xo As Double, ByVal Yo As Double, ByRef MyFillBrush As SolidBrush, ByRef Offset As Double, ByRef OptAxType As Integer, ByRef MyI As ProjectInformation)

            On Error GoTo L0
            ' The pen is created here and disposed at L0; because errors also jump to L0, it is
            ' released on both the normal and the error path.
            Dim CapColor As New Pen(Brushes.Red, 2)

            Dim i As Integer
            Dim M_TOP() As Double
            Dim M_BOT() As Double
            Dim ArrLen As Integer


            ' ArrLen is the upper bound, not the count, so ReDim gives ArrLen+1 entries and the
            ' loops run 0 To ArrLen inclusive.
            ArrLen = W.PYpileRES.GetUpperBound(0)
            ReDim M_TOP(ArrLen)
            ReDim M_BOT(ArrLen)

            Select Case OptAxType
                Case 0

                    ' Top and bottom get the same value, so the cap moment is drawn constant along
                    ' each element.
                    For i = 0 To ArrLen
                        M_TOP(i) = W.PYpileRES(i).McapXX
                        M_BOT(i) = W.PYpileRES(i).McapXX
                    Next

                Case 1
                    For i = 0 To ArrLen
                        M_TOP(i) = W.PYpileRES(i).McapYY
                        M_BOT(i) = W.PYpileRES(i).McapYY
                    Next
                Case 2
                    For i = 0 To ArrLen
                        ' Resultant of the two cap moments: McapXX = 3 and McapYY = 4 give 5 at
                        ' both ends.
                        M_TOP(i) = Math.Sqrt(W.PYpileRES(i).McapYY ^ 2 + W.PYpileRES(i).McapXX ^ 2)
                        M_BOT(i) = M_TOP(i)
                    Next
            End Select

            Call Draw_Along_Points(g, W, MyG, SCLDraw, Xo, Yo, MyFillBrush, CapColor, Offset, M_TOP, M_BOT, MyI.RoundM, MyI.UnitM, False, True)

            ' The second pass negates the values and overwrites the arrays in place; the first
            ' drawing has already consumed them.
            Select Case OptAxType
                Case 0

                    For i = 0 To ArrLen
                        M_TOP(i) = -W.PYpileRES(i).McapXX
                        M_BOT(i) = -W.PYpileRES(i).McapXX
                    Next

                Case 1
                    For i = 0 To ArrLen
                        M_TOP(i) = -W.PYpileRES(i).McapYY
                        M_BOT(i) = -W.PYpileRES(i).McapYY
                    Next
                Case 2
                    For i = 0 To ArrLen
                        ' The negated resultant, e.g. -5 for cap moments 3 and 4, draws the mirror
                        ' of the first pass.
                        M_TOP(i) = -Math.Sqrt(W.PYpileRES(i).McapYY ^ 2 + W.PYpileRES(i).McapXX ^ 2)
                        M_BOT(i) = M_TOP(i)
                    Next
            End Select

            ' Same call as the first pass, now drawing the negative band. An OptAxType outside 0
            ' to 2 leaves both arrays at zero for both calls.
            Call Draw_Along_Points(g, W, MyG, SCLDraw, Xo, Yo, MyFillBrush, CapColor, Offset, M_TOP, M_BOT, MyI.RoundM, MyI.UnitM, False, True)

L0:
            ' The Nothing check guards the Dispose call; because errors also jump to L0, the pen
            ' is released whether or not drawing succeeded.
            If CapColor IsNot Nothing Then CapColor.Dispose()

        End Sub

    End Class

End Module
End Namespace
