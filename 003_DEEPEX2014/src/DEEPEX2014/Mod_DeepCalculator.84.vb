' Builds each construction stage's loads for a limit-equilibrium wall analysis: water pressures,
' wave pressures, vertical soil stresses and flood pressures, then spring activation. The
' all-stages routine sets up spring properties first, runs the per-stage routine for every stage
' index, and only then sets clay strengths across all stages. For stepped walls, one function
' derives an impact factor from the ground surfaces and active wall bottoms of two stages. A
' second routine integrates the resisting spring pressures on the upper wall and adds them as a
' triangular pressure to the lower wall's springs. Every argument is passed by reference, and
' results are written into the WallResults spring arrays and the stage objects.
Imports DeepExLinkCsharp
Imports MathNet.Numerics
Imports MathNet.Numerics.LinearAlgebra

Namespace DEEPEX2014

Partial Module MOD_DeepCalculator
    Partial Public Class DeepCalculator

        Public Shared Sub CalculateLEM_WaterPressuresAndVerticalStressesAllStages(ByRef MyW As WallResults, ByRef DS As DesignSection, ByRef MyST As List(Of Stage), ByRef MyGWT As GroundWater, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef UseCustomLineMode As Boolean, ByRef Windex As Integer, ByRef MyI As ProjectInformation, ByRef Winst As WallInstance, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep)


            ' Spring standard properties are prepared once for the whole design section before any
            ' stage is processed.
            Call SetUp_SoilSpringStandardProperties(MyB, MyW, MyST, MyGWT, MySoils, DS, True, Windex, UseCustomLineMode, Winst, MyScratch, P3)
            ' The upper bound is inclusive, so GetNumberOfStages + 1 stages are processed, and
            ' MyST must hold that many entries.
            For m As Integer = 0 To DS.GetNumberOfStages
                Call DeepCalculator.CalculateLEM_WaterPressuresAndVerticalStresses(m, MyW, DS, MyST(m), MyGWT, MyB, MySoils, tempUserCode, UseCustomLineMode, Windex, MyI, Winst, MyScratch, P3)
            Next

            Dim xi As Integer = 0
            ' Runs once, after every stage has its water pressures and vertical stresses, with the
            ' section's own setting for updating Su at every stage.
            Call SetUp_SuSVE_ClayStrengthsAllStages(xi, MyW, MySoils, MyST, tempUserCode, DS.UpdateSuAtEveryStage, DS.ProjectInfo)

        End Sub

        ''' <summary>
        ''' Computes one stage's loads in a fixed order: water pressures, wave pressures, vertical
        ''' soil stresses, flood pressures, then spring activation and unsaturated results. Each
        ''' later step runs after the pressures before it have been set for stage MyN.
        ''' </summary>
        Public Shared Sub CalculateLEM_WaterPressuresAndVerticalStresses(ByRef MyN As Integer, ByRef MyW As WallResults, ByRef DS As DesignSection, ByRef MyST As Stage, ByRef MyGWT As GroundWater, ByRef MyB As Boring, ByRef MySoils As List(Of Soil), ByRef tempUserCode As General_SoilCode, ByRef UseCustomLineMode As Boolean, ByRef Windex As Integer, ByRef MyI As ProjectInformation, ByRef MyWinst As WallInstance, ByRef MyScratch As ScratchWriter, ByRef P3 As Project3D_Deep)
            ' Clears any transient seepage surface left on the stage's water object, so this
            ' calculation starts without one.
            MyST.Water.TransientSurfaceIsCalculated = False
            MyST.Water.TransientSurface = New SurfaceLine


            ' Without a right wall, water pressures are computed here. The block below can compute
            ' them again through the same routine when walls exist and the water mode is neither 3
            ' nor 8.
            If DS.UseRightWall = False Then Call Calculate_WaterPressures(MyN, MyW, MyST, MyST.Water, MyB, MyI, MySoils, tempUserCode, DS, UseCustomLineMode, MyWinst, True, MyScratch, P3)

            If DS.GetNumberOfWalls > 0 Then
                Dim IsTwoWalls As Boolean = False
                ' Only wall index 0 with water mode 3 or 8 takes the combined two-wall path. For
                ' other wall indices in those modes, this block computes no water pressures.
                If Windex = 0 Then
                    If MyST.Water.Mode = 3 Or MyST.Water.Mode = 8 Then
                        IsTwoWalls = True
                    End If
                End If
                If IsTwoWalls = True Then


                    ' Passes both walls' stage-MyN stages and water objects to the two-wall
                    ' routine, which writes its results into the WallResults of wall Windex.
                    Call Calculate_WaterPressures_2WALLS(MyN,
                                         DS.Staging(Windex).Wres,
                                         DS.Staging(0).S(MyN),
                                         DS.Staging(1).S(MyN),
                                         DS.Water(0, MyN),
                                         DS.Water(1, MyN),
                                         MyB, Windex, DS.ProjectInfo,
                                         MySoils, tempUserCode, DS, UseCustomLineMode, True, MyScratch, P3)
                    DS.Staging(Windex).S(MyN).FlowNetIsCalculated = DS.Staging(0).S(MyN).FlowNetIsCalculated

                ElseIf MyST.Water.Mode <> 3 And MyST.Water.Mode <> 8 Then
                    Call Calculate_WaterPressures(MyN, MyW, MyST, MyST.Water, MyB, MyI, MySoils, tempUserCode, DS, UseCustomLineMode, MyWinst, True, MyScratch, P3)
                End If


            End If

            Dim doVerticalWallStress As Boolean = False
            ' Wave pressures are computed with a scale of 1.0 before the vertical soil stresses
            ' for this stage.
            Call MyST.WaveSettings.CalculateWavePressures(MyN, DS, Windex, MyST.MyXML, MyW, P3, doVerticalWallStress, tempUserCode, False, 1.0)

            Call Calculate_VerticalStresses_Soil(MyN, MyWinst, MyB, MyST, MyGWT, MyI.UnitSystem, MySoils, DS.ProjectInfo, DS, Windex, UseCustomLineMode, tempUserCode, True, MyST.MyXML, MyW, P3)

            ' Flood pressures are added only when the stage's flood mode is above zero, and they
            ' use the first soil code entry, tempUserCode.S(0).
            If MyST.FloodSettings.CalculationMode > 0 Then
                Call MOD_FloodLoads.FloodLoadCalculatorASCE7.CalculateFloodPressuresOnWallSide(
                    DS, MyN, Windex, MyW, tempUserCode.S(0),
                P3.WallSections, False, 1.0, False, True, MyST.MyXML)

            End If

            ' Springs are activated only after all pressure contributions for the stage are in
            ' place, and then SV_Springs runs for the same stage.
            Call Activate_Springs(MyN, MyW, MyST, DS, Windex, MyWinst)
            Call SV_Springs(MyN, MyW)

            ' Unsaturated results are stored once per stage, on the pass for wall index 0.
            If Windex = 0 Then
                Call SetUnsatResultsForStage(DS, MyN, MySoils, tempUserCode, P3)
            End If

        End Sub

        Public Shared Function SteppedWalls_ImpactFactor(ByRef MyN As Integer,
                                             ByRef W1 As WallInstance, ByRef W2 As WallInstance,
                                             ByRef STL As Stage, ByRef STR As Stage,
                                             ByRef LoadRightB As Boolean,
                                             ByRef tempECHO As String, ByRef MySpaceS As String,
                                                 ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation) As Double
            ' Ibar becomes the returned impact factor. The function returns 0 if either stage has
            ' no active wall, if no stepped layout matches, or if any exception is raised.
            Dim Ibar As Double
            If Not STR.AnyWallIsActive Then Return 0
            If Not STL.AnyWallIsActive Then Return 0
            Try
                Dim DW1 As Double
                Dim DD1 As Double
                Dim DW2 As Double
                Dim DD2 As Double
                Dim DR As Double
                Dim Lx As Double
                Dim SL As Integer
                Dim SR As Integer
                Dim HL1 As Double
                Dim HL2 As Double
                Dim HR1 As Double
                Dim HR2 As Double
                ' SL is the last point index of the left stage's left surface, and SR is the last
                ' point index of its right surface.
                SL = STL.SurfaceL.GetUpperBound(0)
                SR = STL.SurfaceR.GetUpperBound(0)

                Dim SRR As Integer = STR.SurfaceL.GetUpperBound(0)
                ' HL1 and HL2 are the higher and lower of the two ground levels next to the left
                ' stage's wall: the last left-surface point and the first right-surface point. DW1
                ' is their difference, and DD1 is the lower level minus the active wall bottom.
                HL1 = Math.Max(STL.SurfaceR(0).Y, STL.SurfaceL(STL.SurfaceL.GetUpperBound(0)).Y)
                HL2 = Math.Min(STL.SurfaceR(0).Y, STL.SurfaceL(STL.SurfaceL.GetUpperBound(0)).Y)

                DW1 = HL1 - HL2

                DD1 = HL2 - STL.WallBottomActive
                ' The same retained height and embedment are derived for the right stage as DW2
                ' and DD2.
                HR1 = Math.Max(STR.SurfaceR(0).Y, STR.SurfaceL(STR.SurfaceL.GetUpperBound(0)).Y)
                HR2 = Math.Min(STR.SurfaceR(0).Y, STR.SurfaceL(STR.SurfaceL.GetUpperBound(0)).Y)
                DW2 = HR1 - HR2
                DD2 = HR2 - STR.WallBottomActive

                ' In the first two cases the left wall is the lower one. The values are swapped so
                ' that index 2 always refers to the lower wall, and LoadRightB is set False.
                If STL.SurfaceL(SL).Y <= STL.SurfaceR(0).Y And STL.SurfaceR(SR).Y < STR.SurfaceR(0).Y Then 'LEFT WALL IS BELOW RIGHT WALL
                    tempECHO = tempECHO & MySpaceS & "* Stepped wall condition encountered, left wall is below right wall for stage " & MyN & vbNewLine
                    If OptRecordXML = True Then MyXML.Add_SimpleText("Stepped wall condition encountered, left wall is below right wall.")
                    SwapValues(DW2, DW1)
                    SwapValues(DD2, DD1)
                    LoadRightB = False
                ElseIf STL.SurfaceL(SL).Y < STL.SurfaceR(0).Y And STL.SurfaceR(SR).Y = STR.SurfaceR(0).Y And STL.SurfaceL(SL).Y < STL.SurfaceR(SR).Y Then
                    tempECHO = tempECHO & MySpaceS & "* Stepped wall condition encountered, left wall is below right wall for stage " & MyN & vbNewLine
                    If OptRecordXML = True Then MyXML.Add_SimpleText("Stepped wall condition encountered, left wall is below right wall.")
                    SwapValues(DW2, DW1)
                    SwapValues(DD2, DD1)
                    LoadRightB = False
                ElseIf STL.SurfaceL(SL).Y > STL.SurfaceR(0).Y And STL.SurfaceR(SR).Y >= STR.SurfaceR(0).Y Then
                        tempECHO = tempECHO & MySpaceS & "* Stepped wall condition encountered, right wall is below left wall for stage " & MyN & vbNewLine
                        If OptRecordXML = True Then MyXML.Add_SimpleText("Stepped wall condition encountered, right wall is below left wall.")
                        LoadRightB = True
                    ElseIf STL.SurfaceR(SR).Y > STR.SurfaceR(0).Y And STL.SurfaceL(SL).Y = STL.SurfaceR(0).Y And STR.SurfaceR(0).Y < STL.SurfaceR(0).Y Then
                        tempECHO = tempECHO & MySpaceS & "* Stepped wall condition encountered, right wall is below left wall for stage " & MyN & vbNewLine
                        If OptRecordXML = True Then MyXML.Add_SimpleText("Stepped wall condition encountered, right wall is below left wall.")
                        LoadRightB = True
                    Else
                        Return 0 'NO STEPPED WALL CONDITION
                    End If
                    ' DR is the horizontal distance from W2.X to the first right-surface point of
                    ' the left stage.
                    DR = (W2.X - STL.SurfaceR(0).X)
                ' For example, DW2 = 4, DD2 = 3 and DD1 = 2 give Lx = 0.6*7 + 1.7*2 = 7.6. With DR
                ' = 3.8, Ibar = 1 - 0.5 = 0.5. With DR at 7.6 or more, Ibar is clamped to 0.
                Lx = 0.6 * (DW2 + DD2) + 1.7 * DD1
                Ibar = Math.Max(1.0 - DR / Lx, 0)

                tempECHO = tempECHO & MySpaceS & "*     Distance between two walls           X  = " & Math.Round(DR, 3) & MyI.UnitL & vbNewLine
                tempECHO = tempECHO & MySpaceS & "*     Excavation height lower wall        H2  = " & Math.Round(DW2, 3) & MyI.UnitL & vbNewLine
                tempECHO = tempECHO & MySpaceS & "*     Embedment depth of lower wall       D2  = " & Math.Round(DD2, 3) & MyI.UnitL & vbNewLine
                tempECHO = tempECHO & MySpaceS & "*     Embedment depth of upper wall       H1  = " & Math.Round(DW1, 3) & MyI.UnitL & vbNewLine
                tempECHO = tempECHO & MySpaceS & "*     Overlap distance Xc= 0.6(H2+D2)+ 1.7 D1 = " & Math.Round(Lx, 3) & MyI.UnitL & vbNewLine
                tempECHO = tempECHO & MySpaceS & "*     Impact factor for stepped wall       I  = 1 - X/Xc = " & Math.Round(Ibar, 3) & vbNewLine

                If OptRecordXML = True Then
                    MyXML.Add_SimpleEqual("x", "d", Math.Round(DR, 3), MyI.UnitL & " (distance between walls)")
                    MyXML.Add_SimpleEqual("H", "2", Math.Round(DW2, 3), MyI.UnitL & " (excavation height for lower wall)")
                    MyXML.Add_SimpleEqual("D", "2", Math.Round(DD2, 3), MyI.UnitL & " (wall embedment depth for lower wall)")
                    MyXML.Add_SimpleEqual("H", "1", Math.Round(DW1, 3), MyI.UnitL & " (excavation height for upper wall)")
                    MyXML.Add_SimpleEqual("D", "1", Math.Round(DD1, 3), MyI.UnitL & " (wall embedment for upper wall)")
                    MyXML.Add_ThreeParameterMerge("X", "c", "0.6(H", "2", "", "+", "", "D", "2", "", ") + ", "1.7 D", "1", "", "", Math.Round(Lx, 3), MyI.UnitL & " (overlap distance)")
                    MyXML.Add_OneParameterMergeTwoParameterFraction("I", "f", "1", "", "-", "X", "d", "X", "c", Math.Round(Ibar, 3), " (impact factor for stepped wall)")

                End If

                ' When the stage uses a passive interaction factor, the geometric factor is
                ' multiplied by the user's value. This happens after the base factor has been
                ' reported.
                If STL.UsePassiveInteractionFactor Then
                    Ibar *= STL.DeadManInteractionFactor
                    tempECHO = tempECHO & MySpaceS & "*     Impact factor x user factor  I * " & Math.Round(STL.DeadManInteractionFactor, 3) & " = " & Math.Round(Ibar, 3) & vbNewLine
                End If
                If OptRecordXML = True AndAlso STL.UsePassiveInteractionFactor Then MyXML.Add_TwoParameterMultiply("User adjusted I=", "f", "I", "f", Math.Round(STL.DeadManInteractionFactor, 3), " ", Math.Round(Ibar, 3), " ")

                Return Ibar
            Catch ex As Exception
                Return 0
            End Try
        End Function

        ''' <summary>
        ''' Adds an impact pressure to the lower wall W2 for stage MyN. With DR_SIDE = 1, it
        ''' integrates MyW's left springs and loads W2's right springs. With DR_SIDE = -1, it uses
        ''' MyW's right springs and W2's left springs. Any other value leaves F1 at 0 and exits.
        ''' Exceptions are swallowed, so additions already made remain.
        ''' </summary>
        Public Shared Sub SetImpactStresses_MyWToW2(ByRef MyN As Integer,
                                       ByRef MyW As WallResults, ByRef W2 As WallResults, ByRef ST1 As Stage, ByRef ST As Stage,
                                        ByRef DR_SIDE As Integer, ByRef ImpactF As Double,
                                       ByRef tempECHO As String, ByRef MySpaceS As String,
                                       ByRef OptRecordXML As Boolean, ByRef MyXML As MyXML_Result, ByRef MyI As ProjectInformation)
            Try
                Dim i As Integer
                Dim I1 As Integer             'Retaining wall index
                Dim F1 As Double        'Total resistance behind retianing wall
                Dim LOT1 As Double      'zero level for resistance pressure behind retaining wall
                Dim D1 As Double        'Embedment depth of retaining wall
                Dim qt As Double        'Maximum impact stress at lower wall
                Dim ELss As Double      'surgace of impact stresses
                Dim P1 As Double        'Impact stress to be added
                Dim I2a As Integer      'index in lower wall with initial impact
                Dim I2b As Integer      'index in lower wall with 0 impact at bottom
                Dim qtbot As Double     'impact stress at bottom of retaining wall
                ' I1 is MyW's node index at the active bottom of the upper wall's stage ST1, and
                ' it ends the resistance integration.
                I1 = Find_iAtEL(MyW, ST1.WallBottomActive)

                'calculate resistance behind lower wall above elevation I1
                'this should be the resistance from the passive wall.
                If DR_SIDE = 1 Then
                    ' Trapezoid rule from the stage's excavation node down to I1. The J-end
                    ' reaction of segment i and the I-end reaction of segment i+1 are averaged
                    ' over the elevation drop, which is positive because elevations fall with the
                    ' index. For example, 10 and 20 over 0.5 add 7.5 to F1.
                    For i = MyW.RES.iExc(MyN) To I1 - 1
                        F1 += (MyW.SpLJ(i).R(MyN) + MyW.SpLI(i + 1).R(MyN)) * (MyW.RES.EL(i) - MyW.RES.EL(i + 1)) / 2
                    Next
                End If
                If DR_SIDE = -1 Then
                    For i = MyW.RES.iExc(MyN) To I1 - 1
                        F1 += (MyW.SpRJ(i).R(MyN) + MyW.SpRI(i + 1).R(MyN)) * (MyW.RES.EL(i) - MyW.RES.EL(i + 1)) / 2
                    Next
                End If

                'Determine elevation of impact stress surface
                LOT1 = Math.Max(ST.GetSurfaceELleft, ST.GetSurfaceELright)
                ' The impact surface is the higher ground level of stage ST, capped at the stage's
                ' active wall top.
                LOT1 = Math.Min(LOT1, ST.WallTopActive)
                ' With no resisting force there is nothing to transfer, so the routine leaves
                ' before any report text is written.
                If F1 = 0 Then Exit Sub

                'determine embedment depth of retaining wall
                D1 = LOT1 - ST1.WallBottomActive
                ' The 0.1 floor keeps the depth positive, so the divisions below never use zero or
                ' a negative depth.
                D1 = Math.Max(D1, 0.1)
                Dim Zeff As Double = D1

                'calculate max pressure at bottom of lower wall
                'and unit stress applied.
                qt = 2 * F1 / Zeff * ImpactF
                ' The triangle with peak qt over depth Zeff has area F1 times ImpactF. qtbot is
                ' the pressure gain per unit depth. For example, F1 = 50, Zeff = 5 and ImpactF =
                ' 0.5 give qt = 10 and qtbot = 2, so the pressure is 2 per unit depth below ELss.
                qtbot = qt / Zeff
                ' The top of the triangle, where the pressure is zero, is the lower of the wall top
                ' and the ground point next to the wall: the last one on the left side, the first
                ' one on the right.
                If DR_SIDE = -1 Then ELss = Math.Min(ST.WallTopActive, ST.SurfaceL(ST.SurfaceL.GetUpperBound(0)).Y)
                If DR_SIDE = 1 Then ELss = Math.Min(ST.WallTopActive, ST.SurfaceR(0).Y)
                tempECHO = tempECHO & vbNewLine & MySpaceS & "* Embedment depth For upper wall      D1= " & Math.Round(D1, 3) & MyI.UnitL & vbNewLine
                tempECHO = tempECHO & MySpaceS & "* Total resisting force On upper wall F1= " & Math.Round(F1, 3) & MyI.UnitF & "/" & MyI.UnitL & vbNewLine
                tempECHO = tempECHO & MySpaceS & "* Max impact stress at lower wall, qT = 2 x Impact factor x F1/ D1 = 2 x " & Math.Round(ImpactF, 3) & " x " & Math.Round(F1, 3) & "/" & Math.Round(Zeff, 3) & " = " & Math.Round(qt, 3) & MyI.UnitS & vbNewLine
                ' The reported application elevation is ELss - Zeff, but never below the lower
                ' wall's active bottom.
                tempECHO = tempECHO & MySpaceS & "* Applied at elevation: " & Math.Round(Math.Max(ELss - Zeff, ST.WallBottomActive), 3) & MyI.UnitL & ", zero pressure at top. " & vbNewLine
                If OptRecordXML = True Then
                    MyXML.Add_SimpleText(" ")
                    MyXML.Add_SimpleEqual("F", "res.u", Math.Round(F1, 3), MyI.UnitF & " per " & MyI.UnitL & " of wall (resisting soil force on passive side)")
                    MyXML.Add_FractionTwoByOne("q", "t", "2 I", "f", "", "F", "res.u", "", "D", "1", "", Math.Round(qt, 3), MyI.UnitS & " (maximum impact stress at lower wall)")
                    MyXML.Add_TwoParameterSubtract("Maximum impact stress applied at elevation El", "max.Impact", "EL", "surface", "D", "1", Math.Round(Math.Max(ELss - Zeff, ST.WallBottomActive), 3), MyI.UnitL & " (but above wall bottom El.)")
                End If

                If DR_SIDE = -1 Then
                    I2b = Find_iAtEL(W2, ST.WallBottomActive)
                    I2a = Find_iAtEL(W2, ELss)
                    For i = I2a To I2b
                        If i = I2b Then
                            If W2.RES.EL(i) >= ELss - Zeff Then
                                P1 = qtbot * (ELss - W2.RES.EL(i))
                                W2.SpLI(i).R(MyN) += P1
                            End If
                        Else
                            If i < I2b And W2.RES.EL(i + 1) >= ELss - Zeff Then
                                P1 = qtbot * (ELss - W2.RES.EL(i))

                                If W2.RES.EL(i) <= ELss And W2.RES.EL(i) > ELss - Zeff Then
                                    W2.SpLI(i).R(MyN) += P1
                                    W2.SpLJ(i).R(MyN) += P1
                                End If
                            Else
                                If W2.RES.EL(i) = ELss - Zeff Then
                                    P1 = qtbot * (ELss - W2.RES.EL(i))
                                    W2.SpLI(i).R(MyN) += P1
                                Else
                                    If i < I2b And W2.RES.EL(i) >= ELss - Zeff And W2.RES.EL(i + 1) < ELss - Zeff Then
                                        P1 = qtbot * (ELss - W2.RES.EL(i))
                                        W2.SpLI(i).R(MyN) += P1
                                        Exit For
                                    End If
                                End If
                            End If
                        End If
                        ' Stops once a node is at or below the triangle base, because the pressure
                        ' there has reached its full depth.
                        If W2.RES.EL(i) <= ELss - Zeff Then
                            Exit For
                        End If
                    Next i
                ElseIf DR_SIDE = 1 Then
                    ' Same as the left side, on the right-side springs.
                    I2b = Find_iAtEL(W2, ST.WallBottomActive)
                    ' The right-side walk matches the left one node for node, but writes W2's
                    ' right springs, SpRI and SpRJ.
                    I2a = Find_iAtEL(W2, ELss)
                    For i = I2a To I2b
                        If i = I2b Then
                            If W2.RES.EL(i) >= ELss - Zeff Then
                                P1 = qtbot * (ELss - W2.RES.EL(i))
                                W2.SpRI(i).R(MyN) += P1
                            End If
                        Else
                            If i < I2b And W2.RES.EL(i + 1) >= ELss - Zeff Then
                                If W2.RES.EL(i) <= ELss And W2.RES.EL(i) > ELss - Zeff Then
                                    P1 = qtbot * (ELss - W2.RES.EL(i))
                                    W2.SpRI(i).R(MyN) += P1
                                    W2.SpRJ(i).R(MyN) += P1
                                End If
                            Else
                                If W2.RES.EL(i) = ELss - Zeff Then
                                    P1 = qtbot * (ELss - W2.RES.EL(i))
                                    W2.SpRI(i).R(MyN) += P1
                                Else
                                    If i < I2b And W2.RES.EL(i) >= ELss - Zeff And W2.RES.EL(i + 1) < ELss - Zeff Then
                                        P1 = qtbot * (ELss - W2.RES.EL(i))
                                        W2.SpRI(i).R(MyN) += P1
                                        Exit For
                                    End If
                                End If
                            End If
                        End If
                        ' This is the same stop as on the left side: the loop ends at the first
                        ' node at or below ELss - Zeff.
                        If W2.RES.EL(i) <= ELss - Zeff Then
                            Exit For
                        End If
                    Next i
                End If

            Catch ex As Exception
            End Try
        End Sub


    End Class

End Module
End Namespace
