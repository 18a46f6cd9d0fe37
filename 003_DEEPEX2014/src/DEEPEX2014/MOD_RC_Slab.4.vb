' Lays out the slab's Y-direction reinforcement bars as 3D polylines in the shared Slab_Reinf
' array, choosing a bar pattern from Y_Edges. The main set is spaced across Lx using
' Sections(0).S_x(0), in slots that Define_Slab_reinforcement_table_length has reserved. Extra
' bars driven by Sections(1) and Sections(2) are then appended by growing the array with ReDim
' Preserve. Each bar's corner points come from segment lengths L1 to L5 along Y and two Z levels,
' Dy and h - Dy, scaled by ConvDX. nFull_prev and nFull are passed by reference so the caller
' learns where the table now ends.
Imports DEEPEX2014.MODEL_slab
Imports DEEPEX2014.AuxiliaryFunctions.AuxiliaryFunctions
Imports DEEPEX2014.MODELobjects
Imports MathNet.Numerics.Distributions
Imports DEEPEX2014.MODprojectInfo
Imports Elegant.Ui
Imports Clipper2Lib

Namespace DEEPEX2014
Partial Module MOD_RC_Slab
    Partial Public Class Slab_RC

        ''' <summary>
        ''' n4, n5 and n6 return the spacing counts used for the main, Sections(2) and Sections(1)
        ''' sets, and S_edgeX returns 0. nFull_prev and nFull come in as the current table bounds
        ''' and leave bounding the last block written. MyI supplies the unit system and the ConvDX
        ''' scale. When Y_Edges is not 4, 5, 6 or 7, nothing is written and every ByRef argument
        ''' keeps its incoming value.
        ''' </summary>
        Public Sub Pass_to_slabReinf_Y_dir(ByRef n4 As Integer, ByRef n5 As Integer, ByRef n6 As Integer, ByRef nFull As Integer, ByRef nFull_prev As Integer, ByRef S_edgeX As Double, ByRef MyI As ProjectInformation)
            Dim i As Integer
            Dim dStep As Double

            ' g is the X offset of the first bar. The bars are spread over Lx - d, and d is 2 * g,
            ' so a set of n + 1 bars spaced (Lx - d) / n ends at Lx - g, the same inset as the
            ' first bar. The imperial pair keeps the same 2:1 ratio.
            Dim d As Double = 0.06
            Dim g As Double = 0.03
            If MyI.UnitSystem = UNIT_SYSTEM_TYPE.IMPERIAL Then
                d = 0.16667
                g = 0.08333
            End If

            ' Case 4 bends the alternate bars at both ends and can add extras at both ends. Case 5
            ' bends only at Y = Ly and can add Sections(1) extras there. Case 6 bends only at Y =
            ' 0 and can add Sections(2) extras there. Case 7 uses straight bars only.
            Select Case Me.Y_Edges
                Case 4
                    ' Int floors the count, and dStep re-divides the span so whole gaps fill it
                    ' exactly. Example: Lx = 5.0, d = 0.06, S_x = 0.2, ConvDX = 1 gives n4 =
                    ' Int(24.7) = 24 and dStep = 4.94 / 24 ≈ 0.2058. If S_x(0) is not positive, n4
                    ' keeps its incoming value and dStep stays 0.
                    If Sections(0).S_x(0) > 0.0 Then
                        n4 = Int((Lx - d) / (Sections(0).S_x(0) * MyI.ConvDX))
                        dStep = (Lx - d) / n4
                    End If

                    ' The loops below write only indices nFull_prev + 1 to nFull. They rely on
                    ' this call to set those bounds from n4 and to have room in Slab_Reinf for
                    ' them.
                    Define_Slab_reinforcement_table_length(n4, nFull, nFull_prev)

                    ' Every new slot gets its object first because the two interleaved loops below
                    ' each fill only half of the slots. Each pass also reads the X of an earlier
                    ' slot.
                    For i = nFull_prev + 1 To nFull
                        Slab_Reinf(i) = New Slab_Reinforcement
                        Slab_Reinf(i).Is_X_direction = False
                        Slab_Reinf(i).Is_Extra = False
                        Slab_Reinf(i).R = Sections(0).Ry(0)

                    Next i
                    ' S_edgeX is reset to 0, so every set in this routine starts at X = g. The
                    ' caller receives this value back.
                    S_edgeX = 0

                    ' Straight bars take the odd offsets (first, third, …) of the block. Each one
                    ' runs the full Ly at the h - Dy level.
                    For i = nFull_prev + 1 To nFull Step 2

                        ReDim Slab_Reinf(i).Points(1)
                        Slab_Reinf(i).Points(0) = New Node3D
                        Slab_Reinf(i).Points(1) = New Node3D
                        Slab_Reinf(i).Is_Inclined = False
                        Slab_Reinf(i).L3 = Ly
                        Slab_Reinf(i).L = Slab_Reinf(i).L3

                        Slab_Reinf(i).Points(0).Y = 0
                        Slab_Reinf(i).Points(1).Y = Ly
                        Slab_Reinf(i).Points(0).Z = (Sections(0).h - Sections(0).Dy) * MyI.ConvDX
                        Slab_Reinf(i).Points(1).Z = (Sections(0).h - Sections(0).Dy) * MyI.ConvDX
                        ' The first straight bar sits at S_edgeX + g. Each later one is placed 2 *
                        ' dStep beyond the straight bar two slots back, giving X = g, g + 2dStep,
                        ' g + 4dStep, and so on.
                        If i = nFull_prev + 1 Then
                            Slab_Reinf(i).Points(0).X = S_edgeX + g
                            Slab_Reinf(i).Points(1).X = S_edgeX + g

                        Else
                            Slab_Reinf(i).Points(0).X = Slab_Reinf(i - 2).Points(0).X + 2 * dStep
                            Slab_Reinf(i).Points(1).X = Slab_Reinf(i).Points(0).X
                        End If
                        ' Bars of one kind alternate with bars of the other, so each kind repeats
                        ' at twice the section spacing. Distanse keeps S_x in its input units,
                        ' without ConvDX.
                        Slab_Reinf(i).Distanse = 2 * Sections(0).S_x(0)

                        Slab_Reinf(i).Group = 2
                    Next i

                    ' Bent bars take the even offsets. This loop must run after the straight-bar
                    ' loop because each bent bar is placed dStep beyond the straight bar in slot i
                    ' - 1. The combined set is therefore regular at dStep: g, g + dStep, g +
                    ' 2dStep, and so on.
                    For i = nFull_prev + 2 To nFull Step 2
                        ReDim Slab_Reinf(i).Points(5)
                        Slab_Reinf(i).Points(0) = New Node3D
                        Slab_Reinf(i).Points(1) = New Node3D
                        Slab_Reinf(i).Points(2) = New Node3D
                        Slab_Reinf(i).Points(3) = New Node3D
                        Slab_Reinf(i).Points(4) = New Node3D
                        Slab_Reinf(i).Points(5) = New Node3D
                        Slab_Reinf(i).Is_Inclined = True
                        Slab_Reinf(i).L1 = 0.2 * Ly
                        Slab_Reinf(i).L5 = 0.2 * Ly
                        ' (h - 2(h - Dy)) reduces to (2Dy - h), the difference between the Dy and
                        ' h - Dy levels, scaled by ConvDX. Using that height as the horizontal run
                        ' of each sloped leg makes the leg rise at 45°.
                        Slab_Reinf(i).L2 = (Sections(0).h - 2 * (Sections(0).h - Sections(0).Dy)) * MyI.ConvDX
                        Slab_Reinf(i).L4 = Slab_Reinf(i).L2
                        ' L3 takes whatever remains after both end runs and both sloped runs, so
                        ' the Y coordinates end exactly at Ly. Example: Ly = 5, L2 = 0.1 gives L1
                        ' = L5 = 1 and L3 = 2.8. The points then fall at Y = 0, 1, 1.1, 3.9, 4.0
                        ' and 5.0.
                        Slab_Reinf(i).L3 = Ly - 2 * Slab_Reinf(i).L1 - 2 * Slab_Reinf(i).L2
                        ' L is the developed bar length. Each sloped leg counts as its run divided
                        ' by cos 45°, which is run × √2. With the example above, L = 1 + 2.8 + 1 +
                        ' 2 × 0.1414 ≈ 5.083.
                        Slab_Reinf(i).L = Slab_Reinf(i).L1 + Slab_Reinf(i).L3 + Slab_Reinf(i).L5 +
                                    Slab_Reinf(i).L2 / System.Math.Cos(Math.PI / 4) + Slab_Reinf(i).L4 / System.Math.Cos(Math.PI / 4)

                        Slab_Reinf(i).Points(0).Y = 0
                        Slab_Reinf(i).Points(1).Y = Slab_Reinf(i).L1
                        Slab_Reinf(i).Points(2).Y = Slab_Reinf(i).L1 + Slab_Reinf(i).L2
                        Slab_Reinf(i).Points(3).Y = Slab_Reinf(i).L1 + Slab_Reinf(i).L2 + Slab_Reinf(i).L3
                        Slab_Reinf(i).Points(4).Y = Slab_Reinf(i).L1 + Slab_Reinf(i).L2 + Slab_Reinf(i).L3 + Slab_Reinf(i).L4
                        Slab_Reinf(i).Points(5).Y = Slab_Reinf(i).L1 + Slab_Reinf(i).L2 + Slab_Reinf(i).L3 + Slab_Reinf(i).L4 + Slab_Reinf(i).L5

                        ' Both ends lie at the Dy level and the middle run at h - Dy, the same
                        ' level as the straight bars beside it. Points 1–2 and 3–4 form the two
                        ' 45° transitions.
                        Slab_Reinf(i).Points(0).Z = (Sections(0).Dy) * MyI.ConvDX
                        Slab_Reinf(i).Points(1).Z = (Sections(0).Dy) * MyI.ConvDX
                        Slab_Reinf(i).Points(2).Z = (Sections(0).h - Sections(0).Dy) * MyI.ConvDX
                        Slab_Reinf(i).Points(3).Z = (Sections(0).h - Sections(0).Dy) * MyI.ConvDX
                        Slab_Reinf(i).Points(4).Z = (Sections(0).Dy) * MyI.ConvDX
                        Slab_Reinf(i).Points(5).Z = (Sections(0).Dy) * MyI.ConvDX

                        ' All six points share one X, so the bar stays in a single YZ plane.
                        Slab_Reinf(i).Points(0).X = Slab_Reinf(i - 1).Points(0).X + dStep
                        Slab_Reinf(i).Points(1).X = Slab_Reinf(i).Points(0).X
                        Slab_Reinf(i).Points(2).X = Slab_Reinf(i).Points(0).X
                        Slab_Reinf(i).Points(3).X = Slab_Reinf(i).Points(0).X
                        Slab_Reinf(i).Points(4).X = Slab_Reinf(i).Points(0).X
                        Slab_Reinf(i).Points(5).X = Slab_Reinf(i).Points(0).X

                        Slab_Reinf(i).Distanse = 2 * Sections(0).S_x(0)

                        Slab_Reinf(i).Group = 3
                    Next i

                    ' The Sections(2) extras are added only when S_add(0) is positive. Their count
                    ' and step come from Sections(2).S_x(0) over the same Lx - d span. There are
                    ' n5 + 1 bars, so the last one lands at g + n5 × dStep = Lx - g.
                    If Sections(2).S_add(0) > 0.0 Then
                        n5 = Int((Lx - d) / (Sections(2).S_x(0) * MyI.ConvDX))
                        dStep = (Lx - d) / n5

                        ' The new block begins right after the last slot written so far. ReDim
                        ' Preserve grows the array while keeping every earlier bar.
                        nFull_prev = nFull
                        nFull = nFull + n5 + 1

                        ReDim Preserve Slab_Reinf(nFull)
                        For i = nFull_prev + 1 To nFull
                            Slab_Reinf(i) = New Slab_Reinforcement
                            Slab_Reinf(i).Is_X_direction = False
                            Slab_Reinf(i).Is_Extra = True
                            ' Even the extras take their R from Sections(0).Ry(0), not from the
                            ' section that sets their spacing.
                            Slab_Reinf(i).R = Sections(0).Ry(0)
                        Next i
                        For i = nFull_prev + 1 To nFull
                            ReDim Slab_Reinf(i).Points(3)
                            Slab_Reinf(i).Points(0) = New Node3D
                            Slab_Reinf(i).Points(1) = New Node3D
                            Slab_Reinf(i).Points(2) = New Node3D
                            Slab_Reinf(i).Points(3) = New Node3D
                            Slab_Reinf(i).Is_Inclined = True
                            Slab_Reinf(i).L1 = 0.2 * Ly
                            Slab_Reinf(i).L2 = (Sections(0).h - 2 * (Sections(0).h - Sections(0).Dy)) * MyI.ConvDX
                            ' This final run is a fixed 0.25. Unlike L1 and L2, it is not scaled
                            ' by Ly, ConvDX or the unit system.
                            Slab_Reinf(i).L3 = 0.25
                            Slab_Reinf(i).L = Slab_Reinf(i).L1 + Slab_Reinf(i).L2 / System.Math.Cos(Math.PI / 4) + Slab_Reinf(i).L3

                            ' This bar covers only the Y = 0 end. It runs along L1 at the Dy
                            ' level, rises at 45° over L2 to h - Dy, then continues 0.25 further.
                            ' Its last point is at Y = 0.2Ly + L2 + 0.25.
                            Slab_Reinf(i).Points(0).Y = 0
                            Slab_Reinf(i).Points(1).Y = Slab_Reinf(i).L1
                            Slab_Reinf(i).Points(2).Y = Slab_Reinf(i).L1 + Slab_Reinf(i).L2
                            Slab_Reinf(i).Points(3).Y = Slab_Reinf(i).L1 + Slab_Reinf(i).L2 + Slab_Reinf(i).L3

                            Slab_Reinf(i).Points(0).Z = (Sections(0).Dy) * MyI.ConvDX
                            Slab_Reinf(i).Points(1).Z = (Sections(0).Dy) * MyI.ConvDX
                            Slab_Reinf(i).Points(2).Z = (Sections(0).h - Sections(0).Dy) * MyI.ConvDX
                            Slab_Reinf(i).Points(3).Z = (Sections(0).h - Sections(0).Dy) * MyI.ConvDX

                            ' The extras restart at S_edgeX + g and then step by their own dStep
                            ' from the previous slot. Their X positions do not depend on the main
                            ' set, and consecutive slots are adjacent bars, not interleaved.
                            If i = nFull_prev + 1 Then
                                Slab_Reinf(i).Points(0).X = S_edgeX + g
                                Slab_Reinf(i).Points(1).X = Slab_Reinf(i).Points(0).X
                                Slab_Reinf(i).Points(2).X = Slab_Reinf(i).Points(0).X
                                Slab_Reinf(i).Points(3).X = Slab_Reinf(i).Points(0).X

                            Else
                                Slab_Reinf(i).Points(0).X = Slab_Reinf(i - 1).Points(0).X + dStep
                                Slab_Reinf(i).Points(1).X = Slab_Reinf(i).Points(0).X
                                Slab_Reinf(i).Points(2).X = Slab_Reinf(i).Points(0).X
                                Slab_Reinf(i).Points(3).X = Slab_Reinf(i).Points(0).X
                            End If

                            ' Here every extra bar is adjacent to the next, so Distanse is the
                            ' plain section spacing, not doubled.
                            Slab_Reinf(i).Distanse = Sections(2).S_x(0)
                            Slab_Reinf(i).Group = 5

                        Next i

                    End If


                    ' The Sections(1) extras mirror the Sections(2) ones at the Y = Ly end. Their
                    ' count, step and X layout follow the same rules, using Sections(1).S_x(0).
                    If Sections(1).S_add(0) > 0.0 Then
                        n6 = Int((Lx - d) / (Sections(1).S_x(0) * MyI.ConvDX))

                        dStep = (Lx - d) / n6
                        nFull_prev = nFull
                        nFull = nFull + n6 + 1

                        ReDim Preserve Slab_Reinf(nFull)
                        For i = nFull_prev + 1 To nFull
                            Slab_Reinf(i) = New Slab_Reinforcement
                            Slab_Reinf(i).Is_X_direction = False
                            Slab_Reinf(i).Is_Extra = True
                            Slab_Reinf(i).R = Sections(0).Ry(0)
                        Next i
                        For i = nFull_prev + 1 To nFull
                            ReDim Slab_Reinf(i).Points(3)
                            Slab_Reinf(i).Points(0) = New Node3D
                            Slab_Reinf(i).Points(1) = New Node3D
                            Slab_Reinf(i).Points(2) = New Node3D
                            Slab_Reinf(i).Points(3) = New Node3D
                            Slab_Reinf(i).Is_Inclined = True
                            Slab_Reinf(i).L5 = 0.2 * Ly
                            Slab_Reinf(i).L4 = (Sections(0).h - 2 * (Sections(0).h - Sections(0).Dy)) * MyI.ConvDX
                            ' Only L3, L4 and L5 are set here. L3 = Ly - 2L4 - 2L5 makes Points(0)
                            ' start at Y = L4 + L5. Example: Ly = 5, L4 = 0.1 gives L5 = 1 and L3
                            ' = 2.8, so the points fall at Y = 1.1, 3.9, 4.0 and 5.0.
                            Slab_Reinf(i).L3 = Ly - 2 * Slab_Reinf(i).L4 - 2 * Slab_Reinf(i).L5
                            Slab_Reinf(i).L = Slab_Reinf(i).L3 + Slab_Reinf(i).L4 / System.Math.Cos(Math.PI / 4) + Slab_Reinf(i).L5

                            ' The Y values are measured back from Ly, so Points(3) always lands
                            ' exactly on Ly.
                            Slab_Reinf(i).Points(0).Y = Ly - Slab_Reinf(i).L5 - Slab_Reinf(i).L4 - Slab_Reinf(i).L3
                            Slab_Reinf(i).Points(1).Y = Ly - Slab_Reinf(i).L5 - Slab_Reinf(i).L4
                            Slab_Reinf(i).Points(2).Y = Ly - Slab_Reinf(i).L5
                            Slab_Reinf(i).Points(3).Y = Ly

                            ' The bar runs at h - Dy for L3, drops at 45° to Dy over L4, and
                            ' finishes along L5 to the Y = Ly end.
                            Slab_Reinf(i).Points(0).Z = (Sections(0).h - Sections(0).Dy) * MyI.ConvDX
                            Slab_Reinf(i).Points(1).Z = (Sections(0).h - Sections(0).Dy) * MyI.ConvDX
                            Slab_Reinf(i).Points(2).Z = (Sections(0).Dy) * MyI.ConvDX
                            Slab_Reinf(i).Points(3).Z = (Sections(0).Dy) * MyI.ConvDX

                            If i = nFull_prev + 1 Then

                                Slab_Reinf(i).Points(0).X = S_edgeX + g
                                Slab_Reinf(i).Points(1).X = Slab_Reinf(i).Points(0).X
                                Slab_Reinf(i).Points(2).X = Slab_Reinf(i).Points(0).X
                                Slab_Reinf(i).Points(3).X = Slab_Reinf(i).Points(0).X

                            Else
                                Slab_Reinf(i).Points(0).X = Slab_Reinf(i - 1).Points(0).X + dStep
                                Slab_Reinf(i).Points(1).X = Slab_Reinf(i).Points(0).X
                                Slab_Reinf(i).Points(2).X = Slab_Reinf(i).Points(0).X
                                Slab_Reinf(i).Points(3).X = Slab_Reinf(i).Points(0).X

                            End If
                            Slab_Reinf(i).Distanse = Sections(1).S_x(0)
                            Slab_Reinf(i).Group = 4

                        Next i
                    End If
                ' Case 7 has no bent or extra bars. Every slot from
                ' Define_Slab_reinforcement_table_length becomes a straight full-length bar at the
                ' h - Dy level.
                Case 7
                    If Sections(0).S_x(0) > 0.0 Then
                        n4 = Int((Lx - d) / (Sections(0).S_x(0) * MyI.ConvDX))
                        dStep = (Lx - d) / n4
                    End If

                    Define_Slab_reinforcement_table_length(n4, nFull, nFull_prev)

                    For i = nFull_prev + 1 To nFull
                        Slab_Reinf(i) = New Slab_Reinforcement
                        Slab_Reinf(i).Is_X_direction = False
                        Slab_Reinf(i).Is_Extra = False
                        Slab_Reinf(i).R = Sections(0).Ry(0)

                    Next i
                    S_edgeX = 0

                    ' Here the loop steps one slot at a time, so each bar sits dStep beyond its
                    ' neighbour in slot i - 1.
                    For i = nFull_prev + 1 To nFull
                        ReDim Slab_Reinf(i).Points(1)
                        Slab_Reinf(i).Points(0) = New Node3D
                        Slab_Reinf(i).Points(1) = New Node3D
                        Slab_Reinf(i).Is_Inclined = False
                        Slab_Reinf(i).L3 = Ly
                        Slab_Reinf(i).L = Slab_Reinf(i).L3

                        Slab_Reinf(i).Points(0).Y = 0
                        Slab_Reinf(i).Points(1).Y = Ly
                        Slab_Reinf(i).Points(0).Z = (Sections(0).h - Sections(0).Dy) * MyI.ConvDX
                        Slab_Reinf(i).Points(1).Z = (Sections(0).h - Sections(0).Dy) * MyI.ConvDX
                        If i = nFull_prev + 1 Then
                            Slab_Reinf(i).Points(0).X = S_edgeX + g
                            Slab_Reinf(i).Points(1).X = S_edgeX + g

                        Else
                            Slab_Reinf(i).Points(0).X = Slab_Reinf(i - 1).Points(0).X + dStep
                            Slab_Reinf(i).Points(1).X = Slab_Reinf(i).Points(0).X
                        End If
                        ' Adjacent bars are the same kind here, so Distanse is S_x itself, not 2 *
                        ' S_x.
                        Slab_Reinf(i).Distanse = Sections(0).S_x(0)

                        Slab_Reinf(i).Group = 2
                    Next i


                ' Case 5 uses the same interleaving as case 4, but its bent bars bend only at the
                ' Y = Ly end.
                Case 5
                    If Sections(0).S_x(0) > 0.0 Then
                        n4 = Int((Lx - d) / (Sections(0).S_x(0) * MyI.ConvDX))
                        dStep = (Lx - d) / n4
                    End If

                    Define_Slab_reinforcement_table_length(n4, nFull, nFull_prev)

                    For i = nFull_prev + 1 To nFull
                        Slab_Reinf(i) = New Slab_Reinforcement
                        Slab_Reinf(i).Is_X_direction = False
                        Slab_Reinf(i).Is_Extra = False
                        Slab_Reinf(i).R = Sections(0).Ry(0)

                    Next i
                    S_edgeX = 0

                    For i = nFull_prev + 1 To nFull Step 2

                        ReDim Slab_Reinf(i).Points(1)
                        Slab_Reinf(i).Points(0) = New Node3D
                        Slab_Reinf(i).Points(1) = New Node3D
                        Slab_Reinf(i).Is_Inclined = False
                        Slab_Reinf(i).L3 = Ly
                        Slab_Reinf(i).L = Slab_Reinf(i).L3

                        Slab_Reinf(i).Points(0).Y = 0
                        Slab_Reinf(i).Points(1).Y = Ly
                        Slab_Reinf(i).Points(0).Z = (Sections(0).h - Sections(0).Dy) * MyI.ConvDX
                        Slab_Reinf(i).Points(1).Z = (Sections(0).h - Sections(0).Dy) * MyI.ConvDX
                        If i = nFull_prev + 1 Then
                            Slab_Reinf(i).Points(0).X = S_edgeX + g
                            Slab_Reinf(i).Points(1).X = S_edgeX + g

                        Else
                            Slab_Reinf(i).Points(0).X = Slab_Reinf(i - 2).Points(0).X + 2 * dStep
                            Slab_Reinf(i).Points(1).X = Slab_Reinf(i).Points(0).X
                        End If
                        Slab_Reinf(i).Distanse = 2 * Sections(0).S_x(0)

                        Slab_Reinf(i).Group = 2
                    Next i

                    For i = nFull_prev + 2 To nFull Step 2
                        ReDim Slab_Reinf(i).Points(5)
                        Slab_Reinf(i).Points(0) = New Node3D
                        Slab_Reinf(i).Points(1) = New Node3D
                        Slab_Reinf(i).Points(2) = New Node3D
                        Slab_Reinf(i).Points(3) = New Node3D
                        Slab_Reinf(i).Points(4) = New Node3D
                        Slab_Reinf(i).Points(5) = New Node3D
                        Slab_Reinf(i).Is_Inclined = True
                        ' With L1 and L2 at zero, Points(0) to Points(2) all sit at Y = 0, and L3
                        ' = Ly - L4 - L5 still ends the bar at Ly. Example: Ly = 5, L4 = 0.1 gives
                        ' L3 = 3.9, with points at Y = 0, 0, 0, 3.9, 4.0 and 5.0. The zero L2 adds
                        ' nothing to L.
                        Slab_Reinf(i).L1 = 0
                        Slab_Reinf(i).L5 = 0.2 * Ly
                        Slab_Reinf(i).L2 = 0
                        Slab_Reinf(i).L4 = (Sections(0).h - 2 * (Sections(0).h - Sections(0).Dy)) * MyI.ConvDX
                        Slab_Reinf(i).L3 = Ly - Slab_Reinf(i).L4 - Slab_Reinf(i).L5
                        Slab_Reinf(i).L = Slab_Reinf(i).L1 + Slab_Reinf(i).L3 + Slab_Reinf(i).L5 +
                       Slab_Reinf(i).L2 / System.Math.Cos(Math.PI / 4) + Slab_Reinf(i).L4 / System.Math.Cos(Math.PI / 4)

                        Slab_Reinf(i).Points(0).Y = 0
                        Slab_Reinf(i).Points(1).Y = Slab_Reinf(i).L1
                        Slab_Reinf(i).Points(2).Y = Slab_Reinf(i).L1 + Slab_Reinf(i).L2
                        Slab_Reinf(i).Points(3).Y = Slab_Reinf(i).L1 + Slab_Reinf(i).L2 + Slab_Reinf(i).L3
                        Slab_Reinf(i).Points(4).Y = Slab_Reinf(i).L1 + Slab_Reinf(i).L2 + Slab_Reinf(i).L3 + Slab_Reinf(i).L4
                        Slab_Reinf(i).Points(5).Y = Slab_Reinf(i).L1 + Slab_Reinf(i).L2 + Slab_Reinf(i).L3 + Slab_Reinf(i).L4 + Slab_Reinf(i).L5

                        ' The bar starts at h - Dy and drops to Dy only over the last two
                        ' segments, toward Y = Ly.
                        Slab_Reinf(i).Points(0).Z = (Sections(0).h - Sections(0).Dy) * MyI.ConvDX
                        Slab_Reinf(i).Points(1).Z = (Sections(0).h - Sections(0).Dy) * MyI.ConvDX
                        Slab_Reinf(i).Points(2).Z = (Sections(0).h - Sections(0).Dy) * MyI.ConvDX
                        Slab_Reinf(i).Points(3).Z = (Sections(0).h - Sections(0).Dy) * MyI.ConvDX
                        Slab_Reinf(i).Points(4).Z = (Sections(0).Dy) * MyI.ConvDX
                        Slab_Reinf(i).Points(5).Z = (Sections(0).Dy) * MyI.ConvDX

                        Slab_Reinf(i).Points(0).X = Slab_Reinf(i - 1).Points(0).X + dStep
                        Slab_Reinf(i).Points(1).X = Slab_Reinf(i).Points(0).X
                        Slab_Reinf(i).Points(2).X = Slab_Reinf(i).Points(0).X
                        Slab_Reinf(i).Points(3).X = Slab_Reinf(i).Points(0).X
                        Slab_Reinf(i).Points(4).X = Slab_Reinf(i).Points(0).X
                        Slab_Reinf(i).Points(5).X = Slab_Reinf(i).Points(0).X

                        Slab_Reinf(i).Distanse = 2 * Sections(0).S_x(0)

                        Slab_Reinf(i).Group = 3
                    Next i

                    ' Only the Sections(1) extras, which sit at the Y = Ly end, are added in this
                    ' case. Sections(2) is not consulted.
                    If Sections(1).S_add(0) > 0.0 Then
                        n6 = Int((Lx - d) / (Sections(1).S_x(0) * MyI.ConvDX))

                        dStep = (Lx - d) / n6
                        nFull_prev = nFull
                        nFull = nFull + n6 + 1

                        ReDim Preserve Slab_Reinf(nFull)
                        For i = nFull_prev + 1 To nFull
                            Slab_Reinf(i) = New Slab_Reinforcement
                            Slab_Reinf(i).Is_X_direction = False
                            Slab_Reinf(i).Is_Extra = True
                            Slab_Reinf(i).R = Sections(0).Ry(0)
                        Next i
                        For i = nFull_prev + 1 To nFull
                            ReDim Slab_Reinf(i).Points(3)
                            Slab_Reinf(i).Points(0) = New Node3D
                            Slab_Reinf(i).Points(1) = New Node3D
                            Slab_Reinf(i).Points(2) = New Node3D
                            Slab_Reinf(i).Points(3) = New Node3D
                            Slab_Reinf(i).Is_Inclined = True
                            Slab_Reinf(i).L5 = 0.2 * Ly
                            Slab_Reinf(i).L4 = (Sections(0).h - 2 * (Sections(0).h - Sections(0).Dy)) * MyI.ConvDX
                            Slab_Reinf(i).L3 = Ly - 2 * Slab_Reinf(i).L4 - 2 * Slab_Reinf(i).L5
                            Slab_Reinf(i).L = Slab_Reinf(i).L3 + Slab_Reinf(i).L4 / System.Math.Cos(Math.PI / 4) + Slab_Reinf(i).L5

                            Slab_Reinf(i).Points(0).Y = Ly - Slab_Reinf(i).L5 - Slab_Reinf(i).L4 - Slab_Reinf(i).L3
                            Slab_Reinf(i).Points(1).Y = Ly - Slab_Reinf(i).L5 - Slab_Reinf(i).L4
                            Slab_Reinf(i).Points(2).Y = Ly - Slab_Reinf(i).L5
                            Slab_Reinf(i).Points(3).Y = Ly

                            Slab_Reinf(i).Points(0).Z = (Sections(0).h - Sections(0).Dy) * MyI.ConvDX
                            Slab_Reinf(i).Points(1).Z = (Sections(0).h - Sections(0).Dy) * MyI.ConvDX
                            Slab_Reinf(i).Points(2).Z = (Sections(0).Dy) * MyI.ConvDX
                            Slab_Reinf(i).Points(3).Z = (Sections(0).Dy) * MyI.ConvDX

                            If i = nFull_prev + 1 Then
                                Slab_Reinf(i).Points(0).X = S_edgeX + g
                                Slab_Reinf(i).Points(1).X = Slab_Reinf(i).Points(0).X
                                Slab_Reinf(i).Points(2).X = Slab_Reinf(i).Points(0).X
                                Slab_Reinf(i).Points(3).X = Slab_Reinf(i).Points(0).X

                            Else
                                Slab_Reinf(i).Points(0).X = Slab_Reinf(i - 1).Points(0).X + dStep
                                Slab_Reinf(i).Points(1).X = Slab_Reinf(i).Points(0).X
                                Slab_Reinf(i).Points(2).X = Slab_Reinf(i).Points(0).X
                                Slab_Reinf(i).Points(3).X = Slab_Reinf(i).Points(0).X

                            End If
                            Slab_Reinf(i).Distanse = Sections(1).S_x(0)
                            Slab_Reinf(i).Group = 4

                        Next i
                    End If
                ' Case 6 mirrors case 5. Its bent bars bend only at the Y = 0 end, and only
                ' Sections(2) extras may be added.
                Case 6
                    If Sections(0).S_x(0) > 0.0 Then
                        n4 = Int((Lx - d) / (Sections(0).S_x(0) * MyI.ConvDX))
                        dStep = (Lx - d) / n4
                    End If

                    Define_Slab_reinforcement_table_length(n4, nFull, nFull_prev)

                    For i = nFull_prev + 1 To nFull
                        Slab_Reinf(i) = New Slab_Reinforcement
                        Slab_Reinf(i).Is_X_direction = False
                        Slab_Reinf(i).Is_Extra = False
                        Slab_Reinf(i).R = Sections(0).Ry(0)

                    Next i
                    S_edgeX = 0

                    For i = nFull_prev + 1 To nFull Step 2

                        ReDim Slab_Reinf(i).Points(1)
                        Slab_Reinf(i).Points(0) = New Node3D
                        Slab_Reinf(i).Points(1) = New Node3D
                        Slab_Reinf(i).Is_Inclined = False
                        Slab_Reinf(i).L3 = Ly
                        Slab_Reinf(i).L = Slab_Reinf(i).L3

                        Slab_Reinf(i).Points(0).Y = 0
                        Slab_Reinf(i).Points(1).Y = Ly
                        Slab_Reinf(i).Points(0).Z = (Sections(0).h - Sections(0).Dy) * MyI.ConvDX
                        Slab_Reinf(i).Points(1).Z = (Sections(0).h - Sections(0).Dy) * MyI.ConvDX
                        If i = nFull_prev + 1 Then
                            Slab_Reinf(i).Points(0).X = S_edgeX + g
                            Slab_Reinf(i).Points(1).X = S_edgeX + g

                        Else
                            Slab_Reinf(i).Points(0).X = Slab_Reinf(i - 2).Points(0).X + 2 * dStep
                            Slab_Reinf(i).Points(1).X = Slab_Reinf(i).Points(0).X
                        End If
                        Slab_Reinf(i).Distanse = 2 * Sections(0).S_x(0)

                        Slab_Reinf(i).Group = 2
                    Next i

                    For i = nFull_prev + 2 To nFull Step 2
                        ReDim Slab_Reinf(i).Points(5)
                        Slab_Reinf(i).Points(0) = New Node3D
                        Slab_Reinf(i).Points(1) = New Node3D
                        Slab_Reinf(i).Points(2) = New Node3D
                        Slab_Reinf(i).Points(3) = New Node3D
                        Slab_Reinf(i).Points(4) = New Node3D
                        Slab_Reinf(i).Points(5) = New Node3D
                        Slab_Reinf(i).Is_Inclined = True
                        ' With L4 and L5 at zero, Points(3) to Points(5) coincide at Y = Ly. L3 =
                        ' Ly - L1 - L2 still ends the bar at Ly. Example: Ly = 5, L2 = 0.1 gives
                        ' L1 = 1 and L3 = 3.9.
                        Slab_Reinf(i).L1 = 0.2 * Ly
                        Slab_Reinf(i).L5 = 0
                        Slab_Reinf(i).L2 = (Sections(0).h - 2 * (Sections(0).h - Sections(0).Dy)) * MyI.ConvDX
                        Slab_Reinf(i).L4 = 0
                        Slab_Reinf(i).L3 = Ly - Slab_Reinf(i).L1 - Slab_Reinf(i).L2
                        Slab_Reinf(i).L = Slab_Reinf(i).L1 + Slab_Reinf(i).L3 + Slab_Reinf(i).L5 +
                                   Slab_Reinf(i).L2 / System.Math.Cos(Math.PI / 4) + Slab_Reinf(i).L4 / System.Math.Cos(Math.PI / 4)

                        Slab_Reinf(i).Points(0).Y = 0
                        Slab_Reinf(i).Points(1).Y = Slab_Reinf(i).L1
                        Slab_Reinf(i).Points(2).Y = Slab_Reinf(i).L1 + Slab_Reinf(i).L2
                        Slab_Reinf(i).Points(3).Y = Slab_Reinf(i).L1 + Slab_Reinf(i).L2 + Slab_Reinf(i).L3
                        Slab_Reinf(i).Points(4).Y = Slab_Reinf(i).L1 + Slab_Reinf(i).L2 + Slab_Reinf(i).L3 + Slab_Reinf(i).L4
                        Slab_Reinf(i).Points(5).Y = Slab_Reinf(i).L1 + Slab_Reinf(i).L2 + Slab_Reinf(i).L3 + Slab_Reinf(i).L4 + Slab_Reinf(i).L5

                        ' The bar starts at Dy, rises at 45° between Points 1 and 2, then stays at
                        ' h - Dy to Y = Ly.
                        Slab_Reinf(i).Points(0).Z = (Sections(0).Dy) * MyI.ConvDX
                        Slab_Reinf(i).Points(1).Z = (Sections(0).Dy) * MyI.ConvDX
                        Slab_Reinf(i).Points(2).Z = (Sections(0).h - Sections(0).Dy) * MyI.ConvDX
                        Slab_Reinf(i).Points(3).Z = (Sections(0).h - Sections(0).Dy) * MyI.ConvDX
                        Slab_Reinf(i).Points(4).Z = (Sections(0).h - Sections(0).Dy) * MyI.ConvDX
                        Slab_Reinf(i).Points(5).Z = (Sections(0).h - Sections(0).Dy) * MyI.ConvDX

                        Slab_Reinf(i).Points(0).X = Slab_Reinf(i - 1).Points(0).X + dStep
                        Slab_Reinf(i).Points(1).X = Slab_Reinf(i).Points(0).X
                        Slab_Reinf(i).Points(2).X = Slab_Reinf(i).Points(0).X
                        Slab_Reinf(i).Points(3).X = Slab_Reinf(i).Points(0).X
                        Slab_Reinf(i).Points(4).X = Slab_Reinf(i).Points(0).X
                        Slab_Reinf(i).Points(5).X = Slab_Reinf(i).Points(0).X

                        Slab_Reinf(i).Distanse = 2 * Sections(0).S_x(0)

                        Slab_Reinf(i).Group = 3
                    Next i

                    ' The Sections(2) extras here repeat the case 4 block unchanged. They are
                    ' short bars at the Y = 0 end, n5 + 1 of them, starting at X = g.
                    If Sections(2).S_add(0) > 0.0 Then
                        n5 = Int((Lx - d) / (Sections(2).S_x(0) * MyI.ConvDX))
                        dStep = (Lx - d) / n5

                        nFull_prev = nFull
                        nFull = nFull + n5 + 1

                        ReDim Preserve Slab_Reinf(nFull)
                        For i = nFull_prev + 1 To nFull
                            Slab_Reinf(i) = New Slab_Reinforcement
                            Slab_Reinf(i).Is_X_direction = False
                            Slab_Reinf(i).Is_Extra = True
                            Slab_Reinf(i).R = Sections(0).Ry(0)
                        Next i
                        For i = nFull_prev + 1 To nFull
                            ReDim Slab_Reinf(i).Points(3)
                            Slab_Reinf(i).Points(0) = New Node3D
                            Slab_Reinf(i).Points(1) = New Node3D
                            Slab_Reinf(i).Points(2) = New Node3D
                            Slab_Reinf(i).Points(3) = New Node3D
                            Slab_Reinf(i).Is_Inclined = True
                            Slab_Reinf(i).L1 = 0.2 * Ly
                            Slab_Reinf(i).L2 = (Sections(0).h - 2 * (Sections(0).h - Sections(0).Dy)) * MyI.ConvDX
                            Slab_Reinf(i).L3 = 0.25
                            Slab_Reinf(i).L = Slab_Reinf(i).L1 + Slab_Reinf(i).L2 / System.Math.Cos(Math.PI / 4) + Slab_Reinf(i).L3

                            Slab_Reinf(i).Points(0).Y = 0
                            Slab_Reinf(i).Points(1).Y = Slab_Reinf(i).L1
                            Slab_Reinf(i).Points(2).Y = Slab_Reinf(i).L1 + Slab_Reinf(i).L2
                            Slab_Reinf(i).Points(3).Y = Slab_Reinf(i).L1 + Slab_Reinf(i).L2 + Slab_Reinf(i).L3

                            Slab_Reinf(i).Points(0).Z = (Sections(0).Dy) * MyI.ConvDX
                            Slab_Reinf(i).Points(1).Z = (Sections(0).Dy) * MyI.ConvDX
                            Slab_Reinf(i).Points(2).Z = (Sections(0).h - Sections(0).Dy) * MyI.ConvDX
                            Slab_Reinf(i).Points(3).Z = (Sections(0).h - Sections(0).Dy) * MyI.ConvDX

                            If i = nFull_prev + 1 Then
                                Slab_Reinf(i).Points(0).X = S_edgeX + g
                                Slab_Reinf(i).Points(1).X = Slab_Reinf(i).Points(0).X
                                Slab_Reinf(i).Points(2).X = Slab_Reinf(i).Points(0).X
                                Slab_Reinf(i).Points(3).X = Slab_Reinf(i).Points(0).X

                            Else
                                Slab_Reinf(i).Points(0).X = Slab_Reinf(i - 1).Points(0).X + dStep
                                Slab_Reinf(i).Points(1).X = Slab_Reinf(i).Points(0).X
                                Slab_Reinf(i).Points(2).X = Slab_Reinf(i).Points(0).X
                                Slab_Reinf(i).Points(3).X = Slab_Reinf(i).Points(0).X
                            End If

                            ' Distanse is the unscaled Sections(2) spacing, and Group 5 marks
                            ' these as the Y = 0 end extras, apart from the Group 4 extras at Y =
                            ' Ly.
                            Slab_Reinf(i).Distanse = Sections(2).S_x(0)
                            Slab_Reinf(i).Group = 5

                        Next i
                    End If

            End Select
        End Sub

    End Class
End Module
End Namespace
