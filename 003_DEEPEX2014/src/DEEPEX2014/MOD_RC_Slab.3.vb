' Builds the X-direction bar layout of a slab by appending one Slab_Reinforcement per bar to the
' shared Slab_Reinf array, each with its polyline points, segment lengths, spacing, Rx value and
' group code. X_Edges selects the bar shapes. Case 3 makes only straight bars. Case 0 alternates
' straight bars with bars that change level near both ends, case 1 near X = 0 only and case 2 near
' X = Lx only, and optional extra short bars are driven by Sections(3) and Sections(4). Bars run
' along X between 0 and Lx and are stepped across Y at an even pitch derived from the nominal
' section spacing. The caller threads nFull_prev and nFull through successive calls so each batch
' lands in the slots after the previous one, and gets the interval counts and S_edgeY back by
' reference.
Namespace DEEPEX2014
Partial Module MOD_RC_Slab

    Partial Public Class Slab_RC


        ''' <summary>
        ''' Returns by reference n1 (main intervals), n2 and n3 (extra intervals for Sections(3) and
        ''' Sections(4)), the updated slot range nFull_prev to nFull, and S_edgeY. n2 and n3 are
        ''' assigned only when the matching extra block runs. For X_Edges values other than 0 to 3,
        ''' nothing is assigned or created.
        ''' </summary>
        Sub Pass_to_slabReinf_X_dir(ByRef n1 As Integer, _
                                    ByRef n2 As Integer, _
                                    ByRef n3 As Integer, _
                                    ByRef nFull As Integer, _
                                    ByRef nFull_prev As Integer, _
                                    ByRef S_edgeY As Double, ByRef MyI As MODprojectInfo.ProjectInformation)

            Dim i As Integer
            ' Lmin_c is the total Y clearance taken off Ly before dividing it into intervals.
            ' curtin_y_min is half of it and is the offset of the first bar from Y = 0. With
            ' UnitSystem 1 both switch to the larger pair 0.16667 and 0.08333.
            Dim Lmin_c As Double = 0.06
            Dim curtin_y_min As Double = 0.06 / 2.0

            If MyI.UnitSystem = 1 Then
                Lmin_c = 0.16667
                curtin_y_min = 0.08333
            End If

            ' Sy_Av holds the even Y pitch of the batch being laid out and is reassigned before
            ' each extra batch, so every batch uses its own pitch. If the main spacing is not
            ' positive, Sy_Av stays 0 and every main bar after the first lands on the same Y.
            Dim Sy_Av As Double

            ' Every Case repeats the same slot handling; only the bar shapes and the extra batches
            ' differ. Values outside 0 to 3 fall through and add no bars.
            Select Case Me.X_Edges
                Case 0
                    ' n1 is the number of whole nominal spacings that fit in Ly − Lmin_c, and
                    ' Sy_Av spreads that width evenly over them. Example: Ly = 5, Lmin_c = 0.06,
                    ' S_y = 0.2 and ConvDX = 1 give n1 = Int(24.7) = 24 and Sy_Av = 4.94 / 24 ≈
                    ' 0.2058, slightly wider than nominal. When S_y(0) is not positive, n1 keeps
                    ' the value passed in.
                    If Me.Sections(0).S_y(0) > 0.0 Then
                        n1 = Int((Me.Ly - Lmin_c) / (Me.Sections(0).S_y(0) * MyI.ConvDX))

                        Sy_Av = (Me.Ly - Lmin_c) / n1

                    End If

                    ' The loops below write slots nFull_prev + 1 through nFull as this call leaves
                    ' them, so those slots must exist in Slab_Reinf after it returns.
                    Call Define_Slab_reinforcement_table_length(n1, nFull, nFull_prev)

                    ' Every new slot gets a fresh object, the X flag, the non-extra flag and the
                    ' Sections(0).Rx(0) value before any geometry is set. The geometry loops that
                    ' follow rely on these objects already existing.
                    For i = nFull_prev + 1 To nFull
                        Slab_Reinf(i) = New Slab_Reinforcement
                        Slab_Reinf(i).Is_X_direction = True
                        Slab_Reinf(i).Is_Extra = False
                        Slab_Reinf(i).R = Me.Sections(0).Rx(0)
                    Next

                    ' S_edgeY is half the width left over when n1 nominal, unevened spacings are
                    ' laid across Ly; with the numbers above it is (5 − 24 × 0.2) / 2 = 0.1. In
                    ' this case it does not shift the main bars, which start at curtin_y_min. It
                    ' does offset the first bar of both extra batches, and it is returned to the
                    ' caller.
                    S_edgeY = (Ly - n1 * (Me.Sections(0).S_y(0) * MyI.ConvDX)) / 2.0


                    ' Odd-offset slots (first, third and so on) become straight two-point bars
                    ' over the full length Lx at level Z = (h − Dx)·ConvDX. This loop must run
                    ' before the next one, because each bent bar takes its Y from the straight bar
                    ' in the slot just before it.
                    For i = nFull_prev + 1 To nFull Step 2
                        Slab_Reinf(i).Points = New Node3D(1) {}
                        Slab_Reinf(i).Points(0) = New Node3D
                        Slab_Reinf(i).Points(1) = New Node3D
                        Slab_Reinf(i).L3 = Me.Lx
                        Slab_Reinf(i).L = Slab_Reinf(i).L3
                        Slab_Reinf(i).Is_Inclined = False
                        Slab_Reinf(i).Points(0).X = 0.0
                        Slab_Reinf(i).Points(1).X = Me.Lx
                        Slab_Reinf(i).Points(0).Z = (Me.Sections(0).h - Me.Sections(0).Dx) * MyI.ConvDX
                        Slab_Reinf(i).Points(1).Z = (Me.Sections(0).h - Me.Sections(0).Dx) * MyI.ConvDX

                        ' The first straight bar sits at curtin_y_min, and each later one is two
                        ' even pitches past the previous straight bar, leaving room for a bent bar
                        ' in between. With Sy_Av ≈ 0.2058 and curtin_y_min = 0.03, the straight
                        ' bars fall at 0.03, ≈0.442, ≈0.853 and so on.
                        If i = nFull_prev + 1 Then
                            Slab_Reinf(i).Points(0).Y = curtin_y_min
                            Slab_Reinf(i).Points(1).Y = curtin_y_min
                        Else
                            Slab_Reinf(i).Points(0).Y = Slab_Reinf(i - 2).Points(0).Y + 2.0 * Sy_Av
                            Slab_Reinf(i).Points(1).Y = Slab_Reinf(i).Points(0).Y
                        End If

                        ' Each of the two bar types repeats every second slot, so its stored
                        ' spacing is twice the nominal S_y(0). Distanse keeps the section value
                        ' without ConvDX scaling.
                        Slab_Reinf(i).Distanse = 2.0 * Me.Sections(0).S_y(0)
                        Slab_Reinf(i).Group = 0
                    Next

                    ' Even-offset slots become six-point bars. Each runs L1 at Z = Dx·ConvDX,
                    ' takes an inclined leg to Z = (h − Dx)·ConvDX, runs the middle length L3,
                    ' then takes a leg back to Z = Dx·ConvDX and runs the end length L5.
                    For i = nFull_prev + 2 To nFull Step 2
                        Slab_Reinf(i).Points = New Node3D(5) {}
                        Slab_Reinf(i).Points(0) = New Node3D
                        Slab_Reinf(i).Points(1) = New Node3D
                        Slab_Reinf(i).Points(2) = New Node3D
                        Slab_Reinf(i).Points(3) = New Node3D
                        Slab_Reinf(i).Points(4) = New Node3D
                        Slab_Reinf(i).Points(5) = New Node3D
                        Slab_Reinf(i).Is_Inclined = True
                        'L1 = L5 = same dimensions
                        Slab_Reinf(i).L1 = 0.2 * Me.Lx
                        Slab_Reinf(i).L5 = 0.2 * Me.Lx
                        ' L2 equals 2·Dx − h, which is Dx − (h − Dx), the height difference
                        ' between the two Z levels. Using it also as the horizontal run makes each
                        ' leg a 45° slope, whose length is L2 / cos 45° ≈ 1.414·L2. L2 is positive
                        ' only when Dx exceeds h / 2.
                        Slab_Reinf(i).L2 = (Me.Sections(0).h - 2.0 * (Me.Sections(0).h - Me.Sections(0).Dx)) * MyI.ConvDX
                        Slab_Reinf(i).L4 = Slab_Reinf(i).L2
                        ' L3 takes what remains of Lx after both end runs and both leg runs, so
                        ' the X points end exactly at Lx. Example: Lx = 5, h = 0.25, Dx = 0.2 and
                        ' ConvDX = 1 give L1 = L5 = 1, L2 = L4 = 0.15 and L3 = 2.7. The X points
                        ' are then 0, 1, 1.15, 3.85, 4.0 and 5.0, and L = 4.7 + 2 × 0.2121 ≈
                        ' 5.124.
                        Slab_Reinf(i).L3 = Me.Lx - 2.0 * Slab_Reinf(i).L1 - 2.0 * Slab_Reinf(i).L2
                        ' L is the developed length along the bar; it counts the slope length of
                        ' the two legs instead of their horizontal runs.
                        Slab_Reinf(i).L = Slab_Reinf(i).L1 + Slab_Reinf(i).L3 + Slab_Reinf(i).L5 + Slab_Reinf(i).L2 / Math.Cos(45 * Math.PI / 180.0) + Slab_Reinf(i).L4 / Math.Cos(45 * Math.PI / 180.0)

                        Slab_Reinf(i).Points(0).X = 0.0
                        Slab_Reinf(i).Points(1).X = Slab_Reinf(i).L1
                        Slab_Reinf(i).Points(2).X = Slab_Reinf(i).L1 + Slab_Reinf(i).L2
                        Slab_Reinf(i).Points(3).X = Slab_Reinf(i).L1 + Slab_Reinf(i).L2 + Slab_Reinf(i).L3
                        Slab_Reinf(i).Points(4).X = Slab_Reinf(i).L1 + Slab_Reinf(i).L2 + Slab_Reinf(i).L3 + Slab_Reinf(i).L4
                        Slab_Reinf(i).Points(5).X = Slab_Reinf(i).L1 + Slab_Reinf(i).L2 + Slab_Reinf(i).L3 + Slab_Reinf(i).L4 + Slab_Reinf(i).L5

                        Slab_Reinf(i).Points(0).Z = Me.Sections(0).Dx * MyI.ConvDX
                        Slab_Reinf(i).Points(1).Z = Me.Sections(0).Dx * MyI.ConvDX
                        Slab_Reinf(i).Points(2).Z = (Me.Sections(0).h - Me.Sections(0).Dx) * MyI.ConvDX
                        Slab_Reinf(i).Points(3).Z = (Me.Sections(0).h - Me.Sections(0).Dx) * MyI.ConvDX
                        Slab_Reinf(i).Points(4).Z = Me.Sections(0).Dx * MyI.ConvDX
                        Slab_Reinf(i).Points(5).Z = Me.Sections(0).Dx * MyI.ConvDX

                        ' Each bent bar sits one even pitch past the straight bar in the previous
                        ' slot, so straight and bent bars alternate at spacing Sy_Av.
                        Slab_Reinf(i).Points(0).Y = Slab_Reinf(i - 1).Points(0).Y + Sy_Av
                        Slab_Reinf(i).Points(1).Y = Slab_Reinf(i).Points(0).Y
                        Slab_Reinf(i).Points(2).Y = Slab_Reinf(i).Points(0).Y
                        Slab_Reinf(i).Points(3).Y = Slab_Reinf(i).Points(0).Y
                        Slab_Reinf(i).Points(4).Y = Slab_Reinf(i).Points(0).Y
                        Slab_Reinf(i).Points(5).Y = Slab_Reinf(i).Points(0).Y

                        Slab_Reinf(i).Distanse = 2.0 * Me.Sections(0).S_y(0)
                        ' Group 0 marks the straight main bars and group 1 the bent main bars; the
                        ' extra batches use groups 6 and 7.
                        Slab_Reinf(i).Group = 1
                    Next

                    'x reinf extra
                    If Me.Sections(3).S_add(0) > 0.0 Then
                        n2 = Int((Me.Ly - Lmin_c) / (Me.Sections(3).S_y(0) * MyI.ConvDX))

                        Sy_Av = (Me.Ly - Lmin_c) / n2
                        ' The running range is advanced before the array grows: the old end
                        ' becomes nFull_prev and nFull grows by n2 + 1. ReDim Preserve keeps every
                        ' earlier bar in place.
                        nFull_prev = nFull
                        nFull = nFull + n2 + 1

                        ReDim Preserve Slab_Reinf(0 To nFull)

                        For i = nFull_prev + 1 To nFull
                            Slab_Reinf(i) = New Slab_Reinforcement
                            Slab_Reinf(i).Is_X_direction = True
                            Slab_Reinf(i).Is_Extra = True
                            Slab_Reinf(i).R = Me.Sections(0).Rx(0)
                        Next

                        ' These four-point bars cover only the X = 0 end. Each runs 0.2·Lx at Z =
                        ' Dx·ConvDX, takes a 45° leg to Z = (h − Dx)·ConvDX, then runs a fixed
                        ' 0.25 at that level. With the example numbers the X points are 0, 1, 1.15
                        ' and 1.4, and L = 1 + 0.25 + 0.2121 ≈ 1.462. The 0.25 is scaled neither
                        ' by ConvDX nor by unit system.
                        For i = nFull_prev + 1 To nFull
                            Slab_Reinf(i).Points = New Node3D(3) {}
                            Slab_Reinf(i).Points(0) = New Node3D
                            Slab_Reinf(i).Points(1) = New Node3D
                            Slab_Reinf(i).Points(2) = New Node3D
                            Slab_Reinf(i).Points(3) = New Node3D
                            Slab_Reinf(i).Is_Inclined = True
                            Slab_Reinf(i).L1 = 0.2 * Me.Lx
                            Slab_Reinf(i).L2 = (Me.Sections(0).h - 2.0 * (Me.Sections(0).h - Me.Sections(0).Dx)) * MyI.ConvDX
                            Slab_Reinf(i).L3 = 0.25
                            Slab_Reinf(i).L = Slab_Reinf(i).L1 + Slab_Reinf(i).L3 + Slab_Reinf(i).L2 / Math.Cos(45 * Math.PI / 180.0)
                            Slab_Reinf(i).Points(0).X = 0.0
                            Slab_Reinf(i).Points(1).X = Slab_Reinf(i).L1
                            Slab_Reinf(i).Points(2).X = Slab_Reinf(i).L1 + Slab_Reinf(i).L2
                            Slab_Reinf(i).Points(3).X = Slab_Reinf(i).L1 + Slab_Reinf(i).L2 + Slab_Reinf(i).L3

                            Slab_Reinf(i).Points(0).Z = Me.Sections(0).Dx * MyI.ConvDX
                            Slab_Reinf(i).Points(1).Z = Me.Sections(0).Dx * MyI.ConvDX
                            Slab_Reinf(i).Points(2).Z = (Me.Sections(0).h - Me.Sections(0).Dx) * MyI.ConvDX
                            Slab_Reinf(i).Points(3).Z = (Me.Sections(0).h - Me.Sections(0).Dx) * MyI.ConvDX

                            ' The first extra bar starts at S_edgeY + curtin_y_min, which is 0.13
                            ' with the numbers above. Later bars step by this batch's own Sy_Av,
                            ' not by the main pitch.
                            If i = nFull_prev + 1 Then
                                Slab_Reinf(i).Points(0).Y = S_edgeY + curtin_y_min
                                Slab_Reinf(i).Points(1).Y = Slab_Reinf(i).Points(0).Y
                                Slab_Reinf(i).Points(2).Y = Slab_Reinf(i).Points(0).Y
                                Slab_Reinf(i).Points(3).Y = Slab_Reinf(i).Points(0).Y
                            Else
                                Slab_Reinf(i).Points(0).Y = Slab_Reinf(i - 1).Points(0).Y + Sy_Av
                                Slab_Reinf(i).Points(1).Y = Slab_Reinf(i).Points(0).Y
                                Slab_Reinf(i).Points(2).Y = Slab_Reinf(i).Points(0).Y
                                Slab_Reinf(i).Points(3).Y = Slab_Reinf(i).Points(0).Y
                            End If

                            ' Extra bars occupy one slot per position, so Distanse is the plain
                            ' Sections(3).S_y(0) rather than twice it.
                            Slab_Reinf(i).Distanse = Me.Sections(3).S_y(0)
                            Slab_Reinf(i).Group = 6
                        Next

                    End If 'Sections(3).S_add(0)
                    'extra x direction reinforcement at bottom
                    'x reinf extra
                    If Me.Sections(4).S_add(0) > 0.0 Then
                        n3 = Int((Me.Ly - Lmin_c) / (Me.Sections(4).S_y(0) * MyI.ConvDX))

                        Sy_Av = (Me.Ly - Lmin_c) / n3

                        nFull_prev = nFull
                        nFull = nFull + n3 + 1

                        ReDim Preserve Slab_Reinf(0 To nFull)

                        For i = nFull_prev + 1 To nFull
                            Slab_Reinf(i) = New Slab_Reinforcement
                            Slab_Reinf(i).Is_X_direction = True
                            Slab_Reinf(i).Is_Extra = True
                            Slab_Reinf(i).R = Me.Sections(0).Rx(0)
                        Next

                        For i = nFull_prev + 1 To nFull
                            Slab_Reinf(i).Points = New Node3D(3) {}
                            Slab_Reinf(i).Points(0) = New Node3D
                            Slab_Reinf(i).Points(1) = New Node3D
                            Slab_Reinf(i).Points(2) = New Node3D
                            Slab_Reinf(i).Points(3) = New Node3D
                            Slab_Reinf(i).Is_Inclined = True
                            ' Only L3, L4 and L5 are set here. L3 matches the middle run of the
                            ' main bent bars, so the first point lands at X = L4 + L5. Example: Lx
                            ' = 5 gives L5 = 1, L4 = 0.15 and L3 = 2.7, so the X points are 1.15,
                            ' 3.85, 4.0 and 5.0, and L ≈ 2.7 + 0.2121 + 1 ≈ 3.912.
                            Slab_Reinf(i).L5 = 0.2 * Me.Lx
                            Slab_Reinf(i).L4 = (Me.Sections(0).h - 2.0 * (Me.Sections(0).h - Me.Sections(0).Dx)) * MyI.ConvDX
                            Slab_Reinf(i).L3 = Me.Lx - 2.0 * Slab_Reinf(i).L4 - 2.0 * Slab_Reinf(i).L5
                            Slab_Reinf(i).L = Slab_Reinf(i).L3 + Slab_Reinf(i).L4 / Math.Cos(45 * Math.PI / 180.0) + Slab_Reinf(i).L5
                            Slab_Reinf(i).Points(0).X = Me.Lx - Slab_Reinf(i).L5 - Slab_Reinf(i).L4 - Slab_Reinf(i).L3
                            Slab_Reinf(i).Points(1).X = Me.Lx - Slab_Reinf(i).L5 - Slab_Reinf(i).L4
                            Slab_Reinf(i).Points(2).X = Me.Lx - Slab_Reinf(i).L5
                            Slab_Reinf(i).Points(3).X = Me.Lx

                            Slab_Reinf(i).Points(0).Z = (Me.Sections(0).h - Me.Sections(0).Dx) * MyI.ConvDX
                            Slab_Reinf(i).Points(1).Z = (Me.Sections(0).h - Me.Sections(0).Dx) * MyI.ConvDX
                            Slab_Reinf(i).Points(2).Z = Me.Sections(0).Dx * MyI.ConvDX
                            Slab_Reinf(i).Points(3).Z = Me.Sections(0).Dx * MyI.ConvDX

                            If i = nFull_prev + 1 Then
                                Slab_Reinf(i).Points(0).Y = S_edgeY + curtin_y_min
                                Slab_Reinf(i).Points(1).Y = Slab_Reinf(i).Points(0).Y
                                Slab_Reinf(i).Points(2).Y = Slab_Reinf(i).Points(0).Y
                                Slab_Reinf(i).Points(3).Y = Slab_Reinf(i).Points(0).Y
                            Else
                                Slab_Reinf(i).Points(0).Y = Slab_Reinf(i - 1).Points(0).Y + Sy_Av
                                Slab_Reinf(i).Points(1).Y = Slab_Reinf(i).Points(0).Y
                                Slab_Reinf(i).Points(2).Y = Slab_Reinf(i).Points(0).Y
                                Slab_Reinf(i).Points(3).Y = Slab_Reinf(i).Points(0).Y
                            End If

                            Slab_Reinf(i).Distanse = Me.Sections(4).S_y(0)
                            ' Group 7 tags the Sections(4) extra bars.
                            Slab_Reinf(i).Group = 7
                        Next


                    End If

                ' Straight bars only. Every slot gets a two-point bar at Z = (h − Dx)·ConvDX,
                ' pitched at Sy_Av from curtin_y_min. There are no extra batches, and n2 and n3
                ' are left untouched.
                Case 3
                    If Me.Sections(0).S_y(0) > 0.0 Then
                        n1 = Int((Me.Ly - Lmin_c) / (Me.Sections(0).S_y(0) * MyI.ConvDX))

                        Sy_Av = (Me.Ly - Lmin_c) / n1

                    End If

                    Call Define_Slab_reinforcement_table_length(n1, nFull, nFull_prev)

                    For i = nFull_prev + 1 To nFull
                        Slab_Reinf(i) = New Slab_Reinforcement
                        Slab_Reinf(i).Is_X_direction = True
                        Slab_Reinf(i).Is_Extra = False
                        Slab_Reinf(i).R = Me.Sections(0).Rx(0)
                    Next

                    ' S_edgeY is set to 0 here and in cases 1 and 2, so it adds nothing to the
                    ' first bar's offset.
                    S_edgeY = 0.0


                    For i = nFull_prev + 1 To nFull
                        Slab_Reinf(i).Points = New Node3D(1) {}
                        Slab_Reinf(i).Points(0) = New Node3D
                        Slab_Reinf(i).Points(1) = New Node3D
                        Slab_Reinf(i).L3 = Me.Lx
                        Slab_Reinf(i).L = Slab_Reinf(i).L3
                        Slab_Reinf(i).Is_Inclined = False
                        Slab_Reinf(i).Points(0).X = 0.0
                        Slab_Reinf(i).Points(1).X = Me.Lx
                        Slab_Reinf(i).Points(0).Z = (Me.Sections(0).h - Me.Sections(0).Dx) * MyI.ConvDX
                        Slab_Reinf(i).Points(1).Z = (Me.Sections(0).h - Me.Sections(0).Dx) * MyI.ConvDX

                        ' Because every slot is straight, each bar steps one pitch from the slot
                        ' just before it, and Distanse below is the single nominal spacing.
                        If i = nFull_prev + 1 Then
                            Slab_Reinf(i).Points(0).Y = S_edgeY + curtin_y_min
                            Slab_Reinf(i).Points(1).Y = S_edgeY + curtin_y_min
                        Else
                            Slab_Reinf(i).Points(0).Y = Slab_Reinf(i - 1).Points(0).Y + Sy_Av
                            Slab_Reinf(i).Points(1).Y = Slab_Reinf(i).Points(0).Y
                        End If

                        Slab_Reinf(i).Distanse = Me.Sections(0).S_y(0)
                        Slab_Reinf(i).Group = 0
                    Next


                ' Same alternation of straight and bent bars as case 0, but here the bent bars
                ' change level only near X = 0.
                Case 1
                    If Me.Sections(0).S_y(0) > 0.0 Then
                        n1 = Int((Me.Ly - Lmin_c) / (Me.Sections(0).S_y(0) * MyI.ConvDX))

                        Sy_Av = (Me.Ly - Lmin_c) / n1

                    End If

                    Call Define_Slab_reinforcement_table_length(n1, nFull, nFull_prev)

                    For i = nFull_prev + 1 To nFull
                        Slab_Reinf(i) = New Slab_Reinforcement
                        Slab_Reinf(i).Is_X_direction = True
                        Slab_Reinf(i).Is_Extra = False
                        Slab_Reinf(i).R = Me.Sections(0).Rx(0)
                    Next


                    S_edgeY = 0.0


                    For i = nFull_prev + 1 To nFull Step 2
                        Slab_Reinf(i).Points = New Node3D(1) {}
                        Slab_Reinf(i).Points(0) = New Node3D
                        Slab_Reinf(i).Points(1) = New Node3D
                        Slab_Reinf(i).L3 = Me.Lx
                        Slab_Reinf(i).L = Slab_Reinf(i).L3
                        Slab_Reinf(i).Is_Inclined = False
                        Slab_Reinf(i).Points(0).X = 0.0
                        Slab_Reinf(i).Points(1).X = Me.Lx
                        Slab_Reinf(i).Points(0).Z = (Me.Sections(0).h - Me.Sections(0).Dx) * MyI.ConvDX
                        Slab_Reinf(i).Points(1).Z = (Me.Sections(0).h - Me.Sections(0).Dx) * MyI.ConvDX

                        If i = nFull_prev + 1 Then
                            Slab_Reinf(i).Points(0).Y = S_edgeY + curtin_y_min
                            Slab_Reinf(i).Points(1).Y = S_edgeY + curtin_y_min
                        Else
                            Slab_Reinf(i).Points(0).Y = Slab_Reinf(i - 2).Points(0).Y + 2.0 * Sy_Av
                            Slab_Reinf(i).Points(1).Y = Slab_Reinf(i).Points(0).Y
                        End If

                        Slab_Reinf(i).Distanse = 2.0 * Me.Sections(0).S_y(0)
                        Slab_Reinf(i).Group = 0
                    Next

                    For i = nFull_prev + 2 To nFull Step 2
                        Slab_Reinf(i).Points = New Node3D(5) {}
                        Slab_Reinf(i).Points(0) = New Node3D
                        Slab_Reinf(i).Points(1) = New Node3D
                        Slab_Reinf(i).Points(2) = New Node3D
                        Slab_Reinf(i).Points(3) = New Node3D
                        Slab_Reinf(i).Points(4) = New Node3D
                        Slab_Reinf(i).Points(5) = New Node3D
                        Slab_Reinf(i).Is_Inclined = True
                        ' With L4 = L5 = 0, the bar has one end run L1 and one 45° leg L2,
                        ' followed by the remainder L3 = Lx − L1 − L2 at Z = (h − Dx)·ConvDX.
                        ' Points 3, 4 and 5 all coincide at X = Lx. Example: Lx = 5 and L2 = 0.15
                        ' give X points 0, 1, 1.15, 5, 5 and 5, and L = 1 + 3.85 + 0.2121 ≈ 5.062.
                        Slab_Reinf(i).L1 = 0.2 * Me.Lx
                        Slab_Reinf(i).L5 = 0.0
                        Slab_Reinf(i).L2 = (Me.Sections(0).h - 2.0 * (Me.Sections(0).h - Me.Sections(0).Dx)) * MyI.ConvDX
                        Slab_Reinf(i).L4 = 0.0
                        Slab_Reinf(i).L3 = Me.Lx - Slab_Reinf(i).L1 - Slab_Reinf(i).L2
                        Slab_Reinf(i).L = Slab_Reinf(i).L1 + Slab_Reinf(i).L3 + Slab_Reinf(i).L5 + Slab_Reinf(i).L2 / Math.Cos(45 * Math.PI / 180.0) + Slab_Reinf(i).L4 / Math.Cos(45 * Math.PI / 180.0)

                        Slab_Reinf(i).Points(0).X = 0.0
                        Slab_Reinf(i).Points(1).X = Slab_Reinf(i).L1
                        Slab_Reinf(i).Points(2).X = Slab_Reinf(i).L1 + Slab_Reinf(i).L2
                        Slab_Reinf(i).Points(3).X = Slab_Reinf(i).L1 + Slab_Reinf(i).L2 + Slab_Reinf(i).L3
                        Slab_Reinf(i).Points(4).X = Slab_Reinf(i).L1 + Slab_Reinf(i).L2 + Slab_Reinf(i).L3 + Slab_Reinf(i).L4
                        Slab_Reinf(i).Points(5).X = Slab_Reinf(i).L1 + Slab_Reinf(i).L2 + Slab_Reinf(i).L3 + Slab_Reinf(i).L4 + Slab_Reinf(i).L5

                        Slab_Reinf(i).Points(0).Z = Me.Sections(0).Dx * MyI.ConvDX
                        Slab_Reinf(i).Points(1).Z = Me.Sections(0).Dx * MyI.ConvDX
                        Slab_Reinf(i).Points(2).Z = (Me.Sections(0).h - Me.Sections(0).Dx) * MyI.ConvDX
                        Slab_Reinf(i).Points(3).Z = (Me.Sections(0).h - Me.Sections(0).Dx) * MyI.ConvDX
                        ' Points 4 and 5 stay at the middle level because the second leg has zero
                        ' length.
                        Slab_Reinf(i).Points(4).Z = (Me.Sections(0).h - Me.Sections(0).Dx) * MyI.ConvDX
                        Slab_Reinf(i).Points(5).Z = (Me.Sections(0).h - Me.Sections(0).Dx) * MyI.ConvDX

                        Slab_Reinf(i).Points(0).Y = Slab_Reinf(i - 1).Points(0).Y + Sy_Av
                        Slab_Reinf(i).Points(1).Y = Slab_Reinf(i).Points(0).Y
                        Slab_Reinf(i).Points(2).Y = Slab_Reinf(i).Points(0).Y
                        Slab_Reinf(i).Points(3).Y = Slab_Reinf(i).Points(0).Y
                        Slab_Reinf(i).Points(4).Y = Slab_Reinf(i).Points(0).Y
                        Slab_Reinf(i).Points(5).Y = Slab_Reinf(i).Points(0).Y

                        Slab_Reinf(i).Distanse = 2.0 * Me.Sections(0).S_y(0)
                        Slab_Reinf(i).Group = 1
                    Next

                    'x reinf extra
                    If Me.Sections(3).S_add(0) > 0.0 Then
                        n2 = Int((Me.Ly - Lmin_c) / (Me.Sections(3).S_y(0) * MyI.ConvDX))

                        Sy_Av = (Me.Ly - Lmin_c) / n2
                        nFull_prev = nFull
                        nFull = nFull + n2 + 1


                        ReDim Preserve Slab_Reinf(0 To nFull)

                        For i = nFull_prev + 1 To nFull
                            Slab_Reinf(i) = New Slab_Reinforcement
                            Slab_Reinf(i).Is_X_direction = True
                            Slab_Reinf(i).Is_Extra = True
                            Slab_Reinf(i).R = Me.Sections(0).Rx(0)
                        Next

                        For i = nFull_prev + 1 To nFull
                            Slab_Reinf(i).Points = New Node3D(3) {}
                            Slab_Reinf(i).Points(0) = New Node3D
                            Slab_Reinf(i).Points(1) = New Node3D
                            Slab_Reinf(i).Points(2) = New Node3D
                            Slab_Reinf(i).Points(3) = New Node3D
                            Slab_Reinf(i).Is_Inclined = True
                            Slab_Reinf(i).L1 = 0.2 * Me.Lx
                            Slab_Reinf(i).L2 = (Me.Sections(0).h - 2.0 * (Me.Sections(0).h - Me.Sections(0).Dx)) * MyI.ConvDX
                            Slab_Reinf(i).L3 = 0.25
                            Slab_Reinf(i).L = Slab_Reinf(i).L1 + Slab_Reinf(i).L3 + Slab_Reinf(i).L2 / Math.Cos(45 * Math.PI / 180.0)
                            Slab_Reinf(i).Points(0).X = 0.0
                            Slab_Reinf(i).Points(1).X = Slab_Reinf(i).L1
                            Slab_Reinf(i).Points(2).X = Slab_Reinf(i).L1 + Slab_Reinf(i).L2
                            Slab_Reinf(i).Points(3).X = Slab_Reinf(i).L1 + Slab_Reinf(i).L2 + Slab_Reinf(i).L3

                            Slab_Reinf(i).Points(0).Z = Me.Sections(0).Dx * MyI.ConvDX
                            Slab_Reinf(i).Points(1).Z = Me.Sections(0).Dx * MyI.ConvDX
                            Slab_Reinf(i).Points(2).Z = (Me.Sections(0).h - Me.Sections(0).Dx) * MyI.ConvDX
                            Slab_Reinf(i).Points(3).Z = (Me.Sections(0).h - Me.Sections(0).Dx) * MyI.ConvDX

                            If i = nFull_prev + 1 Then
                                ' The first extra bar sits at a fixed 0.05 above an S_edgeY of 0,
                                ' whereas case 0 uses curtin_y_min; this offset does not change
                                ' with UnitSystem.
                                Slab_Reinf(i).Points(0).Y = S_edgeY + 0.05
                                Slab_Reinf(i).Points(1).Y = Slab_Reinf(i).Points(0).Y
                                Slab_Reinf(i).Points(2).Y = Slab_Reinf(i).Points(0).Y
                                Slab_Reinf(i).Points(3).Y = Slab_Reinf(i).Points(0).Y
                            Else
                                Slab_Reinf(i).Points(0).Y = Slab_Reinf(i - 1).Points(0).Y + Sy_Av
                                Slab_Reinf(i).Points(1).Y = Slab_Reinf(i).Points(0).Y
                                Slab_Reinf(i).Points(2).Y = Slab_Reinf(i).Points(0).Y
                                Slab_Reinf(i).Points(3).Y = Slab_Reinf(i).Points(0).Y
                            End If

                            Slab_Reinf(i).Distanse = Me.Sections(3).S_y(0)
                            Slab_Reinf(i).Group = 6
                        Next

                    End If 'Sections(3).S_add(0)

                    'No extra x reinforcement at bottom as it is expected to be symmetrical


                Case 2
                    ' Mirror of case 1: the bent bars change level only near X = Lx, and only the
                    ' Sections(4) extra batch is added.
                    If Me.Sections(0).S_y(0) > 0.0 Then
                        n1 = Int((Me.Ly - Lmin_c) / (Me.Sections(0).S_y(0) * MyI.ConvDX))

                        Sy_Av = (Me.Ly - Lmin_c) / n1

                    End If

                    Call Define_Slab_reinforcement_table_length(n1, nFull, nFull_prev)

                    For i = nFull_prev + 1 To nFull
                        Slab_Reinf(i) = New Slab_Reinforcement
                        Slab_Reinf(i).Is_X_direction = True
                        Slab_Reinf(i).Is_Extra = False
                        Slab_Reinf(i).R = Me.Sections(0).Rx(0)
                    Next

                    S_edgeY = 0.0


                    For i = nFull_prev + 1 To nFull Step 2
                        Slab_Reinf(i).Points = New Node3D(1) {}
                        Slab_Reinf(i).Points(0) = New Node3D
                        Slab_Reinf(i).Points(1) = New Node3D
                        Slab_Reinf(i).L3 = Me.Lx
                        Slab_Reinf(i).L = Slab_Reinf(i).L3
                        Slab_Reinf(i).Is_Inclined = False
                        Slab_Reinf(i).Points(0).X = 0.0
                        Slab_Reinf(i).Points(1).X = Me.Lx
                        Slab_Reinf(i).Points(0).Z = (Me.Sections(0).h - Me.Sections(0).Dx) * MyI.ConvDX
                        Slab_Reinf(i).Points(1).Z = (Me.Sections(0).h - Me.Sections(0).Dx) * MyI.ConvDX

                        If i = nFull_prev + 1 Then
                            Slab_Reinf(i).Points(0).Y = S_edgeY + curtin_y_min
                            Slab_Reinf(i).Points(1).Y = S_edgeY + curtin_y_min
                        Else
                            Slab_Reinf(i).Points(0).Y = Slab_Reinf(i - 2).Points(0).Y + 2.0 * Sy_Av
                            Slab_Reinf(i).Points(1).Y = Slab_Reinf(i).Points(0).Y
                        End If

                        Slab_Reinf(i).Distanse = 2.0 * Me.Sections(0).S_y(0)
                        Slab_Reinf(i).Group = 0
                    Next

                    For i = nFull_prev + 2 To nFull Step 2
                        Slab_Reinf(i).Points = New Node3D(5) {}
                        Slab_Reinf(i).Points(0) = New Node3D
                        Slab_Reinf(i).Points(1) = New Node3D
                        Slab_Reinf(i).Points(2) = New Node3D
                        Slab_Reinf(i).Points(3) = New Node3D
                        Slab_Reinf(i).Points(4) = New Node3D
                        Slab_Reinf(i).Points(5) = New Node3D
                        Slab_Reinf(i).Is_Inclined = True
                        ' With L1 = L2 = 0, points 0, 1 and 2 coincide at X = 0 at level Z = (h −
                        ' Dx)·ConvDX. The run L3 = Lx − L4 − L5 is followed by a 45° leg to Z =
                        ' Dx·ConvDX and then the end run L5. Example: Lx = 5 and L4 = 0.15 give X
                        ' points 0, 0, 0, 3.85, 4.0 and 5.0.
                        Slab_Reinf(i).L1 = 0.0
                        Slab_Reinf(i).L5 = 0.2 * Me.Lx
                        Slab_Reinf(i).L2 = 0.0
                        Slab_Reinf(i).L4 = (Me.Sections(0).h - 2.0 * (Me.Sections(0).h - Me.Sections(0).Dx)) * MyI.ConvDX
                        Slab_Reinf(i).L3 = Me.Lx - Slab_Reinf(i).L4 - Slab_Reinf(i).L5
                        Slab_Reinf(i).L = Slab_Reinf(i).L1 + Slab_Reinf(i).L3 + Slab_Reinf(i).L5 + Slab_Reinf(i).L2 / Math.Cos(45 * Math.PI / 180.0) + Slab_Reinf(i).L4 / Math.Cos(45 * Math.PI / 180.0)

                        Slab_Reinf(i).Points(0).X = 0.0
                        Slab_Reinf(i).Points(1).X = Slab_Reinf(i).L1
                        Slab_Reinf(i).Points(2).X = Slab_Reinf(i).L1 + Slab_Reinf(i).L2
                        Slab_Reinf(i).Points(3).X = Slab_Reinf(i).L1 + Slab_Reinf(i).L2 + Slab_Reinf(i).L3
                        Slab_Reinf(i).Points(4).X = Slab_Reinf(i).L1 + Slab_Reinf(i).L2 + Slab_Reinf(i).L3 + Slab_Reinf(i).L4
                        Slab_Reinf(i).Points(5).X = Slab_Reinf(i).L1 + Slab_Reinf(i).L2 + Slab_Reinf(i).L3 + Slab_Reinf(i).L4 + Slab_Reinf(i).L5

                        Slab_Reinf(i).Points(0).Z = (Me.Sections(0).h - Me.Sections(0).Dx) * MyI.ConvDX
                        Slab_Reinf(i).Points(1).Z = (Me.Sections(0).h - Me.Sections(0).Dx) * MyI.ConvDX
                        Slab_Reinf(i).Points(2).Z = (Me.Sections(0).h - Me.Sections(0).Dx) * MyI.ConvDX
                        Slab_Reinf(i).Points(3).Z = (Me.Sections(0).h - Me.Sections(0).Dx) * MyI.ConvDX
                        Slab_Reinf(i).Points(4).Z = Me.Sections(0).Dx * MyI.ConvDX
                        Slab_Reinf(i).Points(5).Z = Me.Sections(0).Dx * MyI.ConvDX

                        Slab_Reinf(i).Points(0).Y = Slab_Reinf(i - 1).Points(0).Y + Sy_Av
                        Slab_Reinf(i).Points(1).Y = Slab_Reinf(i).Points(0).Y
                        Slab_Reinf(i).Points(2).Y = Slab_Reinf(i).Points(0).Y
                        Slab_Reinf(i).Points(3).Y = Slab_Reinf(i).Points(0).Y
                        Slab_Reinf(i).Points(4).Y = Slab_Reinf(i).Points(0).Y
                        Slab_Reinf(i).Points(5).Y = Slab_Reinf(i).Points(0).Y

                        Slab_Reinf(i).Distanse = 2.0 * Me.Sections(0).S_y(0)
                        Slab_Reinf(i).Group = 1
                    Next

                    'x reinf extra
                    If Me.Sections(4).S_add(0) > 0.0 Then
                        n3 = Int((Me.Ly - Lmin_c) / (Me.Sections(4).S_y(0) * MyI.ConvDX))
                        Sy_Av = (Me.Ly - Lmin_c) / n3
                        nFull_prev = nFull
                        nFull = nFull + n3 + 1

                        ReDim Preserve Slab_Reinf(0 To nFull)

                        For i = nFull_prev + 1 To nFull
                            Slab_Reinf(i) = New Slab_Reinforcement
                            Slab_Reinf(i).Is_X_direction = True
                            Slab_Reinf(i).Is_Extra = True
                            Slab_Reinf(i).R = Me.Sections(0).Rx(0)
                        Next

                        For i = nFull_prev + 1 To nFull
                            Slab_Reinf(i).Points = New Node3D(3) {}
                            Slab_Reinf(i).Points(0) = New Node3D
                            Slab_Reinf(i).Points(1) = New Node3D
                            Slab_Reinf(i).Points(2) = New Node3D
                            Slab_Reinf(i).Points(3) = New Node3D
                            Slab_Reinf(i).Is_Inclined = True
                            Slab_Reinf(i).L5 = 0.2 * Me.Lx
                            Slab_Reinf(i).L4 = (Me.Sections(0).h - 2.0 * (Me.Sections(0).h - Me.Sections(0).Dx)) * MyI.ConvDX
                            Slab_Reinf(i).L3 = Me.Lx - 2.0 * Slab_Reinf(i).L4 - 2.0 * Slab_Reinf(i).L5
                            Slab_Reinf(i).L = Slab_Reinf(i).L3 + Slab_Reinf(i).L4 / Math.Cos(45 * Math.PI / 180.0) + Slab_Reinf(i).L5
                            Slab_Reinf(i).Points(0).X = Me.Lx - Slab_Reinf(i).L5 - Slab_Reinf(i).L4 - Slab_Reinf(i).L3
                            Slab_Reinf(i).Points(1).X = Me.Lx - Slab_Reinf(i).L5 - Slab_Reinf(i).L4
                            Slab_Reinf(i).Points(2).X = Me.Lx - Slab_Reinf(i).L5
                            Slab_Reinf(i).Points(3).X = Me.Lx

                            Slab_Reinf(i).Points(0).Z = (Me.Sections(0).h - Me.Sections(0).Dx) * MyI.ConvDX
                            Slab_Reinf(i).Points(1).Z = (Me.Sections(0).h - Me.Sections(0).Dx) * MyI.ConvDX
                            Slab_Reinf(i).Points(2).Z = Me.Sections(0).Dx * MyI.ConvDX
                            Slab_Reinf(i).Points(3).Z = Me.Sections(0).Dx * MyI.ConvDX

                            If i = nFull_prev + 1 Then
                                ' The first extra bar sits at the same fixed 0.05 used by case 1's
                                ' extra batch, rather than at S_edgeY + curtin_y_min as in case 0.
                                Slab_Reinf(i).Points(0).Y = S_edgeY + 0.05
                                Slab_Reinf(i).Points(1).Y = Slab_Reinf(i).Points(0).Y
                                Slab_Reinf(i).Points(2).Y = Slab_Reinf(i).Points(0).Y
                                Slab_Reinf(i).Points(3).Y = Slab_Reinf(i).Points(0).Y
                            Else
                                Slab_Reinf(i).Points(0).Y = Slab_Reinf(i - 1).Points(0).Y + Sy_Av
                                Slab_Reinf(i).Points(1).Y = Slab_Reinf(i).Points(0).Y
                                Slab_Reinf(i).Points(2).Y = Slab_Reinf(i).Points(0).Y
                                Slab_Reinf(i).Points(3).Y = Slab_Reinf(i).Points(0).Y
                            End If

                            Slab_Reinf(i).Distanse = Me.Sections(4).S_y(0)
                            Slab_Reinf(i).Group = 7
                        Next


                    End If

            End Select

        End Sub


    End Class




End Module
End Namespace
